' An owner-drawn check box: each mouse click flips Checked, which repaints and raises
' CheckedChanged, and every Paint redraws the whole face through create_control. Drawing goes
' border, gradient fill, then, when checked, a marker (a check stroke or a gradient-filled
' circle), all placed as percentages of the current Width and Height. Moving the mouse over the
' control sets a hover flag, cleared on leave, that switches the border, fill or marker to their
' highlight colours as LightStyle selects. Each appearance setter stores its value and
' invalidates, so the next paint picks it up, and every resize rescales the marker pen width from
' the smaller side. When the instance Password differs from the shared MyPassword, a red caption
' is drawn over the face.
Partial Public Class _CheckBox

    ''' <summary>
    ''' Raised by the Checked setter on every assignment, both from a click and from code, even when
    ''' the value does not change.
    ''' </summary>
    Event CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

    Public Shared SharedGraphics As Graphics
    ''' <summary>
    ''' Scale factor that autoscale_try sets to the smaller side divided by its reference size
    ''' below; it stays 1.0 until the first resize. It scales the caption font and the marker pen
    ''' width.
    ''' </summary>
    Dim autoscale_koef As Double = 1.0
    ''' <summary>
    ''' Reference size in pixels at which the scale is 1; with both at 100, a 50x80 control gets
    ''' 0.5.
    ''' </summary>
    Dim autoscale_width As Integer = 100
    Dim autoscale_height As Integer = 100
    ''' <summary>
    ''' Marker pen width at scale 1; it is declared without a type, so it is held as Object.
    ''' </summary>
    Dim autoscale_line_width_min = 5
    Dim m_password As String
    ''' <summary>
    ''' Caption size in points at scale 1.
    ''' </summary>
    Dim check_text_size As Single = 18
    ''' <summary>
    ''' Starts checked, so a new control shows its marker.
    ''' </summary>
    Dim m_checked As Boolean = True
    ''' <summary>
    ''' These two quality fields are applied to the Graphics by set_grahics at the start of every
    ''' paint.
    ''' </summary>
    Dim m_CompositingQuality As System.Drawing.Drawing2D.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
    Dim m_SmoothingMode As Drawing2D.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
    Dim m_CheckBoxPenColor As Color = Color.Black
    Dim m_CheckBoxPenLightColor As Color = Color.Orange
    Dim m_CheckBoxBrushGrColor1 As Color = Color.WhiteSmoke
    Dim m_CheckBoxBrushGrColor2 As Color = Color.Gray
    Dim m_CheckBoxLightGrColor1 As Color = Color.Orange
    Dim m_CheckBoxLightGrColor2 As Color = Color.Gray
    Dim m_CheckBoxPenWidth As Integer = 2
    ''' <summary>
    ''' 1 is myGradientStyle.Horizontal, the default fill.
    ''' </summary>
    Dim m_CheckBoxGradientStyle As myGradientStyle = 1
    ''' <summary>
    ''' Center fills from the middle outwards, Horizontal fills left to right, and Vertical fills
    ''' from the top-left to the bottom-right corner (see create_control).
    ''' </summary>
    Enum myGradientStyle As Integer
        Center
        Horizontal
        Vertical
    End Enum
    ''' <summary>
    ''' Picks which parts take their highlight colours while the pointer is over the control. All
    ''' covers the fill, border and marker together, and None matches no branch, so nothing changes.
    ''' </summary>
    Enum myLightStyle As Integer
        CheckBox
        CheckBoxBorder
        Marker
        All
        None
    End Enum
    Enum myMarkerStyle As Integer
        check
        circle
    End Enum
    Dim m_MarkerColor As Color = Color.Gray
    Dim m_MarkerGrColorLight1 As Color = Color.Gold
    Dim m_MarkerGrColorLight2 As Color = Color.White
    Dim m_MarkerGrColor1 As Color = Color.Silver
    Dim m_MarkerGrColor2 As Color = Color.White
    Dim m_MarkerPenWidth As Integer = 5
    ''' <summary>
    ''' Marker inset from each edge as a percent of that side; the setter only accepts values below
    ''' 26.
    ''' </summary>
    Dim m_MarkerOtstup As Integer = 25
    ''' <summary>
    ''' Horizontal position of the check stroke's lowest point as a percent of Width; the setter
    ''' only accepts values below 90.
    ''' </summary>
    Dim m_MarkerCenterPoint As Integer = 45
    Dim m_MarkerColorLight As Color = Color.DarkSalmon
    Dim m_MarkerStyle As myMarkerStyle = myMarkerStyle.circle
    ''' <summary>
    ''' Alpha of the surround colour in the centre fill and in the circle marker; 255 keeps them
    ''' opaque.
    ''' </summary>
    Dim m_Bright As Byte = 255
    Dim m_GammaCorrection As Boolean = True
    Dim m_LightStyle As myLightStyle = myLightStyle.All
    ''' <summary>
    ''' Hover flag: set on every MouseMove, cleared on MouseLeave, and read only while painting.
    ''' </summary>
    Dim m_inArea As Boolean = False

    ''' <summary>
    ''' Shared by all instances: the border rectangle is this many pixels smaller than the control.
    ''' With 1, the right and bottom lines fall on the last pixel column and row rather than just
    ''' outside them.
    ''' </summary>
    Public Shared BorderInset As Integer = 1

    ''' <summary>
    ''' Compared with each instance's Password in create_control; a change here shows on every
    ''' instance at its next paint.
    ''' </summary>
    Public Shared MyPassword As String = "GOLUB"

    Public Sub New()
        ' Этот вызов является обязательным для конструктора.
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' Пароль
    ''' </summary>
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Пароль"), _
    System.ComponentModel.PasswordPropertyText(True)> _
    Public Property Password() As String
        Get
            Return m_password
        End Get
        Set(ByVal value As String)
            ' Invalidates because the caption drawn in create_control depends on this value.
            m_password = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Цвет подсветки маркера
    ''' </summary>
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Цвет подсветки маркера")> _
    Public Property MarkerGrColorLight1() As Color
        Get
            Return m_MarkerGrColorLight1
        End Get
        Set(ByVal value As Color)
            m_MarkerGrColorLight1 = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Цвет подсветки маркера
    ''' </summary>
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Цвет подсветки маркера")> _
    Public Property MarkerGrColorLight2() As Color
        Get
            Return m_MarkerGrColorLight2
        End Get
        Set(ByVal value As Color)
            m_MarkerGrColorLight2 = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Цвет заливки маркера
    ''' </summary>
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Цвет заливки маркера")> _
    Public Property MarkerGrColor1() As Color
        Get
            Return m_MarkerGrColor1
        End Get
        Set(ByVal value As Color)
            m_MarkerGrColor1 = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Цвет заливки маркера
    ''' </summary>
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Цвет заливки маркера")> _
    Public Property MarkerGrColor2() As Color
        Get
            Return m_MarkerGrColor2
        End Get
        Set(ByVal value As Color)
            m_MarkerGrColor2 = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Тип маркера
    ''' </summary>
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Тип маркера")> _
    Public Property MarkerStyle() As myMarkerStyle
        Get
            Return m_MarkerStyle
        End Get
        Set(ByVal value As myMarkerStyle)
            m_MarkerStyle = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Цвет подсветки границы CheckBox
    ''' </summary>
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Цвет подсветки границы CheckBox")> _
    Public Property CheckBoxPenLightColor() As Color
        Get
            Return m_CheckBoxPenLightColor
        End Get
        Set(ByVal value As Color)
            m_CheckBoxPenLightColor = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Цвет подсветки CheckBox
    ''' </summary>
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Цвет подсветки CheckBox")> _
    Public Property CheckBoxLightGrColor1() As Color
        Get
            Return m_CheckBoxLightGrColor1
        End Get
        Set(ByVal value As Color)
            m_CheckBoxLightGrColor1 = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Цвет подсветки CheckBox
    ''' </summary>
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Цвет подсветки CheckBox")> _
    Public Property CheckBoxLightGrColor2() As Color
        Get
            Return m_CheckBoxLightGrColor2
        End Get
        Set(ByVal value As Color)
            m_CheckBoxLightGrColor2 = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Стиль подсветки
    ''' </summary>
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Стиль подсветки")> _
    Public Property LightStyle() As myLightStyle
        Get
            Return m_LightStyle
        End Get
        Set(ByVal value As myLightStyle)
            m_LightStyle = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Цвет подсветки маркера
    ''' </summary>
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Цвет подсветки маркера")> _
    Public Property MarkerColorLight() As Color
        Get
            Return m_MarkerColorLight
        End Get
        Set(ByVal value As Color)
            m_MarkerColorLight = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Отступ от края по х для центральной точки маркера (%)
    ''' </summary>
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Отступ от края по х для центральной точки маркера (%)")> _
    Public Property MarkerCenterPoint() As Integer
        Get
            Return m_MarkerCenterPoint
        End Get
        Set(ByVal value As Integer)
            ' Values of 90 or more are dropped without error and the old value stays; negative
            ' values are stored.
            If value < 90 Then
                m_MarkerCenterPoint = value
                Me.Invalidate()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Отступы от края при рисовании маркера (0-25%)
    ''' </summary>
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Отступы от края при рисовании маркера (0-25%)")> _
    Public Property MarkerOtstup() As Integer
        Get
            Return m_MarkerOtstup
        End Get
        Set(ByVal value As Integer)
            ' Caps the inset at 25 percent, so the marker box keeps at least half of each side;
            ' larger values are dropped without error.
            If value < 26 Then
                m_MarkerOtstup = value
                Me.Invalidate()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Яркость
    ''' </summary>
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Яркость")> _
    Public Property Bright() As Integer
        Get
            ' Stored as a Byte and widened back to Integer here.
            Return m_Bright
        End Get
        Set(ByVal value As Integer)
            ' CByte rounds fractions and throws OverflowException outside 0 to 255, so the field
            ' always holds a valid alpha.
            m_Bright = CByte(value)
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Коррекция гаммы
    ''' </summary>
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Коррекция гаммы")> _
    Public Property GammaCorrection() As Boolean
        Get
            Return m_GammaCorrection
        End Get
        Set(ByVal value As Boolean)
            m_GammaCorrection = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Значение
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Значение")> _
    Public Property Checked() As Boolean
        Get
            Return m_checked
        End Get
        Set(ByVal value As Boolean)
            ' There is no check for an unchanged value, so the repaint and the event always
            ' happen.
            m_checked = value
            Me.Invalidate()
            RaiseEvent CheckedChanged(Me, New System.EventArgs())
        End Set
    End Property
