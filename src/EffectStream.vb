Imports NAudio.Wave

Public Class EffectStream
    Implements IWaveProvider
    Private ReadOnly source As IWaveProvider
    Public Sub New(effects As EffectChain, source As IWaveProvider)
        Me.source = source
    End Sub
    Public ReadOnly Property WaveFormat As WaveFormat Implements IWaveProvider.WaveFormat
        Get
            Return source.WaveFormat
        End Get
    End Property
    Public Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer Implements IWaveProvider.Read
        Return source.Read(buffer, offset, count)
    End Function
End Class
