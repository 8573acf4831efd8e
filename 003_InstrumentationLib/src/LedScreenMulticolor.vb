' Renders a 16x16 grid of round LEDs on the child panel boardLedScreen and lets the user edit it.
' Each cell in colorsPoint holds a colour, and the paint handler fills every cell whose colour
' matches one of the eight palette entries in _colors. Mouse handlers draw a temporary hover
' highlight straight onto the screen, paint cells in the active colour on a press or a left-drag,
' and, after SetForegroundclick, flood-fill the region under the next press. The public transforms
' (mirrors, rotations, wrap-around shifts, palette cycling) rewrite colorsPoint and then assign
' LedColors, whose setter copies the grid back, repaints and raises LedColorsChanged.
' CalculateLedPositions must run after the board is sized, because painting and hit testing both
' read the cell centres it stores.
Imports System.ComponentModel


Public Class LedScreenMulticolor

#Region " Windows.Forms.UserControl "
    ''' <summary>
    ''' InitializeComponent must come first because it creates boardLedScreen. CalculateLedPositions
    ''' reads the board's size to place the cell centres and to set the maximum LED size that the
    ''' WidthLed and HeightLed setters clamp against.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        Me.InitializeComponent()
        CalculateLedPositions()
    End Sub

    ''' <summary>
    ''' Holds the pixel centre of each cell on boardLedScreen, indexed (row, column).
    ''' CalculateLedPositions rebuilds it on construction, load and resize. It is used both as the
    ''' centre of each drawn ellipse and as the reference point for every hit test. Its companion
    ''' colorsPoint holds each cell's colour at the same index. Those cells start as the default
    ''' empty Color, which matches no palette entry, so nothing is drawn until something assigns
    ''' them.
    ''' </summary>
    Private colorsActiveEdit(15, 15) As System.Drawing.PointF
    ' Массив цветов для каждой точки листа
    Private colorsPoint(15, 15) As System.Drawing.Color
    ' Массив цветов на вид экрана
    Private _colors() As System.Drawing.Color = {System.Drawing.Color.Gray, _
        System.Drawing.Color.Red, System.Drawing.Color.Lime, System.Drawing.Color.Yellow, _
        System.Drawing.Color.Blue, System.Drawing.Color.Fuchsia, System.Drawing.Color.Aqua, _
        System.Drawing.Color.White}
    ''' <summary>
    ''' PrepareGraphics applies both quality settings to the Paint graphics and to the graphics the
    ''' hover highlight draws on, so the grid and its highlight render alike. The matching
    ''' properties repaint when they change.
    ''' </summary>
    Private _compositingQuality As System.Drawing.Drawing2D.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
    Private _smoothingMode As System.Drawing.Drawing2D.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

    ' Ширина светодиода
    Private _widthLed As Double = 0
    ' Высота светодиода
    Private _heightLed As Double = 0
    ' Максимальная ширина светодиода
    Private _maxWidthLed As Double = 0
    ' Максимальная высота светодиода
    Private _maxHeightLed As Double = 0
    ' Возможность редактирования
    Private _editLed As Boolean = True
    ' Цвет, в який будут закрашены все светодиоды при первоначальном запуске
    Private _ledScreenColor As System.Drawing.Color = _colors(0)
    ' Текущий цвет рисования
    Private _activeColorPaint As System.Drawing.Color = _colors(0)
    ' Подсвечивать текущий элемент
    Private _lightLed As Boolean = True
    ' Подсвечивать тем цветом, в который будет установлен светодиод при нажатии
    Private _lightLedCurrentColor As Boolean = True
    ' Цвет подсветки текущего элемента
    Private _lightLedColor As System.Drawing.Color = Color.Orange
    ' Ширина подсветки текущего элемента
    Private _lightLedWidthPen As Single = 2
    ' Тип подсветки текущего элемента
    Private _lightLedType As enumLightLedType = enumLightLedType.Inside
    ' Используется для перерисовки светодиода, на котором стоит мышка
    Private myGraphicsPath As System.Drawing.Drawing2D.GraphicsPath = Nothing
    ' Значение цвета до перемещения мыши по котррому не щелкали
    Private oldColorsPoint As System.Drawing.Color = Nothing
    ' Курсор редактирования
    Private cursorEdit As System.Windows.Forms.Cursor
    ' Курсор заливки
    Private cursorColorBucket As System.Windows.Forms.Cursor


#End Region

#Region "Properties"
    ''' <summary>
    ''' The cursors are built only at run time, so in the designer cursorEdit and cursorColorBucket
    ''' stay Nothing; that is why every later cursor assignment also checks DesignMode. The centres
    ''' are recomputed because layout may have resized the control after the constructor ran.
    ''' </summary>
    Private Sub LEDScreen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Me.DesignMode Then
            cursorEdit = ClassCursor.CreateCursorNoResize(ResourceLoader.LoadBitmap(Me.GetType(), "flag.cur"), 1, 1)
            cursorColorBucket = ClassCursor.CreateCursorNoResize(ResourceLoader.LoadBitmap(Me.GetType(), "BucketFill.ico"), 4, 15)
            Me.Cursor = cursorEdit
        End If

        CalculateLedPositions()
    End Sub

    ''' <summary>
    ''' Cells are grouped by palette colour into eight paths, so each colour is filled with one
    ''' FillPath call instead of 256 separate ellipses. A cell whose colour matches no palette entry
    ''' lands in no path, and only the background shows there.
    ''' </summary>
    Private Sub LEDScreen_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles boardLedScreen.Paint
        ' Настраиваем качество отображения рисунка
        PrepareGraphics(e.Graphics)

        ' The whole surface is cleared first because the hover highlight is drawn outside Paint,
        ' so any repaint also wipes a stale highlight.
        e.Graphics.Clear(Me.BackColor)

        Dim rX As Double
        Dim rY As Double
        ' A zero LED size means automatic, so the LED spans a full cell. Example: a board 161
        ' pixels wide gives (161 − 1) / 16 = 10, so each ellipse is 10 pixels wide and starts 5
        ' pixels left of its centre.
        If Me.WidthLed = 0 Then
            rX = CDbl(boardLedScreen.Width - 1) / 16
        Else
            rX = Me.WidthLed
        End If
        If Me.HeightLed = 0 Then
            rY = CDbl(boardLedScreen.Height - 1) / 16
        Else
            rY = Me.HeightLed
        End If

        Dim colorsPath As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath
        Dim colorsPath1 As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath
        Dim colorsPath2 As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath
        Dim colorsPath3 As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath
        Dim colorsPath4 As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath
        Dim colorsPath5 As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath
        Dim colorsPath6 As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath
        Dim colorsPath7 As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath
        Dim i, j As Integer
        For i = 0 To 15
            For j = 0 To 15
                ' The ElseIf chain checks the palette entries in index order. If two entries hold
                ' the same colour, the cell goes to the lower-index path, which fills with that
                ' same colour.
                If colorsPoint(i, j) = _colors(0) Then ' Gray
                    colorsPath.AddEllipse(New System.Drawing.RectangleF(colorsActiveEdit(i, j).X - rX / 2, colorsActiveEdit(i, j).Y - rY / 2, rX, rY))
                ElseIf colorsPoint(i, j) = _colors(1) Then ' Red
                    colorsPath1.AddEllipse(New System.Drawing.RectangleF(colorsActiveEdit(i, j).X - rX / 2, colorsActiveEdit(i, j).Y - rY / 2, rX, rY))
                ElseIf colorsPoint(i, j) = _colors(2) Then ' Lime
                    colorsPath2.AddEllipse(New System.Drawing.RectangleF(colorsActiveEdit(i, j).X - rX / 2, colorsActiveEdit(i, j).Y - rY / 2, rX, rY))
                ElseIf colorsPoint(i, j) = _colors(3) Then ' Yellow
                    colorsPath3.AddEllipse(New System.Drawing.RectangleF(colorsActiveEdit(i, j).X - rX / 2, colorsActiveEdit(i, j).Y - rY / 2, rX, rY))
                ElseIf colorsPoint(i, j) = _colors(4) Then ' Blue
                    colorsPath4.AddEllipse(New System.Drawing.RectangleF(colorsActiveEdit(i, j).X - rX / 2, colorsActiveEdit(i, j).Y - rY / 2, rX, rY))
                ElseIf colorsPoint(i, j) = _colors(5) Then ' Fuchsia
                    colorsPath5.AddEllipse(New System.Drawing.RectangleF(colorsActiveEdit(i, j).X - rX / 2, colorsActiveEdit(i, j).Y - rY / 2, rX, rY))
                ElseIf colorsPoint(i, j) = _colors(6) Then ' Aqua
                    colorsPath6.AddEllipse(New System.Drawing.RectangleF(colorsActiveEdit(i, j).X - rX / 2, colorsActiveEdit(i, j).Y - rY / 2, rX, rY))
                ElseIf colorsPoint(i, j) = _colors(7) Then ' White
                    colorsPath7.AddEllipse(New System.Drawing.RectangleF(colorsActiveEdit(i, j).X - rX / 2, colorsActiveEdit(i, j).Y - rY / 2, rX, rY))
                End If
            Next
        Next

        ' An empty path is skipped rather than filled, since no cell of that colour exists.
        If colorsPath.PointCount <> 0 Then
            e.Graphics.FillPath(New System.Drawing.SolidBrush(_colors(0)), colorsPath)
        End If
        If colorsPath1.PointCount <> 0 Then
            e.Graphics.FillPath(New System.Drawing.SolidBrush(_colors(1)), colorsPath1)
        End If
        If colorsPath2.PointCount <> 0 Then
            e.Graphics.FillPath(New System.Drawing.SolidBrush(_colors(2)), colorsPath2)
        End If
        If colorsPath3.PointCount <> 0 Then
            e.Graphics.FillPath(New System.Drawing.SolidBrush(_colors(3)), colorsPath3)
        End If
        If colorsPath4.PointCount <> 0 Then
            e.Graphics.FillPath(New System.Drawing.SolidBrush(_colors(4)), colorsPath4)
        End If
        If colorsPath5.PointCount <> 0 Then
            e.Graphics.FillPath(New System.Drawing.SolidBrush(_colors(5)), colorsPath5)
        End If
        If colorsPath6.PointCount <> 0 Then
            e.Graphics.FillPath(New System.Drawing.SolidBrush(_colors(6)), colorsPath6)
        End If
        If colorsPath7.PointCount <> 0 Then
            e.Graphics.FillPath(New System.Drawing.SolidBrush(_colors(7)), colorsPath7)
        End If

    End Sub

    ''' <summary>
    ''' The centres and the maximum LED size follow the new board size, and Refresh repaints at once
    ''' instead of waiting for the message queue. WidthLed and HeightLed keep their stored values
    ''' and are not clamped again here.
    ''' </summary>
    Private Sub LEDScreen_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        CalculateLedPositions()
        boardLedScreen.Refresh()
    End Sub

    ''' <summary>
    ''' Puts the centre of each of the 16x16 cells into colorsActiveEdit, j across and i down, and
    ''' makes the cell's size the largest LED size.
    ''' </summary>
    Private Sub CalculateLedPositions()
        ' The −1 keeps the last column and row inside the board's last pixel. Example: a board 161
        ' pixels high gives cellHeight = 10, so row i = 3 has its centre at Y = 10 × 3.5 = 35.
        Dim cellWidth As Double = CDbl(boardLedScreen.Width - 1) / 16
        Dim cellHeight As Double = CDbl(boardLedScreen.Height - 1) / 16
        For i As Integer = 0 To 15
            For j As Integer = 0 To 15
                colorsActiveEdit(i, j) = New System.Drawing.PointF(CSng(cellWidth * (j + 0.5)), CSng(cellHeight * (i + 0.5)))
            Next
        Next
        ' These values become the upper limits that the WidthLed, HeightLed and LightLedWidthPen
        ' setters enforce.
        maxWidthLed = cellWidth
        maxHeightLed = cellHeight
    End Sub

    ''' <summary>
    ''' The hover highlight is drawn straight on screen, so only a repaint removes it. Clearing
    ''' myGraphicsPath makes the next hover start fresh instead of being taken for the same cell.
    ''' </summary>
    Private Sub LEDScreen_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles boardLedScreen.MouseLeave
        If myGraphicsPath IsNot Nothing Then
            boardLedScreen.Refresh()
        End If
        myGraphicsPath = Nothing
    End Sub

