Imports NAudio.Wave

Public Class RateBpmTests
    ' A stereo 44.1 kHz float WAV of the given length whose both channels follow f(frame).
    Private Shared Function Wav(seconds As Double, f As Func(Of Integer, Double)) As ISampleProvider
        Dim file As New IO.MemoryStream()
        Using w As New WaveFileWriter(New NAudio.Utils.IgnoreDisposeStream(file), WaveFormat.CreateIeeeFloatWaveFormat(44100, 2))
            For i As Integer = 0 To CInt(seconds * 44100) - 1
                w.WriteSample(CSng(f(i)))
                w.WriteSample(CSng(f(i)))
            Next
        End Using
        file.Position = 0
        Return New WaveFileReader(file).ToSampleProvider()
    End Function

    ' Reads the provider to its end in WaveOut-sized blocks and returns the left channel.
    Private Shared Function ReadLeft(p As ISampleProvider) As List(Of Single)
        Dim left As New List(Of Single)
        Dim buf(1763) As Single
        Do
            Dim n As Integer = p.Read(buf, 0, buf.Length)
            If n = 0 Then Exit Do
            For i As Integer = 0 To n - 1 Step 2
                left.Add(buf(i))
            Next
        Loop
        Return left
    End Function

    <Fact>
    Public Sub RateOneAndAHalfRaisesPitchAndUsesTheSourceUpFaster()
        Dim rate As New PlaybackRateSampleProvider(Wav(6, Function(i) 0.5 * Math.Sin(2 * Math.PI * 440 * i / 44100)), 44100)
        rate.PlaybackRate = 1.5
        Dim left = ReadLeft(rate)
        Assert.InRange(left.Count / 44100.0, 3.95, 4.05)
        Dim rises As Integer = 0
        For i As Integer = 1 To left.Count - 1
            If left(i - 1) < 0 AndAlso left(i) >= 0 Then rises += 1
        Next
        Assert.InRange(rises / (left.Count / 44100.0), 650, 670)
    End Sub

    <Fact>
    Public Sub RateZeroKeepsPlayingWithoutTakingInput()
        Dim rate As New PlaybackRateSampleProvider(Wav(1, Function(i) Math.Sin(i / 10.0)), 44100)
        rate.PlaybackRate = 0
        Dim buf(1763) As Single
        For k As Integer = 1 To 100
            Assert.Equal(buf.Length, rate.Read(buf, 0, buf.Length))
        Next
        ' Back at 1.0 x the whole second of source is still there.
        rate.PlaybackRate = 1
        Assert.InRange(ReadLeft(rate).Count, 44000, 44100)
    End Sub

    <Fact>
    Public Sub SpeedingUpFiltersWhatWouldFoldBackBelowNyquist()
        ' 16 kHz at 1.5 x would be 24 kHz, above the 22.05 kHz Nyquist frequency.
        Dim rate As New PlaybackRateSampleProvider(Wav(1, Function(i) 0.5 * Math.Sin(2 * Math.PI * 16000 * i / 44100)), 44100)
        rate.PlaybackRate = 1.5
        Dim left = ReadLeft(rate)
        Dim rms As Double = Math.Sqrt(left.Skip(1000).Average(Function(v) v * v))
        Assert.InRange(rms, 0, 0.35 * 0.5 / Math.Sqrt(2))
    End Sub

    <Fact>
    Public Sub BpmOfAClickTrack()
        ' 120 clicks a minute: 20 ms of a decaying 1 kHz tone every half second.
        Dim clicks = Wav(10, Function(i) If(i Mod 22050 < 882, Math.Exp(-(i Mod 22050) / 200.0) * Math.Sin(2 * Math.PI * 1000 * i / 44100), 0))
        Dim bpm As New BPMSampleProvider(clicks, True, False)
        Dim buf(1763) As Single
        bpm.Read(buf, 0, buf.Length)
        Assert.Equal(0, bpm.BPM)
        While bpm.Read(buf, 0, buf.Length) > 0
        End While
        Assert.InRange(bpm.BPM, 119, 121)
    End Sub
End Class
