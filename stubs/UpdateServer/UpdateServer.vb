' Stand-in, not the real thing: the vendor's update server (www.vendor.example, vendor.example) can't
' be had here. This answers as an HTTP proxy on 127.0.0.1 would: requests come with absolute URIs
' (GET http://www.vendor.example/products/soft/usbpctrev HTTP/1.1) and are served from FOLDER by
' path, whatever the host. The first line printed names the address it listens on (PORT 0 takes a free
' port); then each request line is printed.
' Usage: mono UpdateServer.exe FOLDER PORT, then start the program with http_proxy=http://127.0.0.1:PORT

Module UpdateServer
    Sub Main(args As String())
        Dim listener As New System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, CInt(args(1)))
        listener.Start()
        Console.WriteLine("Serving " & args(0) & " on " & listener.LocalEndpoint.ToString())
        Do
            Using client As System.Net.Sockets.TcpClient = listener.AcceptTcpClient()
                Dim stream As System.Net.Sockets.NetworkStream = client.GetStream()
                Dim reader As New System.IO.StreamReader(stream)
                Dim requestLine As String = reader.ReadLine()
                Console.WriteLine(requestLine)
                Do Until String.IsNullOrEmpty(reader.ReadLine())
                Loop
                Dim file As String = System.IO.Path.Combine(args(0), Uri.UnescapeDataString(New Uri(requestLine.Split(" "c)(1)).AbsolutePath).TrimStart("/"c))
                Dim body As Byte() = If(System.IO.File.Exists(file), System.IO.File.ReadAllBytes(file), New Byte() {})
                Dim head As String = If(System.IO.File.Exists(file), "200 OK", "404 Not Found")
                Dim headBytes As Byte() = System.Text.Encoding.ASCII.GetBytes("HTTP/1.1 " & head & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(headBytes, 0, headBytes.Length)
                stream.Write(body, 0, body.Length)
            End Using
        Loop
    End Sub
End Module
