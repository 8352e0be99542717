' Stand-in for the Facebook Graph server, which this machine cannot reach. Mono's WebRequest sends
' it the requests of http://graph.facebook.com when http_proxy names it; it listens on 127.0.0.1 at
' the port given as its argument and answers /USER/picture?width=W&height=H with a JPEG of that size
' that it draws for USER: the user name on a plain ground.
Imports System.Drawing
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions

Public Module Graph

    ' Set by a test's own call: answer without Content-Length, as a streaming server does.
    Public LengthUnsent As Boolean

    Public Sub Main(args As String())
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Do
            Using client = listener.AcceptTcpClient(), stream = client.GetStream()
                Dim reader As New StreamReader(stream)
                Dim target = New Uri(New Uri("http://graph.facebook.com"), reader.ReadLine().Split(" "c)(1))
                Do While reader.ReadLine() <> ""
                Loop
                Dim picture = Regex.Match(target.AbsolutePath & target.Query, "^/([^/]+)/picture\?width=(\d+)&height=(\d+)$")
                Dim body = If(picture.Success, Draw(Uri.UnescapeDataString(picture.Groups(1).Value), CInt(picture.Groups(2).Value), CInt(picture.Groups(3).Value)), New Byte() {})
                Dim head = Encoding.ASCII.GetBytes(If(picture.Success, "HTTP/1.1 200 OK", "HTTP/1.1 404 Not Found") & vbCrLf &
                    "Content-Type: image/jpeg" & vbCrLf & If(LengthUnsent, "", "Content-Length: " & body.Length & vbCrLf) & "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(head, 0, head.Length)
                stream.Write(body, 0, body.Length)
            End Using
        Loop
    End Sub

    Private Function Draw(user As String, width As Integer, height As Integer) As Byte()
        Using picture As New Bitmap(width, height), canvas = Graphics.FromImage(picture), jpeg As New MemoryStream()
            canvas.Clear(Color.SteelBlue)
            canvas.DrawString(user, New Font(FontFamily.GenericSansSerif, height / 10.0F), Brushes.White, 0, height / 2.0F)
            picture.Save(jpeg, Imaging.ImageFormat.Jpeg)
            Return jpeg.ToArray()
        End Using
    End Function

End Module
