Imports System.IO
Imports System.Net
Imports System.Runtime.InteropServices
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
            If fileName.StartsWith("http://") OrElse fileName.StartsWith("https://") OrElse fileName.StartsWith("ftp://") Then
                source = OpenUrl(fileName)
                Return
            End If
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
                Case ".ogg", ".flac", ".au", ".snd"
                    source = New SndFileStream(fileName)
                Case ".mod", ".m15", ".669", ".xm", ".it", ".s3m", ".far", ".ult", ".mtm"
                    Dim tracker As New ModuleStream(fileName)
                    source = tracker
                    IsModule = True
                    ModuleTitle = tracker.Title
                Case ".mid"
                    source = RenderMidi(fileName)
                Case ".txt"
                    source = Speak(fileName)
                Case Else
                    ' .wma .asf .mpe .wmv .avi .m4a .m4b .mp4: Media Foundation, which only Windows
                    ' has.
                    source = New MediaFoundationReader(fileName)
            End Select
        Catch ex As Exception
            ' The source stays Nothing, so CanRead is False and the caller skips it.
        End Try
    End Sub

    ''' <summary>
    ''' WebRequest applies the system proxy. An MP3 stream plays through NLayer as it arrives;
    ''' Media Foundation opens any other URL itself.
    ''' </summary>
    Private Shared Function OpenUrl(url As String) As WaveStream
        Dim response = WebRequest.Create(url).GetResponse()
        If New Uri(url).AbsolutePath.EndsWith(".mp3") OrElse response.ContentType.StartsWith("audio/mpeg") Then
            Return New Mp3Stream(New ForwardStream(response.GetResponseStream()))
        End If
        response.Close()
        Return New MediaFoundationReader(url)
    End Function

    ''' <summary>
    ''' Reads a text aloud into a WAV in memory.
    ''' </summary>
    Private Shared Function Speak(fileName As String) As WaveStream
        Dim wav As New MemoryStream()
        Using synth As New System.Speech.Synthesis.SpeechSynthesizer()
            synth.SetOutputToWaveStream(wav)
            synth.Speak(File.ReadAllText(fileName))
        End Using
        wav.Position = 0
        Return New WaveFileReader(wav)
    End Function

    ''' <summary>
    ''' FluidSynth's player cannot tell a song's length in time, so the whole song is rendered at
    ''' once into 16-bit PCM in memory, with the first SoundFont in the program's folder.
    ''' </summary>
    Private Shared Function RenderMidi(fileName As String) As WaveStream
        Dim settings = new_fluid_settings()
        fluid_settings_setnum(settings, "synth.sample-rate", 44100)
        Dim synth = new_fluid_synth(settings)
        Dim player = new_fluid_player(synth)
        Dim pcm As New MemoryStream()
        Try
            ' The player itself would render a moment of silence for a file it cannot parse.
            If fluid_is_midifile(fileName) = 0 OrElse fluid_synth_sfload(synth, Directory.GetFiles(Application.StartupPath, "*.sf2").First(), 1) = -1 Then
                Throw New InvalidDataException(fileName)
            End If
            fluid_player_add(player, fileName)
            fluid_player_play(player)
            Dim block(16383) As Byte
            ' 1 is FLUID_PLAYER_PLAYING; the player stops at the song's last event.
            While fluid_player_get_status(player) = 1
                fluid_synth_write_s16(synth, block.Length \ 4, block, 0, 2, block, 1, 2)
                pcm.Write(block, 0, block.Length)
            End While
        Finally
            delete_fluid_player(player)
            delete_fluid_synth(synth)
            delete_fluid_settings(settings)
        End Try
        pcm.Position = 0
        Return New RawSourceWaveStream(pcm, New WaveFormat(44100, 16, 2))
    End Function

    <DllImport("libfluidsynth-3")> Private Shared Function fluid_is_midifile(fileName As String) As Integer
    End Function
    <DllImport("libfluidsynth-3")> Private Shared Function new_fluid_settings() As IntPtr
    End Function
    <DllImport("libfluidsynth-3")> Private Shared Function fluid_settings_setnum(settings As IntPtr, name As String, value As Double) As Integer
    End Function
    <DllImport("libfluidsynth-3")> Private Shared Function new_fluid_synth(settings As IntPtr) As IntPtr
    End Function
    <DllImport("libfluidsynth-3")> Private Shared Function fluid_synth_sfload(synth As IntPtr, fileName As String, resetPresets As Integer) As Integer
    End Function
    <DllImport("libfluidsynth-3")> Private Shared Function new_fluid_player(synth As IntPtr) As IntPtr
    End Function
    <DllImport("libfluidsynth-3")> Private Shared Function fluid_player_add(player As IntPtr, fileName As String) As Integer
    End Function
    <DllImport("libfluidsynth-3")> Private Shared Function fluid_player_play(player As IntPtr) As Integer
    End Function
    <DllImport("libfluidsynth-3")> Private Shared Function fluid_player_get_status(player As IntPtr) As Integer
    End Function
    <DllImport("libfluidsynth-3")> Private Shared Function fluid_synth_write_s16(synth As IntPtr, len As Integer, lout As Byte(), loff As Integer, lincr As Integer, rout As Byte(), roff As Integer, rincr As Integer) As Integer
    End Function
    <DllImport("libfluidsynth-3")> Private Shared Sub delete_fluid_player(player As IntPtr)
    End Sub
    <DllImport("libfluidsynth-3")> Private Shared Sub delete_fluid_synth(synth As IntPtr)
    End Sub
    <DllImport("libfluidsynth-3")> Private Shared Sub delete_fluid_settings(settings As IntPtr)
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
        Private mpeg As MpegFile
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
                ' A radio stream cannot seek: a click on the position bar leaves it playing on.
                ' NLayer's own seek lands only near the position (on a frame, and its samples a
                ' granule early), so the file is decoded up to the position: onward from here, or
                ' afresh from its start for a seek back.
                If mpeg.CanSeek Then
                    If value < mpeg.Position Then mpeg = New MpegFile(input)
                    Dim scratch(65535) As Byte
                    While mpeg.Position < value AndAlso mpeg.ReadSamples(scratch, 0, CInt(Math.Min(scratch.Length, value - mpeg.Position))) > 0
                    End While
                End If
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

    ''' <summary>
    ''' NLayer asks even a stream that cannot seek for its Position, which a web response cannot
    ''' tell: this passes the response through and counts the bytes read from it.
    ''' </summary>
    Private Class ForwardStream
        Inherits Stream

        Private ReadOnly input As Stream
        Private bytesRead As Long

        Public Sub New(input As Stream)
            Me.input = input
        End Sub

        Public Overrides ReadOnly Property CanRead As Boolean
            Get
                Return input.CanRead
            End Get
        End Property

        Public Overrides ReadOnly Property CanSeek As Boolean
            Get
                Return input.CanSeek
            End Get
        End Property

        Public Overrides ReadOnly Property CanWrite As Boolean
            Get
                Return input.CanWrite
            End Get
        End Property

        Public Overrides ReadOnly Property Length As Long
            Get
                Return input.Length
            End Get
        End Property

        Public Overrides Property Position As Long
            Get
                Return bytesRead
            End Get
            Set(value As Long)
                input.Position = value
            End Set
        End Property

        Public Overrides Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer
            Dim n = input.Read(buffer, offset, count)
            bytesRead += n
            Return n
        End Function

        Public Overrides Function Seek(offset As Long, origin As SeekOrigin) As Long
            Return input.Seek(offset, origin)
        End Function

        Public Overrides Sub SetLength(value As Long)
            input.SetLength(value)
        End Sub

        Public Overrides Sub Write(buffer() As Byte, offset As Integer, count As Integer)
            input.Write(buffer, offset, count)
        End Sub

        Public Overrides Sub Flush()
            input.Flush()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then input.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>
    ''' libsndfile decodes Ogg Vorbis, FLAC and Sun/NeXT audio to 32-bit float frames.
    ''' </summary>
    Private Class SndFileStream
        Inherits WaveStream

        <StructLayout(LayoutKind.Sequential)>
        Private Structure SF_INFO
            Public frames As Long
            Public samplerate, channels, format, sections, seekable As Integer
        End Structure

        <DllImport("libsndfile-1")> Private Shared Function sf_open(path As String, mode As Integer, ByRef info As SF_INFO) As IntPtr
        End Function
        <DllImport("libsndfile-1")> Private Shared Function sf_read_float(sndfile As IntPtr, ptr As Single(), items As Long) As Long
        End Function
        <DllImport("libsndfile-1")> Private Shared Function sf_seek(sndfile As IntPtr, frames As Long, whence As Integer) As Long
        End Function
        <DllImport("libsndfile-1")> Private Shared Function sf_close(sndfile As IntPtr) As Integer
        End Function

        Private ReadOnly handle As IntPtr
        Private ReadOnly info As SF_INFO
        Private ReadOnly format As WaveFormat

        Public Sub New(fileName As String)
            ' &H10 is SFM_READ; a file libsndfile cannot open gives no handle.
            handle = sf_open(fileName, &H10, info)
            If handle = IntPtr.Zero Then Throw New InvalidDataException(fileName)
            format = WaveFormat.CreateIeeeFloatWaveFormat(info.samplerate, info.channels)
        End Sub

        Public Overrides ReadOnly Property WaveFormat As WaveFormat
            Get
                Return format
            End Get
        End Property

        Public Overrides ReadOnly Property Length As Long
            Get
                Return info.frames * format.BlockAlign
            End Get
        End Property

        ' sf_seek counts frames; whence 0 is SEEK_SET, 1 is SEEK_CUR.
        Public Overrides Property Position As Long
            Get
                Return sf_seek(handle, 0, 1) * format.BlockAlign
            End Get
            Set(value As Long)
                sf_seek(handle, value \ format.BlockAlign, 0)
            End Set
        End Property

        Public Overrides Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer
            Dim samples(count \ 4 - 1) As Single
            Dim bytes = CInt(sf_read_float(handle, samples, samples.Length)) * 4
            System.Buffer.BlockCopy(samples, 0, buffer, offset, bytes)
            Return bytes
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            sf_close(handle)
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>
    ''' libopenmpt renders a tracker module as 44.1 kHz float stereo; Position maps to its song
    ''' position in seconds.
    ''' </summary>
    Private Class ModuleStream
        Inherits WaveStream

        <DllImport("libopenmpt")> Private Shared Function openmpt_module_create_from_memory(data As Byte(), size As IntPtr, logfunc As IntPtr, user As IntPtr, ctls As IntPtr) As IntPtr
        End Function
        <DllImport("libopenmpt")> Private Shared Function openmpt_module_read_interleaved_float_stereo(modul As IntPtr, samplerate As Integer, count As IntPtr, interleaved As Single()) As IntPtr
        End Function
        <DllImport("libopenmpt")> Private Shared Function openmpt_module_get_metadata(modul As IntPtr, key As String) As IntPtr
        End Function
        <DllImport("libopenmpt")> Private Shared Sub openmpt_free_string(text As IntPtr)
        End Sub
        <DllImport("libopenmpt")> Private Shared Function openmpt_module_get_duration_seconds(modul As IntPtr) As Double
        End Function
        <DllImport("libopenmpt")> Private Shared Function openmpt_module_get_position_seconds(modul As IntPtr) As Double
        End Function
        <DllImport("libopenmpt")> Private Shared Function openmpt_module_set_position_seconds(modul As IntPtr, seconds As Double) As Double
        End Function
        <DllImport("libopenmpt")> Private Shared Sub openmpt_module_destroy(modul As IntPtr)
        End Sub

        Private ReadOnly handle As IntPtr
        Private ReadOnly format As WaveFormat = WaveFormat.CreateIeeeFloatWaveFormat(44100, 2)
        Public ReadOnly Property Title As String

        Public Sub New(fileName As String)
            Dim data = File.ReadAllBytes(fileName)
            handle = openmpt_module_create_from_memory(data, New IntPtr(data.Length), IntPtr.Zero, IntPtr.Zero, IntPtr.Zero)
            If handle = IntPtr.Zero Then Throw New InvalidDataException(fileName)
            ' libopenmpt hands out its own copy of the text, which it must free.
            Dim text = openmpt_module_get_metadata(handle, "title")
            Title = Marshal.PtrToStringAnsi(text)
            openmpt_free_string(text)
        End Sub

        Public Overrides ReadOnly Property WaveFormat As WaveFormat
            Get
                Return format
            End Get
        End Property

        Public Overrides ReadOnly Property Length As Long
            Get
                Return CLng(openmpt_module_get_duration_seconds(handle) * format.SampleRate) * format.BlockAlign
            End Get
        End Property

        Public Overrides Property Position As Long
            Get
                Return CLng(openmpt_module_get_position_seconds(handle) * format.SampleRate) * format.BlockAlign
            End Get
            Set(value As Long)
                openmpt_module_set_position_seconds(handle, value / format.AverageBytesPerSecond)
            End Set
        End Property

        Public Overrides Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer
            Dim samples(count \ 4 - 1) As Single
            Dim bytes = openmpt_module_read_interleaved_float_stereo(handle, format.SampleRate, New IntPtr(count \ format.BlockAlign), samples).ToInt32() * format.BlockAlign
            System.Buffer.BlockCopy(samples, 0, buffer, offset, bytes)
            Return bytes
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            openmpt_module_destroy(handle)
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Class
