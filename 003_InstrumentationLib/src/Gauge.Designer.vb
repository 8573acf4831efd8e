<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Gauge
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Knob = New System.Windows.Forms.PictureBox
        Me.TimerLight = New System.Windows.Forms.Timer(Me.components)
        Me.Label = New System.Windows.Forms.Label
        CType(Me.Knob, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Knob
        '
        Me.Knob.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Knob.Location = New System.Drawing.Point(30, 30)
        Me.Knob.Name = "Knob"
        Me.Knob.Size = New System.Drawing.Size(90, 90)
        Me.Knob.TabIndex = 1
        Me.Knob.TabStop = False
        '
        'TimerLight
        '
        Me.TimerLight.Interval = 10
        '
        'Label
        '
        Me.Label.BackColor = System.Drawing.Color.Transparent
        Me.Label.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label.Location = New System.Drawing.Point(62, 127)
        Me.Label.Name = "Label"
        Me.Label.Size = New System.Drawing.Size(26, 15)
        Me.Label.TabIndex = 2
        Me.Label.Text = "3200"
        Me.Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Gauge
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label)
        Me.Controls.Add(Me.Knob)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Name = "Gauge"
        CType(Me.Knob, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Knob As System.Windows.Forms.PictureBox
    Friend WithEvents TimerLight As System.Windows.Forms.Timer
    Friend WithEvents Label As System.Windows.Forms.Label
End Class