#End Region

#Region "Events"
    ''' <summary>
    ''' The ActiveColorPaint setter raises ActiveColorPaintChanged, including when a click cycles
    ''' the colour, and so does the LedScreenColor setter. The LedColors setter raises
    ''' LedColorsChanged, and every grid edit ends by calling it. EditLedScreen raises
    ''' EditLedScreenChanged.
    ''' </summary>
    Public Event ActiveColorPaintChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Event EditLedScreenChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Event LedColorsChanged(ByVal sender As Object, ByVal e As EventArgs)

#End Region

#Region "Properties"
    ''' <summary>
    ''' Each palette setter also moves the active drawing colour when it pointed at the replaced
    ''' entry, so ActiveColorPaint keeps a value that its setter's palette check accepts. Cells
    ''' already holding the old value are not recoloured, and no repaint happens. Index 0 is where
    ''' the click cycle starts, and it is the initial value of both LedScreenColor and
    ''' ActiveColorPaint.
    ''' </summary>
    <Category("1.Colors"), _
    Description("Массив цветов экрана"), _
    DisplayName("Цвет1")> _
Public Property Color1() As System.Drawing.Color
        Get
            Return _colors(0)
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Try
                If _activeColorPaint = _colors(0) Then
                    _activeColorPaint = Value
                End If
                _colors(0) = Value
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Follows the same rule as Color1 for palette index 1, which the click cycle reaches after
    ''' index 0.
    ''' </summary>
    <Category("1.Colors"), _
    Description("Массив цветов экрана"), _
    DisplayName("Цвет2")> _
    Public Property Color2() As System.Drawing.Color
        Get
            Return _colors(1)
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Try
                If _activeColorPaint = _colors(1) Then
                    _activeColorPaint = Value
                End If
                _colors(1) = Value
            Catch ex As Exception

            End Try
        End Set
    End Property

    <Category("1.Colors"), _
    Description("Массив цветов экрана"), _
    DisplayName("Цвет3")> _
    Public Property Color3() As System.Drawing.Color
        Get
            Return _colors(2)
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Try
                If _activeColorPaint = _colors(2) Then
                    _activeColorPaint = Value
                End If
                _colors(2) = Value
            Catch ex As Exception

            End Try
        End Set
    End Property

    <Category("1.Colors"), _
    Description("Массив цветов экрана"), _
    DisplayName("Цвет4")> _
    Public Property Color4() As System.Drawing.Color
        Get
            Return _colors(3)
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Try
                If _activeColorPaint = _colors(3) Then
                    _activeColorPaint = Value
                End If
                _colors(3) = Value
            Catch ex As Exception

            End Try
        End Set
    End Property

    <Category("1.Colors"), _
    Description("Массив цветов экрана"), _
    DisplayName("Цвет5")> _
    Public Property Color5() As System.Drawing.Color
        Get
            Return _colors(4)
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Try
                If _activeColorPaint = _colors(4) Then
                    _activeColorPaint = Value
                End If
                _colors(4) = Value
            Catch ex As Exception

            End Try
        End Set
    End Property

    <Category("1.Colors"), _
    Description("Массив цветов экрана"), _
    DisplayName("Цвет6")> _
    Public Property Color6() As System.Drawing.Color
        Get
            Return _colors(5)
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Try
                If _activeColorPaint = _colors(5) Then
                    _activeColorPaint = Value
                End If
                _colors(5) = Value
            Catch ex As Exception

            End Try
        End Set
    End Property

    <Category("1.Colors"), _
    Description("Массив цветов экрана"), _
    DisplayName("Цвет7")> _
    Public Property Color7() As System.Drawing.Color
        Get
            Return _colors(6)
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Try
                If _activeColorPaint = _colors(6) Then
                    _activeColorPaint = Value
                End If
                _colors(6) = Value
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Index 7 is the last palette entry, and cycling from it wraps back to index 0.
    ''' </summary>
    <Category("1.Colors"), _
    Description("Массив цветов экрана"), _
    DisplayName("Цвет8")> _
    Public Property Color8() As System.Drawing.Color
        Get
            Return _colors(7)
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Try
                If _activeColorPaint = _colors(7) Then
                    _activeColorPaint = Value
                End If
                _colors(7) = Value
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' The getter returns a fresh 256-element row-major copy, so changing that array does not touch
    ''' the grid. The setter rebuilds the grid, repaints and raises LedColorsChanged. Nothing, or an
    ''' array longer than 256, throws inside the conversion; the Try swallows it and the grid stays
    ''' unchanged. A shorter array leaves the remaining cells empty and undrawn.
    ''' </summary>
    <Browsable(True), _
    Category("2.Ledscreen"), _
    Description("Массив цветов экрана"), _
    DisplayName("LedColors")> _
    Public Property LedColors() As System.Drawing.Color()
        Get
            Return ConvertTwoDimensArrayToOne(colorsPoint)
        End Get
        Set(ByVal Value As System.Drawing.Color())
            Try
                colorsPoint = ConvertOneDimensArrayToTwo(Value)
                boardLedScreen.Refresh()
                RaiseEvent LedColorsChanged(Me, New System.EventArgs())
            Catch ex As Exception
            End Try
        End Set
    End Property

    <Category("2.Ledscreen"), _
   Description("Текущий цвет рисования"), _
   DisplayName("ActiveColorPaint")> _
   Public Property ActiveColorPaint() As System.Drawing.Color
        Get
            Return _activeColorPaint
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' Array.IndexOf compares with Color.Equals, so a value that is not in the palette is
            ' silently ignored. An accepted value raises the event even when it equals the current
            ' one.
            If Not (Array.IndexOf(_colors, Value) = -1) Then
                _activeColorPaint = Value
                RaiseEvent ActiveColorPaintChanged(Me, New EventArgs())
            End If
        End Set
    End Property

    <Category("2.Ledscreen"), _
    Description("Цвет, в который будут закрашены все светодиоды при первоначальном запуске"), _
    DisplayName("LedScreenColor")> _
    Public Property LedScreenColor() As System.Drawing.Color
        Get
            Return _ledScreenColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' Only a palette colour is accepted. Setting it fills every cell through
            ' setArrayColors, which repaints and raises LedColorsChanged. SetForeground later
            ' treats this colour as the background it replaces.
            If Not (Array.IndexOf(_colors, Value) = -1) Then
                _ledScreenColor = Value
                setArrayColors(LedScreenColor)
                RaiseEvent ActiveColorPaintChanged(Me, New EventArgs())
            End If

        End Set
    End Property

    <Category("2.Ledscreen"), _
   Description("Редактирование"), _
   DisplayName("EditLedScreen")> _
    Public Property EditLedScreen() As Boolean
        Get
            Return _editLed
        End Get
        Set(ByVal Value As Boolean)
            ' When editing is off, both MouseMove2 overloads return without drawing, so there is
            ' no hover highlight and no painting. The bucket fill that MouseDown reaches does not
            ' read this flag.
            _editLed = Value

            ' In design mode the default cursor is used, since Load builds cursorEdit only at run
            ' time.
            If _editLed AndAlso Not Me.DesignMode Then
                Me.Cursor = cursorEdit
            Else
                Me.Cursor = System.Windows.Forms.Cursors.Default
            End If

            RaiseEvent EditLedScreenChanged(Me, New EventArgs())
        End Set
    End Property

    <Category("2.Ledscreen"), _
   Description("BorderStyle"), _
   DisplayName("BorderStyleLedScreen")> _
    Public Property BorderStyleLedScreen() As System.Windows.Forms.BorderStyle
        Get
            ' Passes straight through to the child board; this control stores nothing for it.
            Return boardLedScreen.BorderStyle
        End Get
        Set(ByVal Value As System.Windows.Forms.BorderStyle)
            boardLedScreen.BorderStyle = Value
        End Set
    End Property

    <Category("2.Ledscreen"), _
