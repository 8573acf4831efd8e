' Downloads a page through the urlmon native API into a fixed file beside the assembly. It pulls a
' set sequence of values out of that file with regular expressions and returns them joined into
' one delimited string. Get_many drives the flow: it builds the source address from the current
' date, calls DownloadFile, reads the saved file, and deletes it afterwards whether parsing worked
' or not. The only shared state is the file path set in the constructor, so two instances working
' at once would write and delete the same file. DownloadFile reports its outcome both through its
' return value and through its two events.
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Public Class Class_many
#Region " downland file "
    ''' <summary>
    ''' Folder of the executing assembly, set once by the constructor.
    ''' </summary>
    Private path_app_many As String
    ''' <summary>
    ''' Source address for the download, rebuilt from the date text on each Get_many call.
    ''' </summary>
    Private path_app_many_code As String
    ''' <summary>
    ''' Local file the page is saved to and read back from; every instance loaded from the same
    ''' folder uses this same name.
    ''' </summary>
    Private path_app_many_html As String

    Public Sub New()
        Dim appname As String
        appname = System.Reflection.Assembly.GetExecutingAssembly.Location
        ' Keeps the folder without a trailing separator, e.g. "C:\lib\Many.dll" gives "C:\lib".
        path_app_many = System.IO.Path.GetDirectoryName(appname)
        path_app_many_html = path_app_many & "\app-many.html"
    End Sub

    ''' <summary>
    ''' ANSI entry point of URLDownloadToFile. The call blocks until the transfer ends and returns
    ''' an HRESULT, where zero means success; the pointer-sized arguments are declared Integer and
    ''' are passed as 0 by the one caller here.
    ''' </summary>
    Private Declare Function URLDownloadToFile Lib "urlmon" Alias _
           "URLDownloadToFileA" (ByVal pCaller As Integer, _
            ByVal szURL As String, ByVal szFileName As String, _
            ByVal dwReserved As Integer, _
            ByVal lpfnCB As Integer) As Integer

    ''' <summary>
    ''' Both events are raised synchronously inside DownloadFile before it returns, so handlers run
    ''' on the caller's thread.
    ''' </summary>
    Public Event ErrorDownload(ByVal FromPathName As String, ByVal ToPathName As String)
    Public Event DownloadComplete(ByVal FromPathName As String, ByVal ToPathName As String)

    ''' <summary>
    ''' Returns a boxed Boolean: True when the native call returns zero, otherwise False, with the
    ''' matching event raised first.
    ''' </summary>
    Public Function DownloadFile(ByVal FromPathName As String, _
                             ByVal ToPathName As String, _
                             ByVal idTextbox As Integer) As Object
        If URLDownloadToFile(0, FromPathName, ToPathName, 0, 0) = 0 Then
            DownloadFile = True
            RaiseEvent DownloadComplete(FromPathName, ToPathName)
        Else
            DownloadFile = False
            RaiseEvent ErrorDownload(FromPathName, ToPathName)
        End If
    End Function
#End Region

#Region " Function "
    ''' <summary>
    ''' Downloads, parses and cleans up in one blocking call, returning either the delimited record
    ''' or the fallback markup.
    ''' </summary>
    Public Function Get_many() As String
        Dim outhtml As String = String.Empty
        Dim Today As String
        ' Takes the first ten characters of the current culture's date-and-time text, which drops
        ' the time only when that culture writes the date in exactly ten characters; the same text
        ' also leads the result.
        Today = Left(Date.Today.ToString, 10)
        path_app_many_code = "" & Today
        ' The download result is ignored. If nothing was saved, ReadAllText below throws and the
        ' Catch supplies the fallback; because the Finally deletes the file each time, a failed
        ' download normally finds no older page to read.
        DownloadFile(path_app_many_code, path_app_many_html, 3)
        Dim fileReader
        Dim r As Match
        Dim [old] As String
        Dim finalString As String
        Try
            fileReader = System.IO.File.ReadAllText(path_app_many_html)
            Dim g As String = String.Empty
            ' The record starts with the date and the "<::>" marker. Each later field is appended
            ' with its own trailing separator, ";" for most of them and "</span>::>" for some.
            g = Today + "<::>"
            [old] = "<img src=""([^""]*)"
            ' Each pattern's group takes the value after it, up to the closing quote or the next
            ' tag. Every later match scans on from the end of the one before, so a pattern that
            ' repeats finds its next occurrence.
            r = Regex.Match(CStr(fileReader), [old])
            ' With no match, Groups(1) gives an empty string instead of throwing, so the field
            ' stays blank and the line keeps its shape.
            finalString = r.Groups(1).ToString
            g = g & finalString + ";"
            [old] = "<span id=""many_sum"">([^<]*)"
            ' The search starts at r.Index + r.Length: a previous match at index 120 with length
            ' 30 starts this search at 150. A failed match reports Index 0 and Length 0, so after
            ' a miss the next pattern searches from the start of the text again and may take a
            ' value that lies before the miss.
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            ' This field is closed with "</span>::>" instead of ";", which sets it apart from the
            ' fields that follow.
            g = g & finalString + "</span>::>"
            [old] = "title=""([^""]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + ";"
            [old] = "title:""([^""]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + ";"
            [old] = "<a href=""([^""]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            ' The captured link gets a fixed absolute prefix, so a relative href becomes a full
            ' address; with no match, only the prefix is written.
            g = g & "http://best.ligastavok.ru" + finalString + ";"
            ' Two image searches run back to back; the second starts after the first, so they take
            ' consecutive img tags.
            [old] = "<img src=""([^""]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + ";"
            [old] = "<img src=""([^""]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + ";"
            [old] = "<span class=""([^""]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + ";"
            [old] = "rider=""([^""]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + ";"
            [old] = "title=""([^""]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + ";"
            [old] = "title=""([^""]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + ";"
            ' Repeated patterns such as this one take successive occurrences, so the order of
            ' these blocks decides which occurrence fills each field. Moving or removing one block
            ' shifts every later value.
            [old] = """source"">([^<]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + ";"
            [old] = """source"">([^<]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + ";"

            ' Requires a literal &nbsp; right after the closing >, and the entity is left out of
            ' the captured value; an element without it does not match here.
            [old] = """result-many"">&nbsp;([^<]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + ";"
            [old] = """source"">([^<]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + ";"
            [old] = """result-many"">([^<]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + ";"
            [old] = """source"">([^<]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + ";"
            [old] = """source"">([^<]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + ";"


            [old] = """source"">([^<]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + ";"
            [old] = """result-many"">&nbsp;([^<]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + ";"
            [old] = """source"">([^<]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + ";"
            [old] = """result-many"">&nbsp;([^<]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + ";"
            ' Matches the literal text title:: followed by a quote, unlike the title= and title:
            ' patterns used earlier.
            [old] = "title::""([^""]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + ";"
            [old] = """source"">([^<]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + ";"
            [old] = """result-many"">([^<]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + ";"
            [old] = """text-gray"">([^<]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + ";"
            [old] = """result-many"">([^<]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + ";"
            [old] = """source"">([^<]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + ";"
            [old] = """result-many"">([^<]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            ' From here on, every field ends with "</span>::>" instead of ";".
            g = g & finalString + "</span>::>"
            [old] = """text-gray"">([^<]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + "</span>::>"
            [old] = """result-many"">([^<]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + "</span>::>"
            [old] = """source"">([^<]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + "</span>::>"
            [old] = """result-many"">([^<]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + "</span>::>"
            [old] = "<span class=""wood"">([^<]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + "</span>::>"
            [old] = "<span class=""game-status"">([^<]*)"
            r = New Regex([old]).Match(CStr(fileReader), r.Index + r.Length)
            finalString = r.Groups(1).ToString
            g = g & finalString + "</span>::>"
            ' Reached only when no step threw. A missing match never throws, so a page lacking
            ' some elements still gives a full-length record with blank fields.
            outhtml = g.ToString()

        Catch ex As Exception
            ' Any exception, including a missing or unreadable file, replaces the whole record
            ' with this fixed markup.
            outhtml = "<span>н/д</span>"
        Finally
            ' Deleting in Finally runs on success and on failure alike, so a later call does not
            ' read the page saved by this one.
            If System.IO.File.Exists(path_app_many_html) Then
                System.IO.File.Delete(path_app_many_html)
            End If
            ' Assigning the return value here sets it on both the success path and the exception
            ' path.
            Get_many = outhtml
        End Try
    End Function
#End Region
End Class
