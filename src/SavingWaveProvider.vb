Imports NAudio.Wave

''' <summary>
''' Passes its source through and, while DoExport is True, also writes what passes to a WAV file
''' at ExportPath. The file is created on the first write, so a path never written to stays free.
''' </summary>
Public Class SavingWaveProvider
    Implements IWaveProvider, IDisposable
    Private ReadOnly source As IWaveProvider
    Private writer As WaveFileWriter
    Private m_DoExport As Boolean
    Private m_ExportPath As String

    Public Sub New(source As IWaveProvider, exportPath As String)
        Me.source = source
        Me.ExportPath = exportPath
    End Sub

    Public Property DoExport As Boolean
        Get
            Return m_DoExport
        End Get
        Set(value As Boolean)
            m_DoExport = value
            ' Switching off finishes the file at once, so it is a complete WAV.
            If Not value Then Finish()
        End Set
    End Property

    Public Property ExportPath As String
        Get
            Return m_ExportPath
        End Get
        Set(value As String)
            ' The file written so far is finished; the next write starts one at the new path.
            Finish()
            m_ExportPath = value
        End Set
    End Property

    Public ReadOnly Property WaveFormat As WaveFormat Implements IWaveProvider.WaveFormat
        Get
            Return source.WaveFormat
        End Get
    End Property

    Public Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer Implements IWaveProvider.Read
        Dim n As Integer = source.Read(buffer, offset, count)
        If m_DoExport AndAlso n > 0 Then
            If writer Is Nothing Then writer = New WaveFileWriter(m_ExportPath, source.WaveFormat)
            writer.Write(buffer, offset, n)
        End If
        Return n
    End Function

    ''' <summary>Closing the writer fills in the WAV header's lengths.</summary>
    Private Sub Finish()
        If writer IsNot Nothing Then
            writer.Dispose()
            writer = Nothing
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Finish()
    End Sub
End Class
