Imports System.IO
Imports System.Net
Imports MultiWave

Public Class UrlTests
    ' The stand-in web server stands for every station and for YouTube: it streams an MP3 of a
    ' 440 Hz tone, which also serves as the video file. Started once, with the certificate that
    ' tests/run makes and trusts.
    Private Shared ReadOnly Mp3 As New Lazy(Of String)(Function()
                                                          Dim wav = PlaybackTests.MakeWav(5), file = Path.ChangeExtension(wav, ".mp3")
                                                          Diagnostics.Process.Start("lame", $"--quiet ""{wav}"" ""{file}""").WaitForExit()
                                                          Return file
                                                      End Function)
    Private Shared ReadOnly Proxy As New Lazy(Of WebProxy)(Function() New WebProxy("http://127.0.0.1:" & WebStandIn.Server.Start(0, Mp3.Value, Mp3.Value, Environment.GetEnvironmentVariable("STANDIN_CERTIFICATE"))))

    ' A watch page as YouTube sends it: the player response assigned in a script, then more script.
    Private Shared Function SavedPage(json As String) As String
        Dim path = IO.Path.GetTempFileName()
        File.WriteAllText(path, "<html><script>var ytInitialPlayerResponse = " & json & ";var meta = document.createElement('meta');</script></html>")
        Return New Uri(path).AbsoluteUri
    End Function

    ' Runs a test on the main window with the stand-in as the proxy; stops playback and puts the
    ' system proxy back afterwards.
    Private Shared Sub ThroughStandIn(test As Action(Of MultiWave.FormMain))
        Dim systemProxy = WebRequest.DefaultWebProxy
        WebRequest.DefaultWebProxy = Proxy.Value
        Dim f = Ui.Main()
        Try
            test(f)
        Finally
            Ui.Run(Sub() f.BtnStop.PerformClick())
            WebRequest.DefaultWebProxy = systemProxy
        End Try
    End Sub

    <Fact>
    Public Sub RadioStationPlaysItsStream()
        ThroughStandIn(Sub(f)
                           Dim before = PlaybackTests.DumpSize(1)
                           Dim station = Ui.Run(Function()
                                                    f.CoBoxRadioStream.SelectedIndex = (f.CoBoxRadioStream.SelectedIndex + 1) Mod f.CoBoxRadioStream.Items.Count
                                                    Return MultiWave.My.Resources.Radio_Streams.Split(ControlChars.Cr)(f.CoBoxRadioStream.SelectedIndex).Split(";"c)(1)
                                                End Function)
                           Assert.Equal(station, Ui.Run(Function() f.InputFile.FileName))
                           Assert.True(Ui.WaitFor(Function() PlaybackTests.DumpSize(1) > before + 176400))
                           ' 440 Hz crosses zero about 440 times in half a second (the loop point may drop a few).
                           Assert.InRange(PlaybackTests.Crossings(1, before + 17640, 4), 400, 450)
                       End Sub)
    End Sub

    <Fact>
    Public Sub HttpsWatchAndPlaylistLinksTypedIntoTheUrlBox()
        ThroughStandIn(Sub(f)
                           ' A user clicks the URL button, then into the box it opens, and types the link.
                           Dim open = Sub(url As String)
                                          Ui.Run(Sub() Threading.SynchronizationContext.Current.Post(Sub(o) f.BtnUrl.PerformClick(), Nothing))
                                          Dim field As TextBox = Nothing
                                          Assert.True(Ui.WaitFor(Function()
                                                                     field = Application.OpenForms.Cast(Of Form).Where(Function(x) x.Text = "Open URL" AndAlso x.Visible).SelectMany(Function(x) x.Controls.OfType(Of TextBox)).FirstOrDefault()
                                                                     Return field IsNot Nothing
                                                                 End Function))
                                          Ui.WaitOnScreen("Open URL")
                                          Ui.Click(field, Function(s) New Point(s.Width \ 2, s.Height \ 2))
                                          Process.Start("xdotool", $"type --delay 20 ""{url}""").WaitForExit()
                                          Process.Start("xdotool", "key Return").WaitForExit()
                                      End Sub
                           ' A watch link: the page's title is shown (its MP4 needs Media Foundation, so it does not play).
                           open("https://www.youtube.com/watch?v=abc")
                           Assert.True(Ui.WaitFor(Function() f.LblFile.Text = "Stand-in video abc"))
                           ' A playlist link: each of its videos becomes a playlist row with its URL, size and title.
                           Dim playlist = Function() MultiWave.My.MyProject.Forms.FormOptions.LViewPlaylist.Items.Cast(Of ListViewItem)
                           Dim rows = Ui.Run(Function() playlist().Count)
                           open("https://www.youtube.com/playlist?list=PL1")
                           Assert.True(Ui.WaitFor(Function() playlist().Count = rows + 3))
                           Dim added = Ui.Run(Function() playlist().Skip(rows).Select(Function(r) String.Join(" | ", r.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(c) c.Text))).ToArray())
                           Dim size = New FileInfo(Mp3.Value).Length.ToFileSize()
                           Assert.Equal({1, 2, 3}.Select(Function(i) $"{Proxy.Value.Address.AbsoluteUri}videoplayback?v=PL1{i} | {size} | Stand-in video PL1{i}"), added)
                       End Sub)
    End Sub

    <Fact>
    Public Sub WatchPageGivesItsFormatsWithDirectUrls()
        Dim page = SavedPage("{""videoDetails"":{""title"":""Caf\u00e9 {live}; var""},""streamingData"":{""formats"":[" &
            "{""url"":""http://v.test/18"",""mimeType"":""video/mp4; codecs=\""avc1\"""",""contentLength"":""1234567""}," &
            "{""url"":""http://v.test/43"",""mimeType"":""video/webm; codecs=\""vp8\"""",""contentLength"":""222""}," &
            "{""signatureCipher"":""s=x&url=y"",""mimeType"":""video/mp4""}]}}")
        Dim formats = YouTubeDownloader.GetYouTubeVideoUrls(page)
        Assert.Equal({"mp4 1234567 http://v.test/18", "webm 222 http://v.test/43"},
                     formats.Select(Function(q) $"{q.Extention} {q.VideoSize} {q.DownloadUrl}"))
        Assert.All(formats, Sub(q) Assert.Equal("Café {live}; var", q.VideoTitle))
    End Sub

    <Fact>
    Public Sub WatchPageWithoutFormatsGivesEmptyList()
        Dim page = SavedPage("{""playabilityStatus"":{""status"":""ERROR""},""videoDetails"":{""title"":""Gone""}}")
        Assert.Empty(YouTubeDownloader.GetYouTubeVideoUrls(page))
    End Sub
End Class
