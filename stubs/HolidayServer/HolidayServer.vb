' Stand-in for the school holidays server, which cannot be had here. It serves the files of a
' folder over HTTP on a loopback port. The program reaches it as its HTTP proxy (http_proxy), so
' the path of the address the program asks for is looked up in that folder.
Public Module HolidayServer

    ''' <summary>HolidayServer.exe port folder: serves until stopped.</summary>
    Public Sub Main(ByVal args() As String)
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("HolidayServer: http://127.0.0.1:" & args(0) & "/ serves " & args(1))
        Serve(listener, args(1))
    End Sub

    ''' <summary>Answers each request with the file its path names, or 404.</summary>
    Public Sub Serve(ByVal listener As TcpListener, ByVal sFolder As String)
        Dim sRoot As String = Path.GetFullPath(sFolder)
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Dim stream As NetworkStream = client.GetStream()
                Dim reader As New StreamReader(stream)
                Dim sRequest() As String = (reader.ReadLine() & " ").Split(" "c)
                Dim sHeader As String
                Do
                    sHeader = reader.ReadLine()
                Loop Until String.IsNullOrEmpty(sHeader)
                Dim sPath As String = sRequest(1)
                If Uri.IsWellFormedUriString(sPath, UriKind.Absolute) Then sPath = New Uri(sPath).AbsolutePath
                Dim sFile As String = Path.GetFullPath(Path.Combine(sRoot, Uri.UnescapeDataString(sPath).TrimStart("/"c)))
                Dim body() As Byte = New Byte() {}
                Dim sStatus As String = "404 Not Found"
                If sFile.StartsWith(sRoot) AndAlso File.Exists(sFile) Then
                    body = File.ReadAllBytes(sFile)
                    sStatus = "200 OK"
                End If
                Dim head() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.0 " & sStatus & vbCrLf & _
                    "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(head, 0, head.Length)
                stream.Write(body, 0, body.Length)
                Console.WriteLine(sRequest(0) & " " & sRequest(1) & " " & sStatus)
            End Using
        Loop
    End Sub

End Module
