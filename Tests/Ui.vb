Imports System.Reflection

' One window system for every test: the controls are not made for parallel threads.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Reaches the parts that the controls keep to themselves, and raises their events as the input
''' of a user would.
''' </summary>
Friend Module Ui
    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>
    ''' A part declared Friend WithEvents, such as a control's Knob or boardLedScreen.
    ''' </summary>
    Friend Function Part(Of T)(ByVal owner As Object, ByVal name As String) As T
        Return CType(owner.GetType().GetProperty(name, Hidden).GetValue(owner, Nothing), T)
    End Function

    ''' <summary>
    ''' A private field of the control.
    ''' </summary>
    Friend Function Field(Of T)(ByVal owner As Object, ByVal name As String) As T
        Return CType(owner.GetType().GetField(name, Hidden).GetValue(owner), T)
    End Function

    ''' <summary>
    ''' Raises an event of a control through its On... method, as the window system does.
    ''' </summary>
    Friend Sub Raise(ByVal target As Control, ByVal method As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(method, Hidden).Invoke(target, New Object() {e})
    End Sub

    Friend Function Mouse(ByVal x As Integer, ByVal y As Integer, Optional ByVal clicks As Integer = 1, Optional ByVal delta As Integer = 0) As MouseEventArgs
        Return New MouseEventArgs(MouseButtons.Left, clicks, x, y, delta)
    End Function

    ''' <summary>
    ''' The pointer moving over a control with no button held.
    ''' </summary>
    Friend Function Hover(ByVal x As Integer, ByVal y As Integer) As MouseEventArgs
        Return New MouseEventArgs(MouseButtons.None, 0, x, y, 0)
    End Function

    ''' <summary>
    ''' A shown form that holds the controls, as a program places them.
    ''' </summary>
    Friend Function Host(ByVal ParamArray controls() As Control) As Form
        Dim form As New Form()
        form.Controls.AddRange(controls)
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>
    ''' Runs the message loop until the condition holds or two seconds have passed.
    ''' </summary>
    Friend Function Pump(ByVal condition As Func(Of Boolean)) As Boolean
        Dim until As Date = Date.Now.AddSeconds(2)
        Do Until condition() OrElse Date.Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Return condition()
    End Function
End Module
