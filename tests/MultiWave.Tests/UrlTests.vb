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
