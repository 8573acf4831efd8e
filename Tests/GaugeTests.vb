Imports InstrumentationLib

''' <summary>
''' The Gauge on a form. Its knob box is measured at run time, since the window system may
''' scale it; straight above the knob's centre is half a turn from the bottom, value 50.
''' </summary>
Public Class GaugeTests
    ''' <summary>
    ''' Knob is the Gauge's inner PictureBox that takes the pointer; every press, drag and wheel
    ''' event is raised on it directly.
    ''' </summary>
    Private Shared Function Knob(ByVal gauge As Gauge) As PictureBox
        Return Part(Of PictureBox)(gauge, "Knob")
    End Function

    Private Shared Sub Press(ByVal gauge As Gauge, ByVal x As Integer, ByVal y As Integer)
        Raise(Knob(gauge), "OnMouseDown", Mouse(x, y))
    End Sub

    Private Shared Sub DragTo(ByVal gauge As Gauge, ByVal x As Integer, ByVal y As Integer)
        ' The Left button is set in the move, so it reads as a drag.
        Raise(Knob(gauge), "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, x, y, 0))
    End Sub

    <Fact>
    Public Sub AClickOnTheKnobSetsValueTheLabelAndValueChanged()
        Dim gauge As New Gauge()
        Using Host(gauge)
            Dim changes As Integer = 0
            AddHandler gauge.ValueChanged, Sub(sender, e) changes += 1
            ' Half the knob's width at y = 0 is straight above its centre, 50 on the default
            ' 0..100 scale; the Label shows it with no decimals.
            Press(gauge, Knob(gauge).Width \ 2, 0)
            Raise(Knob(gauge), "OnMouseUp", Mouse(Knob(gauge).Width \ 2, 0))
            Assert.Equal(50.0, gauge.Value)
            Assert.Equal("50", Part(Of Label)(gauge, "Label").Text)
            Assert.True(changes > 0)
        End Using
    End Sub

    <Fact>
    Public Sub ADragFollowsThePointerStepByStepUpToTheEndButNotAcrossTheGap()
        Dim gauge As New Gauge()
        Using Host(gauge)
            Dim w As Integer = Knob(gauge).Width
            Dim h As Integer = Knob(gauge).Height
            ' The drag goes left, top, then right in small turns, so Value follows each one; the
            ' right side is a quarter turn past the top, 33 more than 50.
            Press(gauge, 0, h \ 2)
            DragTo(gauge, w \ 2, 0)
            DragTo(gauge, w - 1, h \ 2)
            Assert.Equal(83.0, gauge.Value)
            ' Into the gap at the bottom right: the knob stops at the end of the scale.
            DragTo(gauge, w \ 2 + 3, h - 1)
            Assert.Equal(100.0, gauge.Value)
            Assert.Equal("100", Part(Of Label)(gauge, "Label").Text)
            ' From the right end straight to the left end is more than half a turn: discarded.
            DragTo(gauge, w \ 2 - 10, h - 1)
            Assert.Equal(100.0, gauge.Value)
        End Using
    End Sub

    <Fact>
    Public Sub TheAngleMapsToTheValueBothWaysWithAngleRotateStartAndScaleReverse()
        Dim gauge As New Gauge()
        Using Host(gauge)
            gauge.Value = 50
            ' CurrentAngle is a private field read through Field; Value 0 sits at the start angle
            ' and 100 at 360 less it, so 50 is 180 for any start.
            Assert.Equal(180, Field(Of Integer)(gauge, "CurrentAngle"))
            gauge.AngleRotateStart = 90
            gauge.Value = 0
            Assert.Equal(90, Field(Of Integer)(gauge, "CurrentAngle"))
            gauge.Value = 100
            Assert.Equal(270, Field(Of Integer)(gauge, "CurrentAngle"))
            gauge.AngleRotateStart = 45
            gauge.ScaleReverse = True
            Press(gauge, Knob(gauge).Width - 1, Knob(gauge).Height \ 2)
            ' With start 45 the scale runs 45 to 315, 270 degrees, so a quarter turn is 100 × 90 /
            ' 270, about 33; reversed, the right side reads 50 − 33 = 17.
            Assert.Equal(17.0, gauge.Value)
            ' Reversed on 20..100: the same place is 120 - 86, and ValueChanged sees only that.
            gauge.ScaleMin = 20
            Dim seen As New List(Of Double)
            AddHandler gauge.ValueChanged, Sub(sender, e) seen.Add(gauge.Value)
            Press(gauge, Knob(gauge).Width - 1, Knob(gauge).Height \ 2)
            Assert.Equal({34.0}, seen)
            Raise(Knob(gauge), "OnMouseUp", Mouse(0, 0))
            gauge.Value = 100
            ' Reversed, 100 sits at the start angle, 45; turning the reverse off moves the same
            ' Value to 360 − 45 = 315 without setting it again.
            Assert.Equal(45, Field(Of Integer)(gauge, "CurrentAngle"))
            gauge.ScaleReverse = False
            Assert.Equal(315, Field(Of Integer)(gauge, "CurrentAngle"))
        End Using
    End Sub

    <Fact>
    Public Sub ValueStaysOnTheScaleAndStepAndIntervalMustFitIt()
        Dim gauge As New Gauge()
        ' Value is clipped to the scale, 0..100, rather than refused.
        gauge.Value = 150
        Assert.Equal(100.0, gauge.Value)
        gauge.Value = -5
        Assert.Equal(0.0, gauge.Value)
        ' Steps of 0 and 100 are both refused, leaving 1, and an interval of 100 is refused,
        ' leaving 10; 5 and 20 fit and are kept.
        gauge.StepValue = 0
        gauge.StepValue = 100
        Assert.Equal(1, gauge.StepValue)
        gauge.StepValue = 5
        Assert.Equal(5, gauge.StepValue)
        gauge.ScaleInterval = 100
        Assert.Equal(10.0, gauge.ScaleInterval)
        gauge.ScaleInterval = 20
        Assert.Equal(20.0, gauge.ScaleInterval)
    End Sub

    <Fact>
    Public Sub TheWheelOverTheKnobMovesOneStep()
        Dim gauge As New Gauge() With {.StepValue = 5, .Value = 50}
        Using Host(gauge)
            Raise(Knob(gauge), "OnMouseMove", Hover(10, 10))
            ' Each wheel event moves one step whatever its size: +120 adds 5, and −360 takes only
            ' 5 away.
            Raise(Knob(gauge), "OnMouseWheel", Mouse(10, 10, 0, 120))
            Assert.Equal(55.0, gauge.Value)
            Raise(Knob(gauge), "OnMouseWheel", Mouse(10, 10, 0, -360))
            Assert.Equal(50.0, gauge.Value)
            ' Once the pointer has left, the wheel does nothing, so a hover must come before any
            ' wheel event.
            Raise(Knob(gauge), "OnMouseLeave", EventArgs.Empty)
            Raise(Knob(gauge), "OnMouseWheel", Mouse(10, 10, 0, 120))
            Assert.Equal(50.0, gauge.Value)
        End Using
    End Sub

    <Fact>
    Public Sub TheRingGlowsWhileThePointerIsOverTheKnobAndFadesBack()
        Dim gauge As New Gauge()
        Using Host(gauge)
            Raise(Knob(gauge), "OnMouseMove", Hover(10, 10))
            ' ColorGrad1 changes over timer ticks, so Pump waits for it; ToArgb compares the
            ' colour values alone, since Color equality also compares names.
            Assert.True(Pump(Function() Field(Of Color)(gauge, "ColorGrad1").ToArgb() = gauge.LightColor1.ToArgb()))
            Raise(Knob(gauge), "OnMouseLeave", EventArgs.Empty)
            Assert.True(Pump(Function() Field(Of Color)(gauge, "ColorGrad1").ToArgb() = gauge.BkGdGrCol1.ToArgb()))
        End Using
    End Sub
End Class
