' Stand-in for the download servers the program reads from: the vendor's (downloads.example, with
' the online version file) and the tool vendors'. Serves the files of one folder at the request's
' URL-decoded path over HTTP (port 80) and HTTPS (port 443) on 127.0.0.1, whatever the host name,
' and answers 404 for anything else.
' Usage: Server.exe <folder> <certificate.pfx>
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Authentication
Imports System.Security.Cryptography.X509Certificates
Imports System.Threading

Module Server
    Private Root As String
    Private Certificate As X509Certificate2

    Sub Main(args As String())
        Root = Path.GetFullPath(args(0))
        Certificate = New X509Certificate2(args(1), "")
        Dim https As New Thread(Sub() Listen(443, True))
        https.Start()
        Listen(80, False)
    End Sub

    Private Sub Listen(port As Integer, secure As Boolean)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Do
            Dim client = listener.AcceptTcpClient()
            ThreadPool.QueueUserWorkItem(Sub() Serve(client, secure))
        Loop
    End Sub

    Private Sub Serve(client As TcpClient, secure As Boolean)
        Using client
            Try
                Dim stream As Stream = client.GetStream()
                If secure Then
                    Dim ssl As New SslStream(stream)
                    ssl.AuthenticateAsServer(Certificate, False, SslProtocols.Tls12, False)
                    stream = ssl
                End If
                Dim reader As New StreamReader(stream, Text.Encoding.ASCII)
                Dim request = reader.ReadLine().Split(" "c)
                Do Until String.IsNullOrEmpty(reader.ReadLine())
                Loop

                Dim file = Path.Combine(Root, Uri.UnescapeDataString(request(1).Split("?"c)(0)).TrimStart("/"c))
                Dim found = IO.File.Exists(file)
                Dim body = If(found, IO.File.ReadAllBytes(file), Text.Encoding.ASCII.GetBytes("not found"))
                Dim header = Text.Encoding.ASCII.GetBytes(String.Format("HTTP/1.1 {0}{1}Content-Length: {2}{1}Connection: close{1}{1}",
                                                                        If(found, "200 OK", "404 Not Found"), vbCrLf, body.Length))
                stream.Write(header, 0, header.Length)
                If request(0) <> "HEAD" Then stream.Write(body, 0, body.Length)
                stream.Flush()
                Console.WriteLine("{0} {1} {2}", request(0), request(1), If(found, 200, 404))
            Catch ex As Exception
                Console.Error.WriteLine(ex.Message)
            End Try
        End Using
    End Sub
End Module
