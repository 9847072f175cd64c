' Stand-in for the suite's web servers (updates.example, www.suitehub.example), which aren't here.
' The programs keep their addresses and reach this server as their HTTP proxy (http_proxy):
' `WebServer.exe <port> <folder>` listens on 127.0.0.1:<port> (0: any free port; the line it prints
' names the port) and answers each GET http://<host>/<path> with the file <folder>/<host>/<path>,
' or 404 when there is none.
Module WebServer
    Sub Main(ByVal Args As String())
        Dim Folder As String = Path.GetFullPath(Args(1))
        Dim Listener As New TcpListener(IPAddress.Loopback, CInt(Args(0)))
        Listener.Start()
        Console.WriteLine("Serving " & Folder & " on 127.0.0.1:" & CType(Listener.LocalEndpoint, IPEndPoint).Port)
        Do
            Using Client As TcpClient = Listener.AcceptTcpClient(), Stream As NetworkStream = Client.GetStream()
                Dim Reader As New StreamReader(Stream)
                Dim Request As String() = Reader.ReadLine().Split(" "c)
                Do Until String.IsNullOrEmpty(Reader.ReadLine())
                Loop
                Dim Address As New Uri(Request(1))
                Dim Target As String = Path.Combine(Folder, Address.Host, Uri.UnescapeDataString(Address.AbsolutePath).TrimStart("/"c))
                Dim Body As Byte() = If(File.Exists(Target), File.ReadAllBytes(Target), Encoding.ASCII.GetBytes("Not Found"))
                Dim Head As Byte() = Encoding.ASCII.GetBytes(If(File.Exists(Target), "HTTP/1.0 200 OK", "HTTP/1.0 404 Not Found") & vbCrLf & "Content-Length: " & Body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                Stream.Write(Head, 0, Head.Length)
                Stream.Write(Body, 0, Body.Length)
                Console.WriteLine(Request(0) & " " & Address.ToString & " " & If(File.Exists(Target), 200, 404))
            End Using
        Loop
    End Sub
End Module
