Imports NAudio.Wave

Public Class SavingWaveProvider
    Implements IWaveProvider, IDisposable
    Private ReadOnly source As IWaveProvider
    Public Property DoExport As Boolean
    Public Property ExportPath As String
    Public Sub New(source As IWaveProvider, exportPath As String)
        Me.source = source
        Me.ExportPath = exportPath
    End Sub
    Public ReadOnly Property WaveFormat As WaveFormat Implements IWaveProvider.WaveFormat
        Get
            Return source.WaveFormat
        End Get
    End Property
    Public Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer Implements IWaveProvider.Read
        Return source.Read(buffer, offset, count)
    End Function
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
