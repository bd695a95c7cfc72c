' Plays one audio source, whether a local file, a URL, a radio stream or a YouTube mp4, on every
' checked output device at once, and drives the meters, waveform, spectrum, recording and BPM
' display from that playback. Assigning InputFile.FileName is the common entry point: its change
' event calls BtnStop_Click and then BtnPlay_Click, which reaches SafePlayInAllSelectedDevices,
' and that calls PlaySoundInDevice once per matched device. Each device gets its own WaveOut and
' reader, kept in outputDevices as a PlaybackSession. Only the first device built after a stop
' gets the recording, BPM and notifying stages, and that notifier's Sample event feeds every
' display. The Restart and IsPlaying flags choose between building, pausing and resuming sessions.
' Worker threads for YouTube lookups reach the controls only through the Safe* methods, which
' marshal onto the UI thread.
Imports System.Threading
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports Microsoft.WindowsAPICodePack.Taskbar
Imports NAudio.Wave

Public Class FormMain
    Inherits IconForm

#Region "Declarations"
    ' Main form Inputfile extension filter
    Public Const FileFilter As String = "All supported formats|*.wav;*.mp3;*.ogg;*.wma;*.asf;*.mpe;*.wmv;*.avi;*.m4a;*m4b;*.mp4;*.flac;*.aif;*.aiff;*.raw;*.mid;*.mod;*.m15;*.669;*.xm;*.it;*.s3m;*.far;*.ult;*.mtm;*.au;*.snd;*.txt|Wave File|*.wav|Mp3 File|*.mp3|Ogg File|*.ogg|Windows Media Files|*.wma;*.asf;*.mpe;*.wmv;*.avi|MPEG-4 File|*.m4a;*m4b;*.mp4|Flac File|*.flac|Aif File|*.aif;*.aiff|Raw Audio File|*.raw|Midi File|*.mid|Tracker Files|*.mod;*.m15;*.669;*.xm;*.it;*.s3m;*.far;*.ult;*.mtm|Sun Audio Files|*.au;*.snd|Text File|*.txt|Any File|*.*"

    ' Other declarations
    Private ExportFileName As String
    ''' <summary>
    ''' Next number tried for the Record_N.wav name; AdjustRecordPath leaves it one past the name it
    ''' chose.
    ''' </summary>
    Private ExportCounter As Long
    ''' <summary>
    ''' Read once at load to copy the current wave-out volume onto the volume trackbar.
    ''' </summary>
    Private Mixerline As NAudio.Mixer.MixerLine
    ' State flags
    Public IsFormLoaded As Boolean
    ''' <summary>
    ''' Both flags start False, so before any stop the state counts as paused;
    ''' InputFile_OnFileChanged calls BtnStop_Click first, which sets this True, so loading a file
    ''' always reaches the branch that builds sessions.
    ''' </summary>
    Private Restart As Boolean
    ''' <summary>
    ''' Whether the mouse is over BtnPlay, so a state change can pick the hover or the plain image.
    ''' </summary>
    Private HoverActive As Boolean
    Private IsPlaying As Boolean
    ' local fields
    Private YtThread As System.Threading.Thread
    ''' <summary>
    ''' Compared by reference with Me.Region. Compact mode assigns a new Region and switching back
    ''' assigns this object again, so equality means the full layout is showing and the visualisers
    ''' should draw.
    ''' </summary>
    Private ResetRegion As System.Drawing.Region
    ''' <summary>
    ''' One session per WaveOut device number, so playing again on a device replaces its entry. The
    ''' position display reads only Values(0).
    ''' </summary>
    Private outputDevices As New Dictionary(Of Integer, PlaybackSession)
    ''' <summary>
    ''' Receives the mono samples from notify_Sample and raises FftCalculated. It must be assigned
    ''' before the first playback, because PlaySoundInDevice sets PerformFFT on it and hooks its
    ''' event.
    ''' </summary>
    Public SampleAggregator As SampleAggregator
    ''' <summary>
    ''' True means the next device built gets the saver, BPM and notifier chain. PlaySoundInDevice
    ''' clears it after that first device, and BtnStop_Click unhooks the handlers and sets it back.
    ''' </summary>
    Public EnableMeter_EnableSaver As Boolean = True
    ''' <summary>
    ''' Effects in this array are added to each new EffectChain in array order.
    ''' </summary>
    Public AudioEffects() As Effect = {New EchoEffect, New TremoloEffect}
    ''' <summary>
    ''' Rebuilt for every device, so after a multi-device start it holds the chain of the last
    ''' device built.
    ''' </summary>
    Private effects As EffectChain
    ''' <summary>
    ''' Set only when SmoothLoop is on, and then it belongs to the last device built.
    ''' </summary>
    Private looper As LoopStream
    Private notify As NAudio.Wave.SampleProviders.NotifyingSampleProvider
    Private saver As SavingWaveProvider
    Private beatprovider As BPMSampleProvider
    ''' <summary>
    ''' One rate provider per built device, so the rate trackbar can change the speed on all devices
    ''' together. It is cleared on stop along with the sessions that own the providers.
    ''' </summary>
    Private Rates As New List(Of PlaybackRateSampleProvider)
    ''' <summary>
    ''' When True, the reader is wrapped in a LoopStream and CBRepeat switches its looping, instead
    ''' of repeat working through stop and play in OnPlaybackStopped.
    ''' </summary>
    Private SmoothLoop As Boolean
    ''' <summary>
    ''' Cleared while the user holds the position bar, so playback updates don't move the thumb
    ''' under the mouse.
    ''' </summary>
    Private EnableTBarPosition As Boolean = True
    Public Randomness As Boolean
    ' Shared
    Public Shared RenderQuality As SmoothingMode = SmoothingMode.HighQuality
    Public Shared FFTSize As Integer = 4096
    ''' <summary>
    ''' Passed to each WaveOut as DesiredLatency in milliseconds, together with NumBuffers.
    ''' </summary>
    Public Shared Latency As Integer = 150
    Public Shared NumBuffers As Integer = 3
    Public Shared ShowBallonTip As Boolean = False
    Public Shared LogFrequency As Boolean = True
    Public Shared LogAmplitude As Boolean = True

#End Region

#Region "Delegates/Events"
    ''' <summary>
    ''' Raised from notify_Sample every 1024 samples, so its handler runs on the audio callback
    ''' thread. That is why it uses the Safe label setters.
    ''' </summary>
    Private Event PlaybackPositionChanged()
    Private PositionLock As New Object
    ''' <summary>
    ''' count is the number of samples collected into the current waveform pixel; pos counts calls
    ''' toward the next 1024-sample meter update.
    ''' </summary>
    Private count As Integer, pos As Integer
    ''' <summary>
    ''' leftMax and rightMax hold the sample pair with the largest combined magnitude seen in the
    ''' current pixel.
    ''' </summary>
    Private leftMax As Single
    Private rightMax As Single
    ''' <summary>
    ''' Samples per waveform pixel, set to 2 raised to the zoom trackbar value.
    ''' </summary>
    Private Speed As Integer
#End Region

#Region "Properties"

    ' Global form color properties
    Public WithEvents ForeColor As New ColorEx
    Public WithEvents BackColor As New ColorEx
    Public WithEvents GradientColor As New ColorEx

    ' Input file property
    Public WithEvents InputFile As New FileNameEx

    ' Global hotkeys
    Private WithEvents PlayPauseHotkey As GlobalHotkey
    Private WithEvents StopHotkey As GlobalHotkey
    Private WithEvents VolUp As GlobalHotkey
    Private WithEvents VolDown As GlobalHotkey
    Private WithEvents PreviousHotkey As GlobalHotkey
    Private WithEvents NextHotkey As GlobalHotkey
    Private WithEvents TrackLocationHotkey As GlobalHotkey

#End Region

#Region "FormMain"
    ''' <summary>
    ''' BtnUrl is wired here with AddHandler, since its handler has no Handles clause.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        AddHandler BtnUrl.Click, AddressOf BtnUrl_Click
    End Sub

    ''' <summary>
    ''' The order matters. Options and the zoom speed are set first, then the device list, then the
    ''' radio combo, whose first selection starts playback. A command-line file set afterwards
    ''' replaces that station.
    ''' </summary>
    Private Sub FormMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Setup default options
        AdjustRecordPath()
        FormOptions.CbTray.Checked = True
        ' The indexes pick entries from the option lists defined on FormOptions.
        FormOptions.CBoxFFTSize.SelectedIndex = 3
        FormOptions.CBoxWaveformMode.SelectedIndex = 1
        FormOptions.CBBackColor.Checked = False

        FormOptions.CBoxPinch.SelectedIndex = 3
        FormOptions.CBGrad.Checked = False
        ForeColor.Color = Color.White
        ' Value 0 followed by the Scroll handler gives Speed = 2^0 = 1 sample per waveform pixel.
        CustomTrackbar4.Value = 0
        CustomTrackbar4_Scroll(Nothing, Nothing)
        StereoWaveformPainter1.GradientColor = Color.DarkBlue
        ' The spectrum starts in mode 1, the bar style drawn through LockBitmap.
        FFTMode = 1

        ' Adjust components
        CreateHotkeys()

        ' Refresh device listview
        ' The devices are listed before the first station is selected, so it has devices to play on.
        BtnRefresh_Click(Nothing, Nothing)

        ' Initiate radio stream combo box
        ' The lines end in CR LF, so after the split at CR every later name starts with the LF.
        CoBoxRadioStream.Items.AddRange(My.Resources.Radio_Streams.Split(ControlChars.Cr, ";"c).Where(Function(x) (x.StartsWith("http") = False)).Select(Function(x) x.TrimStart(ControlChars.Lf)).ToArray)
        ' Selecting index 0 raises SelectedIndexChanged, which assigns the first station to
        ' InputFile and so starts playing it.
        CoBoxRadioStream.SelectedIndex = 0

        ' Buttons in the Windows 7 task bar 
        ApplyThumbnailButtons()

        ' Check command line arguments for a track
        Dim args As String() = Environment.GetCommandLineArgs()
        ' args(0) is the executable path, so a track given on the command line is args(1).
        ' Assigning it stops the station started above and plays the track instead.
        If args.Length > 1 Then
            InputFile.FileName = args(1)
        End If

        ' The Finally sets IsFormLoaded even when the mixer query throws, although the exception
        ' still leaves Load. Taskbar progress calls check this flag, so they are skipped until
        ' loading ends.
        Try
            If IsWinVistaOrAbove() Then
                ' Apply Lineout track value to Trackbar2 (Volumecontrol)
                Mixerline = New NAudio.Mixer.MixerLine(IntPtr.Zero, 0, NAudio.Mixer.MixerFlags.WaveOut)
                For Each ctrl As NAudio.Mixer.MixerControl In Mixerline.Controls
                    If ctrl.ControlType = NAudio.Mixer.MixerControlType.Volume Then
                        Dim volumeControl As NAudio.Mixer.UnsignedMixerControl = CType(ctrl, NAudio.Mixer.UnsignedMixerControl)
                        ' The trackbar is inverted, so a volume percent p becomes Maximum × (1 −
                        ' p/100). With Maximum 1000, a 75% volume gives Value 250.
                        CustomTrackbar2.Value = CustomTrackbar2.Maximum - volumeControl.Percent / 100 * CustomTrackbar2.Maximum
                    End If
                Next
            End If
        Finally
            ' Set formload finished boolean
            IsFormLoaded = True
        End Try
    End Sub

    Private Sub FormMain_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Change input file in InputFile Fileproperty class
            InputFile.FileName = DirectCast(e.Data.GetData(DataFormats.FileDrop), String())(0)
        End If
    End Sub

    Private Sub FormMain_DragEnter(sender As Object, e As DragEventArgs) Handles Me.DragEnter
        ' The copy effect is offered for any dragged data; DragDrop then checks for a file list
        ' before using it.
        e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub FormMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Disposing the notify icon removes it from the notification area right away.
        NIcon.Dispose()
    End Sub

    Public Sub ApplyThumbnailButtons()
        ' Buttons in the Windows 7 task bar
        If TaskbarManager.IsPlatformSupported Then
            Dim thumbButtonPlay As New ThumbnailToolBarButton(My.Resources.PlayIcon, "Play/Pause")
            RemoveHandler thumbButtonPlay.Click, AddressOf BtnPlay_Click
            AddHandler thumbButtonPlay.Click, AddressOf BtnPlay_Click
            Dim thumbButtonStop As New ThumbnailToolBarButton(My.Resources.StopIcon, "Stop")
            RemoveHandler thumbButtonStop.Click, AddressOf BtnStop_Click
            AddHandler thumbButtonStop.Click, AddressOf BtnStop_Click
            ' Attaches both buttons to this window's taskbar thumbnail; their clicks run the same
            ' handlers as the form buttons.
            TaskbarManager.Instance.ThumbnailToolBars.AddButtons(Me.Handle, thumbButtonPlay, thumbButtonStop)
        End If
    End Sub

    Private Sub CreateHotkeys()
        ' GlobalHotkey initiating
        PlayPauseHotkey = GlobalHotkey.Create(GlobalHotkey.Modifier.Ctrl, Keys.P)
        StopHotkey = GlobalHotkey.Create(GlobalHotkey.Modifier.Ctrl, Keys.S)
        VolUp = GlobalHotkey.Create(GlobalHotkey.Modifier.Ctrl, Keys.Up)
        VolDown = GlobalHotkey.Create(GlobalHotkey.Modifier.Ctrl, Keys.Down)
        PreviousHotkey = GlobalHotkey.Create(GlobalHotkey.Modifier.Ctrl, Keys.Left)
        NextHotkey = GlobalHotkey.Create(GlobalHotkey.Modifier.Ctrl, Keys.Right)
        TrackLocationHotkey = GlobalHotkey.Create(GlobalHotkey.Modifier.Ctrl, Keys.Z)
    End Sub

