Imports System.IO
Imports System.Net
Imports MultiWave

Public Class UrlTests
    ' A watch page as YouTube sends it: the player response assigned in a script, then more script.
    Private Shared Function SavedPage(json As String) As String
        Dim path = IO.Path.GetTempFileName()
        File.WriteAllText(path, "<html><script>var ytInitialPlayerResponse = " & json & ";var meta = document.createElement('meta');</script></html>")
        Return New Uri(path).AbsoluteUri
    End Function

    <Fact>
    Public Sub RadioStationPlaysItsStream()
        ' The stand-in web server stands for every station: it streams an MP3 of a 440 Hz tone.
        Dim wav = PlaybackTests.MakeWav(5), mp3 = Path.ChangeExtension(wav, ".mp3")
        Diagnostics.Process.Start("lame", $"--quiet ""{wav}"" ""{mp3}""").WaitForExit()
        Dim proxy = WebRequest.DefaultWebProxy
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & WebStandIn.Server.Start(0, mp3, mp3))
        Dim f = Ui.Main()
        Try
            Dim before = PlaybackTests.DumpSize(1)
            Dim station = Ui.Run(Function()
                                     f.CoBoxRadioStream.SelectedIndex = (f.CoBoxRadioStream.SelectedIndex + 1) Mod f.CoBoxRadioStream.Items.Count
                                     Return MultiWave.My.Resources.Radio_Streams.Split(ControlChars.Cr)(f.CoBoxRadioStream.SelectedIndex).Split(";"c)(1)
                                 End Function)
            Assert.Equal(station, Ui.Run(Function() f.InputFile.FileName))
            Assert.True(Ui.WaitFor(Function() PlaybackTests.DumpSize(1) > before + 176400))
            ' 440 Hz crosses zero about 440 times in half a second (the loop point may drop a few).
            Assert.InRange(PlaybackTests.Crossings(1, before + 17640, 4), 400, 450)
        Finally
            Ui.Run(Sub() f.BtnStop.PerformClick())
            WebRequest.DefaultWebProxy = proxy
        End Try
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
