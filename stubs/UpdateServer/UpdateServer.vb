' Stand-in for the update server that the options dialog asks whether a newer version exists.
' It listens on a loopback port and answers a GET of /ajax/version.php with "current" when the
' query's version is the newest, else with the newest version; anything else gets 404.
' Start: mono UpdateServer.exe <port> <newest version>
' The program reaches it through http_proxy=http://127.0.0.1:<port>, so the request line may
' hold the whole URL instead of the path.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module UpdateServer
    Sub Main(ByVal args() As String)
        Dim newest As String = args(1)
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("Listening on " & listener.LocalEndpoint.ToString())
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Dim stream As NetworkStream = client.GetStream()
                Dim reader As New StreamReader(stream, Encoding.ASCII)
                Dim request() As String = reader.ReadLine().Split(" "c)
                While reader.ReadLine() <> ""
                End While

                Dim status As String = "404 Not Found"
                Dim body As String = ""
                Dim target As New Uri(New Uri("http://localhost/"), request(1))
                If request(0) = "GET" And target.AbsolutePath = "/ajax/version.php" Then
                    status = "200 OK"
                    body = newest
                    For Each pair As String In target.Query.TrimStart("?"c).Split("&"c)
                        If pair = "version=" & Uri.EscapeDataString(newest) Then body = "current"
                    Next
                End If

                Console.WriteLine(request(0) & " " & request(1) & " -> " & status & " " & body)
                Dim content() As Byte = Encoding.UTF8.GetBytes(body)
                Dim head() As Byte = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Type: text/plain" & vbCrLf & "Content-Length: " & content.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(head, 0, head.Length)
                stream.Write(content, 0, content.Length)
            End Using
        Loop
    End Sub
End Module
