''' <summary>
''' One stream format of a YouTube video.
''' </summary>
Public Class YouTubeVideoQuality
    Public Property VideoTitle As String
    Public Property Extention As String
    Public Property DownloadUrl As String
    Public Property VideoSize As Long
End Class
