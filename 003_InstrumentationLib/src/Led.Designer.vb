<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Led
    Inherits System.Windows.Forms.Control

    Private components As System.ComponentModel.IContainer 'Коллекция компонентов

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Изменение положения интерфейсных элементов
    ''' </summary>
    ''' <remarks></remarks>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.SuspendLayout()
        'ПОЛОЖЕНИЯ ИНТЕРФЕЙСНЫХ ЭЛЕМЕНТОВ
        Me.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Size = New System.Drawing.Size(30, 30)
        Me.ResumeLayout(False)
    End Sub
End Class
