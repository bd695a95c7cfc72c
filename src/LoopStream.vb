Imports NAudio.Wave

''' <summary>
''' Reads a WaveStream and, while EnableLooping is True, starts it again from position 0 when it
''' ends, within the same read, so the loop has no gap.
''' </summary>
Public Class LoopStream
    Implements IWaveProvider
    Private ReadOnly source As WaveStream
    Public Property EnableLooping As Boolean

    Public Sub New(source As WaveStream)
        Me.source = source
    End Sub

    Public ReadOnly Property WaveFormat As WaveFormat Implements IWaveProvider.WaveFormat
        Get
            Return source.WaveFormat
        End Get
    End Property

    Public Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer Implements IWaveProvider.Read
        Dim total As Integer = 0
        While total < count
            Dim n As Integer = source.Read(buffer, offset + total, count - total)
            If n = 0 Then
                ' An empty source would loop forever, so it ends like an unlooped one.
                If Not EnableLooping OrElse source.Position = 0 Then Exit While
                source.Position = 0
            End If
            total += n
        End While
        Return total
    End Function
End Class
