Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Web.Script.Serialization

''' <summary>
''' Reads the stream formats of a YouTube watch page from the player response JSON in the page.
''' </summary>
Public Class YouTubeDownloader
    Public Shared Function GetYouTubeVideoUrls(url As String) As List(Of YouTubeVideoQuality)
        Dim qualities As New List(Of YouTubeVideoQuality)
        Dim page As String
        ' WebClient goes through the system proxy.
        Using client As New WebClient With {.Encoding = Text.Encoding.UTF8}
            page = client.DownloadString(url)
        End Using

        ' The page assigns the JSON in a script; it ends before the next statement or the script's end.
        Dim m As Match = Regex.Match(page, "ytInitialPlayerResponse\s*=\s*(\{.+?\})\s*;\s*(?:var\s|</script>)", RegexOptions.Singleline)
        If Not m.Success Then Return qualities
        Dim response As Dictionary(Of String, Object) = New JavaScriptSerializer().DeserializeObject(m.Groups(1).Value)
        ' A video that cannot be played has no streamingData.
        If Not response.ContainsKey("streamingData") OrElse Not response("streamingData").ContainsKey("formats") Then Return qualities

        For Each format As Dictionary(Of String, Object) In response("streamingData")("formats")
            ' Formats with a signatureCipher instead of a url need the player script to decode.
            If format.ContainsKey("url") Then
                ' mimeType is e.g. "video/mp4; codecs=..."; its subtype is the extension.
                qualities.Add(New YouTubeVideoQuality With {
                    .VideoTitle = response("videoDetails")("title"),
                    .Extention = format("mimeType").Split(";"c)(0).Split("/"c)(1),
                    .DownloadUrl = format("url"),
                    .VideoSize = If(format.ContainsKey("contentLength"), CLng(format("contentLength")), 0)})
            End If
        Next
        Return qualities
    End Function
End Class
