Imports System.IO
Imports System.Text
Imports NAudio.Wave

Public Class FormMp3Merge

    Private Const Title As String = "Mp3Merge"

    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdd.Click
        Using OpenFileDialog As New OpenFileDialog()
            OpenFileDialog.Multiselect = True
            OpenFileDialog.InitialDirectory = My.Settings.MergeFilePath
            OpenFileDialog.Filter = "Mp3 File|*.mp3"
            If OpenFileDialog.ShowDialog() = DialogResult.OK Then
                ' The files join in the order they stand in the list.
                LBFiles.Items.AddRange(OpenFileDialog.FileNames)
                ' The next dialog starts in the folder of these files.
                My.Settings.MergeFilePath = Path.GetDirectoryName(OpenFileDialog.FileName)
                My.Settings.Save()
            End If
        End Using
    End Sub

    Private Sub BtnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRemove.Click
        If LBFiles.SelectedIndex >= 0 Then LBFiles.Items.RemoveAt(LBFiles.SelectedIndex)
    End Sub

    Private Sub BtnMerge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMerge.Click
        ' With nothing to join, no output file is asked for.
        If LBFiles.Items.Count = 0 Then Return
        Using SaveFileDialog As New SaveFileDialog()
            SaveFileDialog.InitialDirectory = My.Settings.MergeFilePath
            SaveFileDialog.Filter = "Mp3 File|*.mp3"
            If SaveFileDialog.ShowDialog() = DialogResult.OK Then
                Text = Title & " - Merging..."
                Try
                    Merge(LBFiles.Items.Cast(Of String)(), SaveFileDialog.FileName)
                    Text = Title & " - Done."
                Catch ex As Exception
                    Text = Title & " - Aborted by error: " & ex.Message
                End Try
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Writes the MPEG frames of every input, one input after the other, into one file. The
    ''' inputs' ID3 tags are left out, as they would sit between the frames, and so are their
    ''' Xing/Info frames: such a frame holds the length of its own file only, and a reader that
    ''' trusts it (NLayer) would give the merged file the length of the first input.
    ''' </summary>
    Friend Sub Merge(ByVal InputFiles As IEnumerable(Of String), ByVal OutputFile As String)
        Using Output As New FileStream(OutputFile, FileMode.Create)
            For Each InputFile As String In InputFiles
                Dim Data As Byte() = File.ReadAllBytes(InputFile)
                Dim DataLength As Integer = Data.Length
                ' An ID3v1 tag is the last 128 bytes and starts with "TAG".
                If DataLength >= 128 AndAlso Encoding.ASCII.GetString(Data, DataLength - 128, 3) = "TAG" Then DataLength -= 128
                Using Input As New MemoryStream(Data, 0, DataLength)
                    ' Moves past an ID3v2 tag at the start, if there is one.
                    Id3v2Tag.ReadTag(Input)
                    Dim Frame As Mp3Frame = Mp3Frame.LoadFromStream(Input)
                    Do While Frame IsNot Nothing
                        If XingHeader.LoadXingHeader(Frame) Is Nothing Then Output.Write(Frame.RawData, 0, Frame.RawData.Length)
                        Frame = Mp3Frame.LoadFromStream(Input)
                    Loop
                End Using
            Next
        End Using
    End Sub

End Class
