' Stand-in web server for MultiWave: the internet radio stations and YouTube cannot be reached
' here. The program reaches this server through the http_proxy environment variable (Mono honours
' it for WebRequest/WebClient), so http requests carry absolute URLs. https comes as
' "CONNECT host:443": the server answers 200 and speaks TLS with the given certificate (made by
' start and tests/run for www.youtube.com and youtube.com), then reads the request inside and
' takes https://host/path as its URL. By URL:
' - a URL with "list=": a playlist page with a few data-video-id="..." entries;
' - a URL with "www.youtube.com/watch?": a watch page whose ytInitialPlayerResponse lists one mp4
'   format with a title, pointing back at this server (/videoplayback), which serves the media file;
' - any other URL: an endless MP3 stream (audio/mpeg), the MP3 file's frames looped.
' Usage: mono WebStandIn.exe <port, 0 for a free one> <file.mp3> <media file> <certificate.pfx>.
' It prints its port.
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Threading

Public Module Server
    ' MPEG Layer III bit rates (kbit/s) by header index, for MPEG 1 and for MPEG 2 and 2.5.
    Private ReadOnly BitRates1 As Integer() = {0, 32, 40, 48, 56, 64, 80, 96, 112, 128, 160, 192, 224, 256, 320}
    Private ReadOnly BitRates2 As Integer() = {0, 8, 16, 24, 32, 40, 48, 56, 64, 80, 96, 112, 128, 144, 160}

    ' Each frame with its playing time in seconds.
    Private ReadOnly mp3Frames As New List(Of Tuple(Of Byte(), Double))
    Private mediaFile As String
    Private certificate As X509Certificate2
    Private listener As TcpListener

    Sub Main(args As String())
        Console.WriteLine(Start(CInt(args(0)), args(1), args(2), args(3)))
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>Serves on background threads and returns the port it listens on.</summary>
    Public Function Start(port As Integer, mp3File As String, media As String, certificateFile As String) As Integer
        ReadFrames(File.ReadAllBytes(mp3File))
        mediaFile = media
        certificate = New X509Certificate2(certificateFile, "")
        listener = New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Dim accept As New Thread(Sub()
                                     Do
                                         Dim client = listener.AcceptTcpClient()
                                         Dim t As New Thread(Sub() Serve(client)) With {.IsBackground = True}
                                         t.Start()
                                     Loop
                                 End Sub) With {.IsBackground = True}
        accept.Start()
        Return CType(listener.LocalEndpoint, IPEndPoint).Port
    End Function

    Private Sub ReadFrames(data As Byte())
        Dim pos As Integer = 0
        ' An ID3v2 tag in front gives its size in four 7-bit bytes.
        If data.Length > 10 AndAlso Encoding.ASCII.GetString(data, 0, 3) = "ID3" Then
            pos = 10 + (CInt(data(6)) << 21 Or CInt(data(7)) << 14 Or CInt(data(8)) << 7 Or data(9))
        End If
        While pos + 4 <= data.Length
            Dim version As Integer = (data(pos + 1) >> 3) And 3 ' 3 = MPEG 1, 2 = MPEG 2, 0 = MPEG 2.5
            Dim rateIndex As Integer = (data(pos + 2) >> 2) And 3
            Dim bitIndex As Integer = data(pos + 2) >> 4
            ' A Layer III frame header: 11 sync bits, then valid version, layer, rate and bit rate.
            If data(pos) = &HFF AndAlso (data(pos + 1) And &HE0) = &HE0 AndAlso version <> 1 AndAlso
                    ((data(pos + 1) >> 1) And 3) = 1 AndAlso rateIndex < 3 AndAlso bitIndex > 0 AndAlso bitIndex < 15 Then
                Dim sampleRate As Integer = {44100, 48000, 32000}(rateIndex) >> If(version = 3, 0, If(version = 2, 1, 2))
                Dim samples As Integer = If(version = 3, 1152, 576)
                Dim length As Integer = (samples \ 8) * If(version = 3, BitRates1, BitRates2)(bitIndex) * 1000 \ sampleRate + ((data(pos + 2) >> 1) And 1)
                If pos + length > data.Length Then Exit While
                Dim frame(length - 1) As Byte
                Array.Copy(data, pos, frame, 0, length)
                ' LAME's Xing/Info frame describes the whole file, not a frame to repeat.
                Dim head As String = Encoding.ASCII.GetString(frame, 0, Math.Min(length, 48))
                If Not (head.Contains("Xing") OrElse head.Contains("Info")) Then mp3Frames.Add(Tuple.Create(frame, samples / sampleRate))
                pos += length
            Else
                pos += 1
            End If
        End While
    End Sub

    Private Sub Serve(client As TcpClient)
        Using client
            Try
                Dim stream As Stream = client.GetStream()
                Dim reader As New StreamReader(stream, Encoding.ASCII)
                ' Through a proxy the request line holds the whole URL: "GET http://host/path HTTP/1.1".
                Dim request As String() = reader.ReadLine().Split(" "c)
                Dim target As String = request(1)
                While reader.ReadLine() <> ""
                End While
                If request(0) = "CONNECT" Then
                    ' The tunnel: TLS, then "GET /path HTTP/1.1" with the host in its Host header.
                    Dim established As Byte() = Encoding.ASCII.GetBytes($"HTTP/1.1 200 Connection established{vbCrLf}{vbCrLf}")
                    stream.Write(established, 0, established.Length)
                    Dim tls As New SslStream(stream)
                    tls.AuthenticateAsServer(certificate)
                    stream = tls
                    reader = New StreamReader(stream, Encoding.ASCII)
                    Dim path As String = reader.ReadLine().Split(" "c)(1)
                    Dim host As String = target.Split(":"c)(0)
                    Dim line As String = reader.ReadLine()
                    While line <> ""
                        If line.StartsWith("Host:", StringComparison.OrdinalIgnoreCase) Then host = line.Substring(5).Trim()
                        line = reader.ReadLine()
                    End While
                    target = $"https://{host}{path}"
                End If

                If target.Contains("list=") Then
                    Dim list As String = Query(target, "list=")
                    Dim items As String = String.Concat(Enumerable.Range(1, 3).Select(Function(i) $"<li data-video-id=""{list}{i}"">Stand-in video {list}{i}</li>"))
                    Send(stream, "200 OK", "text/html", Encoding.UTF8.GetBytes($"<html><body><ul>{items}</ul></body></html>"))
                ElseIf target.Contains("www.youtube.com/watch?") Then
                    Dim id As String = Query(target, "v=")
                    Dim media As String = $"http://127.0.0.1:{CType(listener.LocalEndpoint, IPEndPoint).Port}/videoplayback?v={id}"
                    Dim json As String = $"{{""videoDetails"":{{""videoId"":""{id}"",""title"":""Stand-in video {id}""}}," &
                        $"""streamingData"":{{""formats"":[{{""itag"":18,""url"":""{media}"",""mimeType"":""video/mp4; codecs=\""avc1.42001E, mp4a.40.2\"""",""contentLength"":""{New FileInfo(mediaFile).Length}""}}]}}}}"
                    Send(stream, "200 OK", "text/html", Encoding.UTF8.GetBytes($"<html><body><script>var ytInitialPlayerResponse = {json};</script></body></html>"))
                ElseIf target.Contains("/videoplayback?") Then
                    Send(stream, "200 OK", "video/mp4", File.ReadAllBytes(mediaFile))
                Else
                    StreamMp3(stream)
                End If
            Catch ex As IOException
                ' The client hung up.
            Catch ex As System.Security.Authentication.AuthenticationException
                ' The client does not trust the certificate (a run that start or tests/run did not set up).
            End Try
        End Using
    End Sub

    Private Function Query(target As String, key As String) As String
        Return target.Substring(target.IndexOf(key) + key.Length).Split("&"c)(0)
    End Function

    Private Sub Send(stream As Stream, status As String, type As String, body As Byte())
        Dim head As Byte() = Encoding.ASCII.GetBytes($"HTTP/1.0 {status}{vbCrLf}Content-Type: {type}{vbCrLf}Content-Length: {body.Length}{vbCrLf}Connection: close{vbCrLf}{vbCrLf}")
        stream.Write(head, 0, head.Length)
        stream.Write(body, 0, body.Length)
    End Sub

    ' Sends the frames round and round at their playing speed, a few seconds ahead as radio servers
    ' do, until the client hangs up.
    Private Sub StreamMp3(stream As Stream)
        Dim head As Byte() = Encoding.ASCII.GetBytes($"HTTP/1.0 200 OK{vbCrLf}Content-Type: audio/mpeg{vbCrLf}Connection: close{vbCrLf}{vbCrLf}")
        stream.Write(head, 0, head.Length)
        Dim clock As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        Dim sent As Double = 0
        Do
            For Each f In mp3Frames
                stream.Write(f.Item1, 0, f.Item1.Length)
                sent += f.Item2
                Dim ahead As Double = sent - clock.Elapsed.TotalSeconds - 3
                If ahead > 0 Then Thread.Sleep(CInt(ahead * 1000))
            Next
        Loop
    End Sub
End Module
