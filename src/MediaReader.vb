Imports NAudio.Wave

Public Class MediaReader
    Inherits WaveStream
    Public ReadOnly Property CanRead As Boolean
    Public ReadOnly Property IsModule As Boolean
    Public ReadOnly Property ModuleTitle As String
    Public Sub New(fileName As String)
    End Sub
    Public Overrides ReadOnly Property WaveFormat As WaveFormat
        Get
            Return New WaveFormat(44100, 16, 2)
        End Get
    End Property
    Public Overrides ReadOnly Property Length As Long
        Get
            Return 0
        End Get
    End Property
    Public Overrides Property Position As Long
    Public Overrides Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer
        Return 0
    End Function
End Class
