Imports System.Threading

Public Class HotkeyTests
    ''' <summary>Ctrl+S pressed on the X display reaches FormMain's Stop hotkey and stops playback.</summary>
    <Fact>
    Public Sub CtrlSStopsPlayback()
        Dim f = Ui.Main()
        Dim wav = PlaybackTests.MakeWav(10)
        Dim before = PlaybackTests.DumpSize(0)
        Ui.Run(Sub() f.InputFile.FileName = wav)
        Try
            Assert.True(Ui.WaitFor(Function() PlaybackTests.DumpSize(0) > before))
            Process.Start("xdotool", "key ctrl+s").WaitForExit()
            ' BtnStop_Click enables the device list again once every device is released.
            Assert.True(Ui.WaitFor(Function() f.DevicesListView.Enabled))
            Dim stoppedAt = PlaybackTests.DumpSize(0)
            Thread.Sleep(500)
            Assert.Equal(stoppedAt, PlaybackTests.DumpSize(0))
        Finally
            Ui.Run(Sub() f.BtnStop.PerformClick())
        End Try
    End Sub
End Class
