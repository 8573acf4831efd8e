''' <summary>
''' The host's part and no more: one of each control, created and laid out at its designer size.
''' </summary>
Public Class ExampleForm
    Inherits Form

    ''' <summary>
    ''' WithEvents fields let handlers be attached with Handles clauses, and New on each field
    ''' creates every control before the constructor body runs, so the constructor only names,
    ''' places and adds them.
    ''' </summary>
    Friend WithEvents Led1 As New InstrumentationLib.Led
    Friend WithEvents CheckBox1 As New InstrumentationLib._CheckBox
    Friend WithEvents Gauge1 As New InstrumentationLib.Gauge
    Friend WithEvents Slider1 As New InstrumentationLib.Slider
    Friend WithEvents LedScreenMulticolor1 As New InstrumentationLib.LedScreenMulticolor
    Friend WithEvents LedScreenEditorMulticolor1 As New InstrumentationLib.LedScreenEditorMulticolor

    Public Sub New()
        Me.Text = "InstrumentationLib"
        Me.ClientSize = New Size(400, 560)
        Led1.Location = New Point(12, 12)
        CheckBox1.Location = New Point(54, 12)
        Gauge1.Location = New Point(166, 12)
        Slider1.Location = New Point(350, 12)
        ' No designer runs here, so the screen's Name is set by hand; the editor below holds the
        ' same text in its LedScreenName.
        LedScreenMulticolor1.Name = "LedScreenMulticolor1"
        LedScreenMulticolor1.Location = New Point(12, 200)
        LedScreenMulticolor1.LedScreenColor = Color.Gray
        LedScreenEditorMulticolor1.LedScreenName = "LedScreenMulticolor1"
        LedScreenEditorMulticolor1.Location = New Point(12, 450)
        ' Nothing is shown until the controls join the form's Controls collection, which happens
        ' only after every location and name is set.
        Me.Controls.AddRange(New Control() {Led1, CheckBox1, Gauge1, Slider1, LedScreenMulticolor1, LedScreenEditorMulticolor1})
    End Sub
End Class

Namespace My
    Partial Friend Class MyApplication
        ''' <summary>
        ''' The application framework calls this at start-up and runs whatever form is assigned to
        ''' MainForm.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = New ExampleForm
        End Sub
    End Class
End Namespace
