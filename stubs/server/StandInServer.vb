Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Stand-in for the servers that the downloads name (the forecast informer and the page that
''' Get_many reads), which can't be reached from here. It serves the files of one folder by the
''' request's path, whatever the host, answers 404 for what the folder lacks, and listens on
''' 127.0.0.1 only. Pointing http_proxy at it sends the downloads here.
''' </summary>
Public Module StandInServer
    ''' <summary>
    ''' StandInServer.exe folder port
    ''' </summary>
    Public Sub Main(ByVal args() As String)
        Start(args(0), CInt(args(1)))
        Console.WriteLine("Serving " & args(0) & " on http://127.0.0.1:" & args(1) & "/")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Serves the folder in the background until the listener that it gives back is stopped.
    ''' </summary>
    Public Function Start(ByVal folder As String, ByVal port As Integer) As TcpListener
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Dim worker As New Threading.Thread(Sub() Serve(listener, folder))
        worker.IsBackground = True
        worker.Start()
        Return listener
    End Function

    Private Sub Serve(ByVal listener As TcpListener, ByVal folder As String)
        Do
            Dim client As TcpClient
            Try
                client = listener.AcceptTcpClient()
            Catch ex As SocketException
                Return
            Catch ex As ObjectDisposedException
                Return
            End Try
            Using client
                Dim stream As NetworkStream = client.GetStream()
                Dim reader As New IO.StreamReader(stream)
                Dim requestLine As String = reader.ReadLine()
                Dim header As String = reader.ReadLine()
                Do While Not String.IsNullOrEmpty(header)
                    header = reader.ReadLine()
                Loop
                ' Through a proxy the target is a whole URL; only its path counts.
                Dim target As String = requestLine.Split(" "c)(1)
                Dim path As String = If(target.StartsWith("/"), target, New Uri(target).AbsolutePath)
                path = Uri.UnescapeDataString(path.Split("?"c)(0))
                If path.EndsWith("/") Then path &= "index.html"
                Dim file As String = IO.Path.Combine(folder, path.TrimStart("/"c))
                Dim status As String = "200 OK"
                Dim body() As Byte
                If IO.File.Exists(file) Then
                    body = IO.File.ReadAllBytes(file)
                Else
                    status = "404 Not Found"
                    body = Text.Encoding.ASCII.GetBytes("Not found")
                End If
                Dim head() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(head, 0, head.Length)
                stream.Write(body, 0, body.Length)
            End Using
        Loop
    End Sub
End Module
