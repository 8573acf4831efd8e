' Draws a vertical slider: a capsule-shaped Track with a gradient fill and a center line, and a
' Regulator child control that slides along it and shows the current Value. Two methods translate
' between the two sides: edit_Reg turns Value into the Regulator's Y position, and Regulator_edit
' turns a Y position back into Value. The Value setter clamps the number, moves the Regulator and
' raises ValueChanged. Dragging, clicks on the Track and the mouse wheel all change Value.
' LightTimer runs both the hover fade of the Track colors and the slow Regulator move. When
' Password differs from the shared MyPassword, both paint handlers draw a red vertical letter over
' the control.
Imports System.Drawing.Imaging
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.Design
Imports System.Drawing.Design
Imports System.ComponentModel.Design.Serialization
Imports System.CodeDom

<ToolboxBitmap(GetType(Slider), "Slider.png")> Public Class Slider

    'замок для пользователей
    Public Shared MyPassword As String = "И"

    'объекты прорисовки
    Public Shared _canvas As Graphics

    'размер шрифта и коэффициент
    Dim fSize As Double = 1
    Dim zFontSize As Integer = 20
    ''' <summary>
    ''' Reference height for fSize; at this control height the overlay text keeps its base size.
    ''' </summary>
    Dim zHeight As Integer = 150


    '*******************
    '*****   Cвойства
    '*******************

    'Событие изменения значения контрола
    Public Event ValueChanged(ByVal sender As Object, ByVal e As EventArgs)

    'Слайдер------------------------------------------------------------------------------

    'Текст "Заблокировано"
    Dim zTextSize As Single = 10
    'Фоновый цвет
    Dim prBackColor As Color = Me.BackColor
    ''' <summary>
    ''' Stores the color in prBackColor only. create_control copies it onto Track.BackColor on every
    ''' Track paint, so the Track picks it up on the next paint.
    ''' </summary>
    Overrides Property BackColor() As Color
        'определение Делегата
        Get
            Return prBackColor
        End Get
        Set(ByVal vNewValue As Color)
            prBackColor = vNewValue
            Refresh()
        End Set
    End Property

    'Пароль
    Dim prPassword As String
    ''' <summary>
    ''' PasswordPropertyText masks the value in the property grid. Changing it repaints the control,
    ''' so the overlay letter appears or disappears at once.
    ''' </summary>
    <PasswordPropertyText(True)> _
    <Category("Slider")> _
    <Description("Пароль")> _
    Property Password() As String
        'определение Делегата
        Get
            Return prPassword
        End Get
        Set(ByVal vNewValue As String)
            prPassword = vNewValue 'присвоение переменной значения свойства
            Refresh() 'перерисовываем объект
        End Set
    End Property

    'Цвет границы
    Dim prColorBorder As Color = Color.Gray
    <Category("Slider")> _
    <Description("Цвет границы слайдера")> _
    Property SliderBorderColor As Color
        'определение Делегата
        Get
            Return prColorBorder
        End Get
        Set(ByVal vNewValue As Color)
            prColorBorder = vNewValue 'присвоение переменной значения свойства
            Refresh()
        End Set
    End Property

    'Ширина границы
    Dim prWidthBorder As Integer = 1
    ''' <summary>
    ''' Pen width of the Track outline. create_control insets the outline path by half this width
    ''' (integer division) so the stroke stays inside the control, and draws no border when it is 0
    ''' or less.
    ''' </summary>
    <Category("Slider")> _
    <Description("Ширина границы слайдера")> _
    Property WidthBorder() As Integer
        'определение Делегата
        Get
            Return prWidthBorder
        End Get
        Set(Value As Integer)
            prWidthBorder = Value
            Refresh()
        End Set
    End Property

    'Цвет градиента
    Dim prColorGradient1 As Color = Color.Black
    ''' <summary>
    ''' Base color of the Track gradient: the outer color for Center and the start color for
    ''' Horizontal and Vertical.
    ''' </summary>
    <Category("Slider")> _
    <Description("Цвет градиента")> _
    Property GradientColor1() As Color
        'определение Делегата
        Get
            Return prColorGradient1
        End Get
        Set(Value As Color)
            prColorGradient1 = Value
            ' Resets the painted working color at once, even in the middle of a fade, because
            ' create_control paints zColorGradient1 rather than this field.
            zColorGradient1 = prColorGradient1
            ' The per-step fade increments depend on this color, so they are recomputed before the
            ' next timer tick uses them.
            create_Gradients()
            Refresh()
        End Set
    End Property

    'Цвет градиента
    Dim prColorGradient2 As Color = Color.WhiteSmoke
    <Category("Slider")> _
    <Description("Цвет градиента")> _
    Property GradientColor2() As Color
        'определение Делегата
        Get
            Return prColorGradient2
        End Get
        Set(Value As Color)
            prColorGradient2 = Value
            ' Same as GradientColor1: resets the working color and the fade increments for the
            ' second gradient color.
            zColorGradient2 = prColorGradient2
            create_Gradients()
            Refresh()
        End Set
    End Property

    'Цвет внутренней линии
    Dim prLineColor As Color = Color.Gray
    <Category("Slider")> _
    <Description("Цвет внутренней линии слайдера")> _
    Property LineColor() As Color
        'определение Делегата
        Get
            Return prLineColor
        End Get
        Set(ByVal vNewValue As Color)
            prLineColor = vNewValue 'присвоение переменной значения свойства
            Refresh() 'перерисовываем объект
        End Set
    End Property

    'Ширина внутренней линии
    Dim prLineWidth As Integer = 3
    <Category("Slider")> _
    <Description("Ширина внутренней линии слайдера")> _
    Property LineWidth() As Integer
        'определение Делегата
        Get
            Return prLineWidth
        End Get
        Set(ByVal vNewValue As Integer)
            prLineWidth = vNewValue 'присвоение переменной значения свойства
            Refresh() 'перерисовываем объект
        End Set
    End Property

    'Отступ от краев линии
    Dim prLineOtstup As Integer = 10
    ''' <summary>
    ''' Gap above and below the Track's inner line. It also bounds the Regulator's travel: its top
    ''' stays between LineOtstup and Height - LineOtstup - RegHeight.
    ''' </summary>
    <Category("Slider")> _
    <Description("Отступ снизу и сверху для внутренней линии слайдера")> _
    Property LineOtstup() As Integer
        'определение Делегата
        Get
            Return prLineOtstup
        End Get
        Set(ByVal vNewValue As Integer)
            prLineOtstup = vNewValue 'присвоение переменной значения свойства
            Refresh() 'перерисовываем объект
        End Set
    End Property

    'Шаг изменения значения
    Dim prStepValue As Integer = 1
    <Category("Slider")> _
    <Description("Шаг")> _
    Property StepValue() As Integer
        'определение Делегата
        Get
            Return prStepValue
        End Get
        Set(ByVal vNewValue As Integer)
            ' A value equal to the current step is ignored. A new step must be positive and
            ' strictly smaller than the current range, so set MinValue and MaxValue first. For
            ' example, with a range of 0..10, 10 is rejected and 9 is accepted, and a rejected
            ' value is dropped without notice.
            If prStepValue <> vNewValue Then
                If (vNewValue > 0 And vNewValue < Math.Abs(prMaxValue - prMinValue)) Then
                    prStepValue = vNewValue 'присвоение переменной значения свойства 
                End If
            End If
        End Set
    End Property

    'Текущее значение
    Dim prValue As Integer = 5
    <Category("Slider")> _
    <Description("Текущее значение")> _
    Property Value() As Integer
        'определение Делегата
        Get
            Return prValue
        End Get
        Set(ByVal vNewValue As Integer)
            ' Clamps to the range: with MinValue 0 and MaxValue 10, setting 15 stores 10.
            ' ValueChanged fires only when the stored number actually changes.
            If prValue <> vNewValue Then
                If vNewValue > prMaxValue Then
                    vNewValue = prMaxValue
                ElseIf vNewValue < prMinValue Then
                    vNewValue = prMinValue
                End If
                ' A value clamped back to the current one is no change either.
                If prValue = vNewValue Then Exit Property
                prValue = vNewValue 'присвоение переменной значения свойства 
                ' While the user drags, the mouse sets the Regulator's position, so edit_Reg is
                ' skipped. Otherwise the Regulator would snap back to the rounded position of the
                ' integer Value on every move.
                If Not flMouseMove Then edit_Reg()
                RaiseEvent ValueChanged(Me, New System.EventArgs)
            End If
        End Set
    End Property

    'Минимальное значение
    Dim prMinValue As Integer = 0
    <Category("Slider")> _
    <Description("Минимальное значение")> _
    Property MinValue() As Integer
        'определение Делегата
        Get
            Return prMinValue
        End Get
        Set(ByVal vNewValue As Integer)
            ' The current Value is not re-clamped into the new range. edit_Reg only repositions
            ' the Regulator, and its position is clamped to the ends of the inner line.
            prMinValue = vNewValue 'присвоение переменной значения свойства 
            edit_Reg()
        End Set
    End Property

    'Максимальное значение
    Dim prMaxValue As Integer = 10
    <Category("Slider")> _
    <Description("Максимальное значение")> _
    Property MaxValue() As Integer
        'определение Делегата
        Get
            Return prMaxValue
        End Get
        Set(ByVal vNewValue As Integer)
            ' Like MinValue, this only moves the Regulator; Value keeps its number until it is
            ' next set.
            prMaxValue = vNewValue 'присвоение переменной значения свойства 
            edit_Reg()
        End Set
    End Property

    'Тип выполняемого базового действия по щелчку мыши
    Public Enum TypActionClick
        ''' <summary>
        ''' None ignores Track clicks, ToPoint moves the Regulator to the click point (fast or slow,
        ''' per AutoMoving), and AddStep adds or subtracts StepValue toward the click.
        ''' </summary>
        None
        ToPoint
        AddStep
    End Enum
    Dim prActionClick As TypActionClick = TypActionClick.ToPoint
    <Category("Slider")> _
    <Description("Действия при клике")> _
    Property ActionClick() As TypActionClick
        'определение Делегата
        Get
            Return prActionClick
        End Get
        Set(ByVal vNewValue As TypActionClick)
            prActionClick = vNewValue 'присвоение переменной значения свойства 
        End Set
    End Property

    'Тип выполняемого без действий (только установка фокуса)
    Dim prIsFocusAfterMove As Boolean = True
    ''' <summary>
    ''' When set, moving the pointer over the Track gives it focus, so wheel events reach it without
    ''' a click first.
    ''' </summary>
    <Category("Slider")> _
    <Description("Получение фокуса при наведении")> _
    Property IsFocusAfterMove() As Boolean
        'определение Делегата
        Get
            Return prIsFocusAfterMove
        End Get
        Set(ByVal vNewValue As Boolean)
            prIsFocusAfterMove = vNewValue 'присвоение переменной значения свойства 
        End Set
    End Property

    'Яркость
    Dim prBright As Byte = 255
    <Category("Slider")> _
    <Description("Яркость")> _
    Property Bright() As Integer
        'определение Делегата
        Get
            ' The backing field is a Byte, so assigning a number outside 0..255 throws an
            ' OverflowException on conversion. It serves as the alpha of the outer color in Center
            ' gradients, and LightColor1/LightColor2 take their alpha from it when they are set.
            Return prBright
        End Get
        Set(ByVal vNewValue As Integer)
            prBright = vNewValue 'присвоение переменной значения свойства 
            Refresh()
        End Set
    End Property

    'Тип Градиента
    Enum myGradientStyle As Integer
        ''' <summary>
        ''' Center fills from the path's middle outward; Horizontal runs left to right at
        ''' mid-height; Vertical runs along the diagonal from the top-left corner (0,0) to the
        ''' bottom-right corner (Width,Height).
        ''' </summary>
        Center
        Horizontal
        Vertical
    End Enum
    Dim prGradientStyle As myGradientStyle = myGradientStyle.Center
    <Category("Slider")> _
    <Description("Стиль градиента")> _
    Property GradientStyle() As myGradientStyle
        'определение Делегата
        Get
            Return prGradientStyle
        End Get
        Set(ByVal vNewValue As myGradientStyle)
            prGradientStyle = vNewValue 'присвоение переменной значения свойства 
            Refresh()
        End Set
    End Property


    ''' <summary>
    ''' Passed to LinearGradientBrush.GammaCorrection, so it affects only the Horizontal and
    ''' Vertical styles.
    ''' </summary>
    Dim prGammaCorrection As Boolean = True
    <Category("Slider")> _
    <Description("Коррекция гаммы")> _
    Property GammaCorrection() As Boolean
        'определение Делегата
        Get
            Return prGammaCorrection
        End Get
        Set(Value As Boolean)
            prGammaCorrection = Value
            Refresh()
        End Set
    End Property

    'Видимость средней линии уровня
    Dim prMediumLineVisible As Boolean = True
    <Category("Slider")> _
    <Description("Видимость линии среднего значения")> _
    Property MediumLineVisible() As Boolean
        'определение Делегата
        Get
            Return prMediumLineVisible
        End Get
        Set(ByVal vNewValue As Boolean)
            prMediumLineVisible = vNewValue 'присвоение переменной значения свойства 
            Refresh()
        End Set
    End Property

    'ширина средней линии уровня
    Dim prMediumLineWidth As Integer = 1
    <Category("Slider")> _
    <Description("Ширина линии среднего значения")> _
    Property MediumLineWidth() As Integer
        'определение Делегата
        Get
            Return prMediumLineWidth
        End Get
        Set(ByVal vNewValue As Integer)
            prMediumLineWidth = vNewValue 'присвоение переменной значения свойства 
            Refresh()
        End Set
    End Property

    'цвет средней линии уровня
    Dim prColorMediumLine As Color = Color.Gray

    'Ползунок--------------------------------------------------------------------------------

    'Тип Автоперемещения
    Enum myAutoMoving As Integer
        ''' <summary>
        ''' Fast puts the Regulator at the click point at once; Slow animates it there on LightTimer
        ''' ticks.
        ''' </summary>
        Fast
        Slow
    End Enum
    Dim prAutoMoving As myAutoMoving = myAutoMoving.Slow
    <Category("Regulator")> _
    <Description("Перемещение регулятора в точку клика")> _
    Property AutoMoving() As myAutoMoving
        'определение Делегата
        Get
            Return prAutoMoving
        End Get
        Set(ByVal vNewValue As myAutoMoving)
            prAutoMoving = vNewValue 'присвоение переменной значения свойства 
        End Set
    End Property

    'Тип внутренние линии
    Enum myRegMediumLineStyle As Integer
        ''' <summary>
        ''' One draws a single line across the Regulator's middle; Three adds two shorter lines at
        ''' one quarter and three quarters of its height; None draws no line.
        ''' </summary>
        One
        Three
        None
    End Enum
    Dim prRegMediumLineStyle As myRegMediumLineStyle = myRegMediumLineStyle.Three
    <Category("Regulator")> _
    <Description("Стиль внутренних линий регулятора")> _
    Property RegMediumLineStyle() As myRegMediumLineStyle
        'определение Делегата
        Get
            Return prRegMediumLineStyle
        End Get
        Set(ByVal vNewValue As myRegMediumLineStyle)
            prRegMediumLineStyle = vNewValue
            Refresh()
        End Set
    End Property

    'Ширина внутренних линий регулятора
    Dim prRegMediumLineWidth As Integer = 1

    'Цвет внутренних линий
    Dim prRegMediumLineColor As Color = Color.Gray
    <Category("Regulator")> _
    <Description("Цвет внутренних линий регулятора")> _
    Property RegMediumLineColor As Color
        'определение Делегата
        Get
            Return prRegMediumLineColor
        End Get
        Set(Value As Color)
            prRegMediumLineColor = Value
            Refresh()
        End Set
    End Property

    'Высоты регулятора
    Dim prRegHeight As Integer = 20
    <Category("Regulator")> _
    <Description("Высота регулятора")> _
    Property RegHeight() As Integer
        'определение Делегата
        Get
            Return prRegHeight
        End Get
        Set(ByVal vNewValue As Integer)
            ' The height must stay below the control's height. Otherwise a message box appears and
            ' nothing changes. Regulator.Height is set here directly, and edit_Reg then recomputes
            ' the travel, which shrinks as the Regulator grows.
            If vNewValue < Height Then
                Regulator.Height = vNewValue
                prRegHeight = vNewValue
                edit_Reg()
                Refresh()
            Else
                MsgBox("Недопустимое значение")
                Return
            End If
        End Set
    End Property

    'ширина регулятора
    Dim prRegWidth As Integer = 14
    <Category("Regulator")> _
    <Description("Ширина регулятора")> _
    Property RegWidth() As Integer
        'определение Делегата
        Get
            Return prRegWidth
        End Get
        Set(ByVal vNewValue As Integer)
            ' Same rule as RegHeight, compared with the control's Width. edit_Reg then re-centers
            ' the Regulator horizontally using the new width.
            If vNewValue < Width Then
                Regulator.Width = vNewValue
                prRegWidth = vNewValue
                edit_Reg()
                Refresh()
            Else
                MsgBox("Недопустимое значение")
                Return
            End If
        End Set
    End Property

    'цвет границы регулятора
    Dim prRegBorderColor As Color = Color.Gray
    <Category("Regulator")> _
    <Description("Цвет границы регулятора")> _
    Property RegBorderColor As Color
        'определение Делегата
        Get
            Return prRegBorderColor
        End Get
        Set(ByVal vNewValue As Color)
            prRegBorderColor = vNewValue 'присвоение переменной значения свойства 
            Refresh()
        End Set
    End Property

    'Ширина границы регулятора
    Dim prRegWidthBorder As Integer = 1
    <Category("Regulator")> _
    <Description("Ширина границы регулятора")> _
    Public Property RegWidthBorder() As Integer
        'определение Делегата
        Get
            Return prRegWidthBorder
        End Get
        Set(Value As Integer)
            prRegWidthBorder = Value
            Refresh()
        End Set
    End Property

    'цвет регулятора
    Dim prRegGradientColor1 As Color = Color.Black
    <Category("Regulator")> _
    <Description("Цвет градиента регулятора")> _
    Property RegGradientColor1 As Color
        'определение Делегата
        Get
            Return prRegGradientColor1
        End Get
        Set(ByVal vNewValue As Color)
            prRegGradientColor1 = vNewValue 'присвоение переменной значения свойства 
            Refresh()
        End Set
    End Property

    'цвет регулятора
    Dim prRegGradientColor2 As Color = Color.WhiteSmoke
    <Category("Regulator")> _
    <Description("Цвет градиента регулятора")> _
    Property RegGradientColor2 As Color
        'определение Делегата
        Get
            Return prRegGradientColor2
        End Get
        Set(ByVal vNewValue As Color)
            prRegGradientColor2 = vNewValue 'присвоение переменной значения свойства 
            Refresh()
        End Set
    End Property

    'цвет ПОДСВЕТКИ границы слайдера регулятора
    Dim prRegBacklightBorderColor As Color = Color.Blue
    <Category("Regulator")> _
    <Description("Цвет границы регулятора при подсветке")> _
    Property RegBacklightBorderColor As Color
        'определение Делегата
        Get
            Return prRegBacklightBorderColor
        End Get
        Set(ByVal vNewValue As Color)
            prRegBacklightBorderColor = vNewValue 'присвоение переменной значения свойства 
            Refresh()
        End Set
    End Property

    'цвет ПОДСВЕТКИ фона
    Dim prLightColor1 As Color = Color.FromArgb(prBright, Color.WhiteSmoke.R, Color.WhiteSmoke.G, Color.WhiteSmoke.B)
    <Category("BkGd")> _
    <Description("Цвет градиента для подсветки фона")> _
    Property LightColor1() As Color
        'определение Делегата
        Get
            Return prLightColor1
        End Get
        Set(ByVal vNewValue As Color)
            ' Keeps the RGB of the new color and replaces its alpha with the current Bright. A
            ' later change to Bright does not re-alpha this stored color.
            prLightColor1 = Color.FromArgb(prBright, vNewValue.R, vNewValue.G, vNewValue.B)
            create_Gradients()
            Refresh()
        End Set
    End Property
    'цвет фона
    Dim prLightColor2 As Color = Color.FromArgb(prBright, Color.Black.R, Color.Black.G, Color.Black.B)
    <Category("BkGd")> _
    <Description("Цвет градиента для подсветки фона")> _
    Property LightColor2() As Color
        'определение Делегата
        Get
            Return prLightColor2
        End Get
        Set(ByVal vNewValue As Color)
            ' As in LightColor1: the alpha comes from Bright, and the fade increments are
            ' recomputed.
            prLightColor2 = Color.FromArgb(prBright, vNewValue.R, vNewValue.G, vNewValue.B)
            create_Gradients()
            Refresh()
        End Set
    End Property

    'включение/отключение ПОДСВЕТКИ
    Dim prLight As Boolean = True
    <Category("BkGd")> _
    <Description("Вкл/Выкл подсветки фона")> _
    Property Light() As Boolean
        'определение Делегата
        Get
            Return prLight
        End Get
        Set(ByVal vNewValue As Boolean)
            prLight = vNewValue 'присвоение переменной значения свойства 
            Refresh()
        End Set
    End Property

    'интервал таймера ПОДСВЕТКИ
    Dim prIntervalLight As Integer = 10
    <Category("BkGd")> _
    <Description("Интервал таймера подсветки фона")> _
    Property IntervalLight() As Integer
        'определение Делегата
        Get
            Return prIntervalLight
        End Get
        Set(ByVal vNewValue As Integer)
            prIntervalLight = vNewValue
            ' Written straight to LightTimer, which also paces the slow Regulator move, so it
            ' changes both the fade speed and the move speed.
            LightTimer.Interval = vNewValue
        End Set
    End Property

    'количество шагов подсветки фона
    Dim prCountStepLight As Integer = 25
    <Category("BkGd")> _
    <Description("Количество шагов смены цвета при подсветке фона")> _
    Property CountStepLight() As Integer
        'определение Делегата
        Get
            Return prCountStepLight
        End Get
        Set(ByVal vNewValue As Integer)
            prCountStepLight = vNewValue
            ' Each increment is a color difference divided by this count, so the increments are
            ' recomputed. zCountStep is not rescaled.
            create_Gradients()
        End Set
    End Property


    'включение/выключение подсветки границы регулятора
    Dim prRegBacklightBorder As Boolean = True
    <Category("Regulator")> _
    <Description("Вкл/Выкл подсветки границы регулятора")> _
    Property RegBacklightBorder() As Boolean
        'определение Делегата
        Get
            Return prRegBacklightBorder
        End Get
        Set(ByVal vNewValue As Boolean)
            ' No repaint here; the choice shows on the next Regulator paint, which the hover and
            ' leave handlers trigger.
            prRegBacklightBorder = vNewValue 'присвоение переменной значения свойства 
        End Set
    End Property


    'включение/выключение подсветки регулятора
    Dim prRegBacklight As Boolean = True
    <Category("Regulator")> _
    <Description("Вкл/Выкл подсветки регулятора")> _
    Property RegBacklight() As Boolean
        'определение Делегата
        Get
            Return prRegBacklight
        End Get
        Set(ByVal vNewValue As Boolean)
            ' Like RegBacklightBorder, this takes effect on the next Regulator paint.
            prRegBacklight = vNewValue 'присвоение переменной значения свойства 
        End Set
    End Property

    'цвет регулятора
    Dim prRegBacklightGradientColor1 As Color = Color.Aqua
    <Category("Regulator")> _
    <Description("Цвет градиента при подсветке регулятора")> _
    Property RegBacklightGradientColor1 As Color
        'определение Делегата
        Get
            Return prRegBacklightGradientColor1
        End Get
        Set(ByVal vNewValue As Color)
            ' The backlight colors are only read in create_Regulator, so a change shows on the
            ' next hover repaint.
            prRegBacklightGradientColor1 = vNewValue 'присвоение переменной значения свойства 
        End Set
    End Property

    'цвет регулятора
    Dim prRegBacklightGradientColor2 As Color = Color.Blue
    <Category("Regulator")> _
    <Description("Цвет градиента при подсветке регулятора")> _
    Property RegBacklightGradientColor2 As Color
        'определение Делегата
        Get
            Return prRegBacklightGradientColor2
        End Get
        Set(ByVal vNewValue As Color)
            prRegBacklightGradientColor2 = vNewValue 'присвоение переменной значения свойства 
        End Set
    End Property

    'Тип Градиента Регулятора
    Dim prRegGradientStyle As myGradientStyle = myGradientStyle.Center
    <Category("Regulator")> _
    <Description("Стиль градиента")> _
    Property RegGradientStyle() As myGradientStyle
        'определение Делегата
        Get
            Return prRegGradientStyle
        End Get
        Set(ByVal vNewValue As myGradientStyle)
            prRegGradientStyle = vNewValue 'присвоение переменной значения свойства 
            Refresh()
        End Set
    End Property

    'ToolTip -----------------------------------------------------
    Dim prToolTipText As String = String.Empty
    <Category("ToolTip")> _
    <Description("Текст всплывающей подсказки")> _
    Property ToolTipText() As String
        'определение Делегата
        Get
            Return prToolTipText
        End Get
        Set(ByVal vNewValue As String)
            prToolTipText = vNewValue 'присвоение переменной значения свойства 
            ' Set on both the Track and the Regulator, because the Regulator covers part of the
            ' Track and would otherwise show no tip.
            ToolTipControl.SetToolTip(Me.Track, prToolTipText)
            ToolTipControl.SetToolTip(Me.Regulator, prToolTipText)
        End Set
    End Property

    'IsBalloon
    Dim prToolTipIsBalloon As Boolean = False
    <Description("Тип всплывающей подсказки")> _
    <Category("ToolTip")> _
    Property ToolTipIsBalloon() As Boolean
        'определение Делегата
        Get
            Return prToolTipIsBalloon
        End Get
        Set(ByVal vNewValue As Boolean)
            prToolTipIsBalloon = vNewValue 'присвоение переменной значения свойства 
            ' Writes straight through to ToolTipControl, so the property and the component stay in
            ' step.
            ToolTipControl.IsBalloon = prToolTipIsBalloon
        End Set
    End Property

    'Active
    Dim prToolTipActive As Boolean = False
    <Description("Вкл/откл всплывающей подсказки")> _
    <Category("ToolTip")> _
    Property ToolTipActive() As Boolean
        'определение Делегата
        Get
            Return prToolTipActive
        End Get
        Set(ByVal vNewValue As Boolean)
            prToolTipActive = vNewValue 'присвоение переменной значения свойства 
            ToolTipControl.Active = prToolTipActive
        End Set
    End Property


    'Качество грфики----------------------------------------------------------------------
    Dim prCompositingQuality As Drawing2D.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
    ''' <summary>
    ''' Applied to each Graphics by set_Quality at the start of every paint.
    ''' </summary>
    <Category("Quality paint")> _
    <Description("Качество отображения")> _
    Property CompositingQuality() As Drawing2D.CompositingQuality
        Get
            Return prCompositingQuality
        End Get
        Set(Value As Drawing2D.CompositingQuality)
            prCompositingQuality = Value
            Refresh()
        End Set
    End Property
    Dim prSmoothingMode As Drawing2D.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
    <Category("Quality paint")> _
    <Description("Сглаживание")> _
    Property SmoothingMode As Drawing2D.SmoothingMode
        Get
            Return prSmoothingMode
        End Get
        Set(Value As Drawing2D.SmoothingMode)
            prSmoothingMode = Value
            Refresh()
        End Set
    End Property


    '****************** 
    '***** ПЕРЕМЕННЫЕ
    '******************

    'Слайдер-----------------------------------------------------------------------------------------

    'переменные аля-контственты цвета
    Dim zColorGradient1 As Color = prColorGradient1
    Dim zColorGradient2 As Color = prColorGradient2

    'шаги плавной подсветки
    Dim zCountStep As Integer = 0

    'приращение цвета за один шаг подсветки
    Dim StepPlusR As Double = (Int(prColorGradient1.R) - Int(prLightColor1.R)) / prCountStepLight
    Dim StepPlusG As Double = (Int(prColorGradient1.G) - Int(prLightColor1.G)) / prCountStepLight
    Dim StepPlusB As Double = (Int(prColorGradient1.B) - Int(prLightColor1.B)) / prCountStepLight
    ''' <summary>
    ''' Second gradient increments. The defaults run the other way: WhiteSmoke to Black gives +9.8
    ''' per step, so when fully lit the two gradient colors have swapped.
    ''' </summary>
    Dim StepPlusR2 As Double = (Int(prColorGradient2.R) - Int(prLightColor2.R)) / prCountStepLight
    Dim StepPlusG2 As Double = (Int(prColorGradient2.G) - Int(prLightColor2.G)) / prCountStepLight
    Dim StepPlusB2 As Double = (Int(prColorGradient2.B) - Int(prLightColor2.B)) / prCountStepLight

    'Ползунок-------------------------------------------------------------------------------

    'Подсветка при наведении
    Dim IsMouseMove As Boolean = False

    'перетаскивание регулятора
    Dim flMouseMove As Boolean = False
    ''' <summary>
    ''' Y of the grab point inside the Regulator, kept so the same point stays under the cursor
    ''' while dragging.
    ''' </summary>
    Dim MouseRegY As Integer

    'подсветка регулятора
    Dim Highlight As Boolean = False

    'положение мыши
    Dim MouseX As Integer
    Dim MouseY As Integer
    ''' <summary>
    ''' Click target; in a slow move, MyY becomes the target top of the Regulator.
    ''' </summary>
    Dim MyX As Integer
    Dim MyY As Integer

    'плавное перемещение
    Dim zStep As Integer = 2
    ''' <summary>
    ''' Ticks left in a slow move; 0 means no move is running.
    ''' </summary>
    Dim zSpeed As Integer

    '****************** 
    '****** Выполняется тогда, когда форма инициализируется
    '******************

    Public Sub New()

        ' Creates Track, Regulator, LightTimer and ToolTipControl, which the lines below and the
        ' Handles clauses rely on, so it must run first.
        Call InitializeComponent()

        'Изменения Мыши------------------------------------------------------------------------------
        AddHandler Track.MouseWheel, AddressOf Track_MouseWheel

        'Подсказка----------------------------------------------------------------------
        prToolTipIsBalloon = ToolTipControl.IsBalloon

        prToolTipActive = ToolTipControl.Active

    End Sub

    ''' <summary>
    ''' Records the position for Track_Click, marks the pointer as over the control, and may take
    ''' focus.
    ''' </summary>
    Private Sub Track_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Track.MouseMove

        'Ползунок
        '***********
        'запоминаем положение мыши
        MouseX = e.X
        MouseY = e.Y
        'мышь над слайдером
        IsMouseMove = True

        'относится к ярлыку
        If prIsFocusAfterMove AndAlso Not Track.Focused Then Track.Focus()


        'замыкание таймера фона в данном направлении
        If arrow <> "up" And prLight Then
            arrow = "up"
            LightTimer.Enabled = True
        End If
        '*******************
    End Sub
    Private Sub Track_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Track.Paint


        ' The capsule is painted first, so the overlay letter, when drawn, sits on top.
        Dim graph As Graphics = e.Graphics
        'Кружочек
        create_control(graph)

        If MyPassword = prPassword Then Exit Sub


        Dim textSize As Single
        Dim font As New Font("Arial Black", CSng(zTextSize * fSize), FontStyle.Bold)

        ' Converts the scaled point size to pixels using the screen DPI: 10 points at 96 DPI gives
        ' 10 * 96 / 72, about 13.3. That figure then becomes the size of the new font and the em
        ' size for the path.
        textSize = Me.CreateGraphics().DpiY * font.SizeInPoints / 72

        font = New Font("Arial Black", textSize, FontStyle.Bold)

        Dim fmt2 As New StringFormat()

        fmt2.FormatFlags = StringFormatFlags.DirectionVertical

        Dim MeasureRect As RectangleF
        ' The letter's outline is built as a GraphicsPath to get its tight glyph bounds, which the
        ' next line uses to center it.
        Dim dirPath = New GraphicsPath()
        dirPath.AddString("L", font.FontFamily, font.Style, textSize, New PointF(0, 0), fmt2)
        MeasureRect = dirPath.GetBounds()

        ' Positions the letter from the control's center using the measured bounds, in vertical
        ' direction.
        e.Graphics.DrawString("L", font, Brushes.Red, CSng(Me.Width / 2 - MeasureRect.Width / 2 - MeasureRect.X - MeasureRect.X), CSng(Me.Height / 2 - MeasureRect.Height / 2 - MeasureRect.Y - MeasureRect.Y), fmt2)
    End Sub

    ''' <summary>
    ''' Starts a drag and remembers where inside the Regulator it was grabbed.
    ''' </summary>
    Private Sub Regulator_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Regulator.MouseDown
        flMouseMove = True
        MouseRegY = e.Y
    End Sub
    ''' <summary>
    ''' Hover lights the Regulator; create_Regulator reads Highlight when choosing its colors.
    ''' </summary>
    Private Sub Regulator_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles Regulator.MouseHover
        Highlight = True
        Regulator.Refresh()
    End Sub
    Private Sub Regulator_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles Regulator.MouseLeave
        Highlight = False
        Regulator.Refresh()
    End Sub
    ''' <summary>
    ''' Any movement over the Regulator counts as being over the slider, so the wheel still works
    ''' there.
    ''' </summary>
    Private Sub Regulator_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Regulator.MouseMove

        IsMouseMove = True

        '   При движении мыши назначать ей на-
        'чальное положение
        If flMouseMove Then
            ' e.Y is relative to the Regulator, which moves, so the new top is the old top shifted
            ' by how far the pointer left the grab point. For example, grabbed at 5 with the
            ' pointer now at 8, the top moves down 3.
            Dim regY As Object = Regulator.Location.Y - (MouseRegY - e.Y)

            ' Clamps the top to the line's ends. With Height 150, LineOtstup 10 and RegHeight 20,
            ' the top stays between 10 and 120.
            If regY < prLineOtstup Then
                regY = prLineOtstup
            End If
            If regY + prRegHeight >= Height - prLineOtstup Then
                regY = Height - prLineOtstup - prRegHeight
            End If
            Regulator.Location = New Point(Regulator.Location.X, CInt(regY))

            ' Turns the dragged position into Value. Since flMouseMove is set, the setter leaves
            ' the Regulator where the mouse put it.
            Regulator_edit(regY)
        End If


    End Sub
    ''' <summary>
    ''' Maps Value onto the travel, whose length is Height - 2*LineOtstup - RegHeight. With Height
    ''' 150, offsets 10 and RegHeight 20, the travel is 110, so Value 5 in 0..10 gives 5*110/10 + 10
    ''' = 65. Larger values sit lower.
    ''' </summary>
    Public Sub edit_Reg()

        Dim regY As Object = Math.Round(((prValue - prMinValue) * (Height - 2 * prLineOtstup - prRegHeight)) / (prMaxValue - prMinValue) + prLineOtstup)

        If regY < prLineOtstup Then regY = prLineOtstup
        If regY + prRegHeight >= Height - prLineOtstup Then _
            regY = Height - prLineOtstup - prRegHeight

        ' Centers the Regulator horizontally: with Width 40 and RegWidth 14, X = 13.
        Regulator.Location = New Point(CInt((Width - prRegWidth) / 2), CInt(regY))

    End Sub
    ''' <summary>
    ''' Inverse of edit_Reg. With the same numbers, top 65 gives 10*55/110 + 0 = 5, and top 70 gives
    ''' about 5.45. The Double result is rounded to the nearest Integer (halves to even) when it is
    ''' assigned to Value, and the setter then clamps it.
    ''' </summary>
    Private Sub Regulator_edit(ByVal param As Object)

        Value = (((prMaxValue - prMinValue) * (param - prLineOtstup)) / (Height - 2 * prLineOtstup - prRegHeight)) + prMinValue

    End Sub
    Private Sub Regulator_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Regulator.MouseUp
        flMouseMove = False
    End Sub
    Private Sub Regulator_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Regulator.Click

    End Sub
    ''' <summary>
    ''' Paints the Regulator shape, then the same overlay letter as Track_Paint.
    ''' </summary>
    Private Sub Regulator_paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Regulator.Paint

        Dim graph As Graphics = e.Graphics
        'Кружочек
        create_Regulator(graph)

        If MyPassword = prPassword Then Exit Sub


        Dim textSize As Single
        Dim font As New Font("Arial Black", CSng(zTextSize * fSize), FontStyle.Bold)

        textSize = Me.CreateGraphics().DpiY * font.SizeInPoints / 72

        font = New Font("Arial Black", textSize, FontStyle.Bold)

        Dim fmt2 As New StringFormat()

        fmt2.FormatFlags = StringFormatFlags.DirectionVertical

        Dim MeasureRect As RectangleF
        Dim dirPath = New GraphicsPath()
        dirPath.AddString("L", font.FontFamily, font.Style, textSize, New PointF(0, 0), fmt2)
        MeasureRect = dirPath.GetBounds()

        ' Subtracting the Regulator's location converts control coordinates into Regulator
        ' coordinates, so the letter lands at the same spot as on the Track and continues across
        ' the Regulator.
        e.Graphics.DrawString("L", font, Brushes.Red, CSng(Me.Width / 2 - MeasureRect.Width / 2 - MeasureRect.X - MeasureRect.X - Regulator.Location.X), CSng(Me.Height / 2 - MeasureRect.Height / 2 - MeasureRect.Y - MeasureRect.Y - Regulator.Location.Y), fmt2)

    End Sub
    ''' <summary>
    ''' Builds a capsule from two half-circle arcs of diameter Width, one at the top and one at the
    ''' bottom; CloseFigure joins them with straight sides. Filling uses the full-size path, while
    ''' the region uses a path 1 pixel smaller.
    ''' </summary>
    Public Sub create_Regulator(ByVal g As Graphics)

        'качество отрисовки
        set_Quality(g)

        'цвета (штатные + подсветка при наведении)
        Dim regThis, regThat As Color

        'СОЗДАНИЕ КРУЖОЧКА
        'создаем путь 
        Dim myGraphicsPath As New GraphicsPath
        Dim myGraphicsPath2 As New GraphicsPath
        myGraphicsPath2.AddArc(0, 0, Regulator.Width, Regulator.Width, 180, 180)
        myGraphicsPath2.AddArc(0, 0 + Regulator.Height - Regulator.Width, Regulator.Width, Regulator.Width, 360, 180)
        myGraphicsPath2.CloseFigure()


        'Делаем путь видимым
        Dim myGraphicsPath1 As New GraphicsPath
        myGraphicsPath1.AddArc(0, 0, Regulator.Width - 1, Regulator.Width - 1, 180, 180)
        myGraphicsPath1.AddArc(0, 0 + Regulator.Height - Regulator.Width, Regulator.Width - 1, Regulator.Width - 1, 360, 180)
        myGraphicsPath1.CloseFigure()

        'включаем кружочек 
        Dim oldRegion As Region = Regulator.Region
        ' Clips the child control to the capsule so its corners show the Track behind. The old
        ' Region is disposed only after the new one is in place.
        Regulator.Region = New Region(myGraphicsPath1)
        If oldRegion IsNot Nothing Then oldRegion.Dispose()

        ' Backlight colors are used only while hovered and with RegBacklight on.
        If Highlight And prRegBacklight Then

            regThis = prRegBacklightGradientColor1
            regThat = prRegBacklightGradientColor2

        Else

            regThis = prRegGradientColor1
            regThat = prRegGradientColor2

        End If


        ' ESSENCE
        'выбор заполнения в зависимости от типа
        Select Case prRegGradientStyle
            Case myGradientStyle.Center

                Dim p As New PathGradientBrush(myGraphicsPath2)

                ' The center color is the second gradient color and the outline is the first, with
                ' Bright as its alpha.
                p.CenterPoint = New PointF(CSng(Regulator.Width / 2), CSng(Regulator.Height / 2))
                p.CenterColor = regThat

                Dim colors As Color() = {Color.FromArgb(prBright, regThis.R, regThis.G, regThis.B)}
                p.SurroundColors = colors

                g.FillPath(p, myGraphicsPath2)


            Case myGradientStyle.Horizontal

                Dim p1 As New Point(0, CInt(Regulator.Height / 2))
                Dim p2 As New Point(Regulator.Width, CInt(Regulator.Height / 2))

                Dim b As New LinearGradientBrush(p1, p2, regThis, regThat)
                b.GammaCorrection = prGammaCorrection
                g.FillPath(b, myGraphicsPath2)


            Case myGradientStyle.Vertical

                Dim p1 As New Point(0, 0)
                Dim p2 As New Point(Regulator.Width, Regulator.Height)

                'связываем точки
                Dim b As New LinearGradientBrush(p1, p2, regThis, regThat)
                b.GammaCorrection = prGammaCorrection
                g.FillPath(b, myGraphicsPath2)

        End Select


        'GRANICA
        'обрамляем кружочек
        If prRegWidthBorder > 0 Then

            Dim myGraphicsPath3 As New GraphicsPath

            ' Insets the outline by half the pen width, using integer division, so the centered
            ' stroke stays inside the clipped region. A width of 3 gives an inset of 1 and a
            ' diameter of Width - 3.
            myGraphicsPath3.AddArc(0 + prRegWidthBorder \ 2, 0 + prRegWidthBorder \ 2, Regulator.Width - prRegWidthBorder, Regulator.Width - prRegWidthBorder, 180, 180)
            myGraphicsPath3.AddArc(0 + prRegWidthBorder \ 2, 0 + Regulator.Height - Regulator.Width + (prRegWidthBorder \ 2), Regulator.Width - prRegWidthBorder, Regulator.Width - prRegWidthBorder, 360, 180)
            myGraphicsPath3.CloseFigure()

            ' ESSENCE


            If Not Highlight Or Not prRegBacklightBorder Then

                'обрамляем путь
                g.DrawPath(New Pen(prRegBorderColor, prRegWidthBorder), myGraphicsPath3)

            Else

                g.DrawPath(New Pen(prRegBacklightBorderColor, prRegWidthBorder), myGraphicsPath3)

            End If


        End If


        'MEDIUM
        'тип средней линии
        Select Case prRegMediumLineStyle

            Case myRegMediumLineStyle.One

                'средневыделенная линия
                g.DrawLine(New Pen(prRegMediumLineColor, CInt(prRegMediumLineWidth)), 0, CInt(Regulator.Height / 2), CInt(Regulator.Width), CInt(Regulator.Height / 2))

            ' The outer lines span the middle third of the width, at a quarter and three quarters
            ' of the height.
            Case myRegMediumLineStyle.Three

                'Центрированные палочки
                g.DrawLine(New Pen(prRegMediumLineColor, CInt(prRegMediumLineWidth)), 0, CInt(Regulator.Height / 2), CInt(Regulator.Width), CInt(Regulator.Height / 2))
                g.DrawLine(New Pen(prRegMediumLineColor, CInt(prRegMediumLineWidth)), CInt(Regulator.Width / 3), CInt(Regulator.Height / 4), CInt(Regulator.Width) - CInt(Regulator.Width / 3), CInt(Regulator.Height / 4))
                g.DrawLine(New Pen(prRegMediumLineColor, CInt(prRegMediumLineWidth)), CInt(Regulator.Width / 3), Regulator.Height - CInt(Regulator.Height / 4), CInt(Regulator.Width) - CInt(Regulator.Width / 3), Regulator.Height - CInt(Regulator.Height / 4))

        End Select

    End Sub
    ''' <summary>
    ''' Paints the whole slider face with the same capsule geometry as the Regulator, using the
    ''' control's size and the Track outline width.
    ''' </summary>
    Public Sub create_control(ByVal g As Graphics)
        Track.BackColor = prBackColor
        set_Quality(g)

        'СОЗДАНИЕ КРУЖОЧКА
        Dim myGraphicsPath As New GraphicsPath
        myGraphicsPath.AddArc(0 + prWidthBorder \ 2, 0 + prWidthBorder \ 2, Width - prWidthBorder, Width - prWidthBorder, 180, 180)
        myGraphicsPath.AddArc(0 + prWidthBorder \ 2, 0 + Height - Width + (prWidthBorder \ 2), Width - prWidthBorder, Width - prWidthBorder, 360, 180)
        myGraphicsPath.CloseFigure()

        'обрамляем
        If prWidthBorder > 0 Then g.DrawPath(New Pen(prColorBorder, CInt(prWidthBorder)), myGraphicsPath)


        '''''''''''''''''''''''''''''''''''''''''
        '''''''''''''''''''''''''''''''''''''''''
        'КОНТРОЛ
        'выбор заполнения в зависимости от типа
        Select Case prGradientStyle

            Case myGradientStyle.Center

                Dim p As New PathGradientBrush(myGraphicsPath)

                p.CenterPoint = New PointF(CSng(Width / 2), CSng(Height / 2))
                ' Uses the working z colors, so each timer tick of the fade shows here.
                p.CenterColor = zColorGradient2

                Dim colors As Color() = {Color.FromArgb(prBright, zColorGradient1.R, zColorGradient1.G, zColorGradient1.B)}
                p.SurroundColors = colors

                g.FillPath(p, myGraphicsPath)


            Case myGradientStyle.Horizontal

                Dim p1 As New Point(0, CInt(Height / 2))
                Dim p2 As New Point(Width, CInt(Height / 2))

                Dim b As New LinearGradientBrush(p1, p2, zColorGradient1, zColorGradient2)
                b.GammaCorrection = prGammaCorrection
                g.FillPath(b, myGraphicsPath)


            Case myGradientStyle.Vertical

                Dim p1 As New Point(0, 0)
                Dim p2 As New Point(Width, Height)

                Dim b As New LinearGradientBrush(p1, p2, zColorGradient1, zColorGradient2)
                b.GammaCorrection = prGammaCorrection
                g.FillPath(b, myGraphicsPath)

        End Select

        'Внутренняя линия
        'ПОЛЗУНОК
        g.DrawLine(New Pen(prLineColor, CInt(prLineWidth)), CInt(Width / 2), prLineOtstup, CInt(Width / 2), Height - prLineOtstup - 1)

        'Для  Background
        If MediumLineVisible Then _
        g.DrawLine(New Pen(prColorMediumLine, CInt(prMediumLineWidth)), 0, CInt(Height / 2) - 1, Width, CInt(Height / 2))

    End Sub


    '****************** 
    '******* Подпрограммы
    '******************

    Private Sub Slider_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If MyPassword = prPassword Then Exit Sub


    End Sub
    Private Sub Slider_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize

        'масштаб
        fSize = Me.Height / zHeight


        '*********************
        'ПОЛЗУНОК
        'меняет размер при изменении
        edit_Reg()

        Track.Height = Me.Height
        Track.Width = Me.Width

        Refresh()

    End Sub

    ''' <summary>
    ''' Uses the position recorded by the last Track_MouseMove.
    ''' </summary>
    Private Sub Track_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Track.Click
        'запоминаем точку клика
        MyX = MouseX
        MyY = MouseY

        Select Case prActionClick

            Case TypActionClick.ToPoint

                Select Case prAutoMoving

                    Case myAutoMoving.Fast

                        ' Aims at the top that centers the Regulator on the click. This y is not
                        ' clamped, so a click near an end may yield a value past the range, which
                        ' the Value setter clamps.
                        Regulator_edit(MouseY - CInt(prRegHeight / 2))

                    Case myAutoMoving.Slow

                        'для плавности
                        MyY -= CInt(prRegHeight / 2)

                        If MyY < prLineOtstup Then MyY = prLineOtstup
                        If MyY + prRegHeight > Height - prLineOtstup Then MyY = Height - prLineOtstup - prRegHeight

                        ' Number of ticks needed at zStep pixels each. From top 65 to 100, 35 / 2
                        ' = 17.5 becomes 18 ticks.
                        zSpeed = CInt(Math.Abs(Regulator.Location.Y - MyY) / zStep)

                        LightTimer.Enabled = True
                End Select

            Case TypActionClick.AddStep

                ' A click below the Regulator's top adds a step, because larger values sit lower;
                ' a click above subtracts one.
                If MyY > Regulator.Location.Y Then Value += prStepValue Else Value -= prStepValue

        End Select

    End Sub

    '*********************
    'ПОДСВЕТКА ФОНА 

    'направление подсветки
    Dim arrow As String

    'Приведение цвета переключателя к первоначальному цвету
    Private Sub timer_lightstill(ByVal sender As Object, ByVal e As EventArgs) Handles LightTimer.Tick

        Dim r1, g1, b1, r2, g2, b2 As Object

        ' A slow move from Track_Click: zStep pixels a tick towards MyY, at most zSpeed ticks, and
        ' Value follows the regulator's place.
        If zSpeed > 0 Then
            zSpeed -= 1
            Dim regY As Integer = Regulator.Location.Y
            ' The last tick, or a remaining distance of at most zStep, lands exactly on MyY, so an
            ' odd distance still ends on target. Regulator_edit may then snap the Regulator to the
            ' new Value's position through edit_Reg.
            If zSpeed = 0 Or Math.Abs(MyY - regY) <= zStep Then
                regY = MyY
                zSpeed = 0
            Else
                regY += zStep * Math.Sign(MyY - regY)
            End If
            Regulator.Location = New Point(Regulator.Location.X, regY)
            Regulator_edit(regY)
        End If

        If arrow = "up" Then

            If zCountStep < prCountStepLight Then

                zCountStep += 1

                ' Color at fade step zCountStep = gradient color minus increment times step,
                ' converted to Integer for Color.FromArgb.
                r1 = Int(prColorGradient1.R) - StepPlusR * zCountStep
                g1 = Int(prColorGradient1.G) - StepPlusG * zCountStep
                b1 = Int(prColorGradient1.B) - StepPlusB * zCountStep

                Dim myColor1 As Color = Color.FromArgb(CInt(r1), CInt(g1), CInt(b1))

                zColorGradient1 = myColor1

                r2 = Int(prColorGradient2.R) - StepPlusR2 * zCountStep
                g2 = Int(prColorGradient2.G) - StepPlusG2 * zCountStep
                b2 = Int(prColorGradient2.B) - StepPlusB2 * zCountStep

                Dim myColor2 As Color = Color.FromArgb(CInt(r2), CInt(g2), CInt(b2))

                zColorGradient2 = myColor2

                ' Invalidate(True) also invalidates the Regulator, and Update paints now rather
                ' than waiting for the message queue.
                Invalidate(True) 'Event Paint now!
                Update()

                'после подсветки таймер выключается
            Else

                ' Fully lit; the fade ends here, but the timer keeps running if a move is
                ' unfinished.
                arrow = String.Empty

            End If

        End If

        If arrow = "down" Then

            If zCountStep > 0 Then

                zCountStep -= 1

                ' Produces the same shade as the up branch, since LightColor + StepPlus *
                ' (CountStepLight - step) equals GradientColor - StepPlus * step. Both directions
                ' share zCountStep, so reversing mid-fade continues from the current shade without
                ' a jump.
                r1 = Int(prLightColor1.R) + StepPlusR * (prCountStepLight - zCountStep)
                g1 = Int(prLightColor1.G) + StepPlusG * (prCountStepLight - zCountStep)
                b1 = Int(prLightColor1.B) + StepPlusB * (prCountStepLight - zCountStep)

                Dim myColor1 As Color = Color.FromArgb(CInt(r1), CInt(g1), CInt(b1))

                zColorGradient1 = myColor1

                r2 = Int(prLightColor2.R) + StepPlusR2 * (prCountStepLight - zCountStep)
                g2 = Int(prLightColor2.G) + StepPlusG2 * (prCountStepLight - zCountStep)
                b2 = Int(prLightColor2.B) + StepPlusB2 * (prCountStepLight - zCountStep)

                Dim myColor2 As Color = Color.FromArgb(CInt(r2), CInt(g2), CInt(b2))

                zColorGradient2 = myColor2

                Invalidate(True) 'Event Paint now!
                Update()

                'после возврата цвета таймер выключается
            Else

                ' Back at the configured colors; the fade ends.
                arrow = String.Empty

            End If

        End If

        ' The timer stays on until both the fade and the move are done.
        If arrow = String.Empty And zSpeed = 0 Then LightTimer.Enabled = False

    End Sub

    ''' <summary>
    ''' Added by AddHandler in New. Each wheel notch changes Value by one StepValue, but only while
    ''' the pointer is over the slider.
    ''' </summary>
    Private Sub Track_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)


        If Not IsMouseMove Then Exit Sub

        'прикручиваем обратную сторону колеса мыши
        If e.Delta < 0 Then Value += prStepValue Else Value -= prStepValue

    End Sub

    Private Sub Track_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles Track.MouseLeave
        'Ползунок-------------------------------------------------------------------

        'мышь ушла со слайдера
        IsMouseMove = False

        ' Starts fading back unless already doing so; it begins from the current zCountStep.
        If arrow <> "down" And prLight Then
            arrow = "down"
            LightTimer.Enabled = True
        End If
        '***********************
    End Sub

    ''' <summary>
    ''' Recomputes the per-step increments from the current gradient colors, light colors and step
    ''' count; the color and count setters call it after changing any of them.
    ''' </summary>
    Private Sub create_Gradients()

        StepPlusR = (Int(prColorGradient1.R) - Int(prLightColor1.R)) / prCountStepLight
        StepPlusG = (Int(prColorGradient1.G) - Int(prLightColor1.G)) / prCountStepLight
        StepPlusB = (Int(prColorGradient1.B) - Int(prLightColor1.B)) / prCountStepLight
        StepPlusR2 = (Int(prColorGradient2.R) - Int(prLightColor2.R)) / prCountStepLight
        StepPlusG2 = (Int(prColorGradient2.G) - Int(prLightColor2.G)) / prCountStepLight
        StepPlusB2 = (Int(prColorGradient2.B) - Int(prLightColor2.B)) / prCountStepLight

    End Sub

    ''' <summary>
    ''' Graphics settings do not carry over between paint events, so each paint routine applies the
    ''' quality properties to its own Graphics.
    ''' </summary>
    Private Sub set_Quality(ByVal g As Graphics)
        g.CompositingQuality = CompositingQuality
        g.SmoothingMode = SmoothingMode
    End Sub

End Class
