Imports System.Diagnostics
Imports System.IO
Imports NAudio.Wave
Imports NAudio.Wave.SampleProviders

Public Class MediaReaderTests
    Implements IDisposable

    Private ReadOnly dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "mr" & Guid.NewGuid().ToString("N"))).FullName

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(dir, True)
    End Sub

    Private Shared Function Samples(reader As MediaReader) As Single()
        Dim all As New List(Of Single)
        Dim provider = reader.ToSampleProvider()
        Dim buffer(4095) As Single
        Dim n As Integer
        Do
            n = provider.Read(buffer, 0, buffer.Length)
            all.AddRange(buffer.Take(n))
        Loop While n > 0
        Return all.ToArray()
    End Function

    <Fact>
    Public Sub WavAndMp3GiveTheirSamplesLengthAndTime()
        ' One second of a 441 Hz sine at half scale, 16-bit stereo, and the same at 22.05 kHz as an
        ' MP3 (MPEG-2).
        Dim wav = Path.Combine(dir, "sine.wav"), wav22 = Path.Combine(dir, "sine22.wav"), mp3 = Path.Combine(dir, "sine.mp3")
        Dim sine As New SignalGenerator(44100, 2) With {.Frequency = 441, .Gain = 0.5}
        WaveFileWriter.CreateWaveFile16(wav, sine.Take(TimeSpan.FromSeconds(1)))
        WaveFileWriter.CreateWaveFile16(wav22, New SignalGenerator(22050, 2) With {.Frequency = 441, .Gain = 0.5}.Take(TimeSpan.FromSeconds(1)))
        Process.Start(New ProcessStartInfo("lame", $"--quiet -b 96 ""{wav22}"" ""{mp3}""") With {.UseShellExecute = False}).WaitForExit()

        Using reader As New MediaReader(wav)
            Assert.True(reader.CanRead)
            Assert.Equal(176400, reader.Length)
            Assert.Equal(TimeSpan.FromSeconds(1), reader.TotalTime)
            Dim s = Samples(reader)
            Assert.Equal(88200, s.Length)
            For i = 0 To s.Length - 1 Step 97
                Assert.True(Math.Abs(0.5 * Math.Sin(2 * Math.PI * 441 * (i \ 2) / 44100) - s(i)) < 0.0001)
            Next
            ' The position bar seeks by bytes; the reader carries on from there.
            reader.Position = 88200
            Assert.Equal(TimeSpan.FromSeconds(0.5), reader.CurrentTime)
            Assert.Equal(s(44100), Samples(reader)(0))
        End Using

        Using reader As New MediaReader(mp3)
            Assert.True(reader.CanRead)
            Assert.Equal(WaveFormat.CreateIeeeFloatWaveFormat(22050, 2), reader.WaveFormat)
            ' MPEG frames and the encoder's delay add a little to the second.
            Assert.InRange(reader.TotalTime.TotalSeconds, 1.0, 1.1)
            Dim all = Samples(reader)
            Dim left = all.Where(Function(x, i) i Mod 2 = 0).Skip(5512).Take(11025).ToArray()
            ' Half a second in the middle: 220.5 upward zero crossings and about the sine's RMS (0.354;
            ' lame's MPEG-2 coding loses a little of it).
            Assert.InRange(Enumerable.Range(1, left.Length - 1).Count(Function(i) left(i - 1) < 0 AndAlso left(i) >= 0), 220, 221)
            Assert.InRange(Math.Sqrt(left.Average(Function(x) x * x)), 0.32, 0.37)
            ' Back to the start (repeat), then on to the middle (the position bar): from there come the
            ' samples a read from the start gives there.
            reader.Position = 0
            reader.Position = (reader.Length \ 16) * 8
            Assert.Equal(reader.TotalTime.TotalSeconds / 2, reader.CurrentTime.TotalSeconds, 2)
            Assert.Equal(all.Skip(CInt(reader.Position \ 4)).Take(4410), Samples(reader).Take(4410))
        End Using
    End Sub

    <Fact>
    Public Sub ModulePlaysWithItsTitleInTheWindow()
        ' A ProTracker module: title, sample 1 (32 words, volume 64, looped), 30 empty samples,
        ' one pattern with a C-2 of sample 1 at row 0, then the sample's square wave.
        Dim data As New List(Of Byte)(Text.Encoding.ASCII.GetBytes("Test Tune".PadRight(20, ChrW(0))))
        data.AddRange(New Byte(21) {})
        data.AddRange(New Byte() {0, 32, 0, 64, 0, 0, 0, 32})
        data.AddRange(New Byte(30 * 30 - 1) {})
        data.AddRange(New Byte() {1, 127})
        data.AddRange(New Byte(127) {})
        data.AddRange(Text.Encoding.ASCII.GetBytes("M.K."))
        Dim pattern(1023) As Byte
        pattern(0) = 1 : pattern(1) = &HAC : pattern(2) = &H10
        data.AddRange(pattern)
        data.AddRange(Enumerable.Range(0, 64).Select(Function(i) CByte(If(i Mod 16 < 8, 100, 156))))
        Dim file = Path.Combine(dir, "tune.mod")
        IO.File.WriteAllBytes(file, data.ToArray())

        Dim f = Ui.Main()
        Dim start = PlaybackTests.DumpSize(0)
        Ui.Run(Sub() f.InputFile.FileName = file)
        Try
            Assert.True(Ui.WaitFor(Function() PlaybackTests.DumpSize(0) - start > 88200))
            Assert.Equal("Module title: Test Tune", Ui.Run(Function() f.LblFile.Text))
            ' 64 rows of 6 ticks at 125 BPM: 7.68 s.
            Assert.True(Ui.WaitFor(Function() f.LblTotalTime.Text = "00:00:07"))
        Finally
            Ui.Run(Sub() f.BtnStop.PerformClick())
        End Try
    End Sub

    <Fact>
    Public Sub CorruptOrMissingFilePlaysNothingAndRaisesNoError()
        Dim f = Ui.Main()
        For Each name In {"corrupt.wav", "corrupt.mp3", "corrupt.ogg", "corrupt.mod", "missing.flac", "empty.txt"}
            Dim file = Path.Combine(dir, name)
            If name.StartsWith("corrupt") Then IO.File.WriteAllText(file, "not audio")
            If name.StartsWith("empty") Then IO.File.WriteAllText(file, "")
            Dim start = PlaybackTests.DumpSize(0)
            Ui.Run(Sub() f.InputFile.FileName = file)
            Threading.Thread.Sleep(300)
            Assert.Equal(start, PlaybackTests.DumpSize(0))
        Next
        Ui.Run(Sub() f.BtnStop.PerformClick())
    End Sub

    <Fact>
    Public Sub TextIsReadAloud()
        Dim file = Path.Combine(dir, "hello.txt")
        IO.File.WriteAllText(file, "Hello world, this is a test.")
        Using reader As New MediaReader(file)
            Assert.True(reader.CanRead)
            Assert.InRange(reader.TotalTime.TotalSeconds, 0.5, 4)
            Dim s = Samples(reader)
            Assert.InRange(Math.Sqrt(s.Average(Function(x) x * x)), 0.02, 1)
        End Using
    End Sub

    <Fact>
    Public Sub RawIsCdAudio()
        ' 0.1 s of frames with left 1000 and right -1000.
        Dim file = Path.Combine(dir, "cd.raw")
        IO.File.WriteAllBytes(file, Enumerable.Repeat(New Byte() {&HE8, 3, &H18, &HFC}, 4410).SelectMany(Function(b) b).ToArray())
        Using reader As New MediaReader(file)
            Assert.Equal(New WaveFormat(44100, 16, 2), reader.WaveFormat)
            Assert.Equal(TimeSpan.FromSeconds(0.1), reader.TotalTime)
            Assert.Equal({1000 / 32768.0F, -1000 / 32768.0F}, Samples(reader).Take(2).ToArray())
        End Using
    End Sub
End Class
