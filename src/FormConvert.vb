' Converts a chosen media file, or the largest mp4 stream of a YouTube watch page, into a 16-bit
' WAV file at 44100 Hz in a chosen folder. The button handler reads both paths and hands them to
' Convert on a thread pool thread. Convert builds a chain of wave providers, with ProgressStream
' reporting progress back, and copies it block by block into a WaveFileWriter. The shared State
' field links the two threads: the button sets it to Stop to abort, the worker resets it when
' done, and FormClosing refuses to close while it is Start. Worker code touches controls only
' through the Safe setters.
Imports System.IO
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Collections.Generic
Imports NAudio.Wave
Imports NAudio.Wave.SampleProviders
Imports System.Linq

Public Class FormConvert

    Private State As Work = Work.Stop
    Private Const Title As String = "2Wav"
    ''' <summary>
    ''' Output file name without the .wav extension. It is reset to "Converted" whenever the input
    ''' box text changes, then replaced by the input file's name or the video title.
    ''' </summary>
    Private Addendum As String = Nothing
    ''' <summary>
    ''' Head of the provider chain that the write loop reads from. It is replaced step by step as
    ''' wrappers are added.
    ''' </summary>
    Private waveReader As IWaveProvider = Nothing
    Private ProgressStream As ProgressStream = Nothing

    'Aktiviert die Gui-Themedung bei ProgressBars
    Public Declare Function ActivateWindowTheme Lib "UxTheme.dll" Alias "SetWindowTheme" (ByVal hWnd As IntPtr, Optional ByVal pszSubAppName As IntPtr = Nothing, Optional ByVal pszSubIdList As IntPtr = Nothing) As Integer

    'Deaktiviert die Gui-Themedung bei ProgressBars
    Public Declare Unicode Function DeactivateWindowTheme Lib "UxTheme.dll" Alias "SetWindowTheme" (ByVal hWnd As IntPtr, Optional ByVal pszSubAppName As String = " ", Optional ByVal pszSubIdList As String = " ") As Integer

    'Gibt zurück, ob das Gui-Theming aktiv ist
    Public Declare Function IsThemeActive Lib "UxTheme.dll" () As Boolean

    Private Sub FormConvert_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Closing is refused while a job runs, so the worker never updates a disposed form.
        If State = Work.Start Then
            e.Cancel = True
        End If
    End Sub

    Private Sub FormConvert_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The progress bar is drawn without the visual theme when theming is on.
        If IsThemeActive() Then DeactivateWindowTheme(PBarProgress.Handle, "", "")
        If String.IsNullOrEmpty(TBOutput.Text) Then TBOutput.Text = My.Settings.ConvertFilePath
    End Sub

    Private Sub BtnSelectInput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSelectInput.Click
        Using OpenFileDialog As New OpenFileDialog()
            OpenFileDialog.InitialDirectory = 0
            OpenFileDialog.Filter = FormMain.FileFilter
            If OpenFileDialog.ShowDialog() = DialogResult.OK Then
                TBInput.Text = OpenFileDialog.FileName
                ' This is assigned after TBInput.Text on purpose: setting the text raises
                ' TextChanged, which resets Addendum to "Converted" anyway.
                Addendum = "Converted"
                If TBInput.Text = "" Then Return
                ' For paths containing these substrings, the name stays "Converted".
                If TBInput.Text.Contains("http") Or TBInput.Text.Contains("https") Or TBInput.Text.Contains("ftp") Then Return
                If Not Path.GetFileNameWithoutExtension(TBInput.Text) = "" Then
                    Addendum = Path.GetFileNameWithoutExtension(TBInput.Text)
                End If
            End If
        End Using
    End Sub

    Private Sub BtnSelectOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSelectOutput.Click
        Using FolderBrowserDialog As New FolderBrowserDialog()
            ' The dialog starts at the saved folder, or at the Desktop when none is saved. The
            ' choice is persisted for the next start.
            FolderBrowserDialog.SelectedPath = IIf(String.IsNullOrEmpty(My.Settings.ConvertFilePath), _
                Environment.GetFolderPath(Environment.SpecialFolder.Desktop), _
                My.Settings.ConvertFilePath)
            If FolderBrowserDialog.ShowDialog() = DialogResult.OK Then
                TBOutput.Text = FolderBrowserDialog.SelectedPath
                My.Settings.ConvertFilePath = FolderBrowserDialog.SelectedPath
                My.Settings.Save()
            End If
        End Using
    End Sub

    Private Sub BtnConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnConvert.Click
        If State = Work.Stop Then
            BtnConvert.Text = "Stop"
            ' The conversion runs on a thread pool thread. Pressing the button again sets State to
            ' Stop, and the write loop checks it after each block. However Convert ends (done,
            ' aborted, error), the job is over. State goes back to Stop last: from then on the
            ' window may close, so the thread must not touch it any more. The paths are read here,
            ' on the UI thread: the job keeps them, whatever is typed into the boxes while it runs.
            Dim Input As String = TBInput.Text, Output As String = TBOutput.Text
            ThreadPool.QueueUserWorkItem(Sub()
                                             Convert(Input, Output)
                                             ' The pool thread goes back to its usual priority.
                                             Thread.CurrentThread.Priority = ThreadPriority.Normal
                                             SafeSetButtonText(BtnConvert, "Convert")
                                             State = Work.Stop
                                         End Sub)
            State = Work.Start
        Else
            BtnConvert.Text = "Convert"
            State = Work.Stop
        End If
    End Sub

    Private Sub Convert(Input As String, Output As String)
        'Receive youtube video
        Try
            ' Only YouTube watch links are resolved to a direct download URL. Any other input goes
            ' straight to MediaReader.
            If Helper.isValidUrl(Input) And Input.ToLower.Contains("www.youtube.com/watch?") Then
                SafeSetFormText(Me, "2Wav - Catching youtube video...")
                Dim YoutubeVideos As List(Of YouTubeVideoQuality) = YouTubeDownloader.GetYouTubeVideoUrls(Input)
                ' Picks the largest mp4 variant. If there is none, First throws, and the Catch
                ' below ends the job with a failure title.
                Dim ToDownload As YouTubeVideoQuality = YoutubeVideos.Where(Function(x) x.Extention = "mp4").ToList.OrderByDescending(Function(x) x.VideoSize).First
                ' Invoke waits until the text is set, so the TextChanged reset of Addendum has
                ' already happened when the title is assigned two lines below.
                SafeSetTextboxText(TBInput, ToDownload.DownloadUrl)
                Input = ToDownload.DownloadUrl
                Addendum = ToDownload.VideoTitle
            End If
        Catch
            SafeSetFormText(Me, "2Wav - Catching youtube video failed.")
            Return
        End Try

        SafeSetFormText(Me, "2Wav - Preparing...")
        ' The priority is raised only after the YouTube step.
        Thread.CurrentThread.Priority = Threading.ThreadPriority.Highest

        ' A VB string compared to Nothing with = also matches "", so an empty box aborts here too.
        If Input = Nothing Or Output = Nothing Then
            SafeSetFormText(Me, "2Wav - Path undefined, aborted.")
            Return
        End If

        Try
            Using FileReader = New MediaReader(Input)

                If Not FileReader.CanRead Then Throw New FormatException("Not readable file.")

                ' The reader is first used as the stream that ProgressStream wraps, so progress
                ' follows the source file's own position.
                waveReader = FileReader
                'Initialise Stream Progress returner
                ProgressStream = New ProgressStream(waveReader)
                ' The handler is removed before it is added, so the event has exactly one
                ' subscription.
                RemoveHandler ProgressStream.OnProgress, AddressOf ProgressStream_OnProgress
                AddHandler ProgressStream.OnProgress, AddressOf ProgressStream_OnProgress
                waveReader = ProgressStream

                'Samplerate resampling
                If waveReader.WaveFormat.SampleRate <> 44100 Then
                    ' Whatever its rate, the source becomes samples and then 16-bit PCM. Only a
                    ' rate other than 44100 inserts the resampler, so 48000 Hz input comes out at
                    ' 44100 Hz.
                    waveReader = New SampleToWaveProvider16(New WdlResamplingSampleProvider(waveReader.ToSampleProvider, 44100))
                Else
                    waveReader = New SampleToWaveProvider16(waveReader.ToSampleProvider)
                End If

                'Fixing no-resample-able encoding problems
                If waveReader.WaveFormat.Encoding = WaveFormatEncoding.IeeeFloat Then waveReader = New WaveFloatTo16Provider(waveReader)

                ' Data is copied in blocks of 4096 bytes. The stop flag is checked once per block.
                Dim buffer As Byte() = New Byte(4096 - 1) {}
                Dim readCount As Integer = 0

                SafeSetFormText(Me, "2Wav - Writing...")

                ' Characters not allowed in file names are stripped from the title, so "A/B: C"
                ' becomes "AB C" on Windows.
                For Each charInvalid As Char In System.IO.Path.GetInvalidFileNameChars()
                    If Addendum.Contains(charInvalid) Then Addendum = Addendum.Replace(charInvalid, "")
                Next

                Using FileWriter As New WaveFileWriter(Path.Combine(Output, Addendum & ".wav"), waveReader.WaveFormat)
                    Do
                        readCount = waveReader.Read(buffer, 0, buffer.Length)
                        ' The final read returns 0 and writes nothing. The loop then ends on
                        ' readCount.
                        FileWriter.Write(buffer, 0, readCount)
                        'Stop parsing if conversion stopped
                        If State = Work.Stop Then
                            SafeSetFormText(Me, "2Wav - Aborted.")
                            ' Returning inside the Using blocks still disposes the writer. The
                            ' blocks written so far stay in the output file.
                            Return
                        End If
                    Loop While readCount > 0
                End Using

                SafeSetFormText(Me, "2Wav - Done.")
            End Using
        Catch ex As Exception
            ' Errors end the job with their message in the title. The worker's own cleanup still
            ' runs afterwards.
            SafeSetFormText(Me, "2Wav - Aborted by error: " & ex.Message)
            Return
        End Try

    End Sub

    ''' <summary>
    ''' The event is raised inside Read on the worker thread, so the value is passed on through
    ''' SafeSetProgress.
    ''' </summary>
    Private Sub ProgressStream_OnProgress(sender As Object, e As ProgressArgs)
        ' Progress is a fraction from 0 to 1. With the default Maximum of 100, 0.37
        ' gives 37.
        SafeSetProgress(PBarProgress, CInt(e.Progress * PBarProgress.Maximum))
    End Sub

    ''' <summary>
    ''' Each Safe setter below works the same way. Off the UI thread, it calls itself again through
    ''' Invoke with the same arguments, which waits until the control is updated. On the UI thread,
    ''' it sets the property directly.
    ''' </summary>
    Public Sub SafeSetProgress(ByVal ProgressBar As ProgressBar, ByVal Value As Integer)
        If ProgressBar.InvokeRequired Then
            ProgressBar.Invoke(New System.Action(Of ProgressBar, Integer)(AddressOf SafeSetProgress), ProgressBar, Value)
        Else
            ProgressBar.Value = Value
        End If
    End Sub

    Public Sub SafeSetFormText(ByVal Form As Form, ByVal Text As String)
        If Form.InvokeRequired Then
            Form.Invoke(New System.Action(Of Form, String)(AddressOf SafeSetFormText), Form, Text)
        Else
            Form.Text = Text
        End If
    End Sub

    Public Sub SafeSetButtonText(ByVal Button As Button, ByVal Text As String)
        If Button.InvokeRequired Then
            Button.Invoke(New System.Action(Of Button, String)(AddressOf SafeSetButtonText), Button, Text)
        Else
            Button.Text = Text
        End If
    End Sub

    Public Sub SafeSetTextboxText(ByVal TextBox As TextBox, ByVal Text As String)
        If TextBox.InvokeRequired Then
            TextBox.Invoke(New System.Action(Of TextBox, String)(AddressOf SafeSetTextboxText), TextBox, Text)
        Else
            TextBox.Text = Text
        End If
    End Sub

    Private Sub TBInput_TextChanged(sender As Object, e As EventArgs) Handles TBInput.TextChanged
        Addendum = "Converted"
    End Sub

    ''' <summary>
    ''' State starts as Stop. Only Start blocks closing and makes the button act as an abort.
    ''' </summary>
    Enum Work
        Start = 1
        [Stop] = 2
    End Enum

End Class