#End Region

#Region "BtnBrowse"
    ''' <summary>
    ''' Can run on a YouTube worker thread, because PlayYoutubeVideo sets FileName there. Every
    ''' control access here therefore either checks InvokeRequired or goes through a Safe method.
    ''' </summary>
    Private Sub InputFile_OnFileChanged(sender As Object, e As FileEventArgs) Handles InputFile.OnFileChanged
        ' Change the label text
        If Not (e.File.StartsWith("http") OrElse e.File.StartsWith("ftp")) Then
            ' Local paths show only the file name with underscores turned into spaces; URLs are
            ' shown whole.
            SafeSetLabelText(LblFile, System.IO.Path.GetFileName(e.File).Replace("_", " "))
        Else
            SafeSetLabelText(LblFile, e.File)
        End If

        ' Adjust the lbl length to lbl container length (cropping) if string is too long
        If LblFile.Text.Length > 55 Then
            ' Keeps the last 55 characters, so the end of a long name stays visible. A
            ' 60-character name loses its first 5.
            SafeSetLabelText(LblFile, Strings.Right(LblFile.Text, 55))
        End If
        SafeRealignLblFile()

        ' Start playback (all selected devices)
        If BtnStop.InvokeRequired Then
            ' Invoke waits for completion, so stopping and disposing the old sessions finishes
            ' before play builds new ones.
            BtnStop.Invoke(New Action(Of Object, EventArgs)(AddressOf BtnStop_Click), Nothing, Nothing)
        Else
            BtnStop_Click(Nothing, Nothing)
        End If

        If BtnPlay.InvokeRequired Then
            BtnPlay.Invoke(New Action(Of Object, EventArgs)(AddressOf BtnPlay_Click), Nothing, Nothing)
        Else
            BtnPlay_Click(Nothing, Nothing)
        End If

        ' Ballon tip for notification area
        If Not String.IsNullOrEmpty(LblFile.Text) Then
            If ShowBallonTip Then
                NIcon.BalloonTipText = LblFile.Text
                NIcon.ShowBalloonTip(1)
            End If
        End If
    End Sub

    Private Sub BtnBrowse_Click(sender As Object, e As EventArgs) Handles BtnBrowse.Click
        ' The dialog opens in the folder of the last chosen file, or on the desktop when none has
        ' been stored.
        Using OFD = New OpenFileDialog With {.InitialDirectory = IIf(String.IsNullOrEmpty(My.Settings.OpenFilePath) = True, Environment.GetFolderPath(Environment.SpecialFolder.Desktop), My.Settings.OpenFilePath), .Filter = FileFilter}
            If OFD.ShowDialog = Windows.Forms.DialogResult.OK Then
                InputFile.FileName = OFD.FileName
                ' Save path in settings
                My.Settings.OpenFilePath = System.IO.Path.GetDirectoryName(OFD.FileName)
                My.Settings.Save()
            End If
        End Using
    End Sub

#End Region

