Imports InstrumentationLib

''' <summary>
''' The Slider, the Led, QualityPaint from text and the _CheckBox on a form.
''' None sets a matching Password: the licence marks stay.
''' </summary>
Public Class ControlsTests
    ''' <summary>
    ''' Track and Regulator fetch the Slider's inner PictureBoxes by name through Part, so the tests
    ''' drive the same controls the mouse would.
    ''' </summary>
    Private Shared Function Track(ByVal slider As Slider) As PictureBox
        Return Part(Of PictureBox)(slider, "Track")
    End Function

    Private Shared Function Regulator(ByVal slider As Slider) As PictureBox
        Return Part(Of PictureBox)(slider, "Regulator")
    End Function

    ''' <summary>
    ''' OnClick gets EventArgs.Empty, which carries no position, so a move to y is raised on the
    ''' track first; x is fixed at 10.
    ''' </summary>
    Private Shared Sub ClickTrack(ByVal slider As Slider, ByVal y As Integer)
        Raise(Track(slider), "OnMouseMove", Hover(10, y))
        Raise(Track(slider), "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The regulator's top at the bottom of its travel: Height less the groove's two ends and the
    ''' regulator's height.
    ''' </summary>
    Private Shared Function Bottom(ByVal slider As Slider) As Integer
        Return slider.Height - slider.LineOtstup - slider.RegHeight
    End Function

    <Fact>
    Public Sub ASlowClickOnTheTrackMovesTheRegulatorThereOverSomeTicks()
        Dim slider As New Slider()
        Using Host(slider)
            Dim changes As Integer = 0
            AddHandler slider.ValueChanged, Sub(sender, e) changes += 1
            ' The last pixel row of the track aims at the top of the scale, 10 by default; in the
            ' default slow mode Value is only 5 straight after the click, and a timer carries it
            ' the rest of the way while Pump waits.
            ClickTrack(slider, slider.Height - 1)
            Assert.Equal(5, slider.Value)
            Assert.True(Pump(Function() slider.Value = 10 And Regulator(slider).Top = Bottom(slider)))
            ' At least five changes shows the value stepped over several ticks rather than
            ' jumping.
            Assert.True(changes >= 5)
            ' A move over the track afterwards starts no move of its own.
            Raise(Track(slider), "OnMouseMove", Hover(10, 20))
            ' The condition never holds, so Pump does not stop early, and any move started by the
            ' hover has had its chance before Value is read.
            Pump(Function() False)
            Assert.Equal(10, slider.Value)
        End Using
    End Sub

    <Fact>
    Public Sub AFastClickJumpsAndAnAddStepClickStepsTowardsThePoint()
        ' In Fast mode a click sets Value at once, with no timer: y = 30 lands on 1.
        Dim slider As New Slider() With {.AutoMoving = Slider.myAutoMoving.Fast}
        Using Host(slider)
            ClickTrack(slider, 30)
            Assert.Equal(1, slider.Value)
            ' With AddStep only the side of the click counts: near the bottom adds one step (1 to
            ' 2), near the top takes one away (2 to 1).
            slider.ActionClick = Slider.TypActionClick.AddStep
            ClickTrack(slider, slider.Height - 5)
            Assert.Equal(2, slider.Value)
            ClickTrack(slider, 2)
            Assert.Equal(1, slider.Value)
        End Using
    End Sub

    <Fact>
    Public Sub TheRegulatorAndValueMapBothWaysWithinTheTrack()
        Dim slider As New Slider()
        Using Host(slider)
            ' Value 10 puts the regulator's top at Bottom and 0 at LineOtstup, the two ends of its
            ' travel; 99 is clipped to 10.
            slider.Value = 10
            Assert.Equal(Bottom(slider), Regulator(slider).Top)
            slider.Value = 0
            Assert.Equal(slider.LineOtstup, Regulator(slider).Top)
            slider.Value = 99
            Assert.Equal(10, slider.Value)
            ' A drag of the regulator far down stops at the bottom, and Value follows its place.
            slider.Value = 0
            ' The press is at y = 0, so a move by half the travel puts the regulator halfway and
            ' Value at 5.
            Raise(Regulator(slider), "OnMouseDown", Mouse(5, 0))
            Raise(Regulator(slider), "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 5, (Bottom(slider) - slider.LineOtstup) \ 2, 0))
            Assert.Equal(5, slider.Value)
            ' y = 500 overshoots the track; the top stops at Bottom, and Value reads 10 from that
            ' place.
            Raise(Regulator(slider), "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 5, 500, 0))
            Raise(Regulator(slider), "OnMouseUp", Mouse(5, 500))
            Assert.Equal(Bottom(slider), Regulator(slider).Top)
            Assert.Equal(10, slider.Value)
        End Using
    End Sub

    <Fact>
    Public Sub StepValueMustFitTheRangeAndTheWheelMovesOneStep()
        Dim slider As New Slider()
        Using Host(slider)
            ' Neither 10 nor 0 is kept: after both, StepValue is still 1.
            slider.StepValue = 10
            slider.StepValue = 0
            Assert.Equal(1, slider.StepValue)
            slider.StepValue = 3
            Raise(Track(slider), "OnMouseMove", Hover(10, 10))
            ' The hover marks the pointer as over the track; then each wheel event moves one
            ' StepValue of 3, a delta of -120 raising Value to 8 and +120 bringing it back to 5.
            Raise(Track(slider), "OnMouseWheel", Mouse(10, 10, 0, -120))
            Assert.Equal(8, slider.Value)
            Raise(Track(slider), "OnMouseWheel", Mouse(10, 10, 0, 120))
            Assert.Equal(5, slider.Value)
        End Using
    End Sub

    <Fact>
    Public Sub BrightRaisesBrightChangedAndTheBordersScaleWithTheSize()
        Dim led As New Led()
        Using Host(led)
            Dim changes As Integer = 0
            AddHandler led.BrightChanged, Sub(sender, e) changes += 1
            ' A set raises BrightChanged once; 256 and -1 throw OverflowException and leave the
            ' value at 100.
            led.Bright = 100
            Assert.Equal(100, led.Bright)
            Assert.Equal(1, changes)
            Assert.Throws(Of OverflowException)(Sub() led.Bright = 256)
            Assert.Throws(Of OverflowException)(Sub() led.Bright = -1)
            Assert.Equal(100, led.Bright)
            ' At 60×60 WidthBorder1 is 4; halving the size to 30×30 halves both borders, 4 to 2
            ' and the set 6 to 3.
            led.Size = New Size(60, 60)
            Assert.Equal(4, led.WidthBorder1)
            led.WidthBorder2 = 6
            led.Size = New Size(30, 30)
            Assert.Equal(2, led.WidthBorder1)
            Assert.Equal(3, led.WidthBorder2)
        End Using
    End Sub

    <Fact>
    Public Sub QualityPaintGoesToTextAndBackAndStillRepaintsItsControl()
        ' The text form is CompositingQuality;SmoothingMode;GammaCorrection, parsed by member
        ' name, so Sharp, which is no SmoothingMode member, gives ArgumentException.
        Dim converter As TypeConverter = TypeDescriptor.GetConverter(GetType(ClassMain.QualityPaint))
        Dim quality As ClassMain.QualityPaint = CType(converter.ConvertFrom("HighSpeed;AntiAlias;False"), ClassMain.QualityPaint)
        Assert.Equal(Drawing2D.CompositingQuality.HighSpeed, quality.CompositingQuality)
        Assert.Equal(Drawing2D.SmoothingMode.AntiAlias, quality.SmoothingMode)
        Assert.False(quality.GammaCorrection)
        Assert.Equal("HighSpeed;AntiAlias;False", converter.ConvertTo(quality, GetType(String)))
        Assert.Throws(Of ArgumentException)(Function() converter.ConvertFrom("HighSpeed;Sharp;False"))
        Dim led As New Led()
        Using form As Form = Host(led)
            Dim paints As Integer = 0
            AddHandler led.Paint, Sub(sender, e) paints += 1
            Dim descriptor As PropertyDescriptor = TypeDescriptor.GetProperties(led)("QualityPaint")
            ' At its default the value is not written by the designer; a change to a member of the
            ' same object both repaints the Led and makes it non-default.
            Assert.False(descriptor.ShouldSerializeValue(led))
            led.QualityPaint.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
            Assert.True(paints > 0)
            ' Changed in place, it is written by the designer, and a reset brings the default back.
            Assert.True(descriptor.ShouldSerializeValue(led))
            descriptor.ResetValue(led)
            Assert.Equal(Drawing2D.SmoothingMode.HighQuality, led.QualityPaint.SmoothingMode)
            Assert.False(descriptor.ShouldSerializeValue(led))
            ' Set from code at run time, it shows no message box: a timer closes any that opens.
            Dim boxes As Integer = 0
            ' The timer runs on this thread, so it can only tick while a message loop runs, such
            ' as one kept by a window opened during the setter; it counts and closes every open
            ' form other than the host.
            Using closer As New Timer() With {.Interval = 300}
                AddHandler closer.Tick, Sub(sender, e)
                                            For Each open As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot form).ToList()
                                                boxes += 1
                                                open.Close()
                                            Next
                                        End Sub
                closer.Start()
                led.QualityPaint = quality
            End Using
            Assert.Equal(0, boxes)
            ' The setter keeps the very object given.
            Assert.Same(quality, led.QualityPaint)
        End Using
    End Sub

    <Fact>
    Public Sub AClickTogglesTheCheckBoxAndRaisesCheckedChanged()
        Dim box As New _CheckBox()
        Using Host(box)
            Dim changes As Integer = 0
            AddHandler box.CheckedChanged, Sub(sender, e) changes += 1
            ' A new _CheckBox starts checked, so the first click clears it and the second sets it
            ' again, each raising CheckedChanged.
            Raise(box, "OnMouseClick", Mouse(50, 50))
            Assert.False(box.Checked)
            Raise(box, "OnMouseClick", Mouse(50, 50))
            Assert.True(box.Checked)
            Assert.Equal(2, changes)
        End Using
    End Sub

    <Fact>
    Public Sub TheCheckBoxMarkerKeepsItsLimitsAndItsPenFollowsTheSize()
        Dim box As New _CheckBox()
        ' MarkerOtstup is capped at 25 and MarkerCenterPoint at 45; -5 shows no lower limit on the
        ' centre point.
        box.MarkerOtstup = 26
        Assert.Equal(25, box.MarkerOtstup)
        box.MarkerOtstup = 10
        Assert.Equal(10, box.MarkerOtstup)
        box.MarkerCenterPoint = 90
        Assert.Equal(45, box.MarkerCenterPoint)
        box.MarkerCenterPoint = -5
        Assert.Equal(-5, box.MarkerCenterPoint)
        ' MarkerPenWidth is recomputed from the size: 200×150 gives 8 and 15×40 gives 1.
        box.Size = New Size(200, 150)
        Assert.Equal(8, box.MarkerPenWidth)
        box.Size = New Size(15, 40)
        Assert.Equal(1, box.MarkerPenWidth)
    End Sub
End Class
