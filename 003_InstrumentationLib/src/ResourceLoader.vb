''' <summary>
''' Loads an image embedded in the assembly of a type under "<assembly name>.cur.<name>", where
''' ClassCursor.GetCursor finds it too.
''' </summary>
Friend NotInheritable Class ResourceLoader
    Public Shared Function LoadBitmap(ByVal type As Type, ByVal name As String) As Bitmap
        Return New Bitmap(type.Assembly.GetManifestResourceStream(type.Assembly.GetName().Name + ".cur." + name))
    End Function
End Class
