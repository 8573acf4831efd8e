<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LedScreenMulticolor
    Inherits System.Windows.Forms.UserControl

    'LedScreenMulticolor overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.boardLedScreen = New System.Windows.Forms.PictureBox
        CType(Me.boardLedScreen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'boardLedScreen
        '
        Me.boardLedScreen.BackColor = System.Drawing.Color.Black
        Me.boardLedScreen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.boardLedScreen.Location = New System.Drawing.Point(0, 0)
        Me.boardLedScreen.Margin = New System.Windows.Forms.Padding(0)
        Me.boardLedScreen.Name = "boardLedScreen"
        Me.boardLedScreen.Size = New System.Drawing.Size(220, 220)
        Me.boardLedScreen.TabIndex = 1
        Me.boardLedScreen.TabStop = False
        '
        'LedScreenMulticolor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.boardLedScreen)
        Me.Name = "LedScreenMulticolor"
        Me.Size = New System.Drawing.Size(220, 220)
        CType(Me.boardLedScreen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents boardLedScreen As System.Windows.Forms.PictureBox

End Class