#Region " Свойства СheckBox "
    <System.ComponentModel.Category("CheckBox"), _
     System.ComponentModel.Description("Цвет границы")> _
     Public Property CheckBoxPenColor() As Color
        Get
            Return m_CheckBoxPenColor
        End Get
        Set(ByVal value As Color)
            m_CheckBoxPenColor = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Цвет градиента
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("CheckBox"), _
        System.ComponentModel.Description("Цвет градиента")> _
    Public Property CheckBoxBrushGrColor1() As Color
        Get
            Return m_CheckBoxBrushGrColor1
        End Get
        Set(ByVal value As Color)
            m_CheckBoxBrushGrColor1 = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Цвет градиента
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("CheckBox"), _
        System.ComponentModel.Description("Цвет градиента")> _
    Public Property CheckBoxBrushGrColor2() As Color
        Get
            Return m_CheckBoxBrushGrColor2
        End Get
        Set(ByVal value As Color)
            m_CheckBoxBrushGrColor2 = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Ширина границы
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Ширина границы")> _
    Public Property CheckBoxPenWidth() As Integer
        Get
            Return m_CheckBoxPenWidth
        End Get
        Set(ByVal value As Integer)
            ' Used as the border pen width; the pen is centred on the border rectangle, so the
            ' fill painted afterwards covers its inner half.
            m_CheckBoxPenWidth = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Стиль градиента
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("CheckBox"), _
  System.ComponentModel.Description("Стиль градиента")> _
    Public Property CheckBoxGradientStyle() As myGradientStyle
        Get
            Return m_CheckBoxGradientStyle
        End Get
        Set(ByVal Value As myGradientStyle)
            m_CheckBoxGradientStyle = Value
            Me.Invalidate()
        End Set
    End Property
