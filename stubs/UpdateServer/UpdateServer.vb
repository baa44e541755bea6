' A stand-in for the vendor's update server, which cannot be reached here. It listens on
' 127.0.0.1 at the port given first on its command line and answers GET
' /downloads/app6/version.txt and /downloads/app6/changes.txt with the files of those names in
' the folder given second; anything else gets 404. The control reaches it as its proxy
' (http_proxy=http://127.0.0.1:PORT), so the control's URLs stay as they are.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Public Module UpdateServer

    Private ReadOnly Served As String() = {"/downloads/app6/version.txt", "/downloads/app6/changes.txt"}

    Sub Main(ByVal args() As String)
        Serve(Integer.Parse(args(0)), args(1))
    End Sub

    ''' <summary>Answers one request a connection, until the process ends.</summary>
    Public Sub Serve(ByVal port As Integer, ByVal folder As String)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("Update server stand-in on 127.0.0.1:" & port & ", serving " & folder)
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Dim stream As NetworkStream = client.GetStream()
                Dim reader As New StreamReader(stream, Encoding.ASCII)
                ' Through a proxy the request line names the whole URL:
                ' GET http://www.vendor.example/downloads/app6/version.txt HTTP/1.1
                Dim request As String() = reader.ReadLine().Split(" "c)
                While reader.ReadLine() <> ""
                End While
                Dim path As String = New Uri(New Uri("http://127.0.0.1/"), request(1)).AbsolutePath
                Dim status As String = "404 Not Found"
                Dim body As Byte() = New Byte() {}
                If request(0) = "GET" AndAlso Served.Contains(path) Then
                    status = "200 OK"
                    body = File.ReadAllBytes(System.IO.Path.Combine(folder, System.IO.Path.GetFileName(path)))
                End If
                Dim head As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(head, 0, head.Length)
                stream.Write(body, 0, body.Length)
                Console.WriteLine(request(0) & " " & request(1) & " " & status)
            End Using
        Loop
    End Sub

End Module