#Region "BtnPlay/BtnStop & BtnRefresh"
    ''' <summary>
    ''' The two flags give three states. Restart True with IsPlaying False is stopped, and Play
    ''' builds new sessions. Both False is paused, and Play resumes. IsPlaying True with Restart
    ''' False is playing, and Play pauses.
    ''' </summary>
    Private Sub BtnPlay_Click(sender As Object, e As EventArgs) Handles BtnPlay.Click
        ' Before any source has been assigned there is nothing to build or resume.
        If InputFile.FileName Is Nothing Then Exit Sub

        ' FileName -> Playback handling (hardware-devices)
        If IsPlaying = False And Restart = True Then
            ' If no checked item matches a device, no session is created, but the flags below
            ' still switch to the playing state.
            SafePlayInAllSelectedDevices(InputFile.FileName)
            ' Set states
            Restart = False
            ' The device list is locked while sessions exist, since changing its checks would not
            ' affect running sessions. BtnStop_Click unlocks it.
            DevicesListView.Enabled = False
            IsPlaying = True
            ' Set BtnPlay-background
            BtnPlay.BackgroundImage = My.Resources.pause_button
            ' Set Windows 7 taskbar GUI functionization
            If TaskbarManager.IsPlatformSupported = True AndAlso IsFormLoaded = True Then
                TaskbarManager.Instance.SetProgressState(TaskbarProgressBarState.Normal, Me.Handle)
            End If

            ' Pause-> Resume playback handling (hardware-devices)
        ElseIf IsPlaying = False And Restart = False Then
            ' Start playback for all playback sessions in the selected device list
            ResumeAll()
            ' Set states
            IsPlaying = True
            ' Set GUI
            If HoverActive Then
                ' Calling the hover handlers refreshes the button image to suit the new state and
                ' the current mouse position.
                BtnPlay_MouseEnter(Nothing, Nothing)
            Else
                BtnPlay_MouseLeave(Nothing, Nothing)
            End If
            ' Set Windows 7 taskbar GUI functionization
            If TaskbarManager.IsPlatformSupported = True AndAlso IsFormLoaded = True Then
                TaskbarManager.Instance.SetProgressState(TaskbarProgressBarState.Normal, Me.Handle)
            End If

            ' Play -> Pause playback handling (hardware-devices)
        ElseIf IsPlaying = True And Restart = False Then
            ' Pause playback for all playback sessions in the selected device list
            PauseAll()
            ' Set states
            IsPlaying = False
            ' Set GUI
            If HoverActive Then
                BtnPlay_MouseEnter(Nothing, Nothing)
            Else
                BtnPlay_MouseLeave(Nothing, Nothing)
            End If
            ' Set Windows 7 taskbar GUI functionization
            If TaskbarManager.IsPlatformSupported = True AndAlso IsFormLoaded = True Then
                TaskbarManager.Instance.SetProgressState(TaskbarProgressBarState.Paused, Me.Handle)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stopping disposes every session and resets the flags to the stopped state, so the next Play
    ''' builds everything again. Besides the button, repeat, random play, the stop hotkey, a new
    ''' source and shutdown all call it.
    ''' </summary>
    Private Sub BtnStop_Click(sender As Object, e As EventArgs) Handles BtnStop.Click
        ' These things have to be done only once every file
        If EnableMeter_EnableSaver = False Then
            RemoveHandler SampleAggregator.FftCalculated, AddressOf FftCalculated
            RemoveHandler notify.Sample, AddressOf notify_Sample
            If saver IsNot Nothing Then
                ' Export is turned off before the saver is disposed. Unchecking CBRecord then runs
                ' CBRecord_CheckedChanged, which picks a new Record_N name for the next recording.
                saver.DoExport = False
                saver.Dispose()
                CBRecord.Checked = False
            End If
            EnableMeter_EnableSaver = True
        End If

        ' The eventhandler onplaybackStopped should be disabled to avoid recursion in the case of repeat
        For Each session As PlaybackSession In outputDevices.Values
            RemoveHandler session.WaveOut.PlaybackStopped, AddressOf OnPlaybackStopped
        Next

        ' GUI related changes
        CustomTrackbar1.Value = 0
        BtnPlay.BackgroundImage = My.Resources.play_button

        ' The rate providers belong to the sessions about to be disposed.
        Rates.Clear()
        ' Set Windows 7 taskbar GUI functionization
        If TaskbarManager.IsPlatformSupported = True AndAlso IsFormLoaded = True Then
            TaskbarManager.Instance.SetProgressState(TaskbarProgressBarState.NoProgress, Me.Handle)
        End If

        ' Do specific things
        DisposeAll()

        Restart = True
        IsPlaying = False

        SafeSetLabelText(LblTime, "00:00:00")
        SafeSetLabelText(LblTotalTime, "00:00:00")

        DevicesListView.Enabled = True
    End Sub

    ''' <summary>
    ''' Builds one device's chain: reader, optional LoopStream, conversion to PCM, resampling to
    ''' 44.1 kHz as 16-bit, mono-to-stereo, playback rate, then effects. The first device after a
    ''' stop also gets saver, BPM detector and notifier before WaveOut. Seeking and the time display
    ''' use the stored reader, not the converted chain.
    ''' </summary>
    Private Sub PlaySoundInDevice(ByVal deviceNumber As Integer, ByVal fileName As String)
        ' A second call for the same device disposes the earlier session before replacing it.
        If outputDevices.ContainsKey(deviceNumber) Then
            outputDevices(deviceNumber).WaveOut.Dispose()
            outputDevices(deviceNumber).WaveStream.Dispose()
        End If

        Dim waveOut As New WaveOut With {.DeviceNumber = deviceNumber, .DesiredLatency = Latency, .NumberOfBuffers = NumBuffers}

        ' Create new stream
        Dim mr As New MediaReader(fileName)
        ' For an unreadable source nothing is stored for this device and nothing plays on it.
        If Not mr.CanRead Then
            waveOut.Dispose() : mr.Dispose()
            Exit Sub
        End If

        ' Proceed the reader
        If mr.IsModule Then
            SafeSetLabelText(LblFile, "Module title: " & mr.ModuleTitle)
            SafeRealignLblFile()
        End If

        ' The session is stored with the raw reader, so position, length and seeking work in the
        ' reader's own format.
        outputDevices(deviceNumber) = New PlaybackSession With {.WaveOut = waveOut, .WaveStream = mr}
        Dim wavestream As IWaveProvider = mr
        If SmoothLoop Then
            looper = New LoopStream(wavestream)
            looper.EnableLooping = CBRepeat.Checked
            wavestream = looper
        End If

        ' Make sure we only get WaveFormatEncoding.Pcm or WaveFormatEncoding.IeeeFloat
        Try
            ' Encodings other than PCM and IEEE float go through the system PCM conversion first;
            ' if that throws, this device is left without Init or Play.
            If Not (wavestream.WaveFormat.Encoding = WaveFormatEncoding.Pcm) And Not (wavestream.WaveFormat.Encoding = WaveFormatEncoding.IeeeFloat) Then
                wavestream = New BlockAlignReductionStream(WaveFormatConversionStream.CreatePcmStream(wavestream))
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        ' If it is still not 44.1kHz, then resample
        If wavestream.WaveFormat.SampleRate <> 44100 Then
            wavestream = New NAudio.Wave.SampleProviders.SampleToWaveProvider16(New NAudio.Wave.SampleProviders.WdlResamplingSampleProvider(wavestream.ToSampleProvider, 44100))
        Else
            wavestream = New NAudio.Wave.SampleProviders.SampleToWaveProvider16(wavestream.ToSampleProvider)
        End If

        ' If it is in mono, turn it into stereo
        If wavestream.WaveFormat.Channels = 1 Then
            ' MonoToStereoProvider16 needs 16-bit input, which the conversion just above always
            ' provides.
            wavestream = New MonoToStereoProvider16(wavestream)
        End If

        ' If it is in ieee float, turn it into 16 bit
        If wavestream.WaveFormat.Encoding = WaveFormatEncoding.IeeeFloat Then
            wavestream = New WaveFloatTo16Provider(wavestream)
        End If

        ' Add Playbackspeed handler
        Dim Rate As New PlaybackRateSampleProvider(wavestream.ToSampleProvider, 44100)
        Rate.PlaybackRate = CustomTrackbar3.Value / 10
        Rates.Add(Rate)
        wavestream = New NAudio.Wave.SampleProviders.SampleToWaveProvider16(Rate)

        ' Init Effects
        InitEffects(wavestream)

        ' Only do these things if it is a new file and if there exists no output handler
        If EnableMeter_EnableSaver Then
            ' Check for recording initiation
            saver = New SavingWaveProvider(wavestream, ExportFileName)
            saver.DoExport = CBRecord.Checked
            ' BPM
            beatprovider = New BPMSampleProvider(saver.ToSampleProvider, CBBPM.Checked, False)
            notify = New NAudio.Wave.SampleProviders.NotifyingSampleProvider(beatprovider)

            ' Waveform/Spectrumanalyzer handling
            SampleAggregator.PerformFFT = True
            AddHandler SampleAggregator.FftCalculated, AddressOf FftCalculated
            AddHandler notify.Sample, AddressOf notify_Sample

            ' Feed througout
            WaveExtensionMethods.Init(waveOut, notify, False)

            ' Initiate Meters
            EnableMeter_EnableSaver = False
        Else
            ' Devices after the first play the effect stream directly, without metering, recording
            ' or BPM.
            waveOut.Init(wavestream)
        End If

        ' Send the data to outputpath (soundcard)
        AddHandler waveOut.PlaybackStopped, AddressOf OnPlaybackStopped
        waveOut.Play()
    End Sub

    ''' <summary>
    ''' A new chain is built per call and the effects field is overwritten, so it refers to the last
    ''' device's chain.
    ''' </summary>
    Private Sub InitEffects(ByRef wavestream As IWaveProvider)
        effects = New EffectChain
        For Each audioEffect As Effect In AudioEffects
            effects.Add(audioEffect)
        Next
        wavestream = New EffectStream(effects, wavestream)
    End Sub

    ''' <summary>
    ''' Pauses every session. The streams keep their positions, so ResumeAll continues from the same
    ''' point.
    ''' </summary>
    Private Sub PauseAll()
        For Each ps As PlaybackSession In outputDevices.Values
            ps.WaveOut.Pause()
        Next
    End Sub

    Private Sub ResumeAll()
        For Each ps As PlaybackSession In outputDevices.Values
            ps.WaveOut.Play()
        Next
    End Sub

    ''' <summary>
    ''' Disposes both the output and the reader of every session, then empties the map so the next
    ''' Play builds all sessions again.
    ''' </summary>
    Private Sub DisposeAll()
        For Each ps As PlaybackSession In outputDevices.Values
            ps.WaveOut.Dispose()
            ps.WaveStream.Dispose()
        Next
        outputDevices.Clear()
    End Sub

    ''' <summary>
    ''' Runs when a device finishes or fails. Repeat restarts the same source; otherwise random mode
    ''' loads a random playlist entry; otherwise playback simply ends.
    ''' </summary>
    Private Sub OnPlaybackStopped(sender As Object, e As StoppedEventArgs)
        If TypeOf e.Exception Is NAudio.MmException Then
            ' An MmException means a device failed, so the list is rebuilt, which also re-checks
            ' every device.
            BtnRefresh_Click(Nothing, Nothing)
        End If
        If CBRepeat.Checked Then
            BtnStop_Click(Nothing, Nothing)
            BtnPlay_Click(Nothing, Nothing)
        ElseIf FormOptions.CBRandom.Checked Then
            ' Stop, load and play a random file from playlist
            BtnStop_Click(Nothing, Nothing)
            If FormOptions.LViewPlaylist.Items.Count <= 0 Then Exit Sub
            ' Calculate a random id in the playlist item collection
            With FormOptions.LViewPlaylist.Items(CInt((FormOptions.LViewPlaylist.Items.Count - 1) * Rnd()))
                ' Load the listviewitem source
                InputFile.FileName = .Text
                .Selected = True
                ' The third column holds a title, either from SafeAddToListView or a module title,
                ' and it replaces the file name shown.
                If .SubItems.Count > 2 AndAlso .SubItems(2).Text <> "" Then ' Check for module
                    SafeSetLabelText(LblFile, .SubItems(2).Text)
                    SafeRealignLblFile()
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the device list with every device checked, so after a refresh playback goes to all
    ''' devices.
    ''' </summary>
    Private Sub BtnRefresh_Click(sender As Object, e As EventArgs) Handles BtnRefresh.Click
        DevicesListView.Items.Clear()

        If IsWinVistaOrAbove() Then
            ' These names are later matched by substring against WaveOut product names in
            ' SafePlayInAllSelectedDevices, so they must contain those names.
            For Each sDevice As String In DeviceEx.GetWaveOutDevices
                DevicesListView.Items.Add(sDevice).Checked = True
            Next
        Else
            ' Before Vista the items are the WaveOut product names themselves, so the substring
            ' test in SafePlayInAllSelectedDevices matches them exactly.
            For deviceId As Integer = 0 To NAudio.Wave.WaveOut.DeviceCount - 1
                DevicesListView.Items.Add(NAudio.Wave.WaveOut.GetCapabilities(deviceId).ProductName).Checked = True
            Next
        End If
    End Sub

#End Region

#Region "Volume-TrackBar"
    Private Sub TBarVolume_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CustomTrackbar2.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Maps the click height to a value counted down from Maximum, which assumes Minimum is
            ' 0. With Height 200 and Maximum 1000, a click at Y = 50 gives 1000 − 250 = 750.
            CustomTrackbar2.Value = CustomTrackbar2.Maximum - CInt((e.Y / CustomTrackbar2.Height) * (CustomTrackbar2.Maximum - CustomTrackbar2.Minimum))
            TBarVolume_Scroll(Nothing, Nothing)
        End If
    End Sub

    Private Sub TBarVolume_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles CustomTrackbar2.Scroll
        ' Applies the volume to every session currently playing.
        For Each ps As PlaybackSession In outputDevices.Values
            ' The volume scale is inverted: Value 0 is full volume, Maximum (65565) silence. The
            ' default Value 50 gives about 0.9992.
            ps.WaveOut.Volume = CSng((CustomTrackbar2.Maximum - CustomTrackbar2.Value) / CustomTrackbar2.Maximum)
        Next
    End Sub
