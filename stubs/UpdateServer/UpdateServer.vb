' Stand-in for the program's update server (updates.example): serves the files of
' a folder over HTTP on 127.0.0.1, which the program reaches through http_proxy.
' A request gets the file named by the last segment of its path, read anew each
' time, or 404.   Usage: UpdateServer.exe <port> <folder>
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module UpdateServer
    Sub Main(ByVal args() As String)
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Do
            Using client As TcpClient = listener.AcceptTcpClient(), stream As NetworkStream = client.GetStream()
                Dim reader As New StreamReader(stream, Encoding.ASCII)
                Dim target As String = reader.ReadLine().Split(" "c)(1)
                Do While reader.ReadLine() <> ""
                Loop
                Dim name As String = Uri.UnescapeDataString(target.Substring(target.LastIndexOf("/"c) + 1))
                Dim status As String = "200 OK"
                Dim body() As Byte
                If name <> "" AndAlso File.Exists(Path.Combine(args(1), name)) Then
                    body = File.ReadAllBytes(Path.Combine(args(1), name))
                Else
                    status = "404 Not Found"
                    body = Encoding.ASCII.GetBytes(status)
                End If
                Dim head() As Byte = Encoding.ASCII.GetBytes("HTTP/1.0 " & status & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(head, 0, head.Length)
                stream.Write(body, 0, body.Length)
            End Using
        Loop
    End Sub
End Module
