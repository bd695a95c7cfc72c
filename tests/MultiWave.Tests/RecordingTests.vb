Imports System.IO
Imports NAudio.Wave

Public Class RecordingTests
    <Fact>
    Public Sub RecordBoxWritesWhatPlaysWhileCheckedAndNothingAfter()
        Dim f = Ui.Main()
        ' Noise, so any stretch of it is found at one place only in the device's dump.
        Dim wav = Path.Combine(Path.GetTempPath(), "mw_" & Guid.NewGuid.ToString("N") & ".wav")
        Dim rnd As New Random(1)
        Using w As New WaveFileWriter(wav, New WaveFormat(44100, 16, 2))
            For i = 0 To 2 * 10 * 44100 - 1
                w.WriteSample(CSng(rnd.NextDouble() - 0.5))
            Next
        End Using
        Dim before = Directory.GetFiles(Application.StartupPath, "Record_*.wav")
        Dim made As String() = {}
        ' The first device gets the recorded stream, as floats: 8 bytes a frame.
        Dim start = PlaybackTests.DumpSize(0)
        Ui.Run(Sub() f.InputFile.FileName = wav)
        Try
            Assert.True(Ui.WaitFor(Function() PlaybackTests.DumpSize(0) > start + 176400))
            Dim checkedAt = PlaybackTests.DumpSize(0)
            Ui.Run(Sub() f.CBRecord.Checked = True)
            Threading.Thread.Sleep(1000)
            Ui.Run(Sub() f.CBRecord.Checked = False)
            Dim uncheckedAt = PlaybackTests.DumpSize(0)
            made = Directory.GetFiles(Application.StartupPath, "Record_*.wav").Except(before).ToArray()
            Dim rec = Assert.Single(made)
            ' Unchecking finished the file: it stays as it is while playback goes on.
            Dim size = New FileInfo(rec).Length
            Threading.Thread.Sleep(500)
            Assert.Equal(size, New FileInfo(rec).Length)

            Dim pcm() As Byte
            Using r As New WaveFileReader(rec)
                pcm = New Byte(CInt(r.Length) - 1) {}
                r.Read(pcm, 0, pcm.Length)
            End Using
            Dim frames = pcm.Length \ 4
            Assert.InRange(frames, 30000, 60000)
            ' The recording is the stretch the device played from the check on, up to the uncheck
            ' (plus what the device had queued by then, at most 150 ms).
            Dim raw = File.ReadAllBytes(Path.Combine(Environment.GetEnvironmentVariable("WINMM_STANDIN_DUMP"), "device0.raw"))
            Dim played = Function(frame As Long, ch As Integer) BitConverter.ToSingle(raw, CInt(frame * 8 + ch * 4))
            Dim recorded = Function(frame As Integer, ch As Integer) BitConverter.ToInt16(pcm, frame * 4 + ch * 2) / 32768.0F
            Dim at = Enumerable.Range(CInt(start \ 8), raw.Length \ 8 - CInt(start \ 8) - frames).First(
                Function(k) Enumerable.Range(0, 100).All(Function(j) played(k + j, 0) = recorded(j, 0)))
            Assert.True(Enumerable.Range(0, frames).All(Function(j) played(at + j, 0) = recorded(j, 0) AndAlso played(at + j, 1) = recorded(j, 1)))
            Assert.InRange(at * 8L, checkedAt, uncheckedAt)
            Assert.InRange((at + frames) * 8L, checkedAt, uncheckedAt + 52920)
        Finally
            Ui.Run(Sub() f.BtnStop.PerformClick())
            File.Delete(wav)
            For Each m In made
                File.Delete(m)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub LoopStreamWrapsTheEndWithoutAGap()
        Dim data = Enumerable.Range(0, 400).Select(Function(i) CByte(i Mod 251)).ToArray()
        Dim looper As New MultiWave.LoopStream(New RawSourceWaveStream(New MemoryStream(data), New WaveFormat(44100, 16, 2)))
        looper.EnableLooping = True
        Dim buf(999) As Byte
        ' One read runs past the end twice and comes back full, the data repeated back to back.
        Assert.Equal(1000, looper.Read(buf, 0, 1000))
        Assert.Equal(data.Concat(data).Concat(data.Take(200)), buf)
        ' Unlooped, the rest of the source ends the stream.
        looper.EnableLooping = False
        Assert.Equal(200, looper.Read(buf, 0, 1000))
        Assert.Equal(0, looper.Read(buf, 0, 1000))
    End Sub
End Class
