Imports System.Diagnostics
Imports System.IO
Imports NAudio.Wave

Public Class MergeTests
    ''' <summary>
    ''' Runs the lame encoder directly, without a shell, with --quiet added, and blocks until it
    ''' exits; its exit code is not checked, so a failed encode only shows up in the asserts below.
    ''' </summary>
    Private Shared Sub Lame(args As String)
        Using p = Process.Start(New ProcessStartInfo("lame", "--quiet " & args) With {.UseShellExecute = False})
            p.WaitForExit()
        End Using
    End Sub

    ''' <summary>
    ''' Counts MP3 frames by letting NAudio parse one frame after another until LoadFromStream
    ''' returns Nothing at the end of the stream.
    ''' </summary>
    Private Shared Function Frames(file As String) As Integer
        Dim n = 0
        Using s = IO.File.OpenRead(file)
            Do While Mp3Frame.LoadFromStream(s) IsNot Nothing
                n += 1
            Loop
        End Using
        Return n
    End Function

    <Fact>
    Public Sub MergeWritesTheAudioFramesOfEveryInputInListOrder()
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim inputs As New List(Of String), bare As New List(Of String)
        For Each hz In {440, 880}
            Dim wav = Path.Combine(dir, hz & ".wav")
            Using w As New WaveFileWriter(wav, New WaveFormat(44100, 16, 2))
                ' Writes 44100 * hz \ 440 + 1 stereo frames, the sine on the left and silence on
                ' the right: 44101 (about 1 s) at 440 Hz and 88201 (about 2 s) at 880 Hz.
                For i = 0 To 44100 * hz \ 440
                    w.WriteSample(CSng(0.5 * Math.Sin(2 * Math.PI * hz * i / 44100)))
                    w.WriteSample(0)
                Next
            End Using
            ' What lame writes by default, with both ID3 tags: ID3v2, Info frame, audio frames, ID3v1.
            inputs.Add(Path.Combine(dir, hz & ".mp3"))
            Lame($"--tt T{hz} --add-id3v2 ""{wav}"" ""{inputs.Last}""")
            ' The same audio frames alone: no tags, no Info frame (-t).
            bare.Add(Path.Combine(dir, hz & "bare.mp3"))
            Lame($"-t ""{wav}"" ""{bare.Last}""")
        Next
        Dim merged = Path.Combine(dir, "merged.mp3")
        Ui.Run(Sub()
                   Using f As New MultiWave.FormMp3Merge()
                       f.Merge(inputs, merged)
                   End Using
               End Sub)
        ' Checks that the bare files really hold audio: 1 s in frames of 1152 samples is about 38
        ' frames, and 2 s is about 77.
        Assert.True(Frames(bare(0)) > 30 AndAlso Frames(bare(1)) > 60)
        Assert.Equal(Frames(bare(0)) + Frames(bare(1)), Frames(merged))
        ' Byte equality with the bare files joined in order means the merged file keeps each audio
        ' frame unchanged, in list order, and holds nothing else.
        Assert.Equal(File.ReadAllBytes(bare(0)).Concat(File.ReadAllBytes(bare(1))), File.ReadAllBytes(merged))
        Directory.Delete(dir, True)
    End Sub
End Class
