Imports NAudio.Wave

''' <summary>
''' One device's playback: its WaveOut and the reader that feeds it.
''' </summary>
Public Class PlaybackSession
    Public Property WaveOut As WaveOut
    Public Property WaveStream As WaveStream
End Class