#End Region
#Region " Свойства Маркера "

    ''' <summary>
    ''' Стиль градиента
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("CheckBox"), _
      System.ComponentModel.Description("Стиль градиента")> _
    Public Property MarkerColor() As Color
        Get
            Return m_MarkerColor
        End Get
        Set(ByVal Value As Color)
            m_MarkerColor = Value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Стиль градиента
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("CheckBox"), _
      System.ComponentModel.Description("Стиль градиента")> _
    Public Property MarkerPenWidth() As Integer
        Get
            Return m_MarkerPenWidth
        End Get
        Set(ByVal Value As Integer)
            ' autoscale_try overwrites this on every resize, so a value set here lasts only until
            ' the next size change.
            m_MarkerPenWidth = Value
            Me.Invalidate()
        End Set
    End Property
#End Region
#Region " Качество отображения "
    ''' <summary>
    ''' Качество отображения
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("LED quality paint"), _
 System.ComponentModel.Description("Качество отображения")> _
    Public Property CompositingQuality() As System.Drawing.Drawing2D.CompositingQuality
        Get
            Return m_CompositingQuality
        End Get
        Set(ByVal value As System.Drawing.Drawing2D.CompositingQuality)
            m_CompositingQuality = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Сглаживание
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("LED quality paint"), _
       System.ComponentModel.Description("Сглаживание")> _
    Public Property SmoothingMode() As System.Drawing.Drawing2D.SmoothingMode
        Get
            Return m_SmoothingMode
        End Get
        Set(ByVal value As System.Drawing.Drawing2D.SmoothingMode)
            m_SmoothingMode = value
            Me.Invalidate()
        End Set
    End Property
