<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Slider
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Track = New System.Windows.Forms.PictureBox
        Me.Regulator = New System.Windows.Forms.PictureBox
        Me.LightTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTipControl = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.Track, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Regulator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Track
        '
        Me.Track.Location = New System.Drawing.Point(0, 0)
        Me.Track.Name = "PictureBox1"
        Me.Track.Size = New System.Drawing.Size(20, 150)
        Me.Track.TabIndex = 0
        Me.Track.TabStop = False
        '
        'Regulator
        '
        Me.Regulator.BackColor = System.Drawing.Color.Transparent
        Me.Regulator.Cursor = System.Windows.Forms.Cursors.Default
        Me.Regulator.Location = New System.Drawing.Point(3, 63)
        Me.Regulator.Margin = New System.Windows.Forms.Padding(0)
        Me.Regulator.Name = "Regulator"
        Me.Regulator.Size = New System.Drawing.Size(14, 20)
        Me.Regulator.TabIndex = 1
        Me.Regulator.TabStop = False
        '
        'LightTimer
        '
        Me.LightTimer.Interval = 10
        '
        'ToolTipControl
        '
        Me.ToolTipControl.AutomaticDelay = 200
        Me.ToolTipControl.AutoPopDelay = 5000
        Me.ToolTipControl.InitialDelay = 20
        Me.ToolTipControl.ReshowDelay = 40
        '
        'Slider
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Regulator)
        Me.Controls.Add(Me.Track)
        Me.Name = "Slider"
        Me.Size = New System.Drawing.Size(20, 150)
        CType(Me.Track, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Regulator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Track As System.Windows.Forms.PictureBox
    Friend WithEvents Regulator As System.Windows.Forms.PictureBox
    Friend WithEvents LightTimer As System.Windows.Forms.Timer
    Friend WithEvents ToolTipControl As System.Windows.Forms.ToolTip

End Class
