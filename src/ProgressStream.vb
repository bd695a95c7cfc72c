' Wraps a WaveStream and passes its length, position, format and reads straight through. Before
' each read, it raises OnProgress with the fraction of the stream already consumed. ProgressArgs
' carries that fraction to the handler.
Imports NAudio
Imports NAudio.Wave

Public Class ProgressStream
    Inherits NAudio.Wave.WaveStream

    Private m_sourcestream As WaveStream
    Public Event OnProgress As EventHandler(Of ProgressArgs)

    Public Sub New(Wavestream As WaveStream)
        MyBase.New()
        m_sourcestream = Wavestream
    End Sub

    ''' <summary>
    ''' Length and Position are the wrapped stream's own, so the fraction is measured in its bytes.
    ''' </summary>
    Public Overrides ReadOnly Property Length() As Long
        Get
            Return m_sourcestream.Length
        End Get
    End Property

    Public Overrides Property Position() As Long
        Get
            Return m_sourcestream.Position
        End Get
        Set(value As Long)
            m_sourcestream.Position = value
        End Set
    End Property

    Public Overrides Function Read(buffer As Byte(), offset As Integer, count As Integer) As Integer
        ' A zero length is skipped to avoid dividing by it. Otherwise Position 250 of Length 1000
        ' reports 0.25, clamped to 0 through 1. The report comes before the read, so it reflects
        ' the position at the start of the block.
        If Me.Length <> 0 Then
            RaiseEvent OnProgress(Me, New ProgressArgs(Math.Min(Math.Max(Position / Me.Length, 0), 1)))
        End If
        Return m_sourcestream.Read(buffer, offset, count)
    End Function

    Public Overrides ReadOnly Property WaveFormat() As WaveFormat
        Get
            Return m_sourcestream.WaveFormat
        End Get
    End Property

    ' Disposing the wrapper releases the wrapped stream too.
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then m_sourcestream.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class

''' <summary>
''' Progress holds the fraction done, from 0 to 1.
''' </summary>
Public Class ProgressArgs
    Inherits EventArgs

    Private m_Progress As Double
    Public Property Progress() As Double
        Get
            Return m_Progress
        End Get
        Set(value As Double)
            m_Progress = value
        End Set
    End Property

    ''' <summary>
    ''' The value is stored as given. Clamping is left to the caller.
    ''' </summary>
    Public Sub New(Progress As Double)
        m_Progress = Progress
    End Sub
End Class