Description("Цвет фона"), _
DisplayName("BackColorLedScreen")> _
Public Property BackColorLedScreen() As System.Drawing.Color
        Get
            Return boardLedScreen.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            boardLedScreen.BackColor = Value
        End Set
    End Property

    <Category("2.Ledscreen"), _
   Description("Качество отображения"), _
   DisplayName("CompositingQuality")> _
    Public Property CompositingQuality() As System.Drawing.Drawing2D.CompositingQuality
        Get
            Return _compositingQuality
        End Get
        Set(ByVal Value As System.Drawing.Drawing2D.CompositingQuality)
            ' Refresh makes Paint apply the new value at once through PrepareGraphics.
            _compositingQuality = Value
            boardLedScreen.Refresh()
        End Set
    End Property

    <Category("2.Ledscreen"), _
   Description("Сглаживание"), _
   DisplayName("SmoothingMode")> _
    Public Property SmoothingMode() As System.Drawing.Drawing2D.SmoothingMode
        Get
            Return _smoothingMode
        End Get
        Set(ByVal Value As System.Drawing.Drawing2D.SmoothingMode)
            _smoothingMode = Value
            boardLedScreen.Refresh()
        End Set
    End Property


    <Category("2.Ledscreen"), _
    Description("Ширина светодиода (если 0, то берется maxWidthLed)"), _
    DisplayName("WidthLed")> _
    Public Property WidthLed() As Double
        Get
            Return _widthLed
        End Get
        Set(ByVal Value As Double)
            ' A negative value is refused with a message, and the stored width stays as it was.
            ' Zero is allowed and means automatic size.
            If Value < 0 Then
                MsgBox("Невозможно применить отрицательное значение", MsgBoxStyle.Information)
                Exit Property
            End If

            ' A value above the current cell width is clamped with a message. Example: on a
            ' 161-pixel board maxWidthLed is 10, so setting 12 stores 10.
            If Value > _maxWidthLed Then
                MsgBox("Ширина луча светодиода не должна превышать размер" + _maxWidthLed.ToString, MsgBoxStyle.Information)
                _widthLed = _maxWidthLed
            Else
                _widthLed = Value
            End If

            boardLedScreen.Refresh()
        End Set
    End Property

    <Category("2.Ledscreen"), _
    Description("Высота светодиода (если 0, то берется maxHeightLed)"), _
    DisplayName("HeightLed")> _
    Public Property HeightLed() As Double
        Get
            Return _heightLed
        End Get
        Set(ByVal Value As Double)
            ' Follows the same rules as WidthLed, checked against maxHeightLed.
            If Value < 0 Then
                MsgBox("Невозможно применить отрицательное значение", MsgBoxStyle.Information)
                Exit Property
            End If

            If Value > _maxHeightLed Then
                MsgBox("Высота луча светодиода не должна превышать " + _maxHeightLed.ToString, MsgBoxStyle.Information)
                _heightLed = _maxHeightLed
            Else
                _heightLed = Value
            End If

            boardLedScreen.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' ReadOnly only blocks editing in the property grid. Code can still set the value, and
    ''' CalculateLedPositions overwrites it on every layout change.
    ''' </summary>
    <Category("2.Ledscreen"), _
    Description("Максимальная ширина светодиода"), _
    DisplayName("maxWidthLed"), _
    [ReadOnly](True)> _
    Public Property maxWidthLed() As Double
        Get
            Return _maxWidthLed
        End Get
        Set(ByVal Value As Double)
            _maxWidthLed = Value
        End Set
    End Property

    <Category("2.Ledscreen"), _
    Description("Максимальная высота светодиода"), _
    DisplayName("maxHeightLed"), _
    [ReadOnly](True)> _
    Public Property maxHeightLed() As Double
        Get
            Return _maxHeightLed
        End Get
        Set(ByVal Value As Double)
            _maxHeightLed = Value
        End Set
    End Property

    <Category("3.LightLed(Подсветка)"), _
    Description("Подсвечивать тем цветом, в который будет установлен светодиод при нажатии"), _
    DisplayName("LightLedCurrentColor")> _
    Public Property LightLedCurrentColor() As Boolean
        Get
            Return _lightLedCurrentColor
        End Get
        Set(ByVal Value As Boolean)
            ' The hover overload of MouseMove2 reads this when choosing the highlight colour.
            ' Changing it does not redraw a highlight already on screen.
            _lightLedCurrentColor = Value
        End Set
    End Property

    <Category("3.LightLed(Подсветка)"), _
    Description("Подсветка активного элемента"), _
    DisplayName("LightLed")> _
    Public Property LightLed() As Boolean
        Get
            Return _lightLed
        End Get
        Set(ByVal Value As Boolean)
            ' Gates the hover highlight together with EditLedScreen. Setting it false does not
            ' erase a highlight already on screen.
            _lightLed = Value
        End Set
    End Property

    <Category("3.LightLed(Подсветка)"), _
    Description("Цвет подсветки активного элемента"), _
    DisplayName("LightLedColor")> _
    Public Property LightLedColor() As System.Drawing.Color
        Get
            Return _lightLedColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' Used only when LightLedCurrentColor is false.
            _lightLedColor = Value
        End Set
    End Property

    <Category("3.LightLed(Подсветка)"), _
    Description("Ширина подсветки активного элемента"), _
    DisplayName("LightLedWidthPen")> _
    Public Property LightLedWidthPen() As Single
        Get
            Return _lightLedWidthPen
        End Get
        Set(ByVal Value As Single)
            ' The pen is at least 1 pixel wide, and a width of exactly 1 skips the size check.
            ' Otherwise the limit is half the smaller LED dimension, taken from the maximum cell
            ' size when either LED dimension is automatic (zero). Example: WidthLed 0 on a 10 × 12
            ' cell gives CInt(10 / 2) = 5, so asking for 8 stores 5. With WidthLed 7 and HeightLed
            ' 9, CInt(3.5) rounds to even and the limit is 4.
            If Value < 1 Then
                Value = 1
            End If
            If Not (Value = 1) Then
                If System.Math.Min(_widthLed, _heightLed) = 0 Then
                    If Value > CInt(System.Math.Min(_maxWidthLed, _maxHeightLed) / 2) Then
                        MsgBox("Ширина луча светодиода не должна превышать" + (CInt(System.Math.Min(_maxWidthLed, _maxHeightLed) / 2)).ToString + " пиксель", MsgBoxStyle.Information)
                        Value = CInt(System.Math.Min(_maxWidthLed, _maxHeightLed) / 2)
                        If Value < 1 Then
                            Value = 1
                        End If
                    End If
                Else
                    If Value > CInt(System.Math.Min(_widthLed, _heightLed) / 2) Then
                        MsgBox("Ширина луча светодиода не должна превышать" + (CInt(System.Math.Min(_widthLed, _heightLed) / 2)).ToString + " пиксель", MsgBoxStyle.Information)
                        Value = CInt(System.Math.Min(_widthLed, _heightLed) / 2)
                        If Value < 1 Then
                            Value = 1
                        End If
                    End If
                End If
            End If
            _lightLedWidthPen = Value
        End Set
    End Property

    <Category("3.LightLed(Подсветка)"), _
    TypeConverter(GetType(EnumExtensions.DescriptionEnumConverter)), _
    Description("Тип подсветки активного элемента"), _
    DisplayName("LightLedType")> _
    Public Property LightLedType() As enumLightLedType
        Get
            Return _lightLedType
        End Get
        Set(ByVal Value As enumLightLedType)
            ' kontur and Inside choose how MouseMove2 strokes the highlight, as described under
            ' enumLightLedType.
            _lightLedType = Value
        End Set
    End Property