#End Region

#Region "Position-TrackBar"
    Private Sub TBarPosition_MouseDown(sender As Object, e As MouseEventArgs) Handles CustomTrackbar1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            EnableTBarPosition = False
            ' Maps the click X to milliseconds but doesn't seek yet; the seek happens on mouse-up.
            ' With Width 400 and Maximum 180000, X = 100 gives 45000 ms.
            CustomTrackbar1.Value = CInt((e.X / CustomTrackbar1.Width) * (CustomTrackbar1.Maximum - CustomTrackbar1.Minimum))
        End If
    End Sub

    Private Sub TBarPosition_MouseUp(sender As Object, e As MouseEventArgs) Handles CustomTrackbar1.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            For Each ps As PlaybackSession In outputDevices.Values
                ' Milliseconds become bytes at the reader's average byte rate. The remainder
                ' modulo BlockAlign is subtracted so the position falls on a frame boundary, then
                ' the result is clamped to [0, Length]. At 176400 bytes/s and block 4, Value 1001
                ' gives 176576.4, and removing the 0.4 remainder leaves 176576.
                ps.WaveStream.Position = Math.Max(0, Math.Min(ps.WaveStream.Length, (CustomTrackbar1.Value / 1000) * ps.WaveStream.WaveFormat.AverageBytesPerSecond - ((CustomTrackbar1.Value / 1000) * ps.WaveStream.WaveFormat.AverageBytesPerSecond Mod ps.WaveStream.WaveFormat.BlockAlign)))
            Next
            ' Re-enables thumb updates from playback only after every session has been sought.
            EnableTBarPosition = True
        End If
    End Sub

#End Region

#Region "Record"
    ''' <summary>
    ''' Picks the first Record_N.wav in the application folder that doesn't exist yet, counting from
    ''' 1. If Record_1 and Record_2 exist, the name becomes Record_3 and ExportCounter ends at 4.
    ''' </summary>
    Private Sub AdjustRecordPath()
        ' Adjust record path to the application path
        ExportCounter = 1
        Do
            ExportFileName = System.IO.Path.Combine(Application.StartupPath, "Record_" & ExportCounter & ".wav")
            ExportCounter += 1
        Loop Until Not IO.File.Exists(ExportFileName)
        ' A live saver is redirected at once, so the next recording goes to the new name.
        If saver IsNot Nothing Then
            saver.ExportPath = ExportFileName
        End If
    End Sub

#End Region

#Region "ComboBoxes"
    Private Sub CoBoxRadioStream_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CoBoxRadioStream.SelectedIndexChanged
        ' Splits at CR only, so the index here selects the same resource line whose name the load
        ' code added at that index.
        Dim sInput As String = My.Resources.Radio_Streams.Split(ControlChars.Cr)(CoBoxRadioStream.SelectedIndex)
        If sInput.Contains(";") Then
            ' The part after ';' is the stream URL; lines without ';' are ignored.
            InputFile.FileName = sInput.Split(";"c)(1)
        End If
    End Sub

#End Region

