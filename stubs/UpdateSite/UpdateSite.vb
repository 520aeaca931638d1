' Stand-in for the update site that Version.Main and Version.DownloadNewVersion reach: serves the
' files of a folder over HTTP on 127.0.0.1. The program reaches it as its HTTP proxy
' (http_proxy=http://127.0.0.1:PORT), so each request line holds the absolute URL; the answer is
' the file that the URL's path names under the folder, or 404.
' Start: mono UpdateSite.exe FOLDER PORT
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

Public Module UpdateSite

    Sub Main(ByVal args As String())
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(1)))
        listener.Start()
        Serve(listener, args(0))
    End Sub

    Public Sub Serve(ByVal listener As TcpListener, ByVal folder As String)
        Do
            Using client = listener.AcceptTcpClient(), stream = client.GetStream()
                Dim reader As New StreamReader(stream)
                Dim url = New Uri(reader.ReadLine().Split(" "c)(1))
                Do While reader.ReadLine() <> ""
                Loop
                Dim file = Path.Combine(folder, Uri.UnescapeDataString(url.AbsolutePath.TrimStart("/"c)))
                Dim found = IO.File.Exists(file)
                Dim body = If(found, IO.File.ReadAllBytes(file), New Byte() {})
                Dim head = Text.Encoding.ASCII.GetBytes(If(found, "HTTP/1.1 200 OK", "HTTP/1.1 404 Not Found") & vbCrLf &
                    "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(head, 0, head.Length)
                stream.Write(body, 0, body.Length)
            End Using
        Loop
    End Sub
End Module
