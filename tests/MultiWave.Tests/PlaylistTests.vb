Imports System.IO

Public Class PlaylistTests
    <Fact>
    Public Sub NextFromTheLastItemWrapsToTheFirstAndPlaysIt()
        Dim f = Ui.Main()
        ' Two 5-second 440 Hz WAVs, so whichever one is picked plays long enough to be measured.
        Dim first = PlaybackTests.MakeWav(5), second = PlaybackTests.MakeWav(5)
        Try
            Ui.Run(Sub() f.BtnOptions.PerformClick())
            Ui.Run(Sub()
                       With MultiWave.My.MyProject.Forms.FormOptions.LViewPlaylist
                           .Items.Clear()
                           For Each file In {first, second}
                               ' Each row holds the path in its first column and the file's size,
                               ' formatted by ToFileSize, in the second.
                               .Items.Add(New ListViewItem({file, New FileInfo(file).Length.ToFileSize}))
                           Next
                           ' Selecting the last row means that Next has to wrap around to row 0.
                           .Items(.Items.Count - 1).Selected = True
                       End With
                   End Sub)
            ' Device 1's dump keeps growing across tests, so new audio is measured from its
            ' current size: 44100 bytes of 16-bit stereo is 0.25 s.
            Dim before = PlaybackTests.DumpSize(1)
            ' Calls the Next handler directly, with no sender or event arguments.
            Ui.Run(Sub() MultiWave.My.MyProject.Forms.FormOptions.BtnNext_Click(Nothing, Nothing))
            Dim expected = Ui.Run(Function() MultiWave.My.MyProject.Forms.FormOptions.LViewPlaylist.Items(0).Text)
            Assert.Equal(expected, Ui.Run(Function() f.InputFile.FileName))
            Assert.True(Ui.Run(Function() MultiWave.My.MyProject.Forms.FormOptions.LViewPlaylist.Items(0).Selected))
            Assert.True(Ui.WaitFor(Function() PlaybackTests.DumpSize(1) > before + 44100))
        Finally
            Ui.Run(Sub() f.BtnStop.PerformClick())
        End Try
    End Sub

    <Fact>
    Public Sub DroppedFilesJoinThePlaylistButFoldersAndFilesWithoutExtensionDoNot()
        Dim wav = PlaybackTests.MakeWav(1)
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "mw_" & Guid.NewGuid.ToString("N"))).FullName
        Dim bare = Path.Combine(dir, "noextension")
        File.Copy(wav, bare)
        ' The drop holds a folder, a copy of the WAV without an extension, so that only its name
        ' differs from the WAV, and the WAV itself.
        Dim drop As New DataObject(DataFormats.FileDrop, New String() {dir, bare, wav})
        Dim rows = Ui.Run(Function()
                              Dim list = MultiWave.My.MyProject.Forms.FormOptions.LViewPlaylist
                              list.Items.Clear()
                              ' Delivers the drop as the list's OnDragDrop, with Copy both allowed
                              ' and chosen, and with no real mouse drag.
                              ControlsTests.Input(list, "OnDragDrop", New DragEventArgs(drop, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                              Return list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
                          End Function)
        Assert.Equal({wav}, rows)
        Directory.Delete(dir, True)
    End Sub
End Class
