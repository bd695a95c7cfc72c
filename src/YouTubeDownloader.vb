Public Class YouTubeDownloader
    Public Shared Function GetYouTubeVideoUrls(url As String) As List(Of YouTubeVideoQuality)
        Return New List(Of YouTubeVideoQuality)
    End Function
End Class
