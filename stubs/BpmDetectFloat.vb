Namespace SoundTouch
    Public Class BpmDetectFloat
        Public Sub New(channels As Integer, sampleRate As Integer)
        End Sub
        Public Sub InputSamples(samples As Single(), numSamples As Integer)
        End Sub
        Public Function GetBpm() As Single
            Return 0
        End Function
    End Class
End Namespace
