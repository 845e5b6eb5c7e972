' STAND-IN for the update server at http://currentversion.manifest-author.example/, which cannot be
' reached from here. It listens on 127.0.0.1 at the port it is given and answers every HTTP GET,
' a proxy's absolute-URL request included, with the version text it is given:
'   mono UpdateServer.exe 8099 1.0.1.0
' The program reaches it through the proxy setting: http_proxy=http://127.0.0.1:8099
Module UpdateServer

    Sub Main(ByVal Arguments As String())
        Dim CurrentVersion As Byte() = Text.Encoding.ASCII.GetBytes(Arguments(1))
        Dim ReplyHead As Byte() = Text.Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Type: text/plain" & vbCrLf & "Content-Length: " & CurrentVersion.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        Dim Listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, Integer.Parse(Arguments(0)))

        Listener.Start()
        Console.WriteLine("Answering " & Arguments(1) & " on http://127.0.0.1:" & Arguments(0) & "/")
        Do
            Using Client As Net.Sockets.TcpClient = Listener.AcceptTcpClient(), ClientStream As Net.Sockets.NetworkStream = Client.GetStream(), Request As New IO.StreamReader(ClientStream)
                'The request line and headers end at the first empty line
                Do While Request.ReadLine() <> ""
                Loop
                ClientStream.Write(ReplyHead, 0, ReplyHead.Length)
                ClientStream.Write(CurrentVersion, 0, CurrentVersion.Length)
            End Using
        Loop
    End Sub

End Module