#Region "CheckBoxes"
    Private Sub CBRecord_CheckedChanged(sender As Object, e As EventArgs) Handles CBRecord.CheckedChanged
        ' Picks a fresh name on every toggle, off as well as on, so a new recording never
        ' overwrites an earlier file.
        AdjustRecordPath()
        If CBRecord.Checked Then
            If saver IsNot Nothing Then
                saver.DoExport = True
            End If
        Else
            If saver IsNot Nothing Then
                saver.DoExport = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Looping is flipped rather than copied from Checked, so it stays in step only because
    ''' PlaySoundInDevice sets it from Checked when the LoopStream is built. Without SmoothLoop,
    ''' repeat works through OnPlaybackStopped.
    ''' </summary>
    Private Sub CBRepeat_CheckedChanged(sender As Object, e As EventArgs) Handles CBRepeat.CheckedChanged
        If looper IsNot Nothing Then
            If SmoothLoop Then
                looper.EnableLooping = Not looper.EnableLooping
            End If
        End If
    End Sub

#End Region

#Region "Play/Meter"
    ''' <summary>
    ''' bmp is shared by all three spectrum modes. Modes 0 and 1 replace it on each FFT, and mode 2
    ''' keeps drawing into it.
    ''' </summary>
    Private SampleLock As New Object,
        bmp As Bitmap, lockBitmap As LockBitmap

    ''' <summary>
    ''' Called for each stereo sample frame on the audio thread, and only on the first device's
    ''' chain. It feeds the stereo waveform once per pixel, the FFT on every frame, and the meters
    ''' and position every 1024 frames.
    ''' </summary>
    Private Sub notify_Sample(sender As Object, e As SampleEventArgs)
        SyncLock SampleLock
            If WindowState = FormWindowState.Minimized Then Exit Sub
            ' Collect the peak of the current pixel for the stereo waveform
            If count >= Speed Then
                ' The stereo waveform and the FFT get data only in the full layout, because both
                ' are hidden in compact mode.
                If Me.Region Is ResetRegion Then StereoWaveformPainter1.AddLeftRight(leftMax, rightMax)
                leftMax = 0
                rightMax = 0
                count = 0
            Else
                If Math.Abs(e.Left) + Math.Abs(e.Right) > Math.Abs(leftMax) + Math.Abs(rightMax) Then
                    leftMax = e.Left
                    rightMax = e.Right
                End If
                count += 1
            End If
            ' The FFT gets the average of both channels as a mono signal.
            If Me.Region Is ResetRegion Then SampleAggregator.Add((e.Left + e.Right) / 2)
            ' Update meters and position every 1024 samples
            If pos = 1024 Then
                VolumeMeter1.Amplitude = CSng(Math.Abs(e.Left) / CustomTrackbar2.Maximum * (CustomTrackbar2.Maximum - CustomTrackbar2.Value))
                VolumeMeter2.Amplitude = CSng(Math.Abs(e.Right) / CustomTrackbar2.Maximum * (CustomTrackbar2.Maximum - CustomTrackbar2.Value))
                WaveformPainter1.AddMax((Math.Abs(e.Left) + Math.Abs(e.Right)) / 2)
                ' RaiseEvent runs FormMain_PlaybackPositionChanged synchronously on this audio
                ' thread while SampleLock is held.
                RaiseEvent PlaybackPositionChanged()
                ' pos is reset to 0 and then incremented below, so the next update comes after
                ' another 1024 calls.
                pos = 0
                If beatprovider IsNot Nothing Then SafeSetLabelText(LblBPM, CStr(beatprovider.BPM))
            End If
            pos += 1
        End SyncLock
    End Sub

    ''' <summary>
    ''' Both non-playing states show the play image and the playing state shows the pause image,
    ''' matching what a click would do.
    ''' </summary>
    Private Sub BtnPlay_MouseEnter(sender As Object, e As EventArgs) Handles BtnPlay.MouseEnter
        HoverActive = True
        If Restart = False And IsPlaying = True Then
            BtnPlay.BackgroundImage = My.Resources.pause_hover_active_button
        ElseIf IsPlaying = False And Restart = False Then
            BtnPlay.BackgroundImage = My.Resources.play_hover_active_button
        ElseIf IsPlaying = False And Restart = True Then
            BtnPlay.BackgroundImage = My.Resources.play_hover_active_button
        End If
    End Sub

    Private Sub BtnPlay_MouseLeave(sender As Object, e As EventArgs) Handles BtnPlay.MouseLeave
        HoverActive = False
        If Restart = False And IsPlaying = True Then
            BtnPlay.BackgroundImage = My.Resources.pause_button
        ElseIf IsPlaying = False And Restart = False Then
            BtnPlay.BackgroundImage = My.Resources.play_button
        ElseIf IsPlaying = False And Restart = True Then
            BtnPlay.BackgroundImage = My.Resources.play_button
        End If
    End Sub

    ''' <summary>
    ''' Reads the time of the first session only; the other devices are assumed to run in step.
    ''' </summary>
    Private Sub FormMain_PlaybackPositionChanged() Handles Me.PlaybackPositionChanged
        SyncLock PositionLock
            ' Between a stop and the next build Restart is True, so the labels keep the "00:00:00"
            ' set by BtnStop_Click.
            If outputDevices.Values.Count > 0 And Restart = False Then
                ' Set current time position
                SafeSetLabelText(LblTime, New Date(outputDevices.Values(0).WaveStream.CurrentTime.Ticks).ToString("HH:mm:ss"))
                ' Adjust total time and currentime position
                SafeSetLabelText(LblTotalTime, New Date(outputDevices.Values(0).WaveStream.TotalTime.Ticks).ToString("HH:mm:ss"))
                ' Adjust maximum player position according to total time
                If EnableTBarPosition Then
                    ' The position bar works in milliseconds. Playback leaves it alone while the
                    ' user holds the thumb (between mouse-down and mouse-up).
                    CustomTrackbar1.Maximum = outputDevices.Values(0).WaveStream.TotalTime.TotalMilliseconds
                    ' The value is set only when it doesn't exceed the new maximum.
                    If Not (CustomTrackbar1.Maximum < outputDevices.Values(0).WaveStream.CurrentTime.TotalMilliseconds) Then CustomTrackbar1.Value = outputDevices.Values(0).WaveStream.CurrentTime.TotalMilliseconds
                    ' Set taskbar progressbar
                    If TaskbarManager.IsPlatformSupported AndAlso IsFormLoaded Then If Not Me.IsDisposed Then TaskbarManager.Instance.SetProgressValue(CInt(CustomTrackbar1.Value), CInt(CustomTrackbar1.Maximum), Me.Handle)
                End If
            End If
        End SyncLock
    End Sub

#End Region

#Region "FFToption"
    ' FFT variables
    Private FFTPath As GraphicsPath
    ''' <summary>
    ''' Column the spectrogram writes next. It advances after every FFT in all modes and wraps at
    ''' the bitmap width.
    ''' </summary>
    Private FFT3DPos As Integer
    ''' <summary>
    ''' Spectrum mode cycles 0 (filled or outlined curve), 1 (log-frequency bars), 2 (scrolling
    ''' spectrogram) through FFTPanel_Click.
    ''' </summary>
    Private FFTMode As Byte
    Private FFTLock As New Object

    Private Sub FFTPanel_Click(sender As Object, e As EventArgs) Handles FFTPanel.Click
        If FFTMode < 2 Then
            ' Clicks cycle 0, 1, 2, 0.
            FFTMode += 1
        Else
            FFTMode = 0
        End If
        ' Entering the spectrogram starts from a fresh black bitmap, because that mode keeps
        ' drawing into the same bitmap.
        If FFTMode = 2 Then
            bmp = New Bitmap(FFTPanel.Width, FFTPanel.Height)
            Using gBitmap As Graphics = Graphics.FromImage(bmp)
                gBitmap.Clear(Color.Black)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Draws one frame for each FFT result and runs on the thread that raises FftCalculated. It
    ''' exits when minimised, in compact mode, or before any notifier exists, and holds FFTLock so
    ''' frames don't overlap.
    ''' </summary>
    Public Sub FftCalculated(ByVal sender As Object, ByVal e As FftEventArgs)
        SyncLock FFTLock
            If WindowState = FormWindowState.Minimized Then
                Exit Sub
            ElseIf (Me.Region IsNot ResetRegion) Then
                Exit Sub
            End If
            If notify Is Nothing Then Exit Sub
            ' The notifier's rate is the one that reached the FFT, 44100 Hz after resampling.
            Dim rate As Integer = notify.WaveFormat.SampleRate
            ' 2D mode
            If FFTMode = 0 Then
                If bmp IsNot Nothing Then bmp.Dispose()
                If FFTPath IsNot Nothing Then FFTPath.Dispose()
                bmp = New Bitmap(FFTPanel.Width, FFTPanel.Height)
                FFTPath = New GraphicsPath With {.FillMode = FillMode.Winding}
                ' The path starts and ends at the bottom corners, so the closed figure encloses
                ' the area under the curve when filled.
                FFTPath.AddLine(0, bmp.Height, 0, bmp.Height)
                ' Uses only the first half of the bins, the non-negative frequencies. With 4096
                ' bins at 44100 Hz the spacing is about 10.77 Hz.
                For Fft_Sample As Double = 0 To e.Result.Length / 2 - 1
                    Dim intensity As Double = Math.Sqrt(e.Result(Fft_Sample).X ^ 2.0 + e.Result(Fft_Sample).Y ^ 2.0) ' The intensity of a sample is the magnitude of a complex number
                    ' Bins are shifted down by 3, so bin 3 maps to 0 Hz. Bin 100 gives 97 × 44100
                    ' / 4096 ≈ 1044 Hz.
                    Dim freq As Double = (Fft_Sample - 3) * rate / e.Result.Length ' Convert Fft_Sample to frequency
                    Dim freqpos As Integer = 0
                    If FormOptions.CBLogFreq.Checked Then
                        ' Logarithmic spectrum
                        If freq > 0 Then freq = Math.Log10(freq)
                        ' Log position is log10(f) / log10(rate/2) × width. With width 400 and f ≈
                        ' 1044 Hz, that is 3.019 / 4.343 × 400 ≈ 278. Frequencies at or below 0
                        ' stay unlogged and are clamped to 0 below.
                        freqpos = CInt(((freq) / (Math.Log10(rate / 2))) * bmp.Width)
                    Else
                        ' Linear spectrum default type
                        freqpos = CInt(((freq) / (rate / 2)) * bmp.Width)
                    End If
                    If freqpos > bmp.Width Then freqpos = bmp.Width
                    If freqpos < 0 Then freqpos = 0
                    If FormOptions.CBLogAmp.Checked Then
                        ' Logarithmic magnitudes
                        If intensity > 0 Then intensity = Math.Log10(intensity)
                        ' The log, then its reciprocal × 400 + 100, capped at 0, gives an upward
                        ' offset from the bottom. Intensity 0.01 gives log −2, reciprocal −0.5,
                        ' then −200 and −100, so the point sits 100 px up; 0.001 gives about 33
                        ' px. Intensities of 0, 1 or above end at 0, the bottom edge.
                        intensity = intensity ^ -1
                        intensity = intensity * 400
                        intensity = intensity + 100
                        If intensity > 0 Then intensity = 0
                        FFTPath.AddLine(CSng(freqpos), CSng(bmp.Height + intensity), CSng(freqpos), CSng(bmp.Height + intensity))
                    Else
                        ' Linear magnitudes default type
                        intensity = intensity * 4096
                        If intensity < 0 Then intensity = 0
                        FFTPath.AddLine(CSng(freqpos), CSng(bmp.Height - intensity), CSng(freqpos), CSng(bmp.Height - intensity))
                    End If
                Next : FFTPath.AddLine(bmp.Width, bmp.Height, bmp.Width, bmp.Height) : FFTPath.CloseFigure()
                Using gBitmap As Graphics = Graphics.FromImage(bmp)
                    gBitmap.SmoothingMode = RenderQuality
                    If FormOptions.CBFillFFT.Checked Then
                        ' Fill FFTPanel
                        Using p As New Pen(System.Drawing.Color.Transparent) : gBitmap.DrawPath(p, FFTPath) : End Using
                        ' Vertical gradient from the options button colour at the top to the
                        ' panel's fore colour at the bottom.
                        If FormOptions.CBGrad.Checked Then
                            Dim rect As New Rectangle(0, 0, bmp.Width, bmp.Height)
                            Using lb As New LinearGradientBrush(rect, FormOptions.BtnGrad.BackColor, FFTPanel.ForeColor, LinearGradientMode.Vertical)
                                gBitmap.FillPath(lb, FFTPath)
                            End Using
                        Else
                            Using sb As New SolidBrush(FFTPanel.ForeColor)
                                gBitmap.FillPath(sb, FFTPath)
                            End Using
                        End If
                    Else
                        Using p As New Pen(FFTPanel.ForeColor) : gBitmap.DrawPath(p, FFTPath) : End Using
                    End If
                End Using
                ' Old 2D style
            ElseIf FFTMode = 1 Then
                If bmp IsNot Nothing Then bmp.Dispose()
                If lockBitmap IsNot Nothing Then lockBitmap.Dispose()
                ' Mode 1 draws bars from a column per bin and writes pixels directly through
                ' LockBitmap.
                bmp = New Bitmap(FFTPanel.Width + 1, FFTPanel.Height) ' <- Why do you have to add 1 the width to avoid a gap on the right?
                Using gBitmap As Graphics = Graphics.FromImage(bmp)
                    gBitmap.Clear(FFTPanel.BackColor)
                End Using
                lockBitmap = New LockBitmap(bmp) : lockBitmap.LockBits()
                ' Starts at bin 2, so the two lowest bins are not drawn.
                For Fft_Sample As Double = 2 To e.Result.Length / 2 - 1
                    Dim intensity As Double = Math.Sqrt(e.Result(Fft_Sample).X ^ 2.0 + e.Result(Fft_Sample).Y ^ 2.0)
                    Dim freq As Double = Fft_Sample * rate / e.Result.Length ' Convert Fft_Sample to frequency
                    If freq > 0 Then freq = Math.Log10(freq)
                    Dim freqpos As Integer = CInt((freq / Math.Log10(rate / 2) * (bmp.Width)))
                    ' Shifts the log position left by width/4.5, so the lowest frequencies fall
                    ' off the left edge and clamp to 0. With width 401, bin 100 (≈1077 Hz) lands
                    ' at about 280 − 89 ≈ 191.
                    freqpos = freqpos - (bmp.Width / 4.5)
                    ' The bar height is intensity × 20 × height, capped at the height. With height
                    ' 100, intensity 0.02 draws a 40 px bar.
                    intensity = intensity * (20 * bmp.Height)
                    If intensity > bmp.Height Then intensity = bmp.Height
                    If intensity < 0 Then intensity = 0
                    If freqpos > bmp.Width Then freqpos = bmp.Width
                    If freqpos < 0 Then freqpos = 0

                    ' Fills the bar pixel by pixel from the bottom up to its height.
                    For level As Double = Math.Floor(intensity) To 1 Step -1
                        lockBitmap.SetPixel(freqpos, CInt(bmp.Height - level), FFTPanel.ForeColor)
                    Next
                Next
                lockBitmap.UnlockBits()
                FFTPanel.BackgroundImage = bmp
                ' Spectrogram (3D)
            ElseIf FFTMode = 2 Then
                ' The spectrogram writes one column per FFT at FFT3DPos, with frequency rising
                ' upward and brightness following intensity, over the previous contents of the
                ' same bitmap.
                If bmp Is Nothing Then
                    bmp = New Bitmap(FFTPanel.Width, FFTPanel.Height)
                    Using gBitmap As Graphics = Graphics.FromImage(bmp)
                        gBitmap.Clear(System.Drawing.Color.Black)
                    End Using
                End If
                For Fft_Sample As Double = 0 To e.Result.Length / 2 - 1
                    Dim intensity As Double = Math.Sqrt(e.Result(Fft_Sample).X ^ 2.0 + e.Result(Fft_Sample).Y ^ 2.0)
                    Dim freq As Double = Fft_Sample * rate / e.Result.Length ' Convert Fft_Sample to frequency
                    Dim freqpos As Integer = 0
                    If FormOptions.CBLogFreq.Checked Then
                        ' Logarithmic spectrum
                        If freq > 0 Then freqpos = CInt((Math.Log10(freq) / Math.Log10(rate / 2) * bmp.Height))
                        If freqpos < 1 Then freqpos = 1
                    Else
                        ' Linear spectrum default type
                        freqpos = CInt((freq / (rate / 2)) * bmp.Height)
                        If freqpos > bmp.Height Then freqpos = bmp.Height
                    End If
                    If FormOptions.CBLogAmp.Checked Then
                        ' Logarithmic magnitudes
                        If intensity > 0 Then intensity = Math.Log10(intensity)
                        intensity = intensity ^ (-1)
                        intensity = intensity * 400
                        intensity = intensity + 100
                        If intensity > 0 Then intensity = 0
                        ' The same log offset as mode 0, negated and scaled by 3, 5 and 4 for red,
                        ' green and blue, each capped at 255. An offset of −33.3 gives colour
                        ' (100, 166, 133); −100 or beyond gives white.
                        bmp.SetPixel(FFT3DPos, bmp.Height - Math.Max(freqpos, 1), Color.FromArgb(CInt(Math.Min(-intensity * 3, 255)), CInt(Math.Min(-intensity * 5, 255)), CInt(Math.Min(-intensity * 4, 255))))
                    Else
                        ' Linear magnitudes default type
                        intensity = intensity * 4096
                        If intensity < 0 Then intensity = 0
                        ' Linear intensity × 4096 sets the colour. Intensity 0.005 gives 20.48,
                        ' which becomes (61, 102, 82).
                        bmp.SetPixel(FFT3DPos, bmp.Height - Math.Max(freqpos, 1), Color.FromArgb(CInt(Math.Min(intensity * 3, 255)), CInt(Math.Min(intensity * 5, 255)), CInt(Math.Min(intensity * 4, 255))))
                    End If
                Next
            End If

            ' Update pos
            FFT3DPos += 1
            ' Wraps using the width of whichever bitmap is current.
            If FFT3DPos >= bmp.Width Then FFT3DPos = 0

            ' Refresh image
            FFTPanel.BackgroundImage = Nothing
            FFTPanel.BackgroundImage = bmp
        End SyncLock
    End Sub


