Imports System.IO
Imports NAudio.Wave

Public Class PlaybackTests
    ''' <summary>A 16-bit stereo sine WAV of the given length.</summary>
    Public Shared Function MakeWav(seconds As Double, Optional freq As Double = 440) As String
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "mw_" & Guid.NewGuid.ToString("N") & ".wav")
        Using w As New WaveFileWriter(path, New WaveFormat(44100, 16, 2))
            For i = 0 To CInt(seconds * 44100) - 1
                Dim v = CSng(0.5 * Math.Sin(2 * Math.PI * freq * i / 44100))
                w.WriteSample(v) : w.WriteSample(v)
            Next
        End Using
        Return path
    End Function

    ''' <summary>The stand-in device's dump file of one device (WINMM_STANDIN_DUMP, set by tests/run).</summary>
    Public Shared Function DumpSize(device As Integer) As Long
        Dim f = Path.Combine(Environment.GetEnvironmentVariable("WINMM_STANDIN_DUMP"), "device" & device & ".raw")
        Return If(File.Exists(f), New FileInfo(f).Length, 0)
    End Function

    ''' <summary>Zero crossings of the left channel in half a second of a device's dump.</summary>
    Public Shared Function Crossings(device As Integer, from As Long, frameBytes As Integer) As Integer
        Dim raw = File.ReadAllBytes(Path.Combine(Environment.GetEnvironmentVariable("WINMM_STANDIN_DUMP"), "device" & device & ".raw"))
        Dim count = 0, last = 0.0
        For i = CInt(from) To CInt(from) + 22050 * frameBytes - 1 Step frameBytes
            Dim v As Double = If(frameBytes = 8, BitConverter.ToSingle(raw, i), BitConverter.ToInt16(raw, i))
            If (v < 0) <> (last < 0) Then count += 1
            last = v
        Next
        Return count
    End Function

    <Fact>
    Public Sub FilePlaysOnEveryCheckedDeviceAndPauseAndStopActOnThem()
        Dim f = Ui.Main()
        Assert.Equal(2, Ui.Run(Function() f.DevicesListView.CheckedItems.Count))
        Dim wav = MakeWav(20)
        Dim start0 = DumpSize(0), start1 = DumpSize(1)
        Ui.Run(Sub() f.InputFile.FileName = wav)
        Try
            Assert.True(Ui.WaitFor(Function() DumpSize(0) - start0 > 176400 AndAlso DumpSize(1) - start1 > 88200))
            Assert.Equal(IO.Path.GetFileName(wav).Replace("_", " "), Ui.Run(Function() f.LblFile.Text))

            ' Both devices received the file's tone: 440 Hz crosses zero 880 times a second. The
            ' first device is fed floats through the meters, the others 16-bit.
            Assert.InRange(Crossings(0, start0, 8), 430, 450)
            Assert.InRange(Crossings(1, start1, 4), 430, 450)

            ' Play toggles pause: the devices stop taking audio, and take it again on the next click.
            Ui.Run(Sub() f.BtnPlay.PerformClick())
            Threading.Thread.Sleep(300)
            Dim paused = DumpSize(0)
            Threading.Thread.Sleep(500)
            Assert.Equal(paused, DumpSize(0))
            Ui.Run(Sub() f.BtnPlay.PerformClick())
            Assert.True(Ui.WaitFor(Function() DumpSize(0) > paused + 44100))

            ' Stop ends playback on both and resets the time.
            Ui.Run(Sub() f.BtnStop.PerformClick())
            Dim stopped0 = DumpSize(0), stopped1 = DumpSize(1)
            Threading.Thread.Sleep(500)
            Assert.Equal(stopped0, DumpSize(0))
            Assert.Equal(stopped1, DumpSize(1))
            Assert.Equal("00:00:00", Ui.Run(Function() f.LblTime.Text))
        Finally
            Ui.Run(Sub() f.BtnStop.PerformClick())
        End Try
    End Sub

    <Fact>
    Public Sub VolumeSetDuringPlayHoldsForTheNextPlay()
        Dim f = Ui.Main()
        Dim wav = MakeWav(10)
        ' A user's click on the volume bar at a fraction of its height (top silent, bottom full).
        Dim click = Sub(at As Double) Ui.Click(f.CustomTrackbar2, Function(s) New Point(5, CInt(at * s.Height)))
        Ui.Run(Sub() f.InputFile.FileName = wav)
        Try
            click(0.5)
            Assert.True(Ui.WaitFor(Function() f.CustomTrackbar2.Value > 20000))
            ' The next play opens the devices anew; the program does not set the volume again.
            Ui.Run(Sub() f.BtnStop.PerformClick())
            Ui.Run(Sub() f.BtnPlay.PerformClick())
            Dim start = DumpSize(1), peak = 0
            Assert.True(Ui.WaitFor(Function() DumpSize(1) > start + 88200))
            Dim raw = File.ReadAllBytes(Path.Combine(Environment.GetEnvironmentVariable("WINMM_STANDIN_DUMP"), "device1.raw"))
            For i = CInt(start) To CInt(start) + 88198 Step 2
                peak = Math.Max(peak, Math.Abs(CInt(BitConverter.ToInt16(raw, i))))
            Next
            Assert.InRange(peak, 6500, 10000) ' half of the file's 0.5 of full scale
        Finally
            click(0.99) ' full volume again, which the device keeps for later tests
            Ui.WaitFor(Function() f.CustomTrackbar2.Value = 0)
            Ui.Run(Sub() f.BtnStop.PerformClick())
        End Try
    End Sub

    <Fact>
    Public Sub PositionBarFollowsPlaybackAndTheFirstClickSeeksToItsFraction()
        Dim f = Ui.Main()
        Dim wav = MakeWav(30)
        Ui.Run(Sub() f.InputFile.FileName = wav)
        Try
            ' The bar spans the file in milliseconds and its thumb moves while the file plays.
            Assert.True(Ui.WaitFor(Function() f.CustomTrackbar1.Maximum = 30000 AndAlso f.CustomTrackbar1.Value > 500))
            ' A user's click at a quarter of the bar seeks to a quarter of the file.
            Ui.Click(f.CustomTrackbar1, Function(s) New Point(s.Width \ 4, s.Height \ 2))
            Assert.True(Ui.WaitFor(Function() f.CustomTrackbar1.Value > 7400 AndAlso f.CustomTrackbar1.Value < 9000, 2000))
        Finally
            Ui.Run(Sub() f.BtnStop.PerformClick())
        End Try
    End Sub
End Class
