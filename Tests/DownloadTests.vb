Imports System.IO

''' <summary>
''' Serves a folder of made-up files through the stand-in server, and points http_proxy at it for
''' the whole test run, so no download leaves this machine.
''' </summary>
Public NotInheritable Class StandInServerFixture
    Implements IDisposable
    ''' <summary>
    ''' A fresh random folder under the temp path per fixture, removed with all its contents in
    ''' Dispose.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly listener As Net.Sockets.TcpListener

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Folder, "xml"))
        ' Port 0 lets the system choose a free port, read back from LocalEndpoint for the proxy
        ' address.
        listener = StandInServer.StandInServer.Start(Folder, 0)
        ' Requests to example.invalid reach the local server through this proxy variable, and it
        ' answers from Folder by path.
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & CType(listener.LocalEndpoint, Net.IPEndPoint).Port)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Stop()
        Directory.Delete(Folder, True)
    End Sub
End Class

''' <summary>
''' Class_prognoz and Class_many as the examples use them.
''' </summary>
Public Class DownloadTests
    Implements IClassFixture(Of StandInServerFixture)
    ''' <summary>
    ''' xUnit builds one fixture for the whole class and passes it to each test's constructor, so
    ''' every test here shares the folder and the server.
    ''' </summary>
    Private ReadOnly server As StandInServerFixture

    Public Sub New(ByVal server As StandInServerFixture)
        Me.server = server
    End Sub

    ''' <summary>
    ''' A forecast file for city code 27612 with the given number of periods, named p1, p2, ...
    ''' </summary>
    Private Sub ServeForecast(ByVal periods As Integer)
        ' Period k gets tod pk and PHENOMENA and TEMPERATURE value k, so the periods can be told
        ' apart in the text; the other fields are the same in each. For periods = 2 the file holds
        ' tod p1, then tod p2.
        Dim xml As String = "<MMWEATHER><REPORT><TOWN index=""27612"">"
        For k As Integer = 1 To periods
            xml &= "<FORECAST tod=""p" & k & """ tc80=""t"" hmod80=""h"" wc80=""w"" wdirc80=""d"" wrumb80=""r"" wfrd80=""f"">" &
                   "<PHENOMENA value=""" & k & """ fraction=""4"" min=""0"" vmax=""1""/><TEMPERATURE value=""" & k & """ fraction=""C""/>" &
                   "<PRESSURE value=""745"" fraction=""mm""/><HEAT value=""10"" fraction=""km"" hmin=""2""/>" &
                   "<WIND value=""3"" fraction=""m/s""/><RELWET value=""80"" fraction=""%""/></FORECAST>"
        Next
        ' Any earlier forecast file is overwritten, so each test serves the file it needs before
        ' asking.
        File.WriteAllText(Path.Combine(server.Folder, "xml", "27612_1.xml"), xml & "</TOWN></REPORT></MMWEATHER>")
    End Sub

    ''' <summary>
    ''' Path of a file next to the assembly of the given type, used to check that no downloaded copy
    ''' is left there.
    ''' </summary>
    Private Shared Function Beside(ByVal type As Type, ByVal name As String) As String
        Return Path.Combine(Path.GetDirectoryName(type.Assembly.Location), name)
    End Function

    Private Const NoData As String = "Não há dados disponíveis."

    <Fact>
    Public Sub TheForecastOfTheChosenPeriodsIsJoinedInOrder()
        ServeForecast(4)
        ' The city argument is the code followed by a name; periods 1 and 3 of 4 are chosen.
        Dim text As String = New Prognoz.Class_prognoz().Get_prognoz("27612 Cidade", True, False, True, False)
        ' The text starts with the name from the argument, then the first chosen period's tod,
        ' tc80 and hmod80 values: p1, t, h.
        Assert.StartsWith("PREVISÃO DO TEMPO NA CIDADE DE Cidade. ELE SERÁ ENTRE AS  p1, t, h.", text)
        Assert.Contains("Direção do vento é NORTE-LESTE.", text)
        ' Chosen periods appear in file order, p3 after p1, and the unchosen p2 and p4 not at all.
        Assert.True(text.IndexOf("ENTRE AS  p3") > text.IndexOf("ENTRE AS  p1"))
        Assert.DoesNotContain("p2", text)
        Assert.DoesNotContain("p4", text)
        Assert.False(File.Exists(Beside(GetType(Prognoz.Class_prognoz), "prognoz.xml")))
    End Sub

    <Fact>
    Public Sub WithNoPeriodOrNoGoodFileTheForecastSaysSo()
        Dim prognoz As New Prognoz.Class_prognoz()
        ServeForecast(4)
        ' With no period chosen the answer asks for one.
        Assert.Equal("Selecione qual turno você quer obter a previsão do dia!", prognoz.Get_prognoz("27612 Cidade", False, False, False, False))
        ' A code with no name after it, and a code with no file served, both give the no-data
        ' text.
        Assert.Equal(NoData, prognoz.Get_prognoz("27612", True, False, False, False))
        Assert.Equal(NoData, prognoz.Get_prognoz("99999 Nenhuma", True, False, False, False))
        ServeForecast(5)
        ' Five periods where four are looked for also gives no data.
        Assert.Equal(NoData, prognoz.Get_prognoz("27612 Cidade", True, False, False, False))
        ' A file with no REPORT or TOWN gives no data as well, not an exception.
        File.WriteAllText(Path.Combine(server.Folder, "xml", "27612_1.xml"), "<MMWEATHER><FORECAST tod=""p1""/>")
        Assert.Equal(NoData, prognoz.Get_prognoz("27612 Cidade", True, False, False, False))
        Assert.False(File.Exists(Beside(GetType(Prognoz.Class_prognoz), "prognoz.xml")))
    End Sub

    <Fact>
    Public Sub PrognozDownloadFileAnswersAndRaisesItsEvent()
        ServeForecast(1)
        Dim prognoz As New Prognoz.Class_prognoz()
        Dim events As New List(Of String)
        AddHandler prognoz.DownloadComplete, Sub(from, [to]) events.Add("complete " & from)
        AddHandler prognoz.ErrorDownload, Sub(from, [to]) events.Add("error " & from)
        Dim target As String = Path.Combine(server.Folder, "copy.xml")
        ' Prognoz's events get the source address first, and the test logs that one; CBool reads
        ' the returned object as the outcome.
        Assert.True(CBool(prognoz.DownloadFile("http://example.invalid/xml/27612_1.xml", target, 3)))
        Assert.Equal(File.ReadAllText(Path.Combine(server.Folder, "xml", "27612_1.xml")), File.ReadAllText(target))
        ' A missing file fails: False, no target file written, and ErrorDownload instead of
        ' DownloadComplete.
        Assert.False(CBool(prognoz.DownloadFile("http://example.invalid/none.xml", target & "2", 3)))
        Assert.False(File.Exists(target & "2"))
        ' One event per call, in call order.
        Assert.Equal({"complete http://example.invalid/xml/27612_1.xml", "error http://example.invalid/none.xml"}, events)
    End Sub

    <Fact>
    Public Sub ManyDownloadFileAnswersAndRaisesItsEvent()
        File.WriteAllText(Path.Combine(server.Folder, "page.html"), "<html></html>")
        Dim many As New Many_ru.Class_many()
        Dim events As New List(Of String)
        ' These handlers log the second argument, so the check shows that Class_many passes the
        ' target path there.
        AddHandler many.DownloadComplete, Sub(from, [to]) events.Add("complete " & [to])
        AddHandler many.ErrorDownload, Sub(from, [to]) events.Add("error " & [to])
        Dim target As String = Path.Combine(server.Folder, "copy.html")
        Assert.True(CBool(many.DownloadFile("http://example.invalid/page.html", target, 3)))
        Assert.Equal("<html></html>", File.ReadAllText(target))
        Assert.False(CBool(many.DownloadFile("http://example.invalid/none.html", target & "2", 3)))
        Assert.Equal({"complete " & target, "error " & target & "2"}, events)
    End Sub

    <Fact>
    Public Sub TodaysPageBecomesOneLineOrTheNoDataMark()
        ' The page is named by the date; with a dd.MM.yyyy culture that is a host alone, path "/".
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' The thread's culture is saved and put back in Finally, so later tests on this thread
        ' keep theirs.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ru-RU")
        Try
            Dim page As String = Path.Combine(server.Folder, "index.html")
            ' Each field once, in the order the steps take them; a repeated pattern takes the next.
            File.WriteAllText(page, "<img src=""a""><span id=""many_sum"">b</span><i title=""c"" x='title:""d""'></i>" &
                "<a href=""/e"">e</a><img src=""f""><img src=""g""><span class=""h"" rider=""i""><i title=""j""></i><i title=""k""></i></span>" &
                "<td class=""source"">l</td><td class=""source"">m</td><td class=""result-many"">&nbsp;n</td><td class=""source"">o</td>" &
                "<td class=""result-many"">p</td><td class=""source"">q</td><td class=""source"">r</td><td class=""source"">s</td>" &
                "<td class=""result-many"">&nbsp;t</td><td class=""source"">u</td><td class=""result-many"">&nbsp;v</td><i x='title::""w""'></i>" &
                "<td class=""source"">x</td><td class=""result-many"">y</td><td class=""text-gray"">z</td><td class=""result-many"">A</td>" &
                "<td class=""source"">B</td><td class=""result-many"">C</td><td class=""text-gray"">D</td><td class=""result-many"">E</td>" &
                "<td class=""source"">F</td><td class=""result-many"">G</td><span class=""wood"">H</span><span class=""game-status"">I</span>")
            Dim many As New Many_ru.Class_many()
            ' Today's date, then <::>, then the fields in page order joined by semicolons; the
            ' leading &nbsp; is gone from n, t and v, the relative href /e comes back with a fixed
            ' site prefix, and each of the last seven fields ends with </span>::>.
            Assert.Equal(Date.Today.ToString("dd.MM.yyyy") & "<::>a;b</span>::>c;d;http://best.ligastavok.ru/e;f;g;h;i;j;k;l;m;n;o;p;q;r;s;t;u;v;w;x;y;z;A;B;" &
                         "C</span>::>D</span>::>E</span>::>F</span>::>G</span>::>H</span>::>I</span>::>", many.Get_many())
            ' No copy of the page is left beside the library.
            Assert.False(File.Exists(Beside(GetType(Many_ru.Class_many), "app-many.html")))
            File.Delete(page)
            ' Once the page is gone the result is the no-data mark.
            Assert.Equal("<span>н/д</span>", many.Get_many())
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub
End Class