#End Region

#Region "Youtube"
    Private Sub BtnUrl_Click(sender As Object, e As EventArgs)
        Dim url As String = InputBox("URL:", "Open URL")
        If String.IsNullOrEmpty(url) Then Exit Sub
        ' YouTube pages are fetched on YtThread so the window stays live.
        If url.ToLower.Contains("youtube.com") AndAlso url.Contains("list=") Then
            YtThread = New Thread(Sub() DecodeYTPlaylist(url))
            YtThread.Start()
        ElseIf url.ToLower.Contains("www.youtube.com/watch?") Then
            YtThread = New Thread(Sub() PlayYoutubeVideo(url))
            YtThread.Start()
        Else
            ' Other URLs go straight to the reader as a stream source.
            InputFile.FileName = url
        End If
    End Sub

    ''' <summary>
    ''' Runs on YtThread. It chooses the mp4 entry with the largest VideoSize and assigns its
    ''' download URL, and OnFileChanged then marshals playback onto the UI thread.
    ''' </summary>
    Private Sub PlayYoutubeVideo(url As String)
        Try
            If Helper.isValidUrl(url) = True And url.ToLower.Contains("www.youtube.com/watch?") = True Then
                Dim newVideoquality As List(Of YouTubeVideoQuality) = YouTubeDownloader.GetYouTubeVideoUrls(url)
                ' Request the biggest mp4 download url
                Dim newVideo As YouTubeVideoQuality = newVideoquality.Where(Function(x) (x.Extention = "mp4")).ToList.OrderByDescending(Function(x) x.VideoSize).First
                InputFile.FileName = newVideo.DownloadUrl : SafeSetLabelText(LblFile, newVideo.VideoTitle) : SafeRealignLblFile()
            End If
        Catch
            ' A failed lookup, or a video without an mp4 stream, is told where the title would be.
            SafeSetLabelText(LblFile, "Catching youtube video failed.") : SafeRealignLblFile()
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup as PlayYoutubeVideo, but it appends the result to the playlist instead of
    ''' playing it. Failures are swallowed, so one bad video doesn't stop a playlist import.
    ''' </summary>
    Private Sub ListYoutubeVideo(url As String)
        Try
            If Helper.isValidUrl(url) = True And url.ToLower.Contains("www.youtube.com/watch?") = True Then
                Dim newVideoquality As List(Of YouTubeVideoQuality) = YouTubeDownloader.GetYouTubeVideoUrls(url)
                Dim newVideo As YouTubeVideoQuality = newVideoquality.Where(Function(x) (x.Extention = "mp4")).ToList.OrderByDescending(Function(x) x.VideoSize).First
                SafeAddToListView(newVideo.DownloadUrl, ExtensionMethods.ToFileSize(newVideo.VideoSize), newVideo.VideoTitle)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Runs on YtThread. It downloads the playlist page synchronously, captures each data-video-id
    ''' attribute value and turns it into a watch URL, then looks up each one in order. An id that
    ''' appears twice on the page is imported twice.
    ''' </summary>
    Private Sub DecodeYTPlaylist(ByVal Url As String)
        If Url.Contains("list=") = False Then Exit Sub
        Dim ListWithVideos As New List(Of String)
        Dim matches As MatchCollection = Regex.Matches(New Net.WebClient().DownloadString(Url), "data-video-id=[""](.*?)[""]")
        For Each m As Match In matches
            If m.Success Then
                ListWithVideos.Add("https://www.youtube.com/watch?v=" & m.Groups(1).Value)
            End If
        Next

        SafeSetLabelText(LblFile, "Decoding playlist done. Importing now...") : SafeRealignLblFile()
        For Each v As String In ListWithVideos
            ' Each entry costs its own network lookup, done one after another on this thread.
            ListYoutubeVideo(v)
        Next
        SafeSetLabelText(LblFile, "Importing youtube playlist done.") : SafeRealignLblFile()
    End Sub

#End Region

#Region "ThreadSafeMethods"
    ''' <summary>
    ''' When called off the UI thread, BeginInvoke returns before any session exists. Each checked
    ''' item is matched to the first WaveOut device whose product name it contains; WaveOut product
    ''' names are limited to 31 characters, so a substring test lets a longer endpoint name match.
    ''' Two items matching the same device build it twice, and the second build replaces the first.
    ''' </summary>
    Public Sub SafePlayInAllSelectedDevices(ByVal fileName As String)
        If DevicesListView.InvokeRequired Then
            DevicesListView.BeginInvoke(New Action(Of String)(AddressOf SafePlayInAllSelectedDevices), fileName)
        Else
            For Each lvI As ListViewItem In DevicesListView.CheckedItems
                Dim deviceNr As Integer = -1
                For deviceId As Integer = 0 To NAudio.Wave.WaveOut.DeviceCount - 1
                    If (lvI.Text.Contains(NAudio.Wave.WaveOut.GetCapabilities(deviceId).ProductName)) Then
                        deviceNr = deviceId
                        Exit For
                    End If
                Next
                If deviceNr <> -1 Then
                    PlaySoundInDevice(deviceNr, fileName)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Centres the file label horizontally, blocking until done when called from another thread.
    ''' </summary>
    Public Sub SafeRealignLblFile()
        If LblFile.InvokeRequired Then
            LblFile.Invoke(New Action(AddressOf SafeRealignLblFile))
        Else
            ' Integer halves: a form 834 wide and a label 300 wide put the label at 417 − 150 =
            ' 267.
            LblFile.Left = (Me.Width \ 2) - (LblFile.Width \ 2)
        End If
    End Sub

    ''' <summary>
    ''' Invoke waits until the text is set, so a following SafeRealignLblFile measures the new text.
    ''' </summary>
    Public Sub SafeSetLabelText(ByVal Label As Windows.Forms.Label, ByVal Text As String)
        If Label.InvokeRequired Then
            Label.Invoke(New Action(Of Windows.Forms.Label, String)(AddressOf SafeSetLabelText), Label, Text)
        Else
            Label.Text = Text
        End If
    End Sub

    ''' <summary>
    ''' BeginInvoke queues the add and returns at once, so the import thread doesn't wait on the UI.
    ''' </summary>
    Public Sub SafeAddToListView(ByVal Text1 As String, ByVal Text2 As String, ByVal Text3 As String)
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Of String, String, String)(AddressOf SafeAddToListView), Text1, Text2, Text3)
        Else
            FormOptions.LViewPlaylist.Items.Add(New ListViewItem({Text1, Text2, Text3}))
            For i As Integer = 0 To FormOptions.LViewPlaylist.Columns.Count - 1
                ' A column width of −2 makes the ListView size each column to fit both header and
                ' content.
                FormOptions.LViewPlaylist.Columns(i).Width = -2
            Next i
        End If
    End Sub
#End Region

#Region "Moving withoutborder"
    Private drag As Boolean
    Private start_point As Point

    Private Sub Form_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        drag = True
        ' The press point in client coordinates is kept so the same point stays under the cursor
        ' while dragging.
        start_point = New Point(e.X, e.Y)
    End Sub

    Private Sub Form_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        drag = False
    End Sub

    Private Sub Form_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If drag Then
            Dim p As Point = PointToScreen(New Point(e.X, e.Y))
            ' Pressing at (10, 5) with the cursor at screen point (500, 300) moves the window to
            ' (490, 295).
            Location = New Point(p.X - start_point.X, p.Y - start_point.Y)
        End If
    End Sub
#End Region

#Region "Hover/Click mouse"
    ' Browse
    Private Sub BtnBrowse_MouseEnter(sender As Object, e As EventArgs) Handles BtnBrowse.MouseEnter
        ' Plain hover swaps for the other buttons; BtnPlay's images depend on the playback state
        ' and are set in its own handlers.
        BtnBrowse.BackgroundImage = My.Resources.browse_hover_active_button
    End Sub

    Private Sub BtnBrowse_MouseLeave(sender As Object, e As EventArgs) Handles BtnBrowse.MouseLeave
        BtnBrowse.BackgroundImage = My.Resources.browse_button
    End Sub
    ' Loop
    Private Sub CBRepeat_MouseEnter(sender As Object, e As EventArgs) Handles CBRepeat.MouseEnter
        CBRepeat.BackgroundImage = My.Resources.loop_hover_active_button
    End Sub

    Private Sub CBRepeat_MouseLeave(sender As Object, e As EventArgs) Handles CBRepeat.MouseLeave
        CBRepeat.BackgroundImage = My.Resources.loop_button
    End Sub
    ' Stop
    Private Sub BtnStop_MouseEnter(sender As Object, e As EventArgs) Handles BtnStop.MouseEnter
        BtnStop.BackgroundImage = My.Resources.stopp_hover_action_button
    End Sub

    Private Sub BtnStop_MouseLeave(sender As Object, e As EventArgs) Handles BtnStop.MouseLeave
        BtnStop.BackgroundImage = My.Resources.stopp_button
    End Sub
    ' WebBrowser open
    Private Sub BtnUrl_MouseEnter(sender As Object, e As EventArgs) Handles BtnUrl.MouseEnter
        BtnUrl.BackgroundImage = My.Resources.url_hover_active_button
    End Sub

    Private Sub BtnUrl_MouseLeave(sender As Object, e As EventArgs) Handles BtnUrl.MouseLeave
        BtnUrl.BackgroundImage = My.Resources.url_button
    End Sub
    ' Recording
    Private Sub CBRecord_MouseEnter(sender As Object, e As EventArgs) Handles CBRecord.MouseEnter
        CBRecord.BackgroundImage = My.Resources.wave_writer_hover_active_button
    End Sub

    Private Sub CBRecord_MouseLeave(sender As Object, e As EventArgs) Handles CBRecord.MouseLeave
        CBRecord.BackgroundImage = My.Resources.wave_writer_button
    End Sub