#End Region

#Region "Function Edit"

    ''' <summary>
    ''' Only a single left press acts, so the second press of a double-click (Clicks = 2) is
    ''' ignored. In bucket mode the press flood-fills. Otherwise it paints with a click count of 1,
    ''' which lets a press on a cell already in the active colour advance that colour.
    ''' </summary>
    Private Sub LEDScreen_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles boardLedScreen.MouseDown
        If e.Clicks = 1 AndAlso e.Button = Windows.Forms.MouseButtons.Left Then
            If addNewClick Then
                LEDScreen_Click(e.X, e.Y)
            Else
                LEDScreen_MouseMove2(e.X, e.Y, e.Clicks)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Подсветка текущего элемента
    ''' </summary>
    Private Sub LEDScreen_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles boardLedScreen.MouseMove
        ' During a left-button drag the paint overload runs with no clicks, so without colour
        ' cycling (Mono reports the button's click count on moves too). Otherwise the move only
        ' updates the hover highlight.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            LEDScreen_MouseMove2(e.X, e.Y, 0)
        Else
            LEDScreen_MouseMove2(e.X, e.Y)
        End If
    End Sub

    ''' <summary>
    ''' This is the hover pass. It finds the LED under the pointer, remembers its colour in
    ''' oldColorsPoint for the painting overload, and draws a highlight on a temporary Graphics.
    ''' oldColorsPoint is reset to the empty Color first, so when the pointer is outside every LED
    ''' the painting overload reads the screen pixel instead.
    ''' </summary>
    Private Sub LEDScreen_MouseMove2(ByVal x As Integer, ByVal y As Integer)
        oldColorsPoint = Nothing
        ' Both flags must be set. With either off, oldColorsPoint stays empty and no highlight is
        ' drawn or erased.
        If EditLedScreen And _lightLed Then
            Dim editActiveColorPaint As Boolean = False
            Dim rX As Double
            Dim rY As Double
            If Me.WidthLed = 0 Then
                rX = CDbl(boardLedScreen.Width - 1) / 16
            Else
                rX = Me.WidthLed
            End If
            If Me.HeightLed = 0 Then
                rY = CDbl(boardLedScreen.Height - 1) / 16
            Else
                rY = Me.HeightLed
            End If
            Dim i, j As Integer
            For i = 0 To 15
                For j = 0 To 15
                    ' A quick test against the ellipse's bounding box, strict at every edge, comes
                    ' first, and the Region test below then drops the cell corners outside the
                    ' ellipse. Example: centre (35, 35) with rX = 10 accepts x from 31 to 39 for
                    ' the box.
                    If ((x > colorsActiveEdit(i, j).X - rX / 2) And _
                        (x < colorsActiveEdit(i, j).X - rX / 2 + rX)) AndAlso _
                        ((y > colorsActiveEdit(i, j).Y - rY / 2) And _
                        (y < colorsActiveEdit(i, j).Y - rY / 2 + rY)) Then
                        Dim wg As Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath
                        wg.AddEllipse(New System.Drawing.RectangleF((colorsActiveEdit(i, j).X - rX / 2), (colorsActiveEdit(i, j).Y - rY / 2), rX, rY))
                        Dim Region As System.Drawing.Region = New System.Drawing.Region(wg)
                        Dim inside As Boolean = Region.IsVisible(x, y)
                        ' The Region wraps unmanaged GDI+ state, so it is disposed as soon as the
                        ' point test is done.
                        Region.Dispose()
                        If inside Then
                            editActiveColorPaint = True
                            oldColorsPoint = colorsPoint(i, j)
                            If myGraphicsPath IsNot Nothing Then
                                ' Equal bounds mean the pointer is still on the highlighted LED,
                                ' so the method returns without redrawing and avoids flicker. A
                                ' different LED first gets a synchronous Refresh that erases the
                                ' old highlight.
                                If Not (wg.GetBounds() <> myGraphicsPath.GetBounds()) Then
                                    Exit Sub
                                End If
                                boardLedScreen.Refresh()
                            End If
                            myGraphicsPath = wg
                            Dim g As System.Drawing.Graphics = boardLedScreen.CreateGraphics()
                            PrepareGraphics(g)
                            Dim highlightColor As System.Drawing.Color = Nothing
                            ' With LightLedCurrentColor on, the highlight previews what a press
                            ' would do. It shows the active colour, or, when the cell already has
                            ' it, the next palette entry in the order 0→1→…→7→0 that the painting
                            ' overload cycles to. Example with the default palette: active Red on
                            ' a Red cell highlights in Lime.
                            If _lightLedCurrentColor Then
                                If colorsPoint(i, j) = ActiveColorPaint Then
                                    Dim cp As System.Drawing.Color = colorsPoint(i, j)

                                    Select Case cp
                                        Case _colors(0)
                                            highlightColor = _colors(1)
                                        Case _colors(1)
                                            highlightColor = _colors(2)
                                        Case _colors(2)
                                            highlightColor = _colors(3)
                                        Case _colors(3)
                                            highlightColor = _colors(4)
                                        Case _colors(4)
                                            highlightColor = _colors(5)
                                        Case _colors(5)
                                            highlightColor = _colors(6)
                                        Case _colors(6)
                                            highlightColor = _colors(7)
                                        Case _colors(7)
                                            highlightColor = _colors(0)
                                    End Select

                                Else
                                    highlightColor = ActiveColorPaint
                                End If
                            Else
                                highlightColor = _lightLedColor
                            End If
                            ' The pen and the temporary Graphics are disposed right after drawing.
                            ' The highlight exists only on screen and vanishes on the next
                            ' repaint.
                            Dim pn As New System.Drawing.Pen(highlightColor, _lightLedWidthPen)
                            ' kontur strokes the ellipse path itself, so half the pen lies outside
                            ' the LED. Inside shrinks the ellipse by half the pen width on each
                            ' side, so the whole stroke stays within the LED's bounds. Example: rX
                            ' = 10 with a 2-pixel pen draws an 8-pixel ellipse offset by 1.
                            If LightLedType = enumLightLedType.kontur Then
                                g.DrawPath(pn, wg)
                            Else
                                g.DrawEllipse(pn, New System.Drawing.RectangleF(CSng(colorsActiveEdit(i, j).X - rX / 2 + _lightLedWidthPen / 2), CSng(colorsActiveEdit(i, j).Y - rY / 2 + _lightLedWidthPen / 2), CSng(rX - _lightLedWidthPen), CSng(rY - _lightLedWidthPen)))
                            End If
                            pn.Dispose()
                            g.Dispose()
                            Exit For
                        End If
                    End If
                Next
            Next

            ' The pointer has left every LED, so the old highlight is erased and forgotten.
            If (Not editActiveColorPaint) And (Not myGraphicsPath Is Nothing) Then
                boardLedScreen.Refresh()
                myGraphicsPath = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' This is the painting pass, used on a press (clicksCount 1) and on a left-drag (0). The
    ''' colour under the pointer comes from the screen pixel through GDI GetPixel. If the hover pass
    ''' stored the cell's colour in oldColorsPoint, that value is used instead, because the pixel
    ''' may show the highlight stroke rather than the LED.
    ''' </summary>
    Private Sub LEDScreen_MouseMove2(ByVal x As Integer, ByVal y As Integer, ByVal clicksCount As Integer)
        If EditLedScreen Then
            Dim g As System.Drawing.Graphics = boardLedScreen.CreateGraphics
            Dim hDC As IntPtr = g.GetHdc

            ' GetPixel returns a Win32 COLORREF, which ColorTranslator.FromWin32 turns into a
            ' Color. The device context is released before the Graphics is disposed.
            Dim c As System.Drawing.Color = System.Drawing.ColorTranslator.FromWin32(LedScreenMulticolor.GetPixel(CInt(hDC), x, y))
            g.ReleaseHdc(hDC)
            g.Dispose()
            If EditLedScreen And (oldColorsPoint <> Nothing) Then
                c = oldColorsPoint
            End If

            ' A press on a cell that already shows the active colour advances the active colour to
            ' the next palette entry through the property, which raises ActiveColorPaintChanged,
            ' and then paints the cell in it. Example with the default palette: active Red, press
            ' a Red cell, and the active colour becomes Lime and the cell turns Lime. During a
            ' drag the same case just returns, so dragging never cycles.
            If (c = ActiveColorPaint) And (clicksCount = 1) Then
                ' Click mouse
                Dim cp As System.Drawing.Color = c

                Select Case cp
                    Case _colors(0)
                        ActiveColorPaint = _colors(1)
                    Case _colors(1)
                        ActiveColorPaint = _colors(2)
                    Case _colors(2)
                        ActiveColorPaint = _colors(3)
                    Case _colors(3)
                        ActiveColorPaint = _colors(4)
                    Case _colors(4)
                        ActiveColorPaint = _colors(5)
                    Case _colors(5)
                        ActiveColorPaint = _colors(6)
                    Case _colors(6)
                        ActiveColorPaint = _colors(7)
                    Case _colors(7)
                        ActiveColorPaint = _colors(0)
                End Select
            ElseIf (c = ActiveColorPaint) Then
                Exit Sub
            End If

            Dim rX As Double
            Dim rY As Double
            If Me.WidthLed = 0 Then
                rX = CDbl(boardLedScreen.Width - 1) / 16
            Else
                rX = Me.WidthLed
            End If
            If Me.HeightLed = 0 Then
                rY = CDbl(boardLedScreen.Height - 1) / 16
            Else
                rY = Me.HeightLed
            End If
            ' This local shadows the hover field of the same name, so painting leaves the hover
            ' state untouched.
            Dim myGraphicsPath As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath
            Dim i, j As Integer
            For i = 0 To 15
                For j = 0 To 15
                    If ((x > colorsActiveEdit(i, j).X - rX / 2) And _
                        (x < colorsActiveEdit(i, j).X - rX / 2 + rX)) AndAlso _
                        ((y > colorsActiveEdit(i, j).Y - rY / 2) And _
                        (y < colorsActiveEdit(i, j).Y - rY / 2 + rY)) _
                        Then
                        Dim wg As Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath
                        wg.AddEllipse(New System.Drawing.RectangleF(CSng(colorsActiveEdit(i, j).X - rX / 2), CSng(colorsActiveEdit(i, j).Y - rY / 2), CSng(rX), CSng(rY)))
                        Dim Region As System.Drawing.Region = New System.Drawing.Region(wg)
                        Dim inside As Boolean = Region.IsVisible(x, y)
                        Region.Dispose()
                        If inside Then
                            ' Only a changed cell is written. Assigning LedColors then repaints
                            ' the whole board and raises LedColorsChanged once per changed cell,
                            ' including during a drag.
                            If Not colorsPoint(i, j) = _activeColorPaint Then
                                colorsPoint(i, j) = _activeColorPaint
                                LedColors = ConvertTwoDimensArrayToOne(colorsPoint)
                            End If
                        End If
                        ' Only the first cell whose bounding box contains the point is considered.
                        ' If the point falls in that box but outside its ellipse, nothing is
                        ' painted.
                        Exit Sub
                    End If
                Next
            Next
            Exit Sub
        End If
    End Sub


    ''' <summary>
    ''' Called for both the Paint graphics and the hover graphics, so the two settings apply to
    ''' every drawing this control makes.
    ''' </summary>
    Private Sub PrepareGraphics(ByRef g As System.Drawing.Graphics)
        ' Настраиваем качество отображения рисунка
        g.CompositingQuality = _compositingQuality
        g.SmoothingMode = _smoothingMode
    End Sub

    ''' <summary>
    ''' Holds the result of LEDScreen_FindElement: row, column, the LED's ellipse path, and its
    ''' colour at the time of the test. The default constructor leaves both indexes at −1 and the
    ''' path Nothing, which the caller reads as no LED under the point.
    ''' </summary>
    Private NotInheritable Class LedCellHit
        Private _i As Integer = -1
        Private _j As Integer = -1
        Private _GraphicsPath As System.Drawing.Drawing2D.GraphicsPath = Nothing
        Private _ColorElement As System.Drawing.Color

        Public Sub New()
        End Sub

        Public Sub New(ByVal i As Integer, ByVal j As Integer, ByVal path As System.Drawing.Drawing2D.GraphicsPath, ByVal elementColor As System.Drawing.Color)
            _i = i
            _j = j
            _GraphicsPath = path
            _ColorElement = elementColor
        End Sub

        Public Property IndexI() As Integer
            Get
                Return _i
            End Get
            Set(ByVal Value As Integer)
                _i = Value
            End Set
        End Property

        Public Property IndexJ() As Integer
            Get
                Return _j
            End Get
            Set(ByVal Value As Integer)
                _j = Value
            End Set
        End Property

        Public Property LEDScreenGraphicsPath() As System.Drawing.Drawing2D.GraphicsPath
            Get
                Return _GraphicsPath
            End Get
            Set(ByVal Value As System.Drawing.Drawing2D.GraphicsPath)
                _GraphicsPath = Value
            End Set
        End Property

        Public Property ColorElement() As System.Drawing.Color
            Get
                Return _ColorElement
            End Get
            Set(ByVal Value As System.Drawing.Color)
                _ColorElement = Value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Uses the same two-stage test as the hover pass: strict bounding box first, then ellipse
    ''' region. The result is filled in only for a point inside an LED ellipse; otherwise the empty
    ''' LedCellHit is returned.
    ''' </summary>
    Private Function LEDScreen_FindElement(ByVal x As Integer, ByVal y As Integer) As LedCellHit
        Dim ret As New LedCellHit

        Dim editActiveColorPaint As Boolean = False
        Dim rX As Double
        Dim rY As Double
        If Me.WidthLed = 0 Then
            rX = CDbl(boardLedScreen.Width - 1) / 16
        Else
            rX = Me.WidthLed
        End If
        If Me.HeightLed = 0 Then
            rY = CDbl(boardLedScreen.Height - 1) / 16
        Else
            rY = Me.HeightLed
        End If
        Dim i, j As Integer
        For i = 0 To 15
            For j = 0 To 15
                If ((x > colorsActiveEdit(i, j).X - rX / 2) And _
                    (x < colorsActiveEdit(i, j).X - rX / 2 + rX)) AndAlso _
                    ((y > colorsActiveEdit(i, j).Y - rY / 2) And _
                    (y < colorsActiveEdit(i, j).Y - rY / 2 + rY)) Then
                    Dim wg As Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath
                    wg.AddEllipse(New System.Drawing.RectangleF(CSng(colorsActiveEdit(i, j).X - rX / 2), CSng(colorsActiveEdit(i, j).Y - rY / 2), CSng(rX), CSng(rY)))
                    Dim Region As System.Drawing.Region = New System.Drawing.Region(wg)
                    Dim inside As Boolean = Region.IsVisible(x, y)
                    Region.Dispose()
                    If inside Then
                        editActiveColorPaint = True
                        ret.IndexI = i
                        ret.IndexJ = j
                        ret.LEDScreenGraphicsPath = wg
                        ret.ColorElement = colorsPoint(i, j)
                        Exit For
                    End If
                End If
            Next
        Next
        Return ret
    End Function