#End Region
#Region " Events "
    ''' <summary>
    ''' The handler does not look at e.Button, so any mouse button toggles; the change goes through
    ''' Checked, so the event fires.
    ''' </summary>
    Private Sub CheckBox_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick

        Select Case m_checked
            Case False : Checked = True
            Case True : Checked = False
        End Select
    End Sub
    Private Sub _CheckBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        m_inArea = False
        Me.Invalidate()
    End Sub
    Private Sub _CheckBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' Invalidates on every mouse movement, not only on entry, so the control repaints
        ' continuously while the pointer moves over it.
        m_inArea = True
        Me.Invalidate()
    End Sub
    Private Sub _CheckBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Draws straight onto the paint event's Graphics; no image is kept between paints.
        Dim gr As Graphics = e.Graphics
        create_control(gr)
    End Sub
#End Region
#Region " Painting "

    Public Sub create_control(ByVal g As System.Drawing.Graphics)
        Dim ptmMarkerCircle As System.Drawing.Drawing2D.PathGradientBrush = Nothing

        ' The quality settings have to be set before any drawing so that the border and fill use
        ' them.
        set_grahics(g)

        Dim Pth As New System.Drawing.Drawing2D.GraphicsPath
        ' The same rectangle path is both the border outline and the fill area.
        Pth.AddRectangle(New RectangleF(0, 0, Me.Width - BorderInset, Me.Height - BorderInset))
        ' The highlight border colour is used only while hovering with LightStyle CheckBoxBorder
        ' or All.
        If m_inArea And (m_LightStyle = myLightStyle.CheckBoxBorder Or m_LightStyle = myLightStyle.All) Then
            g.DrawPath(New Pen(m_CheckBoxPenLightColor, m_CheckBoxPenWidth), Pth)
        Else
            g.DrawPath(New Pen(m_CheckBoxPenColor, m_CheckBoxPenWidth), Pth)
        End If

        ' Gradient colours: the highlight pair while hovering with LightStyle CheckBox or All,
        ' otherwise the normal pair.
        Dim C1, C2 As Color
        If m_inArea And (m_LightStyle = myLightStyle.CheckBox Or m_LightStyle = myLightStyle.All) Then
            C1 = m_CheckBoxLightGrColor1
            C2 = m_CheckBoxLightGrColor2
        Else
            C1 = m_CheckBoxBrushGrColor1
            C2 = m_CheckBoxBrushGrColor2
        End If

        Select Case m_CheckBoxGradientStyle
            Case myGradientStyle.Center
                ' Example for 100x40: the colour runs from C2 at (50, 20) out to C1 at the edges,
                ' with m_Bright as the edge alpha.
                Dim gPath As New System.Drawing.Drawing2D.PathGradientBrush(Pth)
                gPath.CenterPoint = New PointF(Me.Width / 2, Me.Height / 2)
                gPath.CenterColor = C2
                gPath.SurroundColors = New Color() {Color.FromArgb(m_Bright, C1.R, C1.G, C1.B)}
                g.FillPath(gPath, Pth)
            Case myGradientStyle.Horizontal
                Dim gPoint1, gPoint2 As Point
                ' Both points sit at mid-height, giving a left-to-right gradient from C1 to C2;
                ' Height / 2 is rounded to an Integer for Point.
                gPoint1 = New Point(0, Me.Height / 2)
                gPoint2 = New Point(Me.Width, Me.Height / 2)
                Dim pth1 As New System.Drawing.Drawing2D.LinearGradientBrush(gPoint1, gPoint2, C1, C2)
                pth1.GammaCorrection = m_GammaCorrection
                g.FillPath(pth1, Pth)

            Case myGradientStyle.Vertical
                Dim _gPoint1, _gPoint2 As Point
                ' Runs corner to corner, so the colour bands are diagonal whatever the control's
                ' shape.
                _gPoint1 = New Point(0, 0)
                _gPoint2 = New Point(Me.Width, Me.Height)
                Dim _pth1 As New System.Drawing.Drawing2D.LinearGradientBrush(_gPoint1, _gPoint2, C1, C2)
                _pth1.GammaCorrection = m_GammaCorrection
                g.FillPath(_pth1, Pth)
        End Select
        '//////////////////////////////////////////////////////////////////////////////////Marker
        If m_checked Then
            ' These are declared without a type and are held as Object; they receive the Double
            ' results computed below.
            Dim markerotstup_w
            Dim markerotstup_w2
            Dim markerotstup_h
            Dim markerotstup_h2
            Dim center_p
            ' Each inset is a percent of the side minus half the marker pen width. Example for
            ' 100x100 with inset 25, pen 5 and centre 45: w and h are 25 - 2.5 = 22.5, h2 is 47.5
            ' and center_p is 42.5.
            markerotstup_w = Me.Width * m_MarkerOtstup / 100 - m_MarkerPenWidth / 2
            markerotstup_w2 = Me.Width * 50 / 100 - m_MarkerPenWidth / 2
            markerotstup_h = Me.Height * m_MarkerOtstup / 100 - m_MarkerPenWidth / 2
            markerotstup_h2 = Me.Height * 50 / 100 - m_MarkerPenWidth / 2
            center_p = Me.Width * m_MarkerCenterPoint / 100 - m_MarkerPenWidth / 2
            Dim pthMarker As New System.Drawing.Drawing2D.GraphicsPath
            Select Case m_MarkerStyle
                Case myMarkerStyle.check
                    ' With the example numbers the check runs from (22.5, 47.5) down to (42.5,
                    ' 77.5) and up to (77.5, 22.5).
                    pthMarker.AddLine(New PointF(markerotstup_w, markerotstup_h2), New PointF(center_p, Me.Height - markerotstup_h))
                    pthMarker.AddLine(New PointF(center_p, Me.Height - markerotstup_h), New PointF(Me.Width - markerotstup_w, markerotstup_h))
                Case myMarkerStyle.circle
                    ' An ellipse inside the insets: with the example numbers it starts at (22.5,
                    ' 22.5) and is 55 by 55.
                    pthMarker.AddEllipse(New RectangleF(markerotstup_w, markerotstup_h, (Me.Width - markerotstup_w * 2), Me.Height - markerotstup_h * 2))
                    ' The brush is only created for the circle style, and only the circle branches
                    ' below use it; for the check style it stays Nothing.
                    ptmMarkerCircle = New System.Drawing.Drawing2D.PathGradientBrush(pthMarker)
                    ' Moves the gradient's bright spot above and to the left of the ellipse
                    ' centre: with the example numbers it is 22.5 + 77.5 / 4 = 41.875 on both
                    ' axes, against a centre of 50.
                    ptmMarkerCircle.CenterPoint = New PointF(markerotstup_w + (Me.Width - markerotstup_w) / 4, markerotstup_h + (Me.Height - markerotstup_h) / 4)
            End Select
            ' The marker highlight colours apply while hovering with LightStyle Marker or All.
            If m_inArea And (m_LightStyle = myLightStyle.Marker Or m_LightStyle = myLightStyle.All) Then
                Select Case m_MarkerStyle
                    Case myMarkerStyle.check
                        ' Round caps and a round join make the two check segments look like one
                        ' stroke.
                        Dim CheckColorL As New Pen(m_MarkerColorLight, m_MarkerPenWidth)
                        CheckColorL.StartCap = Drawing2D.LineCap.Round
                        CheckColorL.EndCap = Drawing2D.LineCap.Round
                        CheckColorL.LineJoin = Drawing2D.LineJoin.Round
                        g.DrawPath(CheckColorL, pthMarker)
                    Case myMarkerStyle.circle
                        ' The centre takes the second highlight colour, and the rim takes the
                        ' first with m_Bright as its alpha.
                        ptmMarkerCircle.CenterColor = m_MarkerGrColorLight2
                        ptmMarkerCircle.SurroundColors = New Color() {Color.FromArgb(m_Bright, m_MarkerGrColorLight1.R, m_MarkerGrColorLight1.G, m_MarkerGrColorLight1.B)}
                        g.FillPath(ptmMarkerCircle, pthMarker)
                End Select
            Else
                Select Case m_MarkerStyle
                    Case myMarkerStyle.check
                        Dim CheckColor As New Pen(m_MarkerColor, m_MarkerPenWidth)
                        CheckColor.StartCap = Drawing2D.LineCap.Round
                        CheckColor.EndCap = Drawing2D.LineCap.Round
                        CheckColor.LineJoin = Drawing2D.LineJoin.Round
                        g.DrawPath(CheckColor, pthMarker)
                    Case myMarkerStyle.circle
                        ptmMarkerCircle.CenterColor = m_MarkerGrColor2
                        ptmMarkerCircle.SurroundColors = New Color() {Color.FromArgb(m_Bright, m_MarkerGrColor1.R, m_MarkerGrColor1.G, m_MarkerGrColor1.B)}
                        g.FillPath(ptmMarkerCircle, pthMarker)
                End Select
            End If
        End If

        ' When the instance Password does not match the shared MyPassword, a red CHECK caption is
        ' drawn over the face; a matching Password leaves it off.
        If MyPassword <> m_password Then
            Dim fontMy As New Font("Times New Roman", CSng(check_text_size * autoscale_koef), FontStyle.Bold)
            ' Converts the scaled point size to pixels at the screen's vertical DPI: 18 points at
            ' scale 1 and 96 DPI give 18 * 96 / 72 = 24.
            Dim h As Single = Me.CreateGraphics().DpiY * fontMy.SizeInPoints / 72

            ' The new font takes that pixel figure as its size, in the constructor's default unit
            ' of points.
            fontMy = New Font("Times New Roman", h, FontStyle.Bold)

            Dim EInput As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath()
            ' The text is also laid out as a path at em size h, only to measure its bounds; X and
            ' Y of the bounds are the gap between the layout origin and the glyph outlines.
            EInput.AddString("CHECK", fontMy.FontFamily, fontMy.Style, h, New PointF(0, 0), StringFormat.GenericDefault)
            Dim rectInput As RectangleF = EInput.GetBounds()

            ' Starts from the centred position, then moves left by four times the bounds' X and up
            ' by twice its Y.
            g.DrawString("CHECK", fontMy, Brushes.Red, Me.Width / 2 - rectInput.Width / 2 - rectInput.X - rectInput.X - rectInput.X - rectInput.X, Me.Height / 2 - rectInput.Height / 2 - rectInput.Y - rectInput.Y)

        End If
    End Sub
    ''' <summary>
    ''' Настраиваем графику
    ''' </summary>
    ''' <param name="g"></param>
    ''' <remarks></remarks>
    Private Sub set_grahics(ByVal g As System.Drawing.Graphics)
        g.CompositingQuality = m_CompositingQuality
        g.SmoothingMode = m_SmoothingMode
    End Sub
    ''' <summary>
    ''' Скейл
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub autoscale_try()
        ' The smaller side sets the scale: a 60x200 control gives 60 / 100 = 0.6, and a 300x150
        ' one gives 150 / 100 = 1.5.
        If Me.Width <= Me.Height Then
            autoscale_koef = Me.Width / autoscale_width
        Else
            autoscale_koef = Me.Height / autoscale_height
        End If
        ' The marker pen width is the scaled minimum, but never below 1: at 0.6 it is 5 * 0.6 = 3,
        ' and at 0.15 the product 0.75 gives 1. When the Double goes into the Integer property,
        ' halves round to even, so 2.5 becomes 2.
        If autoscale_line_width_min * autoscale_koef > 1 Then
            ' Set through the property, so the control also invalidates.
            MarkerPenWidth = autoscale_line_width_min * autoscale_koef
        Else
            MarkerPenWidth = 1
        End If
    End Sub

    Private Sub _CheckBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Runs on every size change, so the marker pen width is worked out again from the new size
        ' each time.
        autoscale_try()
    End Sub
#End Region

End Class
