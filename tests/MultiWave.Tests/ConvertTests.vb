Imports System.IO
Imports NAudio.Wave

Public Class ConvertTests
    ''' <summary>
    ''' Fills the boxes, clicks Convert, types the next job's paths if given (as a user may while the
    ''' job runs) and waits for the title to show the end state.
    ''' </summary>
    Private Shared Function Convert(input As String, output As String, state As String, Optional nextInput As String = Nothing, Optional nextOutput As String = Nothing) As MultiWave.FormConvert
        Dim f = Ui.Run(Function()
                           Dim c = MultiWave.My.MyProject.Forms.FormConvert
                           c.Show()
                           c.TBInput.Text = input
                           c.TBOutput.Text = output
                           c.BtnConvert.PerformClick()
                           If nextInput IsNot Nothing Then c.TBInput.Text = nextInput : c.TBOutput.Text = nextOutput
                           Return c
                       End Function)
        Assert.True(Ui.WaitFor(Function() f.Text = state, 30000), Ui.Run(Function() f.Text))
        Return f
    End Function

    <Fact>
    Public Sub ConvertWritesTheSourceAsA44100Hz16BitWav()
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim input = Path.Combine(dir, "in.wav")
        ' 2 s of a 441 Hz sine at 22050 Hz mono, so the job has to resample it.
        Using w As New WaveFileWriter(input, New WaveFormat(22050, 16, 1))
            For i = 0 To 2 * 22050 - 1
                w.WriteSample(CSng(0.5 * Math.Sin(2 * Math.PI * 441 * i / 22050)))
            Next
        End Using
        ' The job keeps the paths it was started with, whatever is typed into the boxes after.
        Dim other = Directory.CreateDirectory(Path.Combine(dir, "next")).FullName
        Dim f = Convert(input, dir, "2Wav - Done.", Path.Combine(dir, "missing.wav"), other)
        Assert.False(File.Exists(Path.Combine(other, "Converted.wav")))
        Assert.True(Ui.WaitFor(Function() f.BtnConvert.Text = "Convert" AndAlso f.PBarProgress.Value = f.PBarProgress.Maximum))
        ' A typed input path names the output "Converted".
        Using r As New WaveFileReader(Path.Combine(dir, "Converted.wav"))
            Assert.Equal(New WaveFormat(44100, 16, 1), r.WaveFormat)
            Dim samples(CInt(r.SampleCount) - 1) As Single
            r.ToSampleProvider().Read(samples, 0, samples.Length)
            Assert.InRange(samples.Length, 2 * 44100 - 100, 2 * 44100 + 100)
            ' Same tone and level: 2 zero crossings per period, RMS of a 0.5 sine.
            Dim crossings = Enumerable.Range(1, samples.Length - 1).Count(Function(i) (samples(i - 1) < 0) <> (samples(i) < 0))
            Assert.InRange(crossings, 2 * 2 * 441 - 4, 2 * 2 * 441 + 4)
            Assert.InRange(Math.Sqrt(samples.Average(Function(s) s * s)), 0.34, 0.36)
        End Using
        Ui.Run(Sub() f.Close())
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub AnUnreadableFileEndsTheJobWithItsErrorAndTheWindowCloses()
        Dim input = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".mp3")
        File.WriteAllText(input, "not audio")
        Dim f = Convert(input, Path.GetTempPath(), "2Wav - Aborted by error: Not readable file.")
        ' The job is over, so closing is no longer refused.
        Assert.True(Ui.WaitFor(Function()
                                   f.Close()
                                   Return f.IsDisposed
                               End Function))
        File.Delete(input)
    End Sub
End Class