#End Region

#Region "Hotkey handling"
    ' Raised by pressing the hotkey
    Private Sub PlayPauseHotkey_Press(sender As Object, e As GlobalHotkey.HotKeyEventArgs) Handles PlayPauseHotkey.Press
        BtnPlay_Click(Nothing, Nothing)
    End Sub

    Private Sub StopHotkey_Press(sender As Object, e As GlobalHotkey.HotKeyEventArgs) Handles StopHotkey.Press
        BtnStop_Click(Nothing, Nothing)
    End Sub

    Private Sub VolUp_Press(sender As Object, e As GlobalHotkey.HotKeyEventArgs) Handles VolUp.Press
        ' The scale is inverted, so volume up lowers Value by 1000 and stops at Minimum. From 1500
        ' it goes to 500; from 800 it goes straight to Minimum.
        If CustomTrackbar2.Value > CustomTrackbar2.Minimum + 1000 Then
            CustomTrackbar2.Value -= 1000
        Else
            CustomTrackbar2.Value = CustomTrackbar2.Minimum
        End If
        TBarVolume_Scroll(Nothing, Nothing)
    End Sub

    Private Sub VolDown_Press(sender As Object, e As GlobalHotkey.HotKeyEventArgs) Handles VolDown.Press
        ' Volume down raises Value by 1000 and stops at Maximum.
        If CustomTrackbar2.Value < CustomTrackbar2.Maximum - 1000 Then
            CustomTrackbar2.Value += 1000
        Else
            CustomTrackbar2.Value = CustomTrackbar2.Maximum
        End If
        TBarVolume_Scroll(Nothing, Nothing)
    End Sub

    Private Sub NextHotkey_Press(sender As Object, e As GlobalHotkey.HotKeyEventArgs) Handles NextHotkey.Press
        ' Playlist navigation belongs to the options form; these hotkeys only call its button
        ' handlers.
        FormOptions.BtnNext_Click(Nothing, Nothing)
    End Sub

    Private Sub PreviousHotkey_Press(sender As Object, e As GlobalHotkey.HotKeyEventArgs) Handles PreviousHotkey.Press
        FormOptions.BtnPrevious_Click(Nothing, Nothing)
    End Sub

    Private Sub TrackLocationHotkey_Press(sender As Object, e As GlobalHotkey.HotKeyEventArgs) Handles TrackLocationHotkey.Press
        ' Copies the current source path or URL to the clipboard.
        System.Windows.Forms.Clipboard.SetText(InputFile.FileName)
    End Sub

#End Region

