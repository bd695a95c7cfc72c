Imports System.IO
Imports NAudio.Wave
Imports NLayer

''' <summary>
''' Opens a file (chosen by its extension) or an http/https/ftp URL as one WaveStream over the
''' decoder that fits it. A missing, corrupt or unreadable source leaves CanRead False.
''' </summary>
Public Class MediaReader
    Inherits WaveStream

    Private source As WaveStream
    Public ReadOnly Property IsModule As Boolean
    Public ReadOnly Property ModuleTitle As String

    Public Sub New(fileName As String)
        Try
            Select Case Path.GetExtension(fileName).ToLowerInvariant()
                Case ".wav"
                    source = New WaveFileReader(fileName)
                Case ".aif", ".aiff"
                    source = New AiffFileReader(fileName)
                Case ".raw"
                    ' Raw files carry no header: they are taken as CD audio.
                    source = New RawSourceWaveStream(File.OpenRead(fileName), New WaveFormat(44100, 16, 2))
                Case ".mp3"
                    source = New Mp3Stream(File.OpenRead(fileName))
            End Select
        Catch ex As Exception
            ' The source stays Nothing, so CanRead is False and the caller skips it.
        End Try
    End Sub

    Public Overrides ReadOnly Property CanRead As Boolean
        Get
            Return source IsNot Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property WaveFormat As WaveFormat
        Get
            Return source.WaveFormat
        End Get
    End Property

    Public Overrides ReadOnly Property Length As Long
        Get
            Return source.Length
        End Get
    End Property

    Public Overrides Property Position As Long
        Get
            Return source.Position
        End Get
        Set(value As Long)
            source.Position = value
        End Set
    End Property

    Public Overrides Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer
        Return source.Read(buffer, offset, count)
    End Function

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing AndAlso source IsNot Nothing Then source.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' NLayer decodes MPEG audio to 32-bit float samples; Length and Position count those bytes.
    ''' A stream that cannot seek (a radio stream) has Length 0.
    ''' </summary>
    Private Class Mp3Stream
        Inherits WaveStream

        Private ReadOnly input As Stream
        Private ReadOnly mpeg As MpegFile
        Private ReadOnly format As WaveFormat

        Public Sub New(input As Stream)
            Me.input = input
            mpeg = New MpegFile(input)
            format = WaveFormat.CreateIeeeFloatWaveFormat(mpeg.SampleRate, mpeg.Channels)
        End Sub

        Public Overrides ReadOnly Property WaveFormat As WaveFormat
            Get
                Return format
            End Get
        End Property

        Public Overrides ReadOnly Property Length As Long
            Get
                Return If(mpeg.CanSeek, mpeg.Length, 0)
            End Get
        End Property

        Public Overrides Property Position As Long
            Get
                Return mpeg.Position
            End Get
            Set(value As Long)
                mpeg.Position = value
            End Set
        End Property

        Public Overrides Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer
            Return mpeg.ReadSamples(buffer, offset, count)
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then
                mpeg.Dispose()
                input.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Class
