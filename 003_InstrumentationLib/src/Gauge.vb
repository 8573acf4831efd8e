' Implements a square Windows Forms rotary-knob gauge: Gauge_Paint draws a ringed gradient
' background and a scale of ticks and numbers on the control, while Knob_Paint draws the knob
' body, cap and marker inside the child Knob box. Mouse input on the knob flows through
' MovePosition, which turns the pointer position into an angle and then into Value. Setting Value
' from code goes the other way, through ValueToAngle. CurrentAngle and TargetAngle are the state
' shared by dragging, painting and the setters; ScaleReverse and AngleRotateStart change the
' mapping and resync both. A timer fades the background gradient between the BkGd and Light
' colours while the pointer hovers over the knob, using per-channel steps that RecalcStepColor
' recomputes whenever either colour pair or the step count changes.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

<ToolboxBitmap(GetType(Gauge), "Gauge.png")> _
Partial Public Class Gauge

#Region "Gauge"
    Private KnobCenterX, KnobCenterY, sizeKnob, ScaleSize, ScaleSize2, cenScaleX, cenScaleY As Integer
    Private koefFont As Single
    Private Count1, Count2, Count3, Count4, Count5 As Integer
    Private pBoy, pGirl As System.Drawing.Point
    Private pKnob As System.Drawing.Size
    Private OldPassword As Object
    ''' <summary>
    ''' Compared with Password in both Paint handlers; while the two differ, a red "Wrong password"
    ''' text is drawn over the gauge and over the knob.
    ''' </summary>
    Private sKey As String
    ''' <summary>
    ''' Current step of the hover fade, from 0 to CountStepLight. Both fade directions move this one
    ''' counter, so a fade that reverses midway resumes from the step already reached.
    ''' </summary>
    Private TimerLightVal As Integer
    ''' <summary>
    ''' "Look" while fading toward the Light colours, "NoneAction" while fading back, and empty once
    ''' a fade has finished; TimerLight_Tick reads it on each tick.
    ''' </summary>
    Private CtrlChipLook As String
    Private Cur_Knob, Cur_Knob_Light As System.Windows.Forms.Cursor
    ''' <summary>
    ''' Latch for InitKnob: its first run sets it, so the knob setup runs once, on the first mouse
    ''' entry or size change.
    ''' </summary>
    Private MouseDownMe As Boolean
    ''' <summary>
    ''' Scale factor for the scale and overlay fonts, Width / 150; a 300 px control gives 2, which
    ''' doubles ScaleSizeFont.
    ''' </summary>
    Private KoefSizeFont As Double
    ''' <summary>
    ''' Compared with Width in Gauge_SizeChanged to decide whether Height follows Width or Width
    ''' follows Height.
    ''' </summary>
    Private GlobalPassword As Object
    Private _glValue As Object
    Private _gammaCorrection As Boolean
    Private _password As String
    Private _gradientColor1 As System.Drawing.Color
    Private _gradientColor2 As System.Drawing.Color
    Private _bright As Byte
    Private _value As Double
    Private _stepValue As Integer
    Private _bkGdGrCol1 As System.Drawing.Color
    Private _bkGdGrCol2 As System.Drawing.Color
    Private _bkGdStyle As myBkGdStyle
    Private _bkGdWidth As Integer
    Private _bkGdHeight As Integer
    Private _bkGdBorderWidth As Integer
    Private _lightColor1 As System.Drawing.Color
    Private _lightColor2 As System.Drawing.Color
    ''' <summary>
    ''' ColorGrad1 and ColorGrad2 are the colours create_Gauge actually paints with. The BkGdGrCol
    ''' setters copy into them and the light timer overwrites them on each fade step, while the
    ''' _bkGdGrCol pair keeps the resting colours.
    ''' </summary>
    Private ColorGrad1 As System.Drawing.Color
    Private ColorGrad2 As System.Drawing.Color
    Private _light As Boolean
    Private _intervalLight As Integer
    Private _countStepLight As Integer
    Private _compositingQuality As System.Drawing.Drawing2D.CompositingQuality
    Private _smoothingMode As System.Drawing.Drawing2D.SmoothingMode
    ''' <summary>
    ''' Per-tick channel deltas from the resting background colours to the light colours, filled by
    ''' RecalcStepColor; the first three are for the first gradient colour and those ending in 2 are
    ''' for the second.
    ''' </summary>
    Private StepPlusR As Double
    Private StepPlusG As Double
    Private StepPlusB As Double
    Private StepPlusR2 As Double
    Private StepPlusG2 As Double
    Private StepPlusB2 As Double
    Private _scaleStyle As myScaleStyle
    Private _scaleRadius As Integer
    Private _scaleRadius2 As Integer
    Private _scaleMin As Integer
    Private _scaleMax As Integer
    Private _scaleInterval As Double
    Private _scaleColor As System.Drawing.Color
    Private _scaleArcWidth As Integer
    Private _scaleLineWidth As Integer
    Private _scaleNumberVisible As Boolean
    Private _scaleNumberColor As System.Drawing.Color
    Private _scaleSizeFont As Single
    Private _scaleRadiusText As Integer
    Private _scaleReverse As Boolean
    Private _angleRotateStart As Integer
    Private _scaleLightColor As System.Drawing.Color
    Private _scaleLight As Boolean
    Private _scaleLightCurrentValue As Boolean
    Private _knobVisibleStyle As myKnobVisibleStyle
    Private _capGradientStyle As myInnerGradientStyle
    Private _capReflection As myCapReflection
    Private _knobStyle As myKnobStyle
    Private _knobGradientStyle As myGradientStyle
    Private _knobDrawContur As Boolean
    Private _knobDrawColor As System.Drawing.Color
    Private _capRadius As Integer
    Private _knobRadius As Integer
    Private _markerStyle As myMarkerStyle
    Private _markerWidth As Integer
    Private _markerHeight As Integer
    Private _markerPosition As Integer
    Private _markerGradientStyle As myGradientStyle
    Private _markerLightColor1 As System.Drawing.Color
    Private _markerLightColor2 As System.Drawing.Color
    Private _markerLight As Boolean
    Private _markerColor1 As System.Drawing.Color
    Private _markerColor2 As System.Drawing.Color
    ''' <summary>
    ''' True while the pointer is over the knob; it gates the wheel handler and switches the marker
    ''' to its light colours.
    ''' </summary>
    Private CtrlFocus As Boolean
    ''' <summary>
    ''' True between MouseDown and MouseUp on the knob. While it is set, the Value setter leaves the
    ''' angle and label to MovePosition, and the scale highlights the nearest number.
    ''' </summary>
    Private MousePos As Boolean
    ''' <summary>
    ''' Knob angle in whole degrees, measured clockwise on screen from the bottom; dragging keeps it
    ''' between AngleRotateStart and 360 - AngleRotateStart.
    ''' </summary>
    Private CurrentAngle As Integer
    ''' <summary>
    ''' Last accepted angle; during a drag MovePosition rejects a move of more than 180 degrees away
    ''' from it.
    ''' </summary>
    Private TargetAngle As Integer
    Private CtrlAlgorithm As Boolean
    ''' <summary>
    ''' Base point size for the overlay font, taken from the Label's font in the constructor.
    ''' </summary>
    Private fontSizeLabel As Single
    Private _visibleLabel As Boolean
    Private _fontLabel As System.Drawing.Font
    Private _foreColorLabel As System.Drawing.Color
    Private _backColorLabel As System.Drawing.Color
    Private _locationLabel As System.Drawing.Point
    Private _sizeLabel As System.Drawing.Size
    Private _labelTag As Object

    ''' <summary>
    ''' Raised by each Value set, including one that is clamped or leaves the value unchanged, so
    ''' drag steps and wheel notches that reach the setter raise it as well.
    ''' </summary>
    Public Event ValueChanged As ValueChangedEventHandler

    ''' <summary>
    ''' Builds the control in three phases: field defaults, then the designer layout, then values
    ''' read back from the designed Knob, Label and TimerLight.
    ''' </summary>
    Public Sub New()
        ' Starting values: a 0..100 scale over 270 degrees inside a 140 px background ring. They
        ' come first, as the layout in InitializeComponent may already resize the control.
        _scaleMin = 0
        _scaleMax = 100
        _scaleInterval = 10
        _stepValue = 1
        _angleRotateStart = 45
        _bright = 255
        _gammaCorrection = True
        _compositingQuality = Drawing2D.CompositingQuality.HighQuality
        _smoothingMode = Drawing2D.SmoothingMode.AntiAlias
        _bkGdStyle = myBkGdStyle.Style1
        _bkGdWidth = 140
        _bkGdHeight = 140
        _bkGdBorderWidth = 20
        _bkGdGrCol1 = Color.White
        _bkGdGrCol2 = Color.Silver
        ColorGrad1 = _bkGdGrCol1
        ColorGrad2 = _bkGdGrCol2
        _lightColor1 = Color.LightSkyBlue
        _lightColor2 = Color.RoyalBlue
        _light = True
        _countStepLight = 10
        ' Needs both colour pairs and _countStepLight to be set already, so it comes after them;
        ' with the defaults, StepPlusR = (255 - 135) / 10 = 12.
        RecalcStepColor()
        _scaleStyle = myScaleStyle.Style1
        _scaleRadius = 54
        _scaleRadius2 = 58
        _scaleRadiusText = 60
        _scaleSizeFont = 6
        _scaleColor = Color.Black
        _scaleArcWidth = 1
        _scaleLineWidth = 1
        _scaleNumberVisible = True
        _scaleNumberColor = Color.Black
        _scaleLight = True
        _scaleLightColor = Color.Red
        _gradientColor1 = Color.WhiteSmoke
        _gradientColor2 = Color.Gray
        _knobDrawContur = True
        _knobDrawColor = Color.DimGray
        _capRadius = 30
        _markerWidth = 8
        _markerHeight = 8
        _markerPosition = 37
        _markerColor1 = Color.White
        _markerColor2 = Color.Red
        _markerLight = True
        _markerLightColor1 = Color.Yellow
        _markerLightColor2 = Color.Orange
        InitializeComponent()
        ' These read designer values, so they must follow InitializeComponent; an 80 px wide Knob
        ' gives _knobRadius 40.
        _intervalLight = TimerLight.Interval
        _knobRadius = CInt(Knob.Width / 2)
        Knob.BackColor = Color.Transparent
        _visibleLabel = True
        _fontLabel = Label.Font
        _foreColorLabel = Label.ForeColor
        _backColorLabel = Label.BackColor
        fontSizeLabel = Label.Font.Size
        ' ValueToAngle places the knob for the default value 0, which is angle 45 with the default
        ' start. TargetAngle starts equal to it, so the first drag is compared with the knob's
        ' real position.
        KoefSizeFont = Me.Width / 150
        ValueToAngle()
        TargetAngle = CurrentAngle
        Label.Text = _value.ToString
    End Sub

    ''' <summary>
    ''' Each Label property keeps a copy in its field and pushes the value straight onto the child
    ''' Label control.
    ''' </summary>
    <DisplayName("VisibleLabel"), Category("Label"), Description("Отображение")> _
    Public Property VisibleLabel() As Boolean
        Get
            Return _visibleLabel
        End Get
        Set(ByVal value As Boolean)
            _visibleLabel = value
            Label.Visible = value
        End Set
    End Property

    <DisplayName("FontLabel"), Category("Label"), Description("Шрифт")> _
    Public Property FontLabel() As System.Drawing.Font
        Get
            Return _fontLabel
        End Get
        Set(ByVal value As System.Drawing.Font)
            _fontLabel = value
            Label.Font = value
        End Set
    End Property

    <DisplayName("ForeColorLabel"), Description("Цвет шрифта"), Category("Label")> _
    Public Property ForeColorLabel() As System.Drawing.Color
        Get
            Return _foreColorLabel
        End Get
        Set(ByVal value As System.Drawing.Color)
            _foreColorLabel = value
            Label.ForeColor = value
        End Set
    End Property

    <Category("Label"), DisplayName("BackColorLabel"), Description("Цвет фона")> _
    Public Property BackColorLabel() As System.Drawing.Color
        Get
            Return _backColorLabel
        End Get
        Set(ByVal value As System.Drawing.Color)
            _backColorLabel = value
            Label.BackColor = value
        End Set
    End Property

    ''' <summary>
    ''' Read straight from the child Label, so these follow any layout change without a stored copy.
    ''' </summary>
    <Category("Label"), Description("Координаты левого верхнего угла"), DisplayName("LocationLabel")> _
    Public ReadOnly Property LocationLabel() As System.Drawing.Point
        Get
            Return Label.Location
        End Get
    End Property

    <Category("Label"), Description("Размеры"), DisplayName("SizeLabel")> _
    Public ReadOnly Property SizeLabel() As System.Drawing.Size
        Get
            Return Label.Size
        End Get
    End Property

    ''' <summary>
    ''' Setting it repaints at once; the Paint handlers draw the warning text while sKey differs
    ''' from this value.
    ''' </summary>
    <PasswordPropertyText(True)> _
    Public Property Password() As String
        Get
            Return _password
        End Get
        Set(ByVal value As String)
            _password = value
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' CByte throws OverflowException for values outside 0..255. The new alpha goes into the two
    ''' stored background colours; the painted ColorGrad pair takes it only when a BkGdGrCol setter
    ''' copies it across, and the LightColor setters read _bright at the moment they are set.
    ''' </summary>
    <Category("Gauge"), Description("Яркость")> _
    Public Property Bright() As Integer
        Get
            Return _bright
        End Get
        Set(ByVal value As Integer)
            _bright = CByte(value)
            _bkGdGrCol1 = Color.FromArgb(_bright, _bkGdGrCol1.R, _bkGdGrCol1.G, _bkGdGrCol1.B)
            _bkGdGrCol2 = Color.FromArgb(_bright, _bkGdGrCol2.R, _bkGdGrCol2.G, _bkGdGrCol2.B)
            Me.Refresh()
        End Set
    End Property

    <Category("Gauge"), Description("Коррекция гаммы")> _
    Public Property GammaCorrection() As Boolean
        Get
            Return _gammaCorrection
        End Get
        Set(ByVal value As Boolean)
            _gammaCorrection = value
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Clamps to the scale range first: with ScaleMin 0 and ScaleMax 100, setting 130 stores 100
    ''' and setting -5 stores 0.
    ''' </summary>
    <Category("Gauge"), Description("Значение")> _
    Public Property Value() As Double
        Get
            Return _value
        End Get
        Set(ByVal value As Double)
            If value > _scaleMax Then
                value = _scaleMax
            ElseIf value < _scaleMin Then
                value = _scaleMin
            End If
            _value = value
            ' During a drag, MovePosition has already set CurrentAngle from the pointer and writes
            ' the label after this returns, so converting the value back to an angle here would
            ' fight the mouse.
            If Not MousePos Then
                ValueToAngle()
                Label.Text = _value.ToString
                Label.Update()
                Knob.Invalidate()
            End If
            ' The whole control repaints synchronously, so the highlighted scale number follows
            ' the new value before the event handlers run.
            Me.Invalidate()
            Me.Update()
            RaiseEvent ValueChanged(Me, New System.EventArgs())
        End Set
    End Property

    <Category("Gauge"), Description("Шаг")> _
    Public Property StepValue() As Integer
        Get
            Return _stepValue
        End Get
        Set(ByVal value As Integer)
            ' A step is taken only if it is positive and smaller than the width of the range; on
            ' 0..100, 99 is kept while 100 or 0 is ignored without error.
            If _stepValue <> value AndAlso (value > 0 And value < Math.Abs(_scaleMax - _scaleMin)) Then
                _stepValue = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' SetGraphicsMode applies both quality settings to each Graphics before any drawing.
    ''' </summary>
    <Category("Gauge quality paint"), Description("Качество отображения")> _
    Public Property CompositingQuality() As System.Drawing.Drawing2D.CompositingQuality
        Get
            Return _compositingQuality
        End Get
        Set(ByVal value As System.Drawing.Drawing2D.CompositingQuality)
            _compositingQuality = value
            Me.Refresh()
        End Set
    End Property

    <Description("Сглаживание"), Category("Gauge quality paint")> _
    Public Property SmoothingMode() As System.Drawing.Drawing2D.SmoothingMode
        Get
            Return _smoothingMode
        End Get
        Set(ByVal value As System.Drawing.Drawing2D.SmoothingMode)
            _smoothingMode = value
            Me.Refresh()
        End Set
    End Property

    <Category("BkGd"), Description("Цвет градиента для фона")> _
    Public Property BkGdGrCol1() As System.Drawing.Color
        Get
            Return _bkGdGrCol1
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' Alpha comes from Bright, not from the chosen colour. Copying into ColorGrad1 makes
            ' the change visible at once, and the fade steps are recomputed because they start
            ' from this colour.
            _bkGdGrCol1 = Color.FromArgb(_bright, value.R, value.G, value.B)
            ColorGrad1 = _bkGdGrCol1
            RecalcStepColor()
            Me.Refresh()
        End Set
    End Property

    <Description("Цвет градиента для фона"), Category("BkGd")> _
    Public Property BkGdGrCol2() As System.Drawing.Color
        Get
            Return _bkGdGrCol2
        End Get
        Set(ByVal value As System.Drawing.Color)
            _bkGdGrCol2 = Color.FromArgb(_bright, value.R, value.G, value.B)
            ColorGrad2 = _bkGdGrCol2
            RecalcStepColor()
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' None skips the background entirely; Style1 draws the three gradient rings in create_Gauge.
    ''' </summary>
    <Description("Стиль фона"), Category("BkGd")> _
    Public Property BkGdStyle() As myBkGdStyle
        Get
            Return _bkGdStyle
        End Get
        Set(ByVal value As myBkGdStyle)
            _bkGdStyle = value
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' BkGdWidth and BkGdHeight size the outer background ellipse, which is centred on the control;
    ''' the border width sets how far the inner opening is inset.
    ''' </summary>
    <Category("BkGd"), Description("Ширина области фона")> _
    Public Property BkGdWidth() As Integer
        Get
            Return _bkGdWidth
        End Get
        Set(ByVal value As Integer)
            _bkGdWidth = value
            Me.Refresh()
        End Set
    End Property

    <Description("Высота области фона"), Category("BkGd")> _
    Public Property BkGdHeight() As Integer
        Get
            Return _bkGdHeight
        End Get
        Set(ByVal value As Integer)
            _bkGdHeight = value
            Me.Refresh()
        End Set
    End Property

    <Description("Ширина фонового края"), Category("BkGd")> _
    Public Property BkGdBorderWidth() As Integer
        Get
            Return _bkGdBorderWidth
        End Get
        Set(ByVal value As Integer)
            _bkGdBorderWidth = value
            Me.Refresh()
        End Set
    End Property

    <Description("Цвет градиента для подсветки фона"), Category("BkGd")> _
    Public Property LightColor1() As System.Drawing.Color
        Get
            Return _lightColor1
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' The light colours are where a hover fade ends. Their alpha is taken from Bright,
            ' although TimerLight_Tick builds its colours from RGB only.
            _lightColor1 = Color.FromArgb(_bright, value.R, value.G, value.B)
            RecalcStepColor()
            Me.Refresh()
        End Set
    End Property

    <Description("Цвет градиента для подсветки фона"), Category("BkGd")> _
    Public Property LightColor2() As System.Drawing.Color
        Get
            Return _lightColor2
        End Get
        Set(ByVal value As System.Drawing.Color)
            _lightColor2 = Color.FromArgb(_bright, value.R, value.G, value.B)
            RecalcStepColor()
            Me.Refresh()
        End Set
    End Property

    <Category("BkGd"), Description("Вкл/Выкл подсветки фона")> _
    Public Property Light() As Boolean
        Get
            Return _light
        End Get
        Set(ByVal value As Boolean)
            _light = value
            Me.Refresh()
        End Set
    End Property

    <Description("Интервал таймера подсветки фона"), Category("BkGd")> _
    Public Property IntervalLight() As Integer
        Get
            Return _intervalLight
        End Get
        Set(ByVal value As Integer)
            ' Sets the time between fade steps, so a whole fade lasts about IntervalLight *
            ' CountStepLight milliseconds.
            _intervalLight = value
            TimerLight.Interval = value
        End Set
    End Property

    <Description("Количество шагов смены цвета при подсветке фона"), Category("BkGd")> _
    Public Property CountStepLight() As Integer
        Get
            Return _countStepLight
        End Get
        Set(ByVal value As Integer)
            ' Changing the step count rescales the per-tick deltas; a fade in progress keeps its
            ' TimerLightVal, so its colour moves to the point that the new count implies.
            _countStepLight = value
            RecalcStepColor()
        End Set
    End Property

    ''' <summary>
    ''' Reversing swaps which end of the arc is ScaleMin. The knob is re-placed for the current
    ''' value and TargetAngle is resynced, so the next drag compares against the new position. Value
    ''' 20 on 0..100 with start 45 sits at 99 degrees normally and at 261 degrees reversed.
    ''' </summary>
    <Category("GaugeScale"), Description("Поворот шкалы")> _
    Public Property ScaleReverse() As Boolean
        Get
            Return _scaleReverse
        End Get
        Set(ByVal value As Boolean)
            _scaleReverse = value
            ValueToAngle()
            TargetAngle = CurrentAngle
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Width in degrees of the dead zone on each side of the bottom. The scale covers 360 - 2 *
    ''' AngleRotateStart, which is 270 degrees for the default 45, and the knob angle, arc and ticks
    ''' all derive from it.
    ''' </summary>
    <Category("GaugeScale"), Description("Стартовый угол шкалы")> _
    Public Property AngleRotateStart() As Integer
        Get
            Return _angleRotateStart
        End Get
        Set(ByVal value As Integer)
            _angleRotateStart = value
            ValueToAngle()
            TargetAngle = CurrentAngle
            Me.Refresh()
        End Set
    End Property

    <Category("GaugeScale"), Description("Цвет цифр на шкале")> _
    Public Property ScaleNumberColor() As System.Drawing.Color
        Get
            Return _scaleNumberColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _scaleNumberColor = value
            Me.Refresh()
        End Set
    End Property

    <Description("Видимость цифр на шкале"), Category("GaugeScale")> _
    Public Property ScaleNumberVisible() As Boolean
        Get
            Return _scaleNumberVisible
        End Get
        Set(ByVal value As Boolean)
            _scaleNumberVisible = value
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Pen width of the ticks; ScaleArcWidth sets the pen of the arc itself.
    ''' </summary>
    <Category("GaugeScale"), Description("Ширина рисок шкалы")> _
    Public Property ScaleLineWidth() As Integer
        Get
            Return _scaleLineWidth
        End Get
        Set(ByVal value As Integer)
            _scaleLineWidth = value
            Me.Refresh()
        End Set
    End Property

    <Description("Ширина линии шкалы"), Category("GaugeScale")> _
    Public Property ScaleArcWidth() As Integer
        Get
            Return _scaleArcWidth
        End Get
        Set(ByVal value As Integer)
            _scaleArcWidth = value
            Me.Refresh()
        End Set
    End Property

    <Description("Цвет шкалы"), Category("GaugeScale")> _
    Public Property ScaleColor() As System.Drawing.Color
        Get
            Return _scaleColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _scaleColor = value
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Radius of the arc and of the inner end of each tick; ScaleRadius2 is the outer end, so ticks
    ''' are ScaleRadius2 - ScaleRadius long, 4 px by default.
    ''' </summary>
    <Category("GaugeScale"), Description("Радиус шкалы")> _
    Public Property ScaleRadius() As Integer
        Get
            Return _scaleRadius
        End Get
        Set(ByVal value As Integer)
            _scaleRadius = value
            Me.Refresh()
        End Set
    End Property

    <Description("Полный радиус шкалы (с учитыванием рисок)"), Category("GaugeScale")> _
    Public Property ScaleRadius2() As Integer
        Get
            Return _scaleRadius2
        End Get
        Set(ByVal value As Integer)
            _scaleRadius2 = value
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Accepted only when below the range width, so on 0..100 an interval of 100 is ignored. It
    ''' sets both the tick count, round(range / interval), and the step between printed numbers.
    ''' </summary>
    <Category("GaugeScale"), Description("Интервал значений")> _
    Public Property ScaleInterval() As Double
        Get
            Return _scaleInterval
        End Get
        Set(ByVal value As Double)
            If value < _scaleMax - _scaleMin Then
                _scaleInterval = value
                Me.Refresh()
            End If
        End Set
    End Property

    ''' <summary>
    ''' ScaleMax and ScaleMin only repaint. The stored Value is not clamped to the new range, and
    ''' the knob angle is not recomputed until Value or an angle-related property is set again.
    ''' </summary>
    <Category("GaugeScale"), Description("Максимальное значение")> _
    Public Property ScaleMax() As Integer
        Get
            Return _scaleMax
        End Get
        Set(ByVal value As Integer)
            _scaleMax = value
            Me.Refresh()
        End Set
    End Property

    <Category("GaugeScale"), Description("Минимальное значение")> _
    Public Property ScaleMin() As Integer
        Get
            Return _scaleMin
        End Get
        Set(ByVal value As Integer)
            _scaleMin = value
            Me.Refresh()
        End Set
    End Property

    <Category("GaugeScale"), Description("Стиль")> _
    Public Property ScaleStyle() As myScaleStyle
        Get
            Return _scaleStyle
        End Get
        Set(ByVal value As myScaleStyle)
            _scaleStyle = value
            Me.Refresh()
        End Set
    End Property

    <Description("Размер шрифта"), Category("GaugeScale")> _
    Public Property ScaleSizeFont() As Single
        Get
            Return _scaleSizeFont
        End Get
        Set(ByVal value As Single)
            _scaleSizeFont = value
            Me.Refresh()
        End Set
    End Property

    <Description("Радиус рисования значений шкалы"), Category("GaugeScale")> _
    Public Property ScaleRadiusText() As Integer
        Get
            Return _scaleRadiusText
        End Get
        Set(ByVal value As Integer)
            _scaleRadiusText = value
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' The highlight colour goes to the scale number nearest Value, while dragging or while
    ''' ScaleLightCurrentValue is on, and in either case only when ScaleLight is on.
    ''' </summary>
    <Category("GaugeScale"), Description("Цвет подсветки значений шкалы")> _
    Public Property ScaleLightColor() As System.Drawing.Color
        Get
            Return _scaleLightColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _scaleLightColor = value
            Me.Refresh()
        End Set
    End Property

    <Description("Вкл/Выкл подсветки значений шкалы"), Category("GaugeScale")> _
    Public Property ScaleLight() As Boolean
        Get
            Return _scaleLight
        End Get
        Set(ByVal value As Boolean)
            _scaleLight = value
            Me.Refresh()
        End Set
    End Property

    <Description("Вкл/Выкл подсветки ближайшего текущего значения шкалы"), Category("GaugeScale")> _
    Public Property ScaleLightCurrentValue() As Boolean
        Get
            Return _scaleLightCurrentValue
        End Get
        Set(ByVal value As Boolean)
            _scaleLightCurrentValue = value
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Marker size in pixels before rotation; MarkerPosition is how far below the knob centre the
    ''' marker's middle sits.
    ''' </summary>
    <Description("Высота маркера"), Category("Marker")> _
    Public Property MarkerHeight() As Integer
        Get
            Return _markerHeight
        End Get
        Set(ByVal value As Integer)
            _markerHeight = value
            Me.Refresh()
        End Set
    End Property

    <Category("Marker"), Description("Ширина маркера")> _
    Public Property MarkerWidth() As Integer
        Get
            Return _markerWidth
        End Get
        Set(ByVal value As Integer)
            _markerWidth = value
            Me.Refresh()
        End Set
    End Property

    <Category("Marker"), Description("Позиция маркера")> _
    Public Property MarkerPosition() As Integer
        Get
            Return _markerPosition
        End Get
        Set(ByVal value As Integer)
            _markerPosition = value
            Me.Refresh()
        End Set
    End Property

    <Category("Marker"), Description("Стиль градиента маркера")> _
    Public Property MarkerGradientStyle() As myGradientStyle
        Get
            Return _markerGradientStyle
        End Get
        Set(ByVal value As myGradientStyle)
            _markerGradientStyle = value
            Me.Refresh()
        End Set
    End Property

    <Description("Стиль маркера"), Category("Marker")> _
    Public Property MarkerStyle() As myMarkerStyle
        Get
            Return _markerStyle
        End Get
        Set(ByVal value As myMarkerStyle)
            _markerStyle = value
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' The light colours replace MarkerColor1 and MarkerColor2 while the pointer is over the knob
    ''' and MarkerLight is on.
    ''' </summary>
    <Description("Цвет подсветки маркера"), Category("Marker")> _
    Public Property MarkerLightColor1() As System.Drawing.Color
        Get
            Return _markerLightColor1
        End Get
        Set(ByVal value As System.Drawing.Color)
            _markerLightColor1 = value
            Me.Refresh()
        End Set
    End Property

    <Category("Marker"), Description("Цвет подсветки маркера")> _
    Public Property MarkerLightColor2() As System.Drawing.Color
        Get
            Return _markerLightColor2
        End Get
        Set(ByVal value As System.Drawing.Color)
            _markerLightColor2 = value
            Me.Refresh()
        End Set
    End Property

    <Description("Цвет маркера"), Category("Marker")> _
    Public Property MarkerColor1() As System.Drawing.Color
        Get
            Return _markerColor1
        End Get
        Set(ByVal value As System.Drawing.Color)
            _markerColor1 = value
            Me.Refresh()
        End Set
    End Property

    <Category("Marker"), Description("Цвет маркера")> _
    Public Property MarkerColor2() As System.Drawing.Color
        Get
            Return _markerColor2
        End Get
        Set(ByVal value As System.Drawing.Color)
            _markerColor2 = value
            Me.Refresh()
        End Set
    End Property

    <Category("Marker"), Description("Вкл/Выкл подсветки маркера")> _
    Public Property MarkerLight() As Boolean
        Get
            Return _markerLight
        End Get
        Set(ByVal value As Boolean)
            _markerLight = value
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' GradientColor1 and GradientColor2 feed the knob body, its rim and the cap; the rim and the
    ''' cap take them in reverse order.
    ''' </summary>
    <Description("Цвет градиента"), Category("Knob")> _
    Public Property GradientColor1() As System.Drawing.Color
        Get
            Return _gradientColor1
        End Get
        Set(ByVal value As System.Drawing.Color)
            _gradientColor1 = value
            Me.Refresh()
        End Set
    End Property

    <Description("Цвет градиента"), Category("Knob")> _
    Public Property GradientColor2() As System.Drawing.Color
        Get
            Return _gradientColor2
        End Get
        Set(ByVal value As System.Drawing.Color)
            _gradientColor2 = value
            Me.Refresh()
        End Set
    End Property

    <Category("Knob"), Description("Радиус колпачка")> _
    Public Property CapRadius() As Integer
        Get
            Return _capRadius
        End Get
        Set(ByVal value As Integer)
            ' The cap may not exceed the knob radius; a larger value is ignored.
            If value <= _knobRadius Then
                _capRadius = value
                Me.Refresh()
            End If
        End Set
    End Property

    <Description("Радиус кнопки"), Category("Knob")> _
    Public Property KnobRadius() As Integer
        Get
            Return _knobRadius
        End Get
        Set(ByVal value As Integer)
            _knobRadius = value
            ' Moves the Knob box by half the change in size so its centre stays in place: going
            ' from width 80 to radius 30 shifts it 10 px right and down and makes it 60 x 60. Both
            ' offsets use Width, so the box is taken to be square.
            Knob.Location = New Point(CInt(Knob.Location.X + (Knob.Width - _knobRadius * 2) / 2), CInt(Knob.Location.Y + (Knob.Width - _knobRadius * 2) / 2))
            Knob.Width = _knobRadius * 2
            Knob.Height = _knobRadius * 2
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Blik draws a small translucent highlight in the upper part of the cap; Circle draws a thin
    ''' translucent ring just inside its edge.
    ''' </summary>
    <Description("Стиль градиента колпачка"), Browsable(False), Category("Knob")> _
    Public Property CapReflection() As myCapReflection
        Get
            Return _capReflection
        End Get
        Set(ByVal value As myCapReflection)
            _capReflection = value
            Me.Refresh()
        End Set
    End Property

    <Category("Knob"), Description("Стиль кнопки")> _
    Public Property KnobStyle() As myKnobStyle
        Get
            Return _knobStyle
        End Get
        Set(ByVal value As myKnobStyle)
            _knobStyle = value
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' All shows body and cap, Cap shows only the cap, Knob shows only the body; the marker is
    ''' drawn in every case.
    ''' </summary>
    <Description("Стиль кнопки"), Category("Knob")> _
    Public Property KnobVisibleStyle() As myKnobVisibleStyle
        Get
            Return _knobVisibleStyle
        End Get
        Set(ByVal value As myKnobVisibleStyle)
            _knobVisibleStyle = value
            Me.Refresh()
        End Set
    End Property

    <Category("Knob"), Description("Стиль градиента колпачка")> _
    Public Property CapGradientStyle() As myInnerGradientStyle
        Get
            Return _capGradientStyle
        End Get
        Set(ByVal value As myInnerGradientStyle)
            _capGradientStyle = value
            Me.Refresh()
        End Set
    End Property

    <Description("Стиль градиента кнопки"), Category("Knob")> _
    Public Property KnobGradientStyle() As myGradientStyle
        Get
            Return _knobGradientStyle
        End Get
        Set(ByVal value As myGradientStyle)
            _knobGradientStyle = value
            Me.Refresh()
        End Set
    End Property

    <Category("Knob"), Description("Рисовать контур")> _
    Public Property KnobDrawContur() As Boolean
        Get
            Return _knobDrawContur
        End Get
        Set(ByVal value As Boolean)
            _knobDrawContur = value
            Me.Refresh()
        End Set
    End Property

    <Category("Knob"), Description("Цвет контура")> _
    Public Property KnobDrawColor() As System.Drawing.Color
        Get
            Return _knobDrawColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _knobDrawColor = value
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Resyncs the knob from the live layout: the radius from the current Knob width, the angle and
    ''' TargetAngle from Value, and the label text. Setting MouseDownMe first keeps it from running
    ''' again.
    ''' </summary>
    Private Sub InitKnob()
        MouseDownMe = True
        _knobRadius = CInt(Knob.Width / 2)
        ValueToAngle()
        TargetAngle = CurrentAngle

        Knob.Cursor = System.Windows.Forms.Cursors.Hand

        Label.Text = _value.ToString
        Label.Update()

    End Sub
    ''' <summary>
    ''' Shared by the three painters, so a change of CompositingQuality or SmoothingMode reaches
    ''' every layer.
    ''' </summary>
    Private Sub SetGraphicsMode(ByVal g As Graphics)
        g.CompositingQuality = _compositingQuality
        g.SmoothingMode = _smoothingMode
    End Sub
    Private Sub Knob_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Knob.MouseEnter
        If MouseDownMe = False Then InitKnob()
    End Sub
    Private Sub Gauge_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Keeps the control square. Setting one side raises SizeChanged again, and that nested
        ' call finds the sides equal and goes on to the steps below.
        If Me.Width <> Me.Height Then
            If GlobalPassword <> Me.Width Then
                Me.Height = Me.Width
            Else
                Me.Width = Me.Height
            End If
        End If

        If MouseDownMe = False Then InitKnob()
        ' Fonts follow the size the control was drawn for, 150 px.
        KoefSizeFont = Me.Width / 150

        ' Draws the background straight onto a fresh Graphics so it shows during resizing, before
        ' the next Paint redraws the background and the scale.
        Using sizeGraphics As Graphics = Me.CreateGraphics()
            create_Gauge(sizeGraphics)
        End Using
    End Sub
    Private Sub Gauge_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        ' Background first, then the scale over it; the knob is painted separately by the Knob
        ' control's own Paint handler.
        create_Gauge(e.Graphics)
        create_Scale(e.Graphics)

        If sKey <> _password Then
            Dim fontSizeForPath As Single
            Dim myF As Font
            myF = New Font("Arial", CSng(fontSizeLabel * KoefSizeFont), FontStyle.Bold)

            ' Converts the font's point size to pixels, the unit GraphicsPath.AddString uses for
            ' its em size: 8 pt at 96 DPI gives 96 * 8 / 72 = 10.67. The bounds of that path are
            ' then used to centre the text.
            fontSizeForPath = Me.CreateGraphics.DpiY * myF.SizeInPoints / 72

            myF = New Font("Arial", fontSizeForPath, FontStyle.Bold)

            Dim rect As RectangleF
            Dim m As New System.Drawing.Drawing2D.GraphicsPath
            m.AddString("Wrong password", myF.FontFamily, myF.Style, fontSizeForPath, New PointF(0, 0), StringFormat.GenericDefault)

            rect = m.GetBounds()
            ' x is Width / 2 - rect.Width / 2 - 4 * rect.X and y is Height / 2 - rect.Height / 2 -
            ' 2 * rect.Y, with the path bounds standing in for the measured size of the text.
            e.Graphics.DrawString("Wrong password", myF, System.Drawing.Brushes.Red, CSng(Me.Width / 2 - rect.Width / 2 - rect.X - rect.X - rect.X - rect.X), CSng(Me.Height / 2 - rect.Height / 2 - rect.Y - rect.Y))
        End If
    End Sub
    Private Sub create_Gauge(ByVal g As Graphics)
        SetGraphicsMode(g)

        Dim myBackGr As New Drawing2D.GraphicsPath
        Select Case BkGdStyle
            Case myBkGdStyle.None

            Case myBkGdStyle.Style1
                ' Two nested ellipses in one path fill as a ring, because the default Alternate
                ' fill mode leaves the inner one empty. With the defaults on a 150 px control, the
                ' outer ellipse is 140 px at x = 5 and the inner one is 120 px at x = 15, giving a
                ' ring half the border width thick.
                myBackGr.AddEllipse(New RectangleF(CSng(Me.Width / 2 - BkGdWidth / 2), CSng(Me.Height / 2 - BkGdHeight / 2), BkGdWidth, BkGdHeight))
                myBackGr.AddEllipse(New RectangleF(CSng(Me.Width / 2 - BkGdWidth / 2 + BkGdBorderWidth / 2), CSng(Me.Height / 2 - BkGdHeight / 2 + BkGdBorderWidth / 2), BkGdWidth - BkGdBorderWidth, _
                                                         BkGdHeight - BkGdBorderWidth))
                Dim p1 As New Point(CInt(myBackGr.GetBounds.X), CInt(myBackGr.GetBounds.Y))
                Dim p2 As New Point(CInt(myBackGr.GetBounds.X + myBackGr.GetBounds.Width), CInt(myBackGr.GetBounds.Y + myBackGr.GetBounds.Height))
                ' The gradient runs diagonally from the top-left to the bottom-right corner of the
                ' ring's bounds.
                Dim LGBB As New Drawing2D.LinearGradientBrush(p1, p2, ColorGrad1, ColorGrad2)
                LGBB.GammaCorrection = GammaCorrection
                ' The second ring lies inside the first and uses the reversed gradient for a
                ' bevel: with the defaults, its outer ellipse is 133.3 px at x = 7 and its inner
                ' one is 125 px at x = 12.5.
                Dim myBackGr2 As New Drawing2D.GraphicsPath
                myBackGr2.AddEllipse(New RectangleF(CSng(Me.Width / 2 - BkGdWidth / 2 + BkGdBorderWidth / 10), CSng(Me.Height / 2 - BkGdHeight / 2 + BkGdBorderWidth / 10), BkGdWidth - BkGdBorderWidth / 3, _
                                                          BkGdHeight - BkGdBorderWidth / 3))
                myBackGr2.AddEllipse(New RectangleF(CSng(Me.Width / 2 - BkGdWidth / 2 + BkGdBorderWidth / 2 - BkGdBorderWidth / 8), CSng(Me.Height / 2 - BkGdHeight / 2 + BkGdBorderWidth / 2 - BkGdBorderWidth / 8), _
                                                         BkGdWidth - BkGdBorderWidth + BkGdBorderWidth / 4, BkGdHeight - BkGdBorderWidth + BkGdBorderWidth / 4))
                p1 = New Point(CInt(myBackGr2.GetBounds.X), CInt(myBackGr2.GetBounds.Y))
                p2 = New Point(CInt(myBackGr2.GetBounds.X + myBackGr2.GetBounds.Width), CInt(myBackGr2.GetBounds.Y + myBackGr2.GetBounds.Height))
                Dim LGBB2 As New Drawing2D.LinearGradientBrush(p1, p2, ColorGrad2, ColorGrad1)
                LGBB2.GammaCorrection = GammaCorrection

                ' The third ring is a 5 px band just outside the opening, running from 130 px at x
                ' = 10 down to the 120 px inner edge, painted in the forward gradient again.
                Dim myBackGr3 As New Drawing2D.GraphicsPath
                myBackGr3.AddEllipse(New RectangleF(CSng(Me.Width / 2 - BkGdWidth / 2 + BkGdBorderWidth / 2 - 5), CSng(Me.Height / 2 - BkGdHeight / 2 + BkGdBorderWidth / 2 - 5), BkGdWidth - BkGdBorderWidth + 10, _
                                                         BkGdHeight - BkGdBorderWidth + 10))
                myBackGr3.AddEllipse(New RectangleF(CSng(Me.Width / 2 - BkGdWidth / 2 + BkGdBorderWidth / 2), CSng(Me.Height / 2 - BkGdHeight / 2 + BkGdBorderWidth / 2), BkGdWidth - BkGdBorderWidth, BkGdHeight - BkGdBorderWidth))
                p1 = New Point(CInt(myBackGr3.GetBounds.X), CInt(myBackGr3.GetBounds.Y))
                p2 = New Point(CInt(myBackGr3.GetBounds.X + myBackGr3.GetBounds.Width), CInt(myBackGr3.GetBounds.Y + myBackGr2.GetBounds.Height))
                Dim LGBB3 As New Drawing2D.LinearGradientBrush(p1, p2, ColorGrad1, ColorGrad2)

                LGBB3.GammaCorrection = GammaCorrection
                ' Filled in this order, so later rings cover earlier ones where they overlap.
                g.FillPath(LGBB, myBackGr)
                g.FillPath(LGBB2, myBackGr2)
                g.FillPath(LGBB3, myBackGr3)

        End Select
    End Sub
    ''' <summary>
    ''' Draws the arc, one tick per interval and, if enabled, the numbers. Style1 rotates each
    ''' number to follow the arc, while Style2 keeps them upright and nudges them by quadrant. Any
    ''' exception inside ends the drawing for this pass without reaching Paint.
    ''' </summary>
    Private Sub create_Scale(ByVal g As Graphics)
        Try
            SetGraphicsMode(g)

            Dim mySizeFontForPath As Single
            Dim myF As Font
            ' The scale font grows with the control through KoefSizeFont and is converted to
            ' pixels for the path calls.
            myF = New Font("Arial", CSng(ScaleSizeFont * KoefSizeFont), FontStyle.Bold)
            mySizeFontForPath = g.DpiY * myF.SizeInPoints / 72

            Dim ScaleArcs As New System.Drawing.Drawing2D.GraphicsPath
            Dim tickPen As New Pen(ScaleColor, ScaleLineWidth)

            Dim i As Double
            Select Case ScaleStyle
                Case myScaleStyle.None

                Case myScaleStyle.Style1
                    ' GDI+ measures arc angles clockwise from the positive x axis, so 90 is the
                    ' bottom. With start 45 the arc begins at 135 (bottom left) and sweeps 270
                    ' degrees over the top to 45 (bottom right).
                    ScaleArcs.AddArc(CInt(Me.Width / 2) - ScaleRadius, CInt(Me.Height / 2) - ScaleRadius, ScaleRadius * 2, ScaleRadius * 2, 90 + AngleRotateStart, 360 - AngleRotateStart * 2)

                    Dim radScaleLine As Integer = ScaleRadius
                    Dim radScaleLine2 As Integer = ScaleRadius2
                    'Угол для первой точки 
                    Dim A As Double = ((AngleRotateStart + 90) * Math.PI) / 180

                    ' The tick count is the range over the interval, rounded: 0..100 in steps of
                    ' 10 gives 10 gaps and 11 ticks, and dA is then 270 / 10 = 27 degrees, in
                    ' radians.
                    Dim NumScaleArcs As Double = Math.Round(Math.Abs(ScaleMax - ScaleMin) / ScaleInterval)
                    Dim LustNumScaleArcs As Double = Math.Abs(ScaleMax - ScaleMin) Mod ScaleInterval

                    Dim bCnt As Integer = 0
                    'Угол для всех остальных точек 
                    Dim dA As Object = ((360 - AngleRotateStart * 2) / NumScaleArcs * Math.PI) / 180
                    Dim Xlenght As Double = Me.Width / 2
                    Dim Ylenght As Double = Me.Height / 2

                    ' Two points per tick, the inner one at ScaleRadius and the outer one at
                    ' ScaleRadius2, so 10 gaps need indices 0..21.
                    Dim iArr1(CInt(NumScaleArcs * 2 + 1 + bCnt)) As System.Drawing.Point
                    Dim n As Integer
                    For n = 0 To NumScaleArcs
                        ' x is mirrored by subtracting the cosine. At A = 135 degrees the first
                        ' tick lands at the bottom right, and later ticks run counter-clockwise on
                        ' screen, over the top to the bottom left.
                        iArr1(n * 2).X = CInt(Xlenght - radScaleLine * Math.Cos(A + n * dA))
                        iArr1(n * 2).Y = CInt(Ylenght + radScaleLine * Math.Sin(A + n * dA))
                        iArr1(n * 2 + 1).X = CInt(Xlenght - radScaleLine2 * Math.Cos(A + n * dA))
                        iArr1(n * 2 + 1).Y = CInt(Ylenght + radScaleLine2 * Math.Sin(A + n * dA))

                        g.DrawLine(tickPen, iArr1(n * 2).X, iArr1(n * 2).Y, iArr1(n * 2 + 1).X, iArr1(n * 2 + 1).Y)
                    Next

                    g.DrawPath(New Pen(ScaleColor, ScaleArcWidth), ScaleArcs)
                    If ScaleNumberVisible Then
                        Dim j As Double = 0
                        Dim StepSign As Double
                        Dim FirstValue As Object
                        Dim SecondValue As Object
                        ' Numbers are listed from the bottom-right tick onwards, so the normal
                        ' order starts at ScaleMax and puts ScaleMin at the bottom left, matching
                        ' MovePosition; ScaleReverse flips both the order and the sign of the
                        ' step.
                        If ScaleReverse = True Then
                            StepSign = ScaleInterval
                            FirstValue = ScaleMin
                            SecondValue = ScaleMax
                        Else
                            StepSign = ScaleInterval * (-1)
                            FirstValue = ScaleMax
                            SecondValue = ScaleMin
                        End If
                        For i = CDbl(FirstValue) To CDbl(SecondValue) Step StepSign
                            ' Rounding writes back into the loop counter, so fractional steps such
                            ' as 0.1 print as short numbers instead of carrying accumulated binary
                            ' error.
                            i = Math.Round(i, 2)
                            Dim num As Double = i
                            Dim myPath As New System.Drawing.Drawing2D.GraphicsPath
                            myPath.AddString(num.ToString, myF.FontFamily, myF.Style, mySizeFontForPath, New PointF(0, 0), StringFormat.GenericDefault)

                            Dim rect As RectangleF = myPath.GetBounds()
                            Dim myPath2 As New System.Drawing.Drawing2D.GraphicsPath

                            ' Each number is first laid out centred below the centre at
                            ' ScaleRadiusText, which is the bottom position, and is then turned
                            ' into place.
                            myPath2.AddString(num.ToString, myF.FontFamily, myF.Style, mySizeFontForPath, New PointF(CSng(Me.Width / 2 - rect.Width / 2 - rect.X), CSng(Me.Height / 2 + ScaleRadiusText)), StringFormat.GenericDefault)

                            ' Numbers on the upper half, between 180 and 360 degrees in this
                            ' mirrored system, are first flipped 180 degrees about their own
                            ' middle, so that they read upright after the main rotation.
                            If (A + (j * dA)) * 180 / Math.PI > 180 And (A + (j * dA)) * 180 / Math.PI < 360 Then
                                Dim mxB As New Matrix
                                Dim Ang1 As Object = 180
                                Dim pnPoint1 As Object = New PointF(CSng(Me.Width / 2), CSng(Me.Height / 2 + ScaleRadiusText + rect.Y + rect.Height / 2))
                                mxB.RotateAt(Ang1, pnPoint1)
                                myPath2.Transform(mxB)
                            End If
                            Dim mxA As New Matrix()
                            ' Rotation about the control centre that moves the bottom position to
                            ' this tick. For j = 0 with A = 135 it is 360 - 135 + 90 = 315, a 45
                            ' degree turn back to the bottom right; at the top (270) it is 180,
                            ' which the flip above cancels.
                            Dim Angle As Object = (360 - ((A + (j * dA)) * 180) / Math.PI) + 90
                            Dim pnPoint As Object = New PointF(CSng(Me.Width / 2), CSng(Me.Height / 2))
                            mxA.RotateAt(Angle, pnPoint)
                            myPath2.Transform(mxA)
                            Dim myBr As Brush
                            ' A number is lit if it lies within half an interval of Value and the
                            ' next number in loop order is not exactly half an interval away, so a
                            ' tie goes to the later number. With interval 10, normal order and
                            ' Value 45, 50 is skipped because 40 lies exactly 5 away, so 40 is
                            ' lit; Value 47 lights 50.
                            If (MousePos Or ScaleLightCurrentValue) And Math.Abs(i - Value) <= Math.Abs(StepSign) / 2 And Not (Math.Abs(i + StepSign - Value) = Math.Abs(StepSign) / 2) And ScaleLight Then
                                myBr = New System.Drawing.SolidBrush(ScaleLightColor)
                            Else
                                myBr = New System.Drawing.SolidBrush(ScaleNumberColor)
                            End If
                            g.FillPath(myBr, myPath2)

                            j = j + 1
                        Next
                    End If
                ' Same arc and ticks as Style1; only the placement of the numbers differs.
                Case myScaleStyle.Style2
                    ScaleArcs.AddArc(CInt(Me.Width / 2) - ScaleRadius, CInt(Me.Height / 2) - ScaleRadius, ScaleRadius * 2, ScaleRadius * 2, 90 + AngleRotateStart, 360 - AngleRotateStart * 2)

                    Dim radScaleLine As Integer = ScaleRadius
                    Dim radScaleLine2 As Integer = ScaleRadius2

                    Dim A As Double = ((AngleRotateStart + 90) * Math.PI) / 180

                    Dim NumScaleArcs As Double = Math.Round(Math.Abs(ScaleMax - ScaleMin) / ScaleInterval)
                    Dim LustNumScaleArcs As Double = Math.Abs(ScaleMax - ScaleMin) Mod ScaleInterval

                    Dim bCnt As Integer = 0
                    Dim dA As Object = ((360 - AngleRotateStart * 2) / NumScaleArcs * Math.PI) / 180
                    Dim Xlenght As Double = Me.Width / 2
                    Dim Ylenght As Double = Me.Height / 2

                    Dim iArr1(CInt(NumScaleArcs * 2 + 1 + bCnt)) As System.Drawing.Point
                    Dim j2 As Integer
                    For j2 = 0 To NumScaleArcs
                        iArr1(j2 * 2).X = CInt(Xlenght - radScaleLine * Math.Cos(A + j2 * dA))
                        iArr1(j2 * 2).Y = CInt(Ylenght + radScaleLine * Math.Sin(A + j2 * dA))
                        iArr1(j2 * 2 + 1).X = CInt(Xlenght - radScaleLine2 * Math.Cos(A + j2 * dA))
                        iArr1(j2 * 2 + 1).Y = CInt(Ylenght + radScaleLine2 * Math.Sin(A + j2 * dA))
                        g.DrawLine(tickPen, iArr1(j2 * 2).X, iArr1(j2 * 2).Y, iArr1(j2 * 2 + 1).X, iArr1(j2 * 2 + 1).Y)
                    Next

                    g.DrawPath(New Pen(ScaleColor, ScaleArcWidth), ScaleArcs)
                    If ScaleNumberVisible Then
                        Dim j As Double = 0

                        Dim StepSign As Double
                        Dim FirstValue As Object
                        Dim SecondValue As Object
                        If ScaleReverse = True Then
                            StepSign = ScaleInterval
                            FirstValue = ScaleMin
                            SecondValue = ScaleMax
                        Else
                            StepSign = ScaleInterval * (-1)
                            FirstValue = ScaleMax
                            SecondValue = ScaleMin
                        End If
                        For i = CDbl(FirstValue) To CDbl(SecondValue) Step StepSign
                            i = Math.Round(i, 2)
                            Dim LabelX As Object
                            Dim LabelY As Object

                            ' The anchor lies on the ScaleRadiusText circle, in the same mirrored
                            ' direction as the ticks.
                            LabelX = Xlenght - (ScaleRadiusText * Math.Cos(A + (j * dA)))
                            LabelY = Ylenght + (ScaleRadiusText * Math.Sin(A + (j * dA)))

                            Dim myPath As New System.Drawing.Drawing2D.GraphicsPath
                            myPath.AddString(i.ToString, myF.FontFamily, myF.Style, mySizeFontForPath, New PointF(0, 0), StringFormat.GenericDefault)

                            Dim rect As RectangleF = myPath.GetBounds()
                            Dim myPath2 As New System.Drawing.Drawing2D.GraphicsPath
                            ' The offset from the anchor depends on where the direction falls:
                            ' exactly 90, 180, 270 or 360 degrees, or the open ranges between
                            ' them. With A = 135 the directions run from 135 to 405, so "past 360"
                            ' covers the bottom-left end and uses the same offset as 270..360.
                            If (A + (j * dA)) * 180 / Math.PI = 360 Then
                                myPath2.AddString(i.ToString, myF.FontFamily, myF.Style, mySizeFontForPath, New PointF(CSng(LabelX - rect.Width - rect.X - rect.Width / 2 - rect.X / 2), CSng(LabelY - rect.Height - rect.Y / 2)), StringFormat.GenericDefault)
                            End If
                            If (A + (j * dA)) * 180 / Math.PI = 180 Then
                                myPath2.AddString(i.ToString, myF.FontFamily, myF.Style, mySizeFontForPath, New PointF(CSng(LabelX), CSng(LabelY - rect.Height - rect.Y / 2)), StringFormat.GenericDefault)
                            End If

                            If (A + (j * dA)) * 180 / Math.PI = 270 Then
                                myPath2.AddString(i.ToString, myF.FontFamily, myF.Style, mySizeFontForPath, New PointF(CSng(LabelX - rect.Width - rect.X / 2), CSng(LabelY - rect.Height - rect.Y - rect.Height / 2 - rect.Y)), StringFormat.GenericDefault)
                            End If

                            If (A + (j * dA)) * 180 / Math.PI = 90 Then
                                myPath2.AddString(i.ToString, myF.FontFamily, myF.Style, mySizeFontForPath, New PointF(CSng(LabelX - rect.Width + rect.X / 2), CSng(LabelY)), StringFormat.GenericDefault)
                            End If

                            If (A + (j * dA)) * 180 / Math.PI > 360 Then
                                myPath2.AddString(i.ToString, myF.FontFamily, myF.Style, mySizeFontForPath, New PointF(CSng(LabelX - rect.Width - rect.X - rect.Width / 2 - rect.X / 2), CSng(LabelY - rect.Height - rect.Y / 2)), StringFormat.GenericDefault)
                            End If

                            If (A + (j * dA)) * 180 / Math.PI > 90 And (A + (j * dA)) * 180 / Math.PI < 180 Then
                                myPath2.AddString(i.ToString, myF.FontFamily, myF.Style, mySizeFontForPath, New PointF(CSng(LabelX - rect.Width + rect.X + rect.Width / 2 + rect.X / 2), CSng(LabelY - rect.Height - rect.Y / 2)), StringFormat.GenericDefault)
                            End If

                            If (A + (j * dA)) * 180 / Math.PI > 180 And (A + (j * dA)) * 180 / Math.PI < 270 Then
                                myPath2.AddString(i.ToString, myF.FontFamily, myF.Style, mySizeFontForPath, New PointF(CSng(LabelX - rect.Width + rect.X + rect.Width / 2 + rect.X / 2), CSng(LabelY - rect.Height - rect.Y / 2)), StringFormat.GenericDefault)
                            End If
                            If (A + (j * dA)) * 180 / Math.PI > 270 And (A + (j * dA)) * 180 / Math.PI < 360 Then
                                myPath2.AddString(i.ToString, myF.FontFamily, myF.Style, mySizeFontForPath, New PointF(CSng(LabelX - rect.Width - rect.X - rect.Width / 2 - rect.X / 2), CSng(LabelY - rect.Height - rect.Y / 2)), StringFormat.GenericDefault)
                            End If
                            Dim myBr As Brush

                            If (MousePos Or ScaleLightCurrentValue) And Math.Abs(i - Value) <= Math.Abs(StepSign) / 2 And Not (Math.Abs(i + StepSign - Value) = Math.Abs(StepSign) / 2) And ScaleLight Then
                                myBr = New System.Drawing.SolidBrush(ScaleLightColor)
                            Else
                                myBr = New System.Drawing.SolidBrush(ScaleNumberColor)
                            End If
                            g.FillPath(myBr, myPath2)
                            j = j + 1
                        Next
                    End If
            End Select
            tickPen.Dispose()
        Catch ex As System.Exception
        End Try
    End Sub
    ''' <summary>
    ''' Draws the knob in the Knob box: the body, the cap over it (KnobVisibleStyle chooses which
    ''' show) and the marker, turned to CurrentAngle clockwise from the bottom.
    ''' </summary>
    Private Sub create_Knob(ByVal g As Graphics)
        SetGraphicsMode(g)
        Dim cenX As Single = CSng(Knob.Width / 2)
        Dim cenY As Single = CSng(Knob.Height / 2)

        If KnobVisibleStyle <> myKnobVisibleStyle.Cap Then
            Dim body As New GraphicsPath
            ' The ellipse is one pixel short of the 2r box in each direction, measured from the
            ' Knob box centre.
            body.AddEllipse(cenX - KnobRadius, cenY - KnobRadius, KnobRadius * 2 - 1, KnobRadius * 2 - 1)
            g.FillPath(KnobBrush(body, KnobGradientStyle, GradientColor1, GradientColor2), body)
            If KnobStyle = myKnobStyle.Style1 Then
                ' A bevelled rim: a ring a sixth of the radius wide with the gradient reversed.
                Dim rim As New GraphicsPath
                ' With radius 40 the ring is 6.67 px wide; as with the background, the two
                ' ellipses form a ring under the default Alternate fill mode.
                Dim w As Single = CSng(KnobRadius / 6)
                rim.AddEllipse(cenX - KnobRadius, cenY - KnobRadius, KnobRadius * 2 - 1, KnobRadius * 2 - 1)
                rim.AddEllipse(cenX - KnobRadius + w, cenY - KnobRadius + w, KnobRadius * 2 - 1 - w * 2, KnobRadius * 2 - 1 - w * 2)
                g.FillPath(KnobBrush(rim, KnobGradientStyle, GradientColor2, GradientColor1), rim)
            End If
            ' The contour goes around the body only here; when the body is hidden, the cap gets
            ' one below instead.
            If KnobDrawContur Then g.DrawPath(New Pen(KnobDrawColor), body)
        End If

        If KnobVisibleStyle <> myKnobVisibleStyle.Knob Then
            Dim cap As New GraphicsPath
            cap.AddEllipse(cenX - CapRadius, cenY - CapRadius, CapRadius * 2, CapRadius * 2)
            ' The cap takes the colours in reverse order relative to the body, so it stands out
            ' against it.
            g.FillPath(KnobBrush(cap, CapGradientStyle, GradientColor2, GradientColor1), cap)
            Dim shine As New SolidBrush(Color.FromArgb(90, Color.White))
            If CapReflection = myCapReflection.Blik Then
                ' With cap radius 30 the highlight is an 18 x 12 ellipse starting 15 px left of
                ' and 24 px above the centre; alpha 90 lets the cap show through.
                g.FillEllipse(shine, cenX - CSng(CapRadius / 2), cenY - CapRadius * 0.8F, CapRadius * 0.6F, CapRadius * 0.4F)
            Else
                g.DrawEllipse(New Pen(shine, 2), cenX - CapRadius + 3, cenY - CapRadius + 3, CapRadius * 2 - 6, CapRadius * 2 - 6)
            End If
            If KnobDrawContur And KnobVisibleStyle = myKnobVisibleStyle.Cap Then g.DrawPath(New Pen(KnobDrawColor), cap)
        End If

        ' The marker is laid out straight below the centre and then turned about the centre.
        Dim mX As Single = cenX
        ' With MarkerPosition 37 and CurrentAngle 180, the turn below carries the marker to 37 px
        ' above the centre.
        Dim mY As Single = cenY + MarkerPosition
        Dim halfW As Single = CSng(MarkerWidth / 2)
        Dim halfH As Single = CSng(MarkerHeight / 2)
        Dim marker As New GraphicsPath
        Select Case MarkerStyle
            Case myMarkerStyle.Circle
                marker.AddEllipse(mX - halfW, mY - halfH, MarkerWidth, MarkerHeight)
            Case myMarkerStyle.Diamond
                marker.AddPolygon(New PointF() {New PointF(mX, mY - halfH), New PointF(mX + halfW, mY), New PointF(mX, mY + halfH), New PointF(mX - halfW, mY)})
            Case myMarkerStyle.Style1
                marker.AddRectangle(New RectangleF(mX - halfW, mY - halfH, MarkerWidth, MarkerHeight))
        End Select
        Dim turn As New Matrix
        ' In GDI+ a positive angle turns clockwise on screen, so the marker follows the angle
        ' convention of MovePosition: 90 puts it at the left, 270 at the right.
        turn.RotateAt(CurrentAngle, New PointF(cenX, cenY))
        marker.Transform(turn)
        If MarkerLight And CtrlFocus Then
            g.FillPath(KnobBrush(marker, MarkerGradientStyle, MarkerLightColor1, MarkerLightColor2), marker)
        Else
            g.FillPath(KnobBrush(marker, MarkerGradientStyle, MarkerColor1, MarkerColor2), marker)
        End If
    End Sub

    ''' <summary>
    ''' A brush over the bounds of the path: Center runs from color1 in the middle to color2 at the
    ''' edge, Horizontal and Vertical run from color1 to color2, GradationsGray runs between the
    ''' grey tones of the two colours.
    ''' </summary>
    Private Function KnobBrush(ByVal path As GraphicsPath, ByVal style As myGradientStyle, ByVal color1 As Color, ByVal color2 As Color) As Brush
        Dim bounds As RectangleF = path.GetBounds()
        Select Case style
            Case myGradientStyle.Center
                ' The single surround colour applies to every boundary point of the path.
                Dim pgb As New PathGradientBrush(path)
                pgb.CenterColor = color1
                pgb.SurroundColors = New Color() {color2}
                Return pgb
            Case myGradientStyle.Horizontal
                Return New LinearGradientBrush(bounds, color1, color2, LinearGradientMode.Horizontal)
            Case myGradientStyle.Vertical
                Return New LinearGradientBrush(bounds, color1, color2, LinearGradientMode.Vertical)
            Case Else
                ' GetBrightness is the HSL lightness from 0 to 1. WhiteSmoke gives about 0.96, so
                ' grey 245; Gray (128) gives grey 128. The gradient runs diagonally from top-left
                ' to bottom-right.
                Dim grey1 As Integer = CInt(color1.GetBrightness() * 255)
                Dim grey2 As Integer = CInt(color2.GetBrightness() * 255)
                Return New LinearGradientBrush(bounds, Color.FromArgb(grey1, grey1, grey1), Color.FromArgb(grey2, grey2, grey2), LinearGradientMode.ForwardDiagonal)
        End Select
    End Function

    ''' <summary>
    ''' Paints the knob layer plus the same password overlay as Gauge_Paint, centred on the Knob box
    ''' instead of on the control.
    ''' </summary>
    Private Sub Knob_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Knob.Paint
        Dim g As Graphics = e.Graphics
        create_Knob(g)

        If sKey <> _password Then
            Dim fontSizeForPath As Single
            Dim myF As Font = New Font("Arial", CSng(fontSizeLabel * KoefSizeFont), FontStyle.Bold)

            fontSizeForPath = Me.CreateGraphics.DpiY * myF.SizeInPoints / 72

            myF = New Font("Arial", fontSizeForPath, FontStyle.Bold)

            Dim rect As RectangleF
            Dim m As New System.Drawing.Drawing2D.GraphicsPath
            m.AddString("Wrong password", myF.FontFamily, myF.Style, fontSizeForPath, New PointF(0, 0), StringFormat.GenericDefault)

            rect = m.GetBounds()
            e.Graphics.DrawString("Wrong password", myF, Brushes.Red, CSng(Knob.Width / 2 - rect.Width / 2 - rect.X - rect.X - rect.X - rect.X), CSng(Knob.Height / 2 - rect.Height / 2 - rect.Y - rect.Y))
        End If
    End Sub
    Private Sub Knob_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Knob.MouseLeave
        ' Detaches the wheel handler that Knob_MouseMove attached on entry, so a later hover does
        ' not add a second subscription.
        CtrlFocus = False
        RemoveHandler Me.Knob.MouseWheel, AddressOf Me.GaugeMouseWheel

        ' Starts the fade back to the resting colours unless that fade is already running; the
        ' tick handler continues from the current TimerLightVal.
        If Not (CtrlChipLook = "NoneAction") And Light Then
            CtrlChipLook = "NoneAction"
            TimerLight.Enabled = True
        End If

    End Sub
    Private Sub Knob_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Knob.MouseMove
        'rotate the knob to the mouse position
        If Me.Knob.Focused = False Then Me.Knob.Focus()
        ' CtrlFocus is False only on the first move after entry, so the wheel handler is attached
        ' once per hover.
        If CtrlFocus = False Then
            AddHandler Me.Knob.MouseWheel, AddressOf Me.GaugeMouseWheel
        End If
        CtrlFocus = True

        ' A move with the button held is a drag step; Mode False lets MovePosition reject jumps
        ' across the dead zone.
        If MousePos = True Then
            CtrlAlgorithm = False
            MovePosition(e.X, e.Y, False)
            CtrlAlgorithm = True
            ' Repaints the control so the highlighted scale number follows the pointer.
            If ScaleLight Then
                Me.Invalidate()
                Me.Update()
            End If
        End If

        ' Starts the fade toward the light colours unless a fade in that direction is already
        ' running.
        If Not (CtrlChipLook = "Look") And Light Then
            CtrlChipLook = "Look"
            TimerLight.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' A click jumps the knob to the clicked angle, because Mode True bypasses the 180 degree jump
    ''' check. Setting MousePos first makes the Value setter leave the angle alone.
    ''' </summary>
    Private Sub Knob_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Knob.MouseDown
        MousePos = True
        Knob.Cursor = System.Windows.Forms.Cursors.Hand

        CtrlAlgorithm = False
        MovePosition(e.X, e.Y, True)
        CtrlAlgorithm = True

    End Sub
    ''' <summary>
    ''' Clearing MousePos and repainting removes the drag-only scale highlight, unless
    ''' ScaleLightCurrentValue keeps it.
    ''' </summary>
    Private Sub Knob_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Knob.MouseUp
        Knob.Cursor = System.Windows.Forms.Cursors.Hand
        MousePos = False
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Turns a point in Knob coordinates into CurrentAngle and Value. Mode True (mouse down)
    ''' accepts any angle; Mode False (drag) keeps the knob still when the new angle is more than
    ''' 180 degrees from TargetAngle.
    ''' </summary>
    Private Sub MovePosition(ByVal X As Integer, ByVal Y As Integer, ByVal Mode As Boolean)
        Dim cenX, cenY As Object
        cenX = Knob.Width / 2
        cenY = Knob.Height / 2
        ' angleGR gives the unsigned angle between the pointer and the bottom point, 0..180 on
        ' either side; points right of centre are mapped to 180..360, so the angle runs clockwise
        ' from the bottom. For an 80 x 80 box, a pointer at (0, 40) gives 90 degrees, the left.
        CurrentAngle = CInt(angleGR(cenX, cenY, cenX, Knob.Height, X, Y))
        If X > Knob.Width / 2 Then CurrentAngle = 360 - CurrentAngle
        ' Clamps to the live arc; with start 45, a pointer in the bottom dead zone lands on 45 or
        ' 315.
        If CurrentAngle > 360 - AngleRotateStart Then CurrentAngle = 360 - AngleRotateStart
        If CurrentAngle < AngleRotateStart Then CurrentAngle = AngleRotateStart
        ' Example of a drag from near the minimum across the bottom: TargetAngle is 50 and the
        ' pointer is clamped to 315, a difference of 265, so the knob stays at 50 instead of
        ' jumping to the maximum.
        If Math.Abs(TargetAngle - CurrentAngle) > 180 And Mode = False Then
            CurrentAngle = TargetAngle
        ElseIf Math.Abs(TargetAngle - CurrentAngle) < 180 Or Mode = True Then
            If CurrentAngle <= 360 - AngleRotateStart And CurrentAngle >= AngleRotateStart Then
                Knob.Invalidate()
                Knob.Update()
                Dim d As Integer = 0
                ' One decimal place when the interval is below 1, whole numbers otherwise.
                If ScaleInterval < 1 Then
                    d = 1
                Else
                    d = 0
                End If

                ' Linear map of the live arc onto the range. Angle 180 with start 45 on 0..100
                ' gives 135 * 100 / 270 = 50; angle 90 gives 16.67, rounded to 17, or 83 with
                ' ScaleReverse.
                Dim v As Double = Math.Round((((CurrentAngle - AngleRotateStart) * Math.Abs(ScaleMax - ScaleMin)) / (360 - AngleRotateStart * 2)) + ScaleMin, d)

                ' ScaleReverse mirrors the value within the range, before Value is set once.
                If ScaleReverse Then v = ScaleMax + ScaleMin - v
                Value = v
            Else
                If CurrentAngle > 360 - AngleRotateStart And Value <> ScaleMax Then
                    CurrentAngle = 360 - AngleRotateStart
                    Knob.Invalidate()
                    Knob.Update()
                    If ScaleReverse = True Then
                        Value = ScaleMin
                    Else
                        Value = ScaleMax
                    End If
                End If

                If CurrentAngle < AngleRotateStart And Value <> ScaleMin Then
                    CurrentAngle = AngleRotateStart
                    Knob.Invalidate()
                    Knob.Update()
                    If ScaleReverse Then
                        Value = ScaleMax
                    Else
                        Value = ScaleMin
                    End If

                End If

            End If
        End If
        ' The next drag step is checked against where the knob is now.
        TargetAngle = CurrentAngle
        ' The label is written here because the Value setter skips it while MousePos is set, and
        ' both mouse handlers that call this method set MousePos first.
        Label.Text = _value.ToString
        Label.Update()
    End Sub

    Private Sub ValueToAngle()
        ' Inverse of the mapping in MovePosition, ScaleReverse included. Value 50 on a 0..100 scale
        ' with AngleRotateStart 45 gives 50 * 270 / 100 + 45 = 180. When ScaleMax equals ScaleMin
        ' the divisor is zero, and CInt of the resulting NaN or infinity throws OverflowException.
        CurrentAngle = CInt(If(ScaleReverse, ScaleMax - _value, _value - ScaleMin) * (360 - AngleRotateStart * 2) / Math.Abs(ScaleMax - ScaleMin) + AngleRotateStart)
    End Sub

    ''' <summary>
    ''' Angle in whole degrees at (xc, yc) between the rays to (x0, y0) and to (x, y), by the law of
    ''' cosines: b and c are the two ray lengths and a is the opposite side. The result is 0..180
    ''' with no sign, which is why MovePosition decides the side from X. A point at the centre gives
    ''' 0 / 0 and a NaN result.
    ''' </summary>
    Public Function angleGR(ByVal xc As Object, ByVal yc As Object, ByVal x0 As Object, ByVal y0 As Object, ByVal x As Object, ByVal y As Object) As Double
        'x , y - координаты точки
        'x0 , y0 - координаты смещения
        'xc , yc - координаты центра
        Dim b, c, a As Object
        b = distance(xc, yc, x, y)
        a = distance(x, y, x0, y0)
        c = distance(xc, yc, x0, y0)

        angleGR = Math.Acos((b ^ 2 + c ^ 2 - a ^ 2) / (2 * b * c))
        angleGR = Math.Round(angleGR * (180 / Math.PI))

    End Function
    ''' <summary>
    ''' Euclidean distance. The parameters are Object, so the arithmetic is late-bound and accepts
    ''' the numeric values MovePosition passes.
    ''' </summary>
    Public Function distance(ByVal x1 As Object, ByVal y1 As Object, ByVal x2 As Object, ByVal y2 As Object) As Double
        distance = Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
    End Function

#Region "TimerLight"
    ''' <summary>
    ''' Moves the background gradient one step per tick. In "Look" it goes from the resting colours
    ''' toward the light colours, in "NoneAction" back again, and it stops the timer when
    ''' TimerLightVal reaches CountStepLight or 0.
    ''' </summary>
    Private Sub TimerLight_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerLight.Tick
        Dim BlValColorMarkerLightBrushStart, BlValColorMarkerLightBrushEnd, GrValColorMarkerLightBrushStart, GrValColorMarkerLightBrushEnd, RedValColorMarkerLightBrushStart, RedValColorMarkerLightBrushEnd As Object
        If CtrlChipLook = "Look" Then

            If TimerLightVal < CountStepLight Then
                TimerLightVal = TimerLightVal + 1

                ' Step n is the resting colour minus n deltas. With White and a delta of 12, tick
                ' 3 gives red 255 - 36 = 219, and tick 10 reaches the light colour's 135 exactly.
                RedValColorMarkerLightBrushStart = Int(BkGdGrCol1.R) - StepPlusR * TimerLightVal
                GrValColorMarkerLightBrushStart = Int(BkGdGrCol1.G) - StepPlusG * TimerLightVal
                BlValColorMarkerLightBrushStart = Int(BkGdGrCol1.B) - StepPlusB * TimerLightVal

                ' Three-argument FromArgb gives an opaque colour, so the Bright alpha does not
                ' apply during a fade.
                Dim myColorBkGdStartDark As Color = Color.FromArgb(RedValColorMarkerLightBrushStart, GrValColorMarkerLightBrushStart, _
                                                       BlValColorMarkerLightBrushStart)

                ColorGrad1 = myColorBkGdStartDark

                RedValColorMarkerLightBrushEnd = Int(BkGdGrCol2.R) - StepPlusR2 * TimerLightVal
                GrValColorMarkerLightBrushEnd = Int(BkGdGrCol2.G) - StepPlusG2 * TimerLightVal
                BlValColorMarkerLightBrushEnd = Int(BkGdGrCol2.B) - StepPlusB2 * TimerLightVal

                Dim myColorBkGdStopDark As Color = Color.FromArgb(RedValColorMarkerLightBrushEnd, GrValColorMarkerLightBrushEnd, _
                                                  BlValColorMarkerLightBrushEnd)
                ColorGrad2 = myColorBkGdStopDark
                Me.Invalidate()
                Me.Update()

            Else
                ' Once the mode is cleared, the next hover or leave can start a new fade.
                CtrlChipLook = String.Empty
                TimerLight.Enabled = False
            End If
        End If

        If CtrlChipLook = "NoneAction" Then

            If TimerLightVal > 0 Then
                TimerLightVal = TimerLightVal - 1

                ' Counting down, the colour is the light colour plus (CountStepLight - n) deltas,
                ' the same point on the path that the Look branch gives for n. Leaving after 4
                ' steps, n becomes 3 and red is 135 + 12 * 7 = 219, which equals 255 - 12 * 3.
                RedValColorMarkerLightBrushStart = Int(LightColor1.R) + StepPlusR * (CountStepLight - TimerLightVal)
                GrValColorMarkerLightBrushStart = Int(LightColor1.G) + StepPlusG * (CountStepLight - TimerLightVal)
                BlValColorMarkerLightBrushStart = Int(LightColor1.B) + StepPlusB * (CountStepLight - TimerLightVal)

                Dim myColorBkGdStartDark As Color = Color.FromArgb(RedValColorMarkerLightBrushStart, GrValColorMarkerLightBrushStart, _
                                                       BlValColorMarkerLightBrushStart)

                ColorGrad1 = myColorBkGdStartDark

                RedValColorMarkerLightBrushEnd = Int(LightColor2.R) + StepPlusR2 * (CountStepLight - TimerLightVal)
                GrValColorMarkerLightBrushEnd = Int(LightColor2.G) + StepPlusG2 * (CountStepLight - TimerLightVal)
                BlValColorMarkerLightBrushEnd = Int(LightColor2.B) + StepPlusB2 * (CountStepLight - TimerLightVal)

                Dim myColorBkGdStopDark As Color = Color.FromArgb(RedValColorMarkerLightBrushEnd, GrValColorMarkerLightBrushEnd, _
                                                  BlValColorMarkerLightBrushEnd)
                ColorGrad2 = myColorBkGdStopDark
                Me.Invalidate()
                Me.Update()

            Else
                CtrlChipLook = String.Empty
                TimerLight.Enabled = False
            End If
        End If

    End Sub
    ''' <summary>
    ''' Per-channel delta for one fade step, so that CountStepLight steps cover the full distance
    ''' between a resting colour and its light colour; a delta is negative where the light colour is
    ''' brighter. Each setter that changes either colour pair or the step count calls it.
    ''' </summary>
    Private Sub RecalcStepColor()

        StepPlusR = (Int(BkGdGrCol1.R) - Int(LightColor1.R)) / CountStepLight
        StepPlusG = (Int(BkGdGrCol1.G) - Int(LightColor1.G)) / CountStepLight
        StepPlusB = (Int(BkGdGrCol1.B) - Int(LightColor1.B)) / CountStepLight

        StepPlusR2 = (Int(BkGdGrCol2.R) - Int(LightColor2.R)) / CountStepLight
        StepPlusG2 = (Int(BkGdGrCol2.G) - Int(LightColor2.G)) / CountStepLight
        StepPlusB2 = (Int(BkGdGrCol2.B) - Int(LightColor2.B)) / CountStepLight

    End Sub

#End Region

    ''' <summary>
    ''' Attached only while the pointer is over the knob. Each notch moves Value by one StepValue
    ''' whatever the size of Delta, and the setter clamps the result, so 98 + 5 on 0..100 gives 100.
    ''' </summary>
    Private Sub GaugeMouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If CtrlFocus = True Then
            If e.Delta > 0 Then
                Value = _value + StepValue
            Else
                Value = _value - StepValue
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same signature as EventHandler; ValueChanged passes an empty EventArgs, and handlers read
    ''' the new value from Value.
    ''' </summary>
    Public Delegate Sub ValueChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' None draws no background; Style1 draws the three rings.
    ''' </summary>
    Public Enum myBkGdStyle
        None = 0
        Style1 = 1
    End Enum
    Public Enum myCapReflection
        Circle = 0
        Blik = 1
    End Enum
    ''' <summary>
    ''' Chooses the brush in KnobBrush for the knob body, the rim and the marker.
    ''' </summary>
    Public Enum myGradientStyle
        Center = 0
        Horizontal = 1
        Vertical = 2
        GradationsGray = 3
    End Enum
    ''' <summary>
    ''' Style of the cap gradient. KnobBrush takes a myGradientStyle, and the numeric values line up
    ''' member by member, so each cap style maps to the knob style of the same name.
    ''' </summary>
    Public Enum myInnerGradientStyle
        Center = 0
        Horizontal = 1
        Vertical = 2
        GradationsGray = 3
    End Enum
    ''' <summary>
    ''' Style1 adds the bevelled rim; Circle draws the plain body.
    ''' </summary>
    Public Enum myKnobStyle
        Circle = 0
        Style1 = 1
    End Enum
    Public Enum myKnobVisibleStyle
        All = 0
        Cap = 1
        Knob = 2
    End Enum
    ''' <summary>
    ''' Circle and Diamond give those shapes; Style1 draws a rectangle marker.
    ''' </summary>
    Public Enum myMarkerStyle
        Circle = 0
        Diamond = 1
        Style1 = 2
    End Enum
    ''' <summary>
    ''' None draws no scale; Style1 rotates the numbers along the arc, while Style2 keeps them
    ''' upright.
    ''' </summary>
    Public Enum myScaleStyle
        None = 0
        Style1 = 1
        Style2 = 2
    End Enum
#End Region

End Class