#End Region

#Region "Convert Array"
    ''' <summary>
    ''' Конвертируем из двухмерного массива в одномерный
    ''' </summary>
    Public Function ConvertTwoDimensArrayToOne(ByVal arrayColorsTwo(,) As System.Drawing.Color) As System.Drawing.Color()
        ' Flattens the grid row by row, so cell (i, j) lands at k = i × 16 + j. Example: (2, 5)
        ' goes to index 37. The result is a new 256-element array.
        Dim arrayColorsOne(255) As System.Drawing.Color
        Dim k As Integer = 0
        For i As Integer = 0 To UBound(arrayColorsTwo, 1)
            For j As Integer = 0 To UBound(arrayColorsTwo, 2)
                arrayColorsOne(k) = arrayColorsTwo(i, j)
                k = k + 1
            Next
        Next
        ConvertTwoDimensArrayToOne = arrayColorsOne
    End Function

    ''' <summary>
    ''' Reverses ConvertTwoDimensArrayToOne: index k fills row k \ 16, column k Mod 16, so 37 goes
    ''' back to (2, 5). A shorter input leaves the later cells at the empty Color, and a longer one
    ''' throws at index 256.
    ''' </summary>
    Public Function ConvertOneDimensArrayToTwo(ByVal arrayColorsOne() As System.Drawing.Color) As System.Drawing.Color(,)
        Dim arrayColorsTwo(15, 15) As System.Drawing.Color

        Dim j As Integer = 0
        Dim i As Integer = 0
        For k As Integer = 0 To UBound(arrayColorsOne, 1)
            arrayColorsTwo(i, j) = arrayColorsOne(k)
            j = j + 1
            If j = 16 Then
                j = 0
                i = i + 1
            End If
        Next
        ConvertOneDimensArrayToTwo = arrayColorsTwo
    End Function

    ''' <summary>
    ''' Every cell gets the colour, with no palette check. Publishing through LedColors repaints and
    ''' raises LedColorsChanged.
    ''' </summary>
    Public Sub setArrayColors(ByVal _color As System.Drawing.Color)
        For j As Integer = 1 To 16
            For i As Integer = 1 To 16
                colorsPoint(j - 1, i - 1) = _color
            Next
        Next
        LedColors = ConvertTwoDimensArrayToOne(colorsPoint)
    End Sub

