' Stand-in for the directory sites and the licence server: a small HTTP server on this machine that
' the program reaches as its proxy (http_proxy). It serves the files of pages/ by the last part of
' the requested path, and answers the licence check /yomiseo/getactys.php with "Free" to every key.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Public Class Site
    Private ReadOnly listener As TcpListener
    Private ReadOnly pages As String

    Public Sub New(ByVal port As Integer)
        pages = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "pages")
        listener = New TcpListener(IPAddress.Loopback, port)
    End Sub

    Public ReadOnly Property Port() As Integer
        Get
            Return CType(listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public Sub Start()
        listener.Start()
        Dim t As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
        t.Start()
    End Sub

    Public Sub [Stop]()
        listener.Stop()
    End Sub

    Private Sub Serve()
        Do
            Dim client As TcpClient
            Try
                client = listener.AcceptTcpClient()
            Catch ex As SocketException
                Exit Sub
            End Try
            Using client
                Answer(client.GetStream())
            End Using
        Loop
    End Sub

    Private Sub Answer(ByVal stream As NetworkStream)
        Dim reader As New StreamReader(stream, Encoding.ASCII)
        Dim request As String = reader.ReadLine()
        Do While reader.ReadLine() <> ""
        Loop
        Dim target As New Uri(New Uri("http://localhost/"), request.Split(" "c)(1))
        Dim status As String = "200 OK"
        Dim body As Byte()
        If target.AbsolutePath = "/yomiseo/getactys.php" Then
            body = Encoding.UTF8.GetBytes("Free")
        Else
            Dim file As String = Path.Combine(pages, Path.GetFileName(target.AbsolutePath))
            If IO.File.Exists(file) Then
                body = IO.File.ReadAllBytes(file)
            Else
                status = "404 Not Found"
                body = Encoding.UTF8.GetBytes("<html><body><h1>Page Not Found</h1></body></html>")
            End If
        End If
        Dim head As Byte() = Encoding.ASCII.GetBytes("HTTP/1.0 " & status & vbCrLf & "Content-Type: text/html; charset=utf-8" & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        stream.Write(head, 0, head.Length)
        stream.Write(body, 0, body.Length)
    End Sub

    Public Shared Sub Main(ByVal args As String())
        Dim s As New Site(CInt(args(0)))
        s.Start()
        Console.WriteLine("stand-in site on port " & s.Port)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Class
