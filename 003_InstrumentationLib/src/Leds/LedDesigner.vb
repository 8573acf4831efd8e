' Gives the Led control a designer whose smart-tag panel holds a LedActionList built around the
' component being designed.
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design

Namespace Leds
    ''' <summary>
    ''' Конструктор функционального дизайнера
    ''' </summary>
    ''' <remarks></remarks>
    Public Class LedDesigner : Inherits ControlDesigner
        Public Overrides ReadOnly Property ActionLists() As DesignerActionListCollection
            Get
                ' Built on the first request and cached, so later requests return the same
                ' collection instead of creating a new one.
                If (m_actionLists Is Nothing) Then
                    m_actionLists = New DesignerActionListCollection()
                    Dim designerActionList As New LedActionList(Me.Component)
                    m_actionLists.Add(designerActionList)
                End If
                Return m_actionLists
            End Get
        End Property
        Private m_actionLists As DesignerActionListCollection
    End Class
End Namespace
