' Passes audio through unchanged from a wrapped sample provider while also feeding it to a
' SoundTouch BPM detector. Read forwards to the source. Then, only when detection is enabled, it
' hands the samples read to the detector and, if events were requested, raises OnBPMCalculated
' with the current estimate. Setting Enabled to True calls Reset, so detection restarts from a
' fresh detector.
Imports NAudio.Wave

Public Class BPMSampleProvider
    Implements ISampleProvider
    Private SoundTouchBPM As SoundTouch.BpmDetectFloat = Nothing
    Private SourceStream As ISampleProvider = Nothing
    Private WFormat As NAudio.Wave.WaveFormat = Nothing

    Public Event OnBPMCalculated As EventHandler(Of BeatEventArgs)
    Private IsEnabled As Boolean = False
    Private UsingEvent As Boolean = False

    Sub New(ByVal SourceProvider As ISampleProvider, ByVal Enabled As Boolean, ByVal UseEvent As Boolean)
        SourceStream = SourceProvider
        WFormat = SourceProvider.WaveFormat

        SoundTouchBPM = New SoundTouch.BpmDetectFloat(WFormat.Channels, WFormat.SampleRate)
        IsEnabled = Enabled
        UsingEvent = UseEvent
    End Sub
    Public Function Read(buffer() As Single, offset As Integer, count As Integer) As Integer Implements ISampleProvider.Read
        Dim samplesRead As Integer = SourceStream.Read(buffer, offset, count)
        If IsEnabled AndAlso SoundTouchBPM IsNot Nothing Then
            ' The detector takes a count of frames, so the samples read are divided by the channel
            ' count: 1024 stereo samples give 512 frames.
            SoundTouchBPM.InputSamples(buffer, CInt(samplesRead / WFormat.Channels))
            If UsingEvent Then
                RaiseEvent OnBPMCalculated(Me, New BeatEventArgs(BPM))
            End If
        End If
        Return samplesRead
    End Function

    Public ReadOnly Property WaveFormat As WaveFormat Implements ISampleProvider.WaveFormat
        Get
            Return WFormat
        End Get
    End Property

    Public ReadOnly Property BPM As Integer
        Get
            Try
                ' GetBpm's result is rounded to an Integer, and any exception from it is reported
                ' as 0.
                Return CInt(SoundTouchBPM.GetBpm)
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property

    Public Property Enabled As Boolean
        Get
            Return IsEnabled
        End Get
        Set(value As Boolean)
            IsEnabled = value
            If value Then Reset()
        End Set
    End Property

    Public Sub Reset()
        ' Replacing the detector discards all samples fed to it so far.
        SoundTouchBPM = New SoundTouch.BpmDetectFloat(WFormat.Channels, WFormat.SampleRate)
    End Sub
End Class
