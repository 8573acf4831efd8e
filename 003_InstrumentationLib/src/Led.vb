' Draws a round indicator lamp as a Windows Forms control: a radial gradient runs from ColorCenter
' to ColorOut, whose alpha is Bright, and up to two gradient rings can wrap it. Every appearance
' setter stores its value and invalidates, so OnPaint calls create_control. create_control reads
' the fields, trims the ring widths by MyBorderStyle and draws the fill, the outer ring, the inner
' ring and the marker text, in that order. Ring widths are kept twice, in base units of a 30 by 30
' control and in pixels. Led_Resize turns base units into pixels through zoom and clips the
' control to an ellipse. QualityPaint settings are applied to the Graphics before any drawing.
Imports Microsoft.Win32
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports VB = Microsoft.VisualBasic

<ToolboxBitmap(GetType(Led), "Led.png"), _
Designer(GetType(InstrumentationLib.Leds.LedDesigner)), _
DefaultEvent("BrightChanged"), _
DefaultProperty("Bright")> _
Partial Public Class Led
    ''' <summary>
    ''' Перечисление стилей границ
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum myEnumBorderStyle
        ''' <summary>
        ''' create_control draws both rings for All, only the outer ring for Border1, only the inner
        ''' ring for Border2 and no ring for None.
        ''' </summary>
        <Description("Все")> All = 0
        <Description("Граница1")> Border1 = 1
        <Description("Граница2")> Border2 = 2
        <Description("Нет")> None = 3
    End Enum
    ''' <summary>
    ''' Shared, so a change affects every Led. It is subtracted from ellipse sizes so that an
    ''' ellipse starting at 0 ends one pixel inside the client width instead of on its edge.
    ''' </summary>
    Public Shared LineOffset As Integer = 1
    Public Shared MyPassword As String = "Instrumentatin" 'Пароль
    ''' <summary>
    ''' Recomputed in Led_Resize as the smaller client side divided by the smaller base side, so a
    ''' 60 by 45 control gets 45 / 30 = 1.5.
    ''' </summary>
    Private zoom As Double = 1 'Усиление (отношение текущего размера элемента, к исходному)
    Private SizeWidth As Integer = 30 'Исходная ширина элемента
    Private SizeHeight As Integer = 30 'Исходная высота элемента
    ''' <summary>
    ''' Kept in base units as a Double so the ring stays proportional when the control is resized.
    ''' The pixel width lives in NewSizeWidthBorder1.
    ''' </summary>
    Private SizeWidthBorder1 As Double = 2 'Ширина Border
    Private SizeWidthBorder2 As Double = 2 'Ширина Border
    '======================= Настройки цветов ==============================
    Private m_Bright As Byte = 255
    Private m_ColorOut As Color = Color.Blue 'Начальный цвет внешнего кольца
    Private m_ColorCenter As Color = Color.White 'Начальный цвет центра области
    Private MyBorderStyle1 As myEnumBorderStyle
    Private m_Border1Color1 As Color = Color.White
    Private m_Border1Color2 As Color = Color.Gray
    Private m_Border2Color1 As Color = Color.Gray
    Private m_Border2Color2 As Color = Color.White

    ''' <summary>
    ''' Field initializers run in order, so SizeWidthBorder1 already holds 2 here and the starting
    ''' pixel width is 2 until the first resize.
    ''' </summary>
    Private NewSizeWidthBorder1 As Integer = CInt(SizeWidthBorder1)
    Private NewSizeWidthBorder2 As Integer = CInt(SizeWidthBorder2)
    '======================= Настройки текста надписи ==============================
    Private m_alignGradient As ContentAlignment = ContentAlignment.TopLeft
    ''' <summary>
    ''' Backing store of Password. create_control compares it with the shared MyPassword to decide
    ''' whether the marker text is drawn.
    ''' </summary>
    Private LabelText As String
    'Font size for the LabelText. 
    Private StartFontSize As Single = 5.0F


    ''' <summary>
    ''' Reference values only and never replaced; ShouldSerializeQualityPaint and ResetQualityPaint
    ''' both read from it.
    ''' </summary>
    Private defaultQualityPaint As New ClassMain.QualityPaint(Me, CompositingQuality.HighQuality, SmoothingMode.HighQuality, True)
    ''' <summary>
    ''' Starts as its own instance with the default settings, so edits in place leave
    ''' defaultQualityPaint as it is. ShouldSerializeQualityPaint compares the settings with it,
    ''' so only changed settings are written by the designer.
    ''' </summary>
    Private m_QualityPaint As New ClassMain.QualityPaint(Me, defaultQualityPaint.CompositingQuality, defaultQualityPaint.SmoothingMode, defaultQualityPaint.GammaCorrection) 'Качество рисования

    '========================================== МЕТОДЫ ========================================================
    ''' <summary>
    ''' Конструктор
    ''' </summary>
    ''' <remarks></remarks>
    Sub New()
        MyBase.New()
        InitializeComponent()
        ' Double buffering avoids flicker, and ResizeRedraw repaints on every size change.
        ' AllPaintingInWmPaint with UserPaint makes the control draw everything itself in OnPaint,
        ' with no separate background erase.
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.UserPaint, True)
    End Sub

    'ФУНКЦИИ ОБРАБОТКИ СОБЫТИЙ ЭЛЕМЕНТОВ
    Public Event BrightChanged(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' PasswordPropertyText masks the value in the property grid.
    ''' </summary>
    <Category("Misc"), _
      Description("Пароль"), PasswordPropertyText(True)> _
    Public Property Password() As String
        Get
            Return LabelText
        End Get
        Set(ByVal Value As String)
            LabelText = Value
            Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
        Description("Качество отображения"), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public Property QualityPaint() As ClassMain.QualityPaint
        Get
            Return m_QualityPaint
        End Get
        Set(ByVal Value As ClassMain.QualityPaint)
            m_QualityPaint = Value
            ' In design mode a message box is shown on every assignment. Refresh repaints at once,
            ' whereas the other setters only invalidate.
            If DesignMode Then MsgBox("Настойки качества рисования сохраняется в MyResource.resx")
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Found by the designer through the Reset naming convention. It builds a fresh instance from
    ''' the defaults rather than sharing defaultQualityPaint, so later edits cannot alter the
    ''' reference values.
    ''' </summary>
    Public Overloads Sub ResetQualityPaint()
        m_QualityPaint = New ClassMain.QualityPaint(Me, defaultQualityPaint.CompositingQuality, defaultQualityPaint.SmoothingMode, defaultQualityPaint.GammaCorrection)
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Returns False while the settings are the default ones, so the designer omits the property.
    ''' </summary>
    Private Function ShouldSerializeQualityPaint() As Boolean
        ' The And operator evaluates all three comparisons. The result is True as soon as any one
        ' setting differs from its default.
        Return Not (m_QualityPaint.CompositingQuality = defaultQualityPaint.CompositingQuality And _
            m_QualityPaint.SmoothingMode = defaultQualityPaint.SmoothingMode And _
            m_QualityPaint.GammaCorrection = defaultQualityPaint.GammaCorrection)
    End Function

    <Category("Appearance"), _
    DefaultValue(GetType(ContentAlignment), "TopLeft"), _
    Description("Позиция градиента во внутренней области")> _
    Public Property AlignGradient() As ContentAlignment
        Get
            Return m_alignGradient
        End Get
        Set(ByVal Value As ContentAlignment)
            m_alignGradient = Value
            Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
         Description("Яркость"), _
         DefaultValue(255)> _
    Public Property Bright() As Integer
        Get
            Return m_Bright
        End Get
        Set(ByVal Value As Integer)
            ' CByte throws OverflowException for values outside 0 to 255, before the repaint and
            ' the event happen. A valid value is used as the alpha of the outer colour, so 128
            ' gives a half-transparent rim.
            m_Bright = CByte(Value)
            Invalidate()
            RaiseEvent BrightChanged(Me, New EventArgs())
        End Set
    End Property

    <Category("Appearance"), _
        Description("Цвет внешнего градиента"), _
        DefaultValue(GetType(Color), "Blue")> _
    Public Property ColorOut As Color
        Get
            Return m_ColorOut
        End Get
        Set(ByVal Value As Color)
            m_ColorOut = Value
            Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
        Description("Цвет внутреннего градиента"), _
        DefaultValue(GetType(Color), "White")> _
    Public Property ColorCenter As Color
        Get
            Return m_ColorCenter
        End Get
        Set(ByVal Value As Color)
            m_ColorCenter = Value
            Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
        Description("Стиль границ"), _
        DefaultValue(GetType(myEnumBorderStyle), "0")> _
    Public Property MyBorderStyle() As myEnumBorderStyle
        Get
            Return MyBorderStyle1
        End Get
        Set(ByVal Value As myEnumBorderStyle)
            MyBorderStyle1 = Value
            Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
        Description("Цвет1 внешней границы"), _
        DefaultValue(GetType(Color), "White")> _
    Public Property Border1Color1 As System.Drawing.Color
        Get
            Return m_Border1Color1
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_Border1Color1 = Value
            Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
        Description("Цвет2 внешней границы"), _
        DefaultValue(GetType(Color), "Gray")> _
    Public Property Border1Color2 As System.Drawing.Color
        Get
            Return m_Border1Color2
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_Border1Color2 = Value
            Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
        Description("Цвет1 внутренней границы"), _
       DefaultValue(GetType(Color), "Gray")> _
    Public Property Border2Color1 As System.Drawing.Color
        Get
            Return m_Border2Color1
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_Border2Color1 = Value
            Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
        Description("Цвет2 внутренней границы"), _
       DefaultValue(GetType(Color), "White")> _
    Public Property Border2Color2 As System.Drawing.Color
        Get
            Return m_Border2Color2
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_Border2Color2 = Value
            Invalidate()
        End Set
    End Property

    <Category("Layout"), _
       Description("Border"), _
       DefaultValue(2)> _
    Public Property WidthBorder1() As Integer
        Get
            Return NewSizeWidthBorder1
        End Get
        Set(ByVal Value As Integer)
            ' Converts the pixel width back to base units for the current size, so on a 60 by 60
            ' control a value of 4 is stored as 30 * 4 / 60 = 2.0. A later resize to 90 by 90 then
            ' gives zoom 3 and 6 pixels.
            SizeWidthBorder1 = Math.Min(SizeHeight, SizeWidth) * Value / Math.Min(ClientRectangle.Width, ClientRectangle.Height)
            NewSizeWidthBorder1 = Value
            Invalidate()
        End Set
    End Property

    <Category("Layout"), _
       Description("Border"), _
       DefaultValue(2)> _
    Public Property WidthBorder2() As Integer
        Get
            Return NewSizeWidthBorder2
        End Get
        Set(ByVal Value As Integer)
            ' Same conversion as WidthBorder1, for the inner ring.
            SizeWidthBorder2 = Math.Min(SizeHeight, SizeWidth) * Value / Math.Min(ClientRectangle.Width, ClientRectangle.Height)
            NewSizeWidthBorder2 = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Отрисовка компонента
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        create_control(e.Graphics)
    End Sub

    ''' <summary>
    ''' Отрисовка органов в графическом контексте
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub create_control(ByVal g As Graphics)
        Dim myheight As Integer = ClientRectangle.Height
        Dim mywidth As Integer = ClientRectangle.Width
        Dim bw1 As Integer
        Dim bw2 As Integer

        SettingQuality(g)

        ' Pixel widths come from the last resize or the last WidthBorder set. The style then
        ' zeroes the ring that is not drawn, so the fill grows into its place.
        bw1 = NewSizeWidthBorder1
        bw2 = NewSizeWidthBorder2

        Select Case Me.MyBorderStyle1
            Case myEnumBorderStyle.Border1 : bw2 = 0
            Case myEnumBorderStyle.Border2 : bw1 = 0
            Case myEnumBorderStyle.None : bw1 = 0 : bw2 = 0
        End Select
        ' The fill starts one pixel inside the rings so it overlaps them slightly and no gap
        ' shows. With both rings 2 pixels wide and a 30 pixel control, myLeft is 3, myInnerWidth
        ' is 24 and the ellipse is (3, 3, 23, 23).
        Dim myLeft As Integer = bw1 + bw2 - LineOffset
        Dim myTop As Integer = bw1 + bw2 - LineOffset
        Dim myInnerWidth As Integer = mywidth - myLeft * 2
        Dim myInnerHeight As Integer = myheight - myTop * 2

        'ОТРИСОВКА ВНУТРИ КОЛЬЦА
        Dim ae As New GraphicsPath
        ae.AddEllipse(New Rectangle(myLeft, myTop, myInnerWidth - LineOffset, myInnerHeight - LineOffset))
        Dim pgb As New PathGradientBrush(ae)

        ' The gradient's bright spot sits a third of the way in from the aligned side, or in the
        ' middle. TopLeft on a 24 pixel inner width at offset 3 gives CInt(24 / 3) + 3 = 11, and
        ' MiddleRight gives 24 - 8 + 3 = 19. CInt rounds halves to even, so CInt(25 / 2) is 12.
        Select Case m_alignGradient
            Case ContentAlignment.MiddleCenter : pgb.CenterPoint = New PointF(CInt(myInnerWidth / 2) + myLeft, CInt(myInnerHeight / 2) + myTop)
            Case ContentAlignment.MiddleLeft : pgb.CenterPoint = New PointF(CInt(myInnerWidth / 3) + myLeft, CInt(myInnerHeight / 2) + myTop)
            Case ContentAlignment.MiddleRight : pgb.CenterPoint = New PointF(myInnerWidth - CInt(myInnerWidth / 3) + myLeft, CInt(myInnerHeight / 2) + myTop)

            Case ContentAlignment.BottomCenter : pgb.CenterPoint = New PointF(CInt(myInnerWidth / 2) + myLeft, myInnerHeight - CInt(myInnerHeight / 3) + myTop)
            Case ContentAlignment.BottomLeft : pgb.CenterPoint = New PointF(CInt(myInnerWidth / 3) + myLeft, myInnerHeight - CInt(myInnerHeight / 3) + myTop)
            Case ContentAlignment.BottomRight : pgb.CenterPoint = New PointF(myInnerWidth - CInt(myInnerWidth / 3) + myLeft, myInnerHeight - CInt(myInnerHeight / 3) + myTop)

            Case ContentAlignment.TopCenter : pgb.CenterPoint = New PointF(CInt(myInnerWidth / 2) + myLeft, CInt(myInnerHeight / 3) + myTop)
            Case ContentAlignment.TopLeft : pgb.CenterPoint = New PointF(CInt(myInnerWidth / 3) + myLeft, CInt(myInnerHeight / 3) + myTop)
            Case ContentAlignment.TopRight : pgb.CenterPoint = New PointF(myInnerWidth - CInt(myInnerWidth / 3) + myLeft, CInt(myInnerHeight / 3) + myTop)
        End Select
        pgb.CenterColor = ColorCenter
        ' A single surround colour makes the whole rim ColorOut, with Bright as its alpha, while
        ' the centre keeps ColorCenter.
        Dim colors() As Color = {Color.FromArgb(Bright, m_ColorOut.R, m_ColorOut.G, m_ColorOut.B)}
        pgb.SurroundColors = colors
        g.FillPath(pgb, ae)
        pgb.Dispose() : ae.Dispose()

        'ОТРИСОВКА ВНЕШНЕЙ КОЛЬЦЕВОЙ ГРАНИЦЫ
        If bw1 > 0 Then
            ' The two ellipses sit in one path, and the default alternate fill mode paints only
            ' the area between them, giving a ring bw1 pixels wide. The brush runs diagonally from
            ' Border1Color1 at the top-left to Border1Color2 at the bottom-right.
            Dim Brd1 As New GraphicsPath

            Brd1.AddEllipse(0, 0, mywidth - LineOffset, myheight - LineOffset)
            Brd1.AddEllipse(bw1, bw1, mywidth - bw1 * 2 - LineOffset, myheight - bw1 * 2 - LineOffset)
            Dim sj As New LinearGradientBrush(New Point(0, 0), New Point(mywidth, myheight), Border1Color1, Border1Color2)       ' set colors
            sj.GammaCorrection = QualityPaint.GammaCorrection
            g.FillPath(sj, Brd1)
            sj.Dispose() : Brd1.Dispose()
        End If

        'ОТРИСОВКА ВНУТРЕННЕЙ КОЛЬЦЕВОЙ ГРАНИЦЫ
        If bw2 > 0 Then
            ' This ring starts where the outer ring ends, at bw1, and is bw2 pixels wide. The
            ' inner fill begins one pixel before its inner edge.
            Dim Brd2 As New GraphicsPath
            Brd2.AddEllipse(bw1, bw1, mywidth - bw1 * 2 - LineOffset, myheight - bw1 * 2 - LineOffset)
            Brd2.AddEllipse(bw2 + bw1, bw2 + bw1, mywidth - bw1 * 2 - bw2 * 2 - LineOffset, myheight - bw1 * 2 - bw2 * 2 - LineOffset)

            Dim jc As New LinearGradientBrush(New Point(bw2, bw2), New Point(bw2 + (mywidth - bw2 * 2), bw2 + (myheight - bw2 * 2)), Border2Color1, Border2Color2)       ' set colors
            jc.GammaCorrection = QualityPaint.GammaCorrection
            g.FillPath(jc, Brd2)
            jc.Dispose() : Brd2.Dispose()
        End If
        'ОТРИСОВКА ТЕКСТА
        If Led.MyPassword <> Password Then
            ' Drawn only while Password differs from the shared MyPassword. The font size is
            ' scaled by zoom, converted from points to pixels at the screen's vertical DPI and
            ' then used to recreate the font.
            Dim MyFont As New Font(StrReverse("eliF weN"), CSng(StartFontSize * zoom), FontStyle.Bold)
            Dim emSize As Single = Me.CreateGraphics.DpiY * MyFont.SizeInPoints / 72
            MyFont = New Font(StrReverse("eliF weN"), emSize, FontStyle.Bold)

            Dim path As New GraphicsPath()
            ' The glyph outline is measured so its bounds can offset the text toward the centre of
            ' the control.
            path.AddString("O", MyFont.FontFamily, CInt(MyFont.Style), emSize, New PointF(0, 0), StringFormat.GenericDefault)
            Dim bound As RectangleF = path.GetBounds()
            g.DrawString("O", MyFont, Brushes.Red, mywidth / 2 - (bound.Width / 2) - bound.X - bound.X - bound.X - bound.X, myheight / 2 - bound.Height / 2 - bound.Y - bound.Y)
        End If
    End Sub

    ''' <summary>
    ''' Настройка качества
    ''' </summary>
    ''' <param name="e">Параметры закраски</param>
    ''' <remarks></remarks>
    Private Sub SettingQuality(ByVal e As Graphics)
        ' Called before any fill so that both the smoothing and compositing settings apply to
        ' every shape. GammaCorrection is set on each ring brush instead.
        e.CompositingQuality = QualityPaint.CompositingQuality
        e.SmoothingMode = QualityPaint.SmoothingMode
    End Sub

    ''' <summary>
    ''' Изменение цвета внешнего кольца
    ''' click
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Led_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        ' Clicking the lamp opens a colour picker that starts on the current outer colour. The
        ' choice is assigned through ColorOut so it repaints, and Cancel leaves the colour
        ' unchanged.
        Dim dialog As New ColorDialog()
        ' Sets the initial color select to the current outer color.
        dialog.Color = m_ColorOut
        ' Update the outer color if the user clicks OK 
        If dialog.ShowDialog() = DialogResult.OK Then
            ColorOut = dialog.Color
        End If
        dialog.Dispose()
    End Sub

    Private Sub Led_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Recalculate zoom (= size ratio)
        zoom = CDbl(Math.Min(Me.ClientRectangle.Width, Me.ClientRectangle.Height)) / CDbl(Math.Min(SizeWidth, SizeHeight))
        ' Recomputes the pixel ring widths from the base units at the new zoom, so 2 base units on
        ' a 45 pixel wide control become CInt(1.5 * 2) = 3.
        NewSizeWidthBorder1 = CInt(zoom * SizeWidthBorder1)
        NewSizeWidthBorder2 = CInt(zoom * SizeWidthBorder2)
        Dim gp As New GraphicsPath()
        gp.AddEllipse(Me.ClientRectangle)
        ' The new elliptical region clips painting and mouse input to the lamp's circle. The old
        ' region is disposed only after it has been replaced, so the control never holds a
        ' disposed region.
        Dim oldRegion As Region = Me.Region
        Me.Region = New Region(gp)
        gp.Dispose()
        If oldRegion IsNot Nothing Then oldRegion.Dispose()
    End Sub
End Class
