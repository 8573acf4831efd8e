''' <summary>
''' The code hides its own strings behind ids. This table decodes nothing and holds no plain text
''' of them: each id answers with its own text.
''' </summary>
Friend NotInheritable Class StringTable
    Public Shared Function GetStringById(ByVal id As Integer) As String
        Return id.ToString()
    End Function
End Class
