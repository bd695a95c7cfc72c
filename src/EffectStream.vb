Imports NAudio.Wave

''' <summary>
''' Runs every stereo frame of a 16-bit stereo source through the chain's enabled effects, in
''' chain order, and writes the result back as 16-bit.
''' </summary>
Public Class EffectStream
    Implements IWaveProvider
    Private ReadOnly source As IWaveProvider
    Private ReadOnly effects As EffectChain
    ' This stream's running state of each effect, in chain order.
    Private ReadOnly states() As Object

    Public Sub New(effects As EffectChain, source As IWaveProvider)
        Me.source = source
        Me.effects = effects
        ' Effects derive frame counts from the rate, so they re-compute once it is known.
        For Each e As Effect In effects
            e.SampleRate = source.WaveFormat.SampleRate
            e.Slider()
        Next
        states = effects.Select(Function(e) e.NewState()).ToArray()
    End Sub

    Public ReadOnly Property WaveFormat As WaveFormat Implements IWaveProvider.WaveFormat
        Get
            Return source.WaveFormat
        End Get
    End Property

    Public Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer Implements IWaveProvider.Read
        Dim n As Integer = source.Read(buffer, offset, count)
        For i As Integer = offset To offset + n - 4 Step 4
            Dim left As Single = BitConverter.ToInt16(buffer, i) / 32768.0F
            Dim right As Single = BitConverter.ToInt16(buffer, i + 2) / 32768.0F
            For k As Integer = 0 To effects.Count - 1
                If effects(k).Enabled Then effects(k).Sample(states(k), left, right)
            Next
            ' Effects may push past full scale (an echo adds to the signal), so clip.
            Dim l As Short = CShort(Math.Max(-32768, Math.Min(32767, left * 32768)))
            Dim r As Short = CShort(Math.Max(-32768, Math.Min(32767, right * 32768)))
            buffer(i) = CByte(l And &HFF) : buffer(i + 1) = CByte((l >> 8) And &HFF)
            buffer(i + 2) = CByte(r And &HFF) : buffer(i + 3) = CByte((r >> 8) And &HFF)
        Next
        Return n
    End Function
End Class
