Public Class ClassCursor
    ''' <summary>
    ''' Icon info struct
    ''' </summary>
    ''' <remarks></remarks>
    Structure IconInfo
        Public fIcon As Boolean
        Public xHotspot As Integer
        Public yHotspot As Integer
        Public hbmMask As IntPtr
        Public hbmColor As IntPtr
    End Structure

    Declare Function GetIconInfo Lib "user32.dll" Alias "GetIconInfo" (ByVal hIcon As System.IntPtr, ByRef pIconInfo As IconInfo) As Boolean
    Declare Function CreateIconIndirect Lib "user32.dll" Alias "CreateIconIndirect" (ByRef icon As IconInfo) As IntPtr
    Declare Function DestroyIcon Lib "user32.dll" Alias "DestroyIcon" (ByVal hIcon As IntPtr) As Boolean
    Declare Function DeleteObject Lib "gdi32" Alias "DeleteObject" (ByVal hObject As IntPtr) As Boolean
    ''' <summary>
    ''' Keeps the bitmap's own size and replaces only the hotspot. Setting fIcon to False makes
    ''' CreateIconIndirect build a cursor rather than an icon.
    ''' </summary>
    Public Shared Function CreateCursorNoResize(ByVal bmp As Bitmap, ByVal xHotSpot As Integer, ByVal yHotSpot As Integer) As Cursor
        Dim ptr As IntPtr = bmp.GetHicon()
        Dim tmp As New IconInfo()
        ' Fills tmp with copies of the mask and colour bitmaps of the icon made from bmp. The new
        ' cursor gets its own copies of them, so the icon and both bitmaps are freed after.
        GetIconInfo(ptr, tmp)
        tmp.xHotspot = xHotSpot
        tmp.yHotspot = yHotSpot
        tmp.fIcon = False
        Dim icon As IntPtr = ptr
        ptr = CreateIconIndirect(tmp)
        DestroyIcon(icon)
        DeleteObject(tmp.hbmMask)
        DeleteObject(tmp.hbmColor)
        Return New Cursor(ptr)
    End Function
    Public Shared Function GetCursor(ByVal str As String) As Cursor
        Dim RESULT As Cursor
        ' Looks up the embedded resource "<assembly name>.cur.<str>". GetManifestResourceStream
        ' returns Nothing when no resource has that name.
        Dim s As System.IO.Stream = Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(Reflection.Assembly.GetExecutingAssembly().GetName().Name.ToString + ".cur." + str)
        RESULT = New Cursor(s)
        s.Close()
        Return RESULT
    End Function

End Class
