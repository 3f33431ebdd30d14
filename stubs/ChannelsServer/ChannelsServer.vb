' Stand-in for the program's channels server (www.channels.example), which can't be had here.
' Start: mono ChannelsServer.exe PORT [LOCKEDSERIAL ...]; it listens on 127.0.0.1:PORT and the program
' reaches it through http_proxy=http://127.0.0.1:PORT.
' tvupdate.aspx answers the channel list of channels.txt, or "seriallocked" for a serial it was told is locked.
' register.aspx stands for a licence server and refuses every code.
Module ChannelsServer

    Sub Main(ByVal args() As String)
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Do
            Using client As Net.Sockets.TcpClient = listener.AcceptTcpClient()
                Dim stream As IO.Stream = client.GetStream()
                Dim reader As New IO.StreamReader(stream)
                Dim url As String = Split(reader.ReadLine(), " ")(1)
                While reader.ReadLine() <> ""
                End While
                Dim body() As Byte = Text.Encoding.UTF8.GetBytes(Answer(url, args.Skip(1)))
                Dim head As String = "HTTP/1.0 200 OK" & vbCrLf & "Content-Type: text/html; charset=utf-8" & vbCrLf & "Content-Length: " & body.Length & vbCrLf & vbCrLf
                stream.Write(Text.Encoding.ASCII.GetBytes(head), 0, head.Length)
                stream.Write(body, 0, body.Length)
            End Using
        Loop
    End Sub

    Function Answer(ByVal url As String, ByVal locked As IEnumerable(Of String)) As String
        Dim request As New Uri(New Uri("http://www.channels.example/"), url)
        If request.AbsolutePath.EndsWith("/register.aspx") Then Return "wrong code"
        If locked.Contains(Web.HttpUtility.ParseQueryString(request.Query)("srl")) Then Return "seriallocked"
        ' channels.txt holds the sections Countries, Tv and Radio, one item a line
        Dim data As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "channels.txt")
        Return Join(IO.File.ReadAllLines(data).Where(Function(line) line.Trim <> "").ToArray, "<br>") & "<br>End"
    End Function

End Module