#Region "RemoveHotkeys"
    ''' <summary>
    ''' Called only from ShutDown, so the global hotkeys are released before the process ends.
    ''' </summary>
    Private Sub RemoveHotkeys()
        ' Dispose hotkey events (avoid AccessVioloationException)
        PlayPauseHotkey.Dispose()
        StopHotkey.Dispose()
        VolUp.Dispose()
        VolDown.Dispose()
        PreviousHotkey.Dispose()
        NextHotkey.Dispose()
        TrackLocationHotkey.Dispose()
    End Sub

#End Region

#Region "Quickslots"
    ''' <summary>
    ''' A right click stores the current source in the slot and saves the settings. A left click
    ''' loads a stored slot, which restarts playback; an empty slot is ignored.
    ''' </summary>
    Private Sub Quickslot1_MouseDown(sender As Object, e As MouseEventArgs) Handles Quickslot1.MouseDown
        With My.Settings
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' Overwrite existing file
                .Quickslot1 = InputFile.FileName : .Save()
            ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
                ' Load into input file
                If String.IsNullOrEmpty(.Quickslot1) = False Then InputFile.FileName = .Quickslot1
            End If
        End With
    End Sub

    Private Sub Quickslot2_MouseDown(sender As Object, e As MouseEventArgs) Handles Quickslot2.MouseDown
        With My.Settings
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' Overwrite existing file
                .Quickslot2 = InputFile.FileName : .Save()
            ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
                ' Load into input file
                If String.IsNullOrEmpty(.Quickslot2) = False Then InputFile.FileName = .Quickslot2
            End If
        End With
    End Sub

    Private Sub Quickslot3_MouseDown(sender As Object, e As MouseEventArgs) Handles Quickslot3.MouseDown
        With My.Settings
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' Overwrite existing file
                .Quickslot3 = InputFile.FileName : .Save()
            ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
                ' Load into input file
                If String.IsNullOrEmpty(.Quickslot3) = False Then InputFile.FileName = .Quickslot3
            End If
        End With
    End Sub
#End Region

#Region "Notification area"
    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click, BtnAbout.Click
        ' Space(55) with spaces replaced by underscores makes a 55-character separator line
        ' between the sections of the help text.
        MsgBox("MultiWave - Coded for private usage" & vbCrLf & Space(55).Replace(" ", "_") & vbCrLf & vbCrLf & "Hotkeys (when not occupied by another program):" & vbCrLf & vbCrLf & "Strg+P = Play/Pause" & vbCrLf & "Strg+S = Stop" & vbCrLf & "Strg+Up = Raise Volume" & vbCrLf & "Strg+Down = Decline Volume" & vbCrLf & "Strg+Left = Previous Playlist Track" & vbCrLf & "Strg+Right = Next Playlist Track" & vbCrLf & "Strg+Z = Copy current track location" & vbCrLf & Space(55).Replace(" ", "_") & vbCrLf & vbCrLf & "Qickslots (to save current source path):" & vbCrLf & vbCrLf & "Qickslot left click = Load" & vbCrLf & "Qickslot right click = Overwrite" & vbCrLf & Space(55).Replace(" ", "_") & vbCrLf & vbCrLf & "By Tavrin & Inc, 2015", MsgBoxStyle.Information)
    End Sub

    Private Sub RestoreToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RestoreToolStripMenuItem.Click
        Restore()
    End Sub

    Private Sub NIcon_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles NIcon.MouseDoubleClick
        Restore()
    End Sub

    Private Sub Restore()
        ' Show is needed because minimising while the tray icon is visible hides the form in
        ' FormMain_Resize.
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        Me.BringToFront()
        Me.Activate()
    End Sub
#End Region

#Region "Close and minimize"
    Private Sub BtnMinimize_Click(sender As Object, e As EventArgs) Handles BtnMinimize.Click
        ' Minimising triggers FormMain_Resize, which hides the form when the tray icon is visible.
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click, ToolStripMenuItemExit.Click
        ShutDown()
    End Sub

    Private Sub BtnPlayerMinimize_Click(sender As Object, e As EventArgs) Handles BtnPlayerMinimize.Click
        ' The compact branch moves controls by relative offsets and the full branch undoes them,
        ' so both branches must keep matching offsets. In compact mode the Region differs from
        ' ResetRegion, which also stops the waveform and FFT drawing.
        If Me.Region Is ResetRegion Then
            BtnOptions.Visible = False
            StereoWaveformPainter1.Visible = False
            FFTPanel.Visible = False
            ' Move buttons
            RadBtnMute.Location -= New Point(0, 25)
            BtnAbout.Location += New Point(104, 290)
            BtnAbout.Size = New Size(BtnAbout.Size.Width, BtnAbout.Size.Height - 1)
            BtnMinimize.Location += New Point(104, 290)
            BtnMinimize.Size = New Size(BtnMinimize.Size.Width, BtnMinimize.Size.Height - 1)
            BtnClose.Location += New Point(104, 290)
            BtnClose.Size = New Size(BtnClose.Size.Width, BtnClose.Size.Height - 1)
            BtnPlayerMinimize.Location += New Point(104, 290)
            BtnPlayerMinimize.Size = New Size(BtnPlayerMinimize.Size.Width, BtnPlayerMinimize.Size.Height - 1)
            BtnPlayerMinimize.BackgroundImage = My.Resources.arrow_up
            ' Volumebar
            PaVolume.Location = New Point(Me.Width - 1, 290)
            PaVolume.BackgroundImage = My.Resources.kompakt_master
            PaVolume.Size = New Point(105, 156)
            VolumeMeter1.Location += New Point(1, -33) : VolumeMeter1.Height = 93
            VolumeMeter2.Location += New Point(1, -33) : VolumeMeter2.Height = 93
            CustomTrackbar2.Location += New Point(1, -25) : CustomTrackbar2.Height = 102
            ' Adjust bar 
            Me.Width += 104
            ' The clip begins at y = 290, so only the lower band of the form, the player controls,
            ' stays visible.
            Me.Region = New Region(New Rectangle(0, 290, Me.Width, Me.Height))
            Me.BackgroundImage = My.Resources.kompaktmodus
        Else
            ' Move buttons
            RadBtnMute.Location += New Point(0, 25)
            BtnAbout.Location -= New Point(104, 290)
            BtnAbout.Size = New Size(BtnAbout.Size.Width, BtnAbout.Size.Height + 1)
            BtnMinimize.Location -= New Point(104, 290)
            BtnMinimize.Size = New Size(BtnMinimize.Size.Width, BtnMinimize.Size.Height + 1)
            BtnClose.Location -= New Point(104, 290)
            BtnClose.Size = New Size(BtnClose.Size.Width, BtnClose.Size.Height + 1)
            BtnPlayerMinimize.Location -= New Point(104, 290)
            BtnPlayerMinimize.Size = New Size(BtnPlayerMinimize.Size.Width, BtnPlayerMinimize.Size.Height + 1)
            BtnPlayerMinimize.BackgroundImage = My.Resources.arrow_down
            ' Volumebar
            PaVolume.Location = New Point(732, 10)
            PaVolume.BackgroundImage = My.Resources.Master_Pannel
            PaVolume.Size = New Point(100, 289)
            VolumeMeter1.Location = New Point(10, 78) : VolumeMeter1.Height = 194
            VolumeMeter2.Location = New Point(72, 78) : VolumeMeter2.Height = 194
            CustomTrackbar2.Location = New Point(39, 62) : CustomTrackbar2.Height = 210
            ' Adjust bar
            BtnOptions.Visible = True
            FFTPanel.Visible = True
            StereoWaveformPainter1.Visible = True
            Me.Width -= 104
            ' Assigning ResetRegion again makes the Region Is ResetRegion tests true, so drawing
            ' resumes.
            Me.Region = ResetRegion
            Me.BackgroundImage = My.Resources.player_background
        End If
    End Sub

    Private Sub ShutDown()
        ' Stopping first disposes all devices and unhooks handlers; then the hotkeys are released
        ' and the tray icon removed. Close runs the closing events, and End ends the process,
        ' including any running YtThread.
        BtnStop_Click(Nothing, Nothing)
        RemoveHotkeys()
        ' Dispose NotifyIcon
        NIcon.Dispose()
        ' Close all from here
        Me.Close()
        End
    End Sub

    Private Sub FormMain_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Recentres the file label for the new width; when the window is minimised with a tray
        ' icon, it is hidden from the taskbar.
        SafeRealignLblFile()
        ' Remove from taskbar
        If WindowState = FormWindowState.Minimized AndAlso NIcon.Visible Then
            Me.Hide()
        End If
    End Sub
#End Region

#Region "Panels"
    Private WaveMode As Byte
    Private Sub StereoWaveformPainter1_MouseClick(sender As Object, e As MouseEventArgs) Handles StereoWaveformPainter1.MouseClick
        ' A right click cycles the plot style 0, 1, 2. A left click switches the panel between the
        ' normal 468×93 box and the 833×298 full view, using the current size to decide which way.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            WaveMode += 1
            If WaveMode = 3 Then WaveMode = 0
            StereoWaveformPainter1.Plot = WaveMode
        ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
            With PaStereoWaveform
                If .Size = New Size(468, 93) Then
                    ' The panel is hidden while its bounds and background change and shown again
                    ' afterwards.
                    .Visible = False
                    .Location = New Point(1, 0)
                    .Size = New Size(833, 298)
                    PaStereoWaveform.BackgroundImage = My.Resources.waveform_fullscreen_back
                    .BringToFront()
                    .Visible = True
                Else
                    .Visible = False
                    .Location = New Point(254, 43)
                    .BackgroundImage = Nothing
                    .Size = New Size(468, 93)
                    PaStereoWaveform.BackgroundImage = My.Resources.waveform_normal_back
                    .Visible = True
                End If
            End With
        End If
    End Sub

    Private Sub CustomTrackbar4_MouseClick(sender As Object, e As MouseEventArgs) Handles CustomTrackbar4.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Value 5 means 2^5 = 32 samples per pixel once CustomTrackbar4_Scroll recomputes
            ' Speed.
            CustomTrackbar4.Value = 5
        End If
    End Sub

    Private Sub CustomTrackbar4_Scroll(sender As Object, e As ScrollEventArgs) Handles CustomTrackbar4.Scroll
        ' Value 3 gives Speed 8, and each waveform pixel then covers 8 frames.
        Speed = CInt(2 ^ CInt(CustomTrackbar4.Value))
        SafeSetLabelText(LblZoom, "Zoom: " & Speed & " Samples/Pixel")
    End Sub

#End Region

#Region "TBar rate (BPM)"
    Private Sub CustomTrackbar3_MouseClick(sender As Object, e As MouseEventArgs) Handles CustomTrackbar3.MouseClick
        If (e.Button = Windows.Forms.MouseButtons.Right) Then
            ' Value 10 is the normal 1.0x rate.
            CustomTrackbar3.Value = 10
        End If
    End Sub

    Private Sub CustomTrackbar3_Scroll(sender As Object, e As ScrollEventArgs) Handles CustomTrackbar3.Scroll
        If Rates IsNot Nothing Then
            For Each r As PlaybackRateSampleProvider In Rates
                ' Changes the speed on every playing device; the BPM detector is reset below
                ' because its earlier beats were timed at the old rate.
                r.PlaybackRate = CustomTrackbar3.Value / 10.0
            Next
            ' Value 12 shows "Rate: 1.2 x".
            SafeSetLabelText(LblRate, "Rate: " & (CustomTrackbar3.Value / 10) & " x")
            If beatprovider IsNot Nothing Then
                beatprovider.Reset()
            End If
        End If
    End Sub

    Private Sub CBBPM_CheckedChanged(sender As Object, e As EventArgs) Handles CBBPM.CheckedChanged
        If beatprovider IsNot Nothing Then
            ' Switches beat detection on or off while playing, without rebuilding the chain.
            beatprovider.Enabled = CBBPM.Checked
        End If
    End Sub
#End Region

#Region "IsWin7/Vista"
    Public Shared Function IsWin7() As Boolean
        ' Windows 7 reports version 6.1 and Vista reports 6.0.
        If Environment.OSVersion.Version.Major = 6 And Environment.OSVersion.Version.Minor = 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function IsWinVista() As Boolean
        If Environment.OSVersion.Version.Major = 6 And Environment.OSVersion.Version.Minor = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function IsWinVistaOrAbove() As Boolean
        ' Minor is never negative, so this reduces to Major >= 6.
        If Environment.OSVersion.Version.Major >= 6 And Environment.OSVersion.Version.Minor >= 0 Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

#Region "Mute-Button"
    ''' <summary>
    ''' WM_APPCOMMAND carries the command in the high word of lParam, which is how this mute value
    ''' is laid out.
    ''' </summary>
    Const APPCOMMAND_VOLUME_MUTE As Integer = &H80000
    Const WM_APPCOMMAND As Integer = &H319
    <Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="SendMessageW")>
    Private Shared Function SendMessageW(
        ByVal hWnd As IntPtr,
        ByVal Msg As Integer,
        ByVal wParam As IntPtr,
        ByVal lParam As IntPtr
    ) As IntPtr
    End Function

    Private Sub RadBtnMute_Click(sender As Object, e As EventArgs) Handles RadBtnMute.Click
        Try ' master!
            ' Mutes or unmutes the active render endpoints whose FriendlyName exactly equals a
            ' checked item's text, using the Checked value from before the flip at the end. If the
            ' endpoint calls throw, the app-command message below asks the system to toggle mute
            ' instead.
            If IsWinVistaOrAbove() Then
                ' Mute selected devices
                Dim checkedDevices As New List(Of String)
                For Each lvi As ListViewItem In DevicesListView.CheckedItems
                    checkedDevices.Add(lvi.Text)
                Next

                For Each device In New NAudio.CoreAudioApi.MMDeviceEnumerator().EnumerateAudioEndPoints(NAudio.CoreAudioApi.DataFlow.Render, NAudio.CoreAudioApi.DeviceState.Active)
                    ' Check if device is selected dev list
                    If Not checkedDevices.Contains(device.FriendlyName) Then
                        Continue For
                        ' Modify master
                    Else
                        If RadBtnMute.Checked Then
                            device.AudioEndpointVolume.Mute = True
                        Else
                            device.AudioEndpointVolume.Mute = False
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            Try
                SendMessageW(Me.Handle, WM_APPCOMMAND, Me.Handle, CType(APPCOMMAND_VOLUME_MUTE, IntPtr))
            Catch
                ' If sending the message also fails, the button keeps its state.
                Exit Sub
            End Try
        End Try
        ' Checked is flipped only after the devices have been set, so the devices follow the value
        ' read before this line.
        RadBtnMute.Checked = Not RadBtnMute.Checked
    End Sub
#End Region

#Region "Options/Effects/Converter"
    Private Sub BtnOptions_Click(sender As Object, e As EventArgs) Handles BtnOptions.Click
        ' The options and converter windows open modeless; the effects and merge windows open
        ' modal.
        FormOptions.Show()
    End Sub

    Private Sub BtnEffects_Click(sender As Object, e As EventArgs) Handles BtnEffects.Click
        FormEffects.ShowDialog()
    End Sub

    Private Sub BtnConverter_Click(sender As Object, e As EventArgs) Handles BtnConverter.Click
        FormConvert.Show()
    End Sub

    Private Sub BtnMerge_Click(sender As Object, e As EventArgs) Handles BtnMerge.Click
        FormMp3Merge.ShowDialog()
    End Sub

#End Region

#Region "Colors"
    Private Sub ForeColor_OnColorChanged(sender As Object, e As ColorEventArgs) Handles ForeColor.OnColorChanged
        ' A transparent colour makes the FFT panel and stereo waveform transparent, while the
        ' meters and plain waveform get a fixed grey instead.
        If e.Color = System.Drawing.Color.Transparent Then
            StereoWaveformPainter1.ForeColor = System.Drawing.Color.Transparent
            FFTPanel.ForeColor = System.Drawing.Color.Transparent
            WaveformPainter1.ForeColor = Color.FromArgb(101, 114, 122)
            VolumeMeter1.ForeColor = Color.FromArgb(101, 114, 122)
            VolumeMeter2.ForeColor = Color.FromArgb(101, 114, 122)
        Else
            FFTPanel.ForeColor = e.Color
            StereoWaveformPainter1.ForeColor = e.Color
            VolumeMeter1.ForeColor = e.Color
            VolumeMeter2.ForeColor = e.Color
            WaveformPainter1.ForeColor = e.Color
        End If
    End Sub

    Private Sub BackColor_OnColorChanged(sender As Object, e As ColorEventArgs) Handles BackColor.OnColorChanged
        ' The same rule for the background: transparent for the FFT and stereo waveform, fixed
        ' grey for the meters and plain waveform.
        If e.Color = System.Drawing.Color.Transparent Then
            StereoWaveformPainter1.BackColor = System.Drawing.Color.Transparent
            FFTPanel.BackColor = System.Drawing.Color.Transparent
            WaveformPainter1.BackColor = Color.FromArgb(101, 114, 122)
            VolumeMeter1.BackColor = Color.FromArgb(101, 114, 122)
            VolumeMeter2.BackColor = Color.FromArgb(101, 114, 122)
        Else
            FFTPanel.BackColor = e.Color
            StereoWaveformPainter1.BackColor = e.Color
            VolumeMeter1.BackColor = e.Color
            VolumeMeter2.BackColor = e.Color
            WaveformPainter1.BackColor = e.Color
        End If
    End Sub

    Private Sub GradientColor_OnColorChanged(sender As Object, e As ColorEventArgs) Handles GradientColor.OnColorChanged
        ' Only the stereo waveform uses a gradient colour.
        StereoWaveformPainter1.GradientColor = e.Color
    End Sub

#End Region

End Class