#End Region

#Region "Смайлик"
    ''' <summary>
    ''' Swaps column j with column 15 − j in every row, mirroring the grid left to right. Only
    ''' columns 0 to 7 are visited, so each pair is swapped once; going on to 15 would swap them
    ''' back. Example: (3, 2) and (3, 13) trade colours.
    ''' </summary>
    Public Sub reflectHorizontalAxis()
        Dim c As System.Drawing.Color
        Dim j As Integer = 0
        Do While (j <= 7)
            Dim i As Integer = 0
            Do While (i <= 15)
                c = colorsPoint(i, j)
                colorsPoint(i, j) = colorsPoint(i, 15 - j)
                colorsPoint(i, 15 - j) = c
                i = (i + 1)
            Loop
            j = j + 1
        Loop

        LedColors = ConvertTwoDimensArrayToOne(colorsPoint)

    End Sub

    ''' <summary>
    ''' Swaps row i with row 15 − i, mirroring the grid top to bottom. Stopping at row 7 keeps each
    ''' pair from being swapped twice.
    ''' </summary>
    Public Sub reflectVerticalAxis()
        Dim c As System.Drawing.Color

        Dim i As Integer = 0
        Do While (i <= 7)
            Dim j As Integer = 0
            Do While (j <= 15)
                c = colorsPoint(i, j)
                colorsPoint(i, j) = colorsPoint(15 - i, j)
                colorsPoint(15 - i, j) = c
                j = (j + 1)
            Loop
            i = i + 1
        Loop

        LedColors = ConvertTwoDimensArrayToOne(colorsPoint)

    End Sub

    ''' <summary>
    ''' Reflects across the anti-diagonal, so (row, col) trades with (15 − col, 15 − row). The inner
    ''' loop stops when j reaches lastJ = 14 − i, so it visits only cells with row + column ≤ 14.
    ''' Each pair is swapped once, and cells on the axis (row + column = 15) stay put. Example: (2,
    ''' 3) trades with (12, 13).
    ''' </summary>
    Public Sub reflectDiagonal2Axis()
        Dim c As System.Drawing.Color
        Dim lastJ As Integer = 14
        Dim i As Integer = 0
        Do While (i <= 14)
            Dim j As Integer = 0
            Do While (j <= 15)
                c = colorsPoint(j, i)
                colorsPoint(j, i) = colorsPoint(15 - i, 15 - j)
                colorsPoint(15 - i, 15 - j) = c
                If j = lastJ Then Exit Do

                j = j + 1
            Loop
            lastJ = lastJ - 1
            i = i + 1
        Loop

        LedColors = ConvertTwoDimensArrayToOne(colorsPoint)

    End Sub

    ''' <summary>
    ''' Reflects across the main diagonal by exchanging (i, j) with (j, i). Each column's inner loop
    ''' stops when i reaches j, so a pair is not swapped back and the diagonal cells stay. Example:
    ''' (3, 7) trades with (7, 3).
    ''' </summary>
    Public Sub reflectDiagonal1Axis()
        Dim c As System.Drawing.Color
        Dim j As Integer = 0
        Do While (j <= 15)
            Dim i As Integer = 1
            Do While (i <= 15)
                If i = j Then Exit Do

                c = colorsPoint(i, j)
                colorsPoint(i, j) = colorsPoint(j, i)
                colorsPoint(j, i) = c

                i = i + 1
            Loop
            j = j + 1
        Loop

        LedColors = ConvertTwoDimensArrayToOne(colorsPoint)

    End Sub

    ''' <summary>
    ''' The snapshot is needed because the rotation reads cells it has already overwritten.
    ''' Array.Copy walks both 16 × 16 arrays in the same row-major order, so 256 elements copy the
    ''' grid exactly. Each new cell (r, c) takes old (15 − c, r), a clockwise quarter turn: the
    ''' top-left cell ends at the top-right, (0, 15).
    ''' </summary>
    Public Sub rotation90()
        Dim pointBuffer(15, 15) As System.Drawing.Color
        Array.Copy(colorsPoint, pointBuffer, 256)

        Dim j As Integer = 0
        Do While (j <= 15)
            Dim i As Integer = 0
            Do While (i <= 15)
                colorsPoint(j, i) = pointBuffer(15 - i, j)
                i = (i + 1)
            Loop
            j = j + 1
        Loop

        LedColors = ConvertTwoDimensArrayToOne(colorsPoint)

    End Sub

    ''' <summary>
    ''' Each new cell (r, c) takes old (15 − r, 15 − c), so (0, 0) and (15, 15) trade places.
    ''' </summary>
    Public Sub rotation180()
        Dim pointBuffer(15, 15) As System.Drawing.Color
        Array.Copy(colorsPoint, pointBuffer, 256)

        Dim j As Integer = 0
        Do While (j <= 15)

            Dim i As Integer = 0
            Do While (i <= 15)
                colorsPoint(j, i) = pointBuffer(15 - j, 15 - i)
                i = (i + 1)
            Loop
            j = j + 1
        Loop

        LedColors = ConvertTwoDimensArrayToOne(colorsPoint)

    End Sub

    ''' <summary>
    ''' Each new cell (r, c) takes old (c, 15 − r), a counter-clockwise quarter turn: the top-left
    ''' cell ends at the bottom-left, (15, 0).
    ''' </summary>
    Public Sub rotation270()
        Dim pointBuffer(15, 15) As System.Drawing.Color
        Array.Copy(colorsPoint, pointBuffer, 256)


        Dim j As Integer = 0
        Do While (j <= 15)

            Dim i As Integer = 0
            Do While (i <= 15)
                colorsPoint(j, i) = pointBuffer(i, 15 - j)
                i = (i + 1)
            Loop
            j = j + 1
        Loop


        LedColors = ConvertTwoDimensArrayToOne(colorsPoint)

    End Sub


    ''' <summary>
    ''' Advances every cell one step along the palette, from index 0→1→…→7 and from 7 back to 0, the
    ''' same order a click uses to cycle the active colour. Example with the default palette: Yellow
    ''' becomes Blue and White becomes Gray.
    ''' </summary>
    Public Sub inversionColors()
        Dim NewColor As System.Drawing.Color
        Dim i As Integer = 0
        Do While i <= 15
            Dim j As Integer = 0
            Do While j <= 15
                Dim c As Color = colorsPoint(i, j)
                If c = _colors(0) Then
                    NewColor = _colors(1)
                ElseIf c = _colors(1) Then
                    NewColor = _colors(2)
                ElseIf c = _colors(2) Then
                    NewColor = _colors(3)
                ElseIf c = _colors(3) Then
                    NewColor = _colors(4)
                ElseIf c = _colors(4) Then
                    NewColor = _colors(5)
                ElseIf c = _colors(5) Then
                    NewColor = _colors(6)
                ElseIf c = _colors(6) Then
                    NewColor = _colors(7)
                ElseIf c = _colors(7) Then
                    NewColor = _colors(0)
                End If
                colorsPoint(i, j) = NewColor
                j = (j + 1)
            Loop
            i = (i + 1)
        Loop
        LedColors = ConvertTwoDimensArrayToOne(colorsPoint)
    End Sub

    ''' <summary>
    ''' Shifts every row one column to the left with wrap-around. New (i, j) takes old (i, j + 1),
    ''' and column 15 takes old column 0, so nothing is lost.
    ''' </summary>
    Public Sub MoveLeft()
        Dim bufferColorPoint(15, 15) As System.Drawing.Color
        Array.Copy(colorsPoint, bufferColorPoint, 256)
        Dim XColor As Integer
        Dim i As Integer = 0
        Do While i <= 15

            XColor = 0
            Dim j As Integer = 0
            Do While j <= 15

                If j < 15 Then
                    XColor = j + 1
                Else
                    XColor = 0
                End If

                colorsPoint(i, j) = bufferColorPoint(i, XColor)
                j = (j + 1)
            Loop
            i = i + 1
        Loop


        LedColors = ConvertTwoDimensArrayToOne(colorsPoint)

    End Sub

    ''' <summary>
    ''' Mirrors MoveLeft: new (i, j) takes old (i, j − 1), and column 0 takes old column 15.
    ''' </summary>
    Public Sub MoveRight()
        Dim bufferColorPoint(15, 15) As System.Drawing.Color
        Array.Copy(colorsPoint, bufferColorPoint, 256)
        Dim XColor As Integer
        Dim i As Integer = 0
        Do While (i <= 15)
            XColor = 0
            Dim j As Integer = 0
            Do While (j <= 15)
                If j = 0 Then

                    XColor = 15
                Else


                    XColor = j - 1
                End If

                colorsPoint(i, j) = bufferColorPoint(i, XColor)
                j = (j + 1)
            Loop
            i = i + 1
        Loop

        LedColors = ConvertTwoDimensArrayToOne(colorsPoint)

    End Sub

    ''' <summary>
    ''' Shifts the rows down by one with wrap-around: new row i takes old row i − 1, and row 0 takes
    ''' old row 15.
    ''' </summary>
    Public Sub MoveDown()
        Dim bufferColorPoint(15, 15) As System.Drawing.Color
        Array.Copy(colorsPoint, bufferColorPoint, 256)
        Dim YColor As Integer

        Dim i As Integer = 0
        Do While (i <= 15)
            If i = 0 Then
                YColor = 15

            Else

                YColor = i - 1

            End If

            Dim j As Integer = 0
            Do While (j <= 15)
                colorsPoint(i, j) = bufferColorPoint(YColor, j)
                j = (j + 1)
            Loop
            i = i + 1
        Loop

        LedColors = ConvertTwoDimensArrayToOne(colorsPoint)
    End Sub

    ''' <summary>
    ''' Here j walks the rows and i the columns. New (j, i) takes old (j + 1, i), and row 15 takes
    ''' old row 0, so the picture moves up one row with wrap-around.
    ''' </summary>
    Public Sub MoveUp()
        Dim bufferColorPoint(15, 15) As System.Drawing.Color
        Array.Copy(colorsPoint, bufferColorPoint, 256)
        Dim XColor As Integer
        Dim i As Integer = 0
        Do While (i <= 15)

            XColor = 0
            Dim j As Integer = 0
            Do While (j <= 15)
                If j < 15 Then

                    XColor = j + 1

                Else


                    XColor = 0
                End If

                colorsPoint(j, i) = bufferColorPoint(XColor, i)
                j = (j + 1)
            Loop
            i = i + 1
        Loop

        LedColors = ConvertTwoDimensArrayToOne(colorsPoint)
    End Sub

    ''' <summary>
    ''' Combines MoveUp and MoveLeft. New (i, j) takes old (i + 1, j + 1), wrapping 15 to 0 on both
    ''' axes, so old (0, 0) ends at (15, 15).
    ''' </summary>
    Public Sub MoveLeftUp()
        Dim bufferColorPoint(15, 15) As System.Drawing.Color
        Array.Copy(colorsPoint, bufferColorPoint, 256)

        Dim XColor As Integer
        Dim YColor As Integer
        Dim i As Integer = 0
        Do While i <= 15
            If i < 15 Then

                XColor = i + 1
            Else

                XColor = 0
            End If


            YColor = 0
            Dim j As Integer = 0
            Do While j <= 15

                If j < 15 Then

                    YColor = j + 1

                Else

                    YColor = 0
                End If


                colorsPoint(i, j) = bufferColorPoint(XColor, YColor)
                j = (j + 1)
            Loop
            i = i + 1
        Loop

        LedColors = ConvertTwoDimensArrayToOne(colorsPoint)
    End Sub

    ''' <summary>
    ''' New (i, j) takes old (i + 1, j − 1), wrapping at both edges, so content moves up one row and
    ''' right one column. Old (0, 15) ends at (15, 0).
    ''' </summary>
    Public Sub MoveRightUp()
        Dim bufferColorPoint(15, 15) As System.Drawing.Color
        Array.Copy(colorsPoint, bufferColorPoint, 256)
        Dim XColor As Integer
        Dim YColor As Integer
        Dim i As Integer = 0
        Do While i <= 15
            If i < 15 Then
                XColor = i + 1
            Else
                XColor = 0
            End If

            YColor = 0
            Dim j As Integer = 0
            Do While j <= 15
                If j = 0 Then
                    YColor = 15
                Else
                    YColor = j - 1
                End If

                colorsPoint(i, j) = bufferColorPoint(XColor, YColor)
                j = (j + 1)
            Loop
            i = i + 1
        Loop

        LedColors = ConvertTwoDimensArrayToOne(colorsPoint)
    End Sub

    ''' <summary>
    ''' New (i, j) takes old (i − 1, j + 1), so content moves down one row and left one column. Old
    ''' (15, 0) ends at (0, 15).
    ''' </summary>
    Public Sub MoveLeftDown()
        Dim bufferColorPoint(15, 15) As System.Drawing.Color
        Array.Copy(colorsPoint, bufferColorPoint, 256)
        Dim XColor As Integer
        Dim YColor As Integer
        Dim i As Integer = 0
        Do While i <= 15
            If i = 0 Then
                XColor = 15
            Else
                XColor = i - 1
            End If


            YColor = 0
            Dim j As Integer = 0
            Do While j <= 15
                If j < 15 Then

                    YColor = j + 1
                Else

                    YColor = 0
                End If

                colorsPoint(i, j) = bufferColorPoint(XColor, YColor)
                j = (j + 1)
            Loop
            i = (i + 1)
        Loop

        LedColors = ConvertTwoDimensArrayToOne(colorsPoint)
    End Sub

    ''' <summary>
    ''' New (i, j) takes old (i − 1, j − 1), so content moves down and right. Old (15, 15) ends at
    ''' (0, 0).
    ''' </summary>
    Public Sub MoveRightDown()
        Dim bufferColorPoint(15, 15) As System.Drawing.Color
        Array.Copy(colorsPoint, bufferColorPoint, 256)
        Dim XColor As Integer
        Dim YColor As Integer
        Dim i As Integer = 0
        Do While i <= 15
            If i = 0 Then
                XColor = 15
            Else
                XColor = i - 1
            End If
            YColor = 0
            Dim j As Integer = 0
            Do While j <= 15
                If j = 0 Then
                    YColor = 15
                Else
                    YColor = j - 1
                End If

                colorsPoint(i, j) = bufferColorPoint(XColor, YColor)
                j = (j + 1)
            Loop
            i = i + 1
        Loop
        LedColors = ConvertTwoDimensArrayToOne(colorsPoint)
    End Sub


    '======================================================

    ''' <summary>
    ''' Устанваливаем новый цвет на активную область (Ведро с краской)
    ''' </summary>
    Public Sub SetForeground(ByVal ActColor As System.Drawing.Color)
        ' Recolours background cells, those equal to LedScreenColor, that can be reached in a
        ' straight line from an edge of the grid. It does this in four passes: each row from the
        ' left, each row from the right, each column from the top, and each column from the
        ' bottom. aresPointer records the "row.column" key of each recoloured cell, so a later
        ' pass can walk through it.
        Dim aresPointer As String() = New String(255) {}
        Dim aresPointersCount As Integer
        aresPointersCount = 0
        For i As Integer = 0 To 15
            For j As Integer = 0 To 15
                If colorsPoint(i, j) = LedScreenColor Then
                    colorsPoint(i, j) = ActColor
                    ' The key check keeps each cell listed once, so the 256 slots always suffice.
                    ' This holds even when ActColor equals LedScreenColor and a recoloured cell
                    ' still matches the first branch.
                    If Array.IndexOf(aresPointer, i.ToString + "." + j.ToString) = -1 Then
                        aresPointer(aresPointersCount) = i.ToString + "." + j.ToString
                        colorsPoint(i, j) = ActColor
                        aresPointersCount += 1
                    End If
                ElseIf Not (colorsPoint(i, j) = ActColor) OrElse (Array.IndexOf(aresPointer, i.ToString + "." + j.ToString) = -1) Then
                    Exit For
                End If
            Next
        Next

        For i As Integer = 0 To 15
            For j As Integer = 15 To 0 Step -1
                If colorsPoint(i, j) = LedScreenColor Then
                    colorsPoint(i, j) = ActColor
                    If Array.IndexOf(aresPointer, i.ToString + "." + j.ToString) = -1 Then
                        aresPointer(aresPointersCount) = i.ToString + "." + j.ToString
                        colorsPoint(i, j) = ActColor
                        aresPointersCount += 1
                    End If
                ElseIf Not (colorsPoint(i, j) = ActColor) OrElse (Array.IndexOf(aresPointer, i.ToString + "." + j.ToString) = -1) Then
                    Exit For
                End If
            Next
        Next

        For j As Integer = 0 To 15
            For i As Integer = 0 To 15
                If colorsPoint(i, j) = LedScreenColor Then
                    colorsPoint(i, j) = ActColor
                    If Array.IndexOf(aresPointer, i.ToString + "." + j.ToString) = -1 Then
                        aresPointer(aresPointersCount) = i.ToString + "." + j.ToString
                        colorsPoint(i, j) = ActColor
                        aresPointersCount += 1
                    End If
                ElseIf Not (colorsPoint(i, j) = ActColor) OrElse (Array.IndexOf(aresPointer, i.ToString + "." + j.ToString) = -1) Then
                    Exit For
                End If
            Next
        Next

        For j As Integer = 0 To 15
            For i As Integer = 15 To 0 Step -1
                If colorsPoint(i, j) = LedScreenColor Then
                    colorsPoint(i, j) = ActColor
                    If Array.IndexOf(aresPointer, i.ToString + "." + j.ToString) = -1 Then
                        aresPointer(aresPointersCount) = i.ToString + "." + j.ToString
                        colorsPoint(i, j) = ActColor
                        aresPointersCount += 1
                    End If
                ElseIf Not (colorsPoint(i, j) = ActColor) OrElse (Array.IndexOf(aresPointer, i.ToString + "." + j.ToString) = -1) Then
                    Exit For
                End If
            Next
        Next

        ' All four passes finish before the grid is published, which gives one repaint and one
        ' LedColorsChanged.
        LedColors = ConvertTwoDimensArrayToOne(colorsPoint)
    End Sub

    ''' <summary>
    ''' Enters bucket mode, so the next single left press goes to LEDScreen_Click instead of
    ''' painting. CancelForegroundclick or Escape leaves it.
    ''' </summary>
    Public Sub SetForegroundclick()
        addNewClick = True
        If Not Me.DesignMode Then
            Me.Cursor = cursorColorBucket
        End If
    End Sub

    Public Sub CancelForegroundclick()
        addNewClick = False
        If Not Me.DesignMode Then
            Me.Cursor = cursorEdit
        End If
    End Sub

    ''' <summary>
    ''' A press off every LED does nothing, and bucket mode stays on. A hit on a cell whose colour
    ''' differs from the active colour flood-fills that colour's connected region, and then the grid
    ''' is published.
    ''' </summary>
    Private Sub LEDScreen_Click(ByVal x As Integer, ByVal y As Integer)
        Dim LedArray As LedCellHit = LEDScreen_FindElement(x, y)

        If Not LedArray.LEDScreenGraphicsPath Is Nothing Then
            If Not Me.DesignMode Then
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            End If
            ' Skipping a cell that already has the active colour is what lets FillBrush end. With
            ' equal colours, recoloured cells would still match, and the recursion would revisit
            ' them forever.
            If Not LedArray.ColorElement = ActiveColorPaint Then
                Dim newColorArray(255) As String
                Dim iArrayIndex As Integer
                iArrayIndex = 0
                FillBrush(newColorArray, iArrayIndex, LedArray.ColorElement, LedArray.IndexI, LedArray.IndexJ)
                LedColors = ConvertTwoDimensArrayToOne(colorsPoint)
            End If
            ' Clearing the flag and then calling SetForegroundclick leaves bucket mode on with the
            ' bucket cursor, so each press keeps filling until the mode is cancelled.
            addNewClick = False
            If Not Me.DesignMode Then
                Me.Cursor = cursorColorBucket
            End If
            SetForegroundclick()
        End If
    End Sub

    ''' <summary>
    ''' Bucket-mode flag read by MouseDown. SetForegroundclick sets it; CancelForegroundclick and
    ''' Escape clear it.
    ''' </summary>
    Dim addNewClick As Boolean = False
    ''' <summary>
    ''' A recursive four-way flood fill. A cell that still holds the target colour takes
    ''' ActiveColorPaint and recurses to the cells above, left, below and right, staying within
    ''' 0..15. A recoloured cell no longer matches, so each cell is processed once and the recursion
    ''' depth is at most 256 calls. Example: for three Red cells in a row with Blue active, starting
    ''' at the middle reaches both ends, and neighbours of other colours return at once.
    ''' </summary>
    Private Sub FillBrush(ByVal newColorArray() As String, ByVal iArray As Integer, ByVal Color As System.Drawing.Color, ByVal indexI As Integer, ByVal indexJ As Integer)
        If colorsPoint(indexI, indexJ) = Color Then
            colorsPoint(indexI, indexJ) = ActiveColorPaint
            newColorArray(iArray) = indexI.ToString + "." + indexJ.ToString

            iArray = iArray + 1
            If indexI > 0 Then FillBrush(newColorArray, iArray, Color, indexI - 1, indexJ)
            If indexJ > 0 Then FillBrush(newColorArray, iArray, Color, indexI, indexJ - 1)
            If indexI < 15 Then FillBrush(newColorArray, iArray, Color, indexI + 1, indexJ)
            If indexJ < 15 Then FillBrush(newColorArray, iArray, Color, indexI, indexJ + 1)
        End If
    End Sub


    ''' <summary>
    ''' Escape leaves bucket mode and restores the edit cursor. Outside bucket mode the key is
    ''' ignored.
    ''' </summary>
    Private Sub LEDScreen_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If (e.KeyChar = ChrW(Keys.Escape)) AndAlso (addNewClick = True) Then
            addNewClick = False
            If Not Me.DesignMode Then
                Me.Cursor = cursorEdit
            End If
        End If
    End Sub

#End Region

#Region "GetPixel"


    Private Declare Function CreateSolidBrush Lib "gdi32" (ByVal crColor As Long) As IntPtr
    Private Declare Function ExtFloodFill Lib "gdi32" (ByVal hdc As IntPtr, ByVal nXStart As Integer, ByVal nYStart As Integer, ByVal crColor As Integer, ByVal fuFillType As Long) As Long
    ''' <summary>
    ''' GetPixel returns the colour at a device-context point as a COLORREF. Its caller is the
    ''' painting overload of MouseMove2.
    ''' </summary>
    Public Declare Function GetPixel Lib "gdi32" (ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer) As Integer
    Private Declare Function SelectObject Lib "gdi32.dll" (ByVal hdc As IntPtr, ByVal hObject As IntPtr) As IntPtr

    ''' <summary>
    ''' Styles for the hover highlight: kontur strokes the LED's ellipse outline, and Inside strokes
    ''' an ellipse shrunk by half the pen width. The property grid shows the Description texts
    ''' through the type converter on LightLedType.
    ''' </summary>
    Public Enum enumLightLedType
        <Description("По контуру")> kontur = 0
        <Description("Внутри светодиода")> Inside = 1
    End Enum

#End Region


End Class
