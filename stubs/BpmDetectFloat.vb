' Stands in for SoundTouch's BpmDetect (the SoundTouch library is not served). Only the members
' BPMSampleProvider calls: it keeps an onset envelope (rises in the log level, every 5 ms) of the
' last seconds and takes the tempo from the strongest peak of its autocorrelation.
Namespace SoundTouch
    Public Class BpmDetectFloat
        Private Const MinBpm As Double = 45
        Private Const MaxBpm As Double = 190
        ' Envelope blocks per second, seconds kept, and seconds needed before an estimate.
        Private Const BlocksPerSecond As Integer = 200
        Private Const WindowSeconds As Integer = 8
        Private Const MinSeconds As Integer = 3
        ' The level is taken over the last 5 blocks (25 ms), longer than a bass period, so a steady
        ' tone gives a steady level; rises under 0.1 (0.9 dB) are ripple or noise, not onsets.
        Private Const LevelBlocks As Integer = 5
        Private Const MinRise As Double = 0.1

        Private ReadOnly channels As Integer
        Private ReadOnly blockFrames As Integer
        Private ReadOnly blockRate As Double
        Private energy As Double
        Private framesInBlock As Integer
        Private ReadOnly recent(LevelBlocks - 1) As Double
        Private blocks As Integer
        Private lastLevel As Double
        Private ReadOnly onsets As New List(Of Double)
        ' Blocks added since the last estimate; the estimate is redone every half second of audio.
        Private newBlocks As Integer
        Private bpm As Single

        Public Sub New(channels As Integer, sampleRate As Integer)
            Me.channels = channels
            blockFrames = sampleRate \ BlocksPerSecond
            blockRate = sampleRate / blockFrames
        End Sub

        ' numSamples counts frames; samples holds them interleaved from index 0.
        Public Sub InputSamples(samples As Single(), numSamples As Integer)
            For i As Integer = 0 To numSamples - 1
                Dim mono As Double = 0
                For c As Integer = 0 To channels - 1
                    mono += samples(i * channels + c)
                Next
                mono /= channels
                energy += mono * mono
                framesInBlock += 1
                If framesInBlock = blockFrames Then
                    recent(blocks Mod LevelBlocks) = energy
                    blocks += 1
                    ' Log levels, so a soft snare counts next to a loud kick.
                    Dim level As Double = Math.Log(Math.Sqrt(recent.Sum() / (LevelBlocks * blockFrames)) + 0.0001)
                    onsets.Add(If(level - lastLevel > MinRise, level - lastLevel, 0))
                    lastLevel = level
                    energy = 0
                    framesInBlock = 0
                    newBlocks += 1
                End If
            Next
            Dim excess As Integer = onsets.Count - CInt(WindowSeconds * blockRate)
            If excess > 0 Then onsets.RemoveRange(0, excess)
        End Sub

        Public Function GetBpm() As Single
            If newBlocks >= blockRate / 2 AndAlso onsets.Count >= MinSeconds * blockRate Then
                newBlocks = 0
                bpm = Estimate()
            End If
            Return bpm
        End Function

        ' Autocorrelation of the mean-free envelope over the lags of the tempo range; dividing by
        ' the full length, not the overlap, makes the beat win over its multiples. A beat period
        ' between whole blocks splits its peak over two lags, so each lag is summed with its
        ' neighbours before the peak is picked; a weight falling off by octaves from 120 BPM keeps
        ' an accent on every other beat from halving the tempo.
        Private Function Estimate() As Single
            Dim n As Integer = onsets.Count
            Dim mean As Double = onsets.Average()
            Dim x As Double() = onsets.Select(Function(v) v - mean).ToArray()
            Dim minLag As Integer = CInt(Math.Floor(60 * blockRate / MaxBpm))
            Dim maxLag As Integer = CInt(Math.Ceiling(60 * blockRate / MinBpm))
            Dim acf(maxLag + 2) As Double
            For lag As Integer = minLag - 2 To maxLag + 2
                For i As Integer = 0 To n - lag - 1
                    acf(lag) += x(i) * x(i + lag)
                Next
                acf(lag) /= n
            Next
            Dim sums(maxLag + 1) As Double
            For lag As Integer = minLag - 1 To maxLag + 1
                sums(lag) = (acf(lag - 1) + acf(lag) + acf(lag + 1)) * Math.Exp(-0.5 * Math.Log(60 * blockRate / lag / 120, 2) ^ 2)
            Next
            Dim best As Integer = minLag
            For lag As Integer = minLag To maxLag
                If sums(lag) > sums(best) Then best = lag
            Next
            ' No periodic rise (silence or a steady tone): no estimate.
            If sums(best) <= 0 Then Return 0
            ' A parabola through the peak and its neighbours places it between whole lags.
            Dim curve As Double = sums(best - 1) - 2 * sums(best) + sums(best + 1)
            Dim shift As Double = If(curve < 0, Math.Max(-0.5, Math.Min(0.5, 0.5 * (sums(best - 1) - sums(best + 1)) / curve)), 0)
            Return CSng(60 * blockRate / (best + shift))
        End Function
    End Class
End Namespace
