' Reads audio from a wrapped sample provider and resamples it with a WdlResampler to a fixed
' output rate, in 32-bit float format. Playback speed changes by reporting a scaled input rate to
' the resampler, which consumes source frames faster or slower while still producing the target
' rate.
Imports NAudio.Wave

Public Class PlaybackRateSampleProvider
    Implements ISampleProvider

    Private ReadOnly resampler As WdlResampler
    Private ReadOnly outFormat As WaveFormat
    Private ReadOnly source As ISampleProvider
    Private ReadOnly channels As Integer
    Private PlaySpeed As Single = 1.0
    Private TargetRate As Integer = 44100

    Public Sub New(ByVal source As ISampleProvider, ByVal newSampleRate As Integer)
        channels = source.WaveFormat.Channels
        outFormat = WaveFormat.CreateIeeeFloatWaveFormat(newSampleRate, channels)
        Me.source = source
        TargetRate = newSampleRate

        Me.resampler = New WdlResampler
        resampler.SetMode(True, 2, False, 64, 32)
        resampler.SetFilterParms(0.693, 0.707)
        resampler.SetFeedMode(False)
        resampler.SetRates(source.WaveFormat.SampleRate, TargetRate)
    End Sub

    Public Function Read(ByVal buffer As Single(), ByVal offset As Integer, ByVal count As Integer) As Integer Implements NAudio.Wave.ISampleProvider.Read
        Dim outBuffer As Single() = Nothing
        Dim outBufferPtr As Integer
        ' count is in samples, so 1024 stereo samples become 512 frames.
        Dim samplesFrameCount As Integer = count \ channels
        ' The resampler supplies its own input buffer and offset for the source to fill, and
        ' returns how many input frames it needs.
        Dim reqInputFrames As Integer = resampler.ResamplePrepare(samplesFrameCount, outFormat.Channels, outBuffer, outBufferPtr)
        Dim framesRead As Integer = CInt(source.Read(outBuffer, outBufferPtr, reqInputFrames * channels) / channels)

        ' Returns frames written, which are converted back to samples below.
        Dim framesOut As Integer = resampler.ResampleOut(buffer, offset, framesRead, samplesFrameCount, channels)

        Return framesOut * channels
    End Function

    Public ReadOnly Property WaveFormat() As NAudio.Wave.WaveFormat Implements NAudio.Wave.ISampleProvider.WaveFormat
        Get
            Return outFormat
        End Get
    End Property

    Public Property PlaybackRate() As Single
        Get
            Return PlaySpeed
        End Get
        Set(ByVal value As Single)
            PlaySpeed = value
            ' With a 44100 source at speed 1.5, the input rate becomes 66150, so audio plays
            ' faster and higher.
            resampler.SetRates(source.WaveFormat.SampleRate * PlaySpeed, TargetRate)
        End Set
    End Property

End Class
