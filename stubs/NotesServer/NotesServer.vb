' Stand-in for the vendor's update server, which can't be had here: serves the files of one
' folder over HTTP on 127.0.0.1. The program reaches it through http_proxy, so a request names
' the vendor's full address, and only the file name at its end is looked up in the folder.
' Usage: mono NotesServer.exe FOLDER [PORT]   (port 8111 by default)
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module NotesServer

    Sub Main(ByVal args As String())
        Dim folder As String = args(0)
        Dim port As Integer = If(args.Length > 1, CInt(args(1)), 8111)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("Serving " & folder & " on 127.0.0.1:" & port)
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Dim stream As NetworkStream = client.GetStream()
                Dim reader As New StreamReader(stream, Encoding.ASCII)
                Dim requestLine As String = reader.ReadLine()
                Dim header As String = reader.ReadLine()
                Do While Not String.IsNullOrEmpty(header)
                    header = reader.ReadLine()
                Loop
                Dim target As New Uri(New Uri("http://localhost/"), requestLine.Split(" "c)(1))
                Dim file As String = Path.Combine(folder, Path.GetFileName(target.AbsolutePath))
                Dim status As String = "200 OK"
                Dim body As Byte()
                If Path.GetFileName(target.AbsolutePath) <> "" AndAlso IO.File.Exists(file) Then
                    body = IO.File.ReadAllBytes(file)
                Else
                    status = "404 Not Found"
                    body = Encoding.ASCII.GetBytes("Not found")
                End If
                Dim head As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & _
                    "Content-Type: text/plain" & vbCrLf & "Content-Length: " & body.Length & vbCrLf & _
                    "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(head, 0, head.Length)
                stream.Write(body, 0, body.Length)
            End Using
        Loop
    End Sub

End Module
