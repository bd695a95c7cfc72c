Imports System.IO
Imports NAudio.Wave

Public Class EffectsTests
    ''' <summary>Plays a 0.1 s 440 Hz burst and silence; returns the second device's left channel over 1 s.</summary>
    Private Shared Function PlayBurst(f As MultiWave.FormMain) As Short()
        Dim wav = Path.Combine(Path.GetTempPath(), "mw_" & Guid.NewGuid.ToString("N") & ".wav")
        Using w As New WaveFileWriter(wav, New WaveFormat(44100, 16, 2))
            For i = 0 To 3 * 44100 - 1
                Dim v = If(i < 4410, CSng(0.5 * Math.Sin(2 * Math.PI * 440 * i / 44100)), 0)
                w.WriteSample(v) : w.WriteSample(v)
            Next
        End Using
        Dim start = PlaybackTests.DumpSize(1)
        Ui.Run(Sub() f.InputFile.FileName = wav)
        Try
            Assert.True(Ui.WaitFor(Function() PlaybackTests.DumpSize(1) - start >= 176400))
        Finally
            Ui.Run(Sub() f.BtnStop.PerformClick())
            File.Delete(wav)
        End Try
        Dim raw = File.ReadAllBytes(Path.Combine(Environment.GetEnvironmentVariable("WINMM_STANDIN_DUMP"), "device1.raw"))
        Return Enumerable.Range(0, 44100).Select(Function(i) BitConverter.ToInt16(raw, CInt(start) + i * 4)).ToArray()
    End Function

    ''' <summary>The first sounding frame at or after the given one, or -1.</summary>
    Private Shared Function SoundFrom(s() As Short, from As Integer) As Integer
        Return Array.FindIndex(s, from, Function(v) v <> 0)
    End Function

    <Fact>
    Public Sub EnabledEffectChangesWhatTheDeviceGetsDisabledDoesNot()
        Dim f = Ui.Main()
        Dim echo = f.AudioEffects.First(Function(x) x.Name = "Echo")
        ' Disabled: the burst at the file's level, then only silence.
        Dim s = PlayBurst(f)
        Dim start = SoundFrom(s, 0)
        Assert.InRange(s.Max() / 32767, 0.49, 0.51)
        Assert.Equal(-1, SoundFrom(s, start + 4500))
        ' Enabled: the echo follows the burst after the 300 ms delay.
        echo.Enabled = True
        Try
            s = PlayBurst(f)
        Finally
            echo.Enabled = False
        End Try
        start = SoundFrom(s, 0)
        Assert.InRange(SoundFrom(s, start + 4500) - start, 13200, 13260)
    End Sub

    <Fact>
    Public Sub EchoDelaySliderReappliedWhilePlayingMovesTheEcho()
        Dim echo = Ui.Main().AudioEffects.First(Function(x) x.Name = "Echo")
        Dim delay = echo.Sliders.First(Function(x) x.Description.StartsWith("Delay"))
        Dim old = delay.Value
        Dim src As New BufferedWaveProvider(New WaveFormat(44100, 16, 2))
        Dim stream As New MultiWave.EffectStream(New MultiWave.EffectChain From {echo}, src)
        ' A click, then a second of silence, through the stream; the echo's distance from the click.
        Dim echoAfter = Function()
                            Dim b(44100 * 4 - 1) As Byte
                            b(1) = &H40 : b(3) = &H40
                            src.AddSamples(b, 0, b.Length)
                            stream.Read(b, 0, b.Length)
                            Return Enumerable.Range(1, 44099).First(Function(i) BitConverter.ToInt16(b, i * 4) <> 0)
                        End Function
        echo.Enabled = True
        Try
            Assert.Equal(CInt(old * 44.1), echoAfter())
            ' As FormEffects does when its trackbar moves.
            delay.Value = 100
            echo.Slider()
            Assert.Equal(4410, echoAfter())
        Finally
            echo.Enabled = False
            delay.Value = old
            echo.Slider()
        End Try
    End Sub

    <Fact>
    Public Sub EffectsWindowChecksTheEnabledEffectsAndItsCheckboxesSwitchThem()
        Dim f = Ui.Main()
        Dim echo = f.AudioEffects.First(Function(x) x.Name = "Echo")
        ' Enabled before the window is first made: its box opens checked.
        echo.Enabled = True
        Ui.Run(Sub() f.BeginInvoke(New MethodInvoker(AddressOf f.BtnEffects.PerformClick)))
        Dim form As MultiWave.FormEffects = Nothing
        Assert.True(Ui.WaitFor(Function()
                                   form = Application.OpenForms.OfType(Of MultiWave.FormEffects).FirstOrDefault()
                                   Return form IsNot Nothing AndAlso form.Visible
                               End Function))
        Dim list = form.EffectsCLBox
        Try
            Assert.True(Ui.Run(Function() list.GetItemChecked(0)))
            ' A click selects and switches it; the space key switches the selected one back.
            Ui.Click(list, Function(size) Point.Add(list.GetItemRectangle(0).Location, New Size(40, 6)))
            Assert.True(Ui.WaitFor(Function() list.SelectedIndex = 0 AndAlso Not list.GetItemChecked(0)))
            Assert.False(echo.Enabled)
            Process.Start("xdotool", "key space").WaitForExit()
            Assert.True(Ui.WaitFor(Function() list.GetItemChecked(0)))
            Assert.True(echo.Enabled)
        Finally
            Ui.Run(Sub() form.Close())
            echo.Enabled = False
        End Try
    End Sub
End Class
