' Options window that writes each setting straight into the main form and its waveform painter as
' soon as a control changes, so there is no apply step and OK only hides the window. Chosen
' colours are kept in the BackColor of the buttons that picked them, and the matching checkbox
' handler decides whether that colour is pushed to the main form. The playlist ListView holds one
' row per file (path, then size), and Previous, Next and double-click hand the chosen path to
' FormMain.InputFile. FormMain.FileFilter drives the open dialog, the drag-drop extension check
' and the file-association loop.
Imports System.IO

Public Class FormOptions
    Private Sub BtnThForeCol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnThForeCol.Click
        Dim CD As New ColorDialog
        If CD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Takes effect at once; the button's BackColor also shows the current choice.
            FormMain.ForeColor.Color = CD.Color
            Me.BtnThForeCol.BackColor = CD.Color
        End If
    End Sub
    Private Sub BtnThBackCol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnThBackCol.Click
        Dim CD As New ColorDialog
        If CD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The button's BackColor is where the chosen colour is kept. It is only applied
            ' through the checkbox handler below, so picking a colour while the checkbox is clear
            ' leaves the background transparent.
            Me.BtnThBackCol.BackColor = CD.Color
            CBBackColor_CheckedChanged(Nothing, Nothing)
        End If
    End Sub

    Private Sub CBBackColor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBBackColor.CheckedChanged
        If Me.CBBackColor.Checked Then
            ' Reads the colour back from the button, so re-checking the box restores the last
            ' colour picked.
            FormMain.BackColor.Color = Me.BtnThBackCol.BackColor
        Else
            FormMain.BackColor.Color = Color.Transparent
        End If
    End Sub

    Private Sub BtnGrad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnGrad.Click
        Dim CD As New ColorDialog
        If CD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.BtnGrad.BackColor = CD.Color
            ' As with the background, a new colour reaches the main form only if the gradient
            ' checkbox is checked.
            CBGrad_CheckedChanged(Nothing, Nothing)
        End If
    End Sub


    Private Sub CBGrad_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBGrad.CheckedChanged
        If Me.CBGrad.Checked Then
            FormMain.GradientColor.Color = Me.BtnGrad.BackColor
            FormMain.StereoWaveformPainter1.Gradient = True
        Else
            ' GradientColor keeps its last value when unchecked, so re-checking it reapplies the
            ' colour stored on BtnGrad.
            FormMain.StereoWaveformPainter1.Gradient = False
        End If
    End Sub


    Private Sub CBRenderQuality_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBRenderQuality.CheckedChanged
        If Me.CBRenderQuality.Checked Then
            ' The main form's own mode and the painter's mode are set together so both stay in
            ' step.
            FormMain.RenderQuality = Drawing2D.SmoothingMode.HighQuality
            FormMain.StereoWaveformPainter1.QualityMode = Drawing2D.SmoothingMode.HighQuality
        Else
            FormMain.RenderQuality = Drawing2D.SmoothingMode.HighSpeed
            FormMain.StereoWaveformPainter1.QualityMode = Drawing2D.SmoothingMode.HighSpeed
        End If
    End Sub

    Private Sub CbTray_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbTray.CheckedChanged
        With FormMain
            ' The taskbar entry is the inverse of the checkbox.
            .ShowInTaskbar = Not Me.CbTray.Checked
            .NIcon.Visible = Not .NIcon.Visible
            ' Thumbnail buttons are reapplied only when the window returns to the taskbar.
            If .ShowInTaskbar Then FormMain.ApplyThumbnailButtons()
        End With
        ' Keeps the options window above the main form after its taskbar state changes.
        Me.BringToFront()
    End Sub

    Private Sub FormOptions_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancelling the close and hiding keeps this instance and all its control values alive, so
        ' reopening shows the same settings and playlist.
        e.Cancel = True
        Me.Hide()
    End Sub

    Private Sub FormOptions_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        FormMain.Show()
    End Sub

    Private Sub NumUDLatency_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumUDLatency.ValueChanged
        ' CInt turns the Decimal value into the integer FormMain expects.
        FormMain.Latency = CInt(Me.NumUDLatency.Value)
    End Sub

    Private Sub CBoxFFTSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBoxFFTSize.SelectedIndexChanged
        ' The SelectedItem text must parse as an integer, since CInt throws otherwise.
        If Not FormMain.EnableMeter_EnableSaver Then
            With FormMain
                ' The handler is detached from the old aggregator before it is replaced, so the
                ' discarded instance no longer raises FftCalculated into the main form; the new
                ' one is then hooked and told to perform FFTs.
                RemoveHandler .SampleAggregator.FftCalculated, AddressOf .FftCalculated
                .SampleAggregator = New SampleAggregator(CInt(Me.CBoxFFTSize.SelectedItem.ToString))
                AddHandler .SampleAggregator.FftCalculated, AddressOf .FftCalculated
                .SampleAggregator.PerformFFT = True
            End With
        Else
            FormMain.FFTSize = CInt(Me.CBoxFFTSize.SelectedItem.ToString)
            FormMain.SampleAggregator = New SampleAggregator(FormMain.FFTSize)
        End If
    End Sub

    Private Sub CBLogFreq_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBLogFreq.CheckedChanged
        ' The value is flipped rather than read from Checked, so it follows the checkbox only
        ' while both start out in agreement.
        FormMain.LogFrequency = Not FormMain.LogFrequency
    End Sub

    Private Sub CBLogAmp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBLogAmp.CheckedChanged
        FormMain.LogAmplitude = Not FormMain.LogAmplitude
    End Sub

    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        Me.Hide()
    End Sub

    Private Sub CBFillFFT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBFillFFT.CheckedChanged
        If Me.CBFillFFT.Checked Then
            ' The gradient option can only be changed while fill is on; disabling it leaves its
            ' Checked state and the painter's gradient flag untouched.
            Me.CBGrad.Enabled = True
        Else
            Me.CBGrad.Enabled = False
        End If
    End Sub

    Private Sub CBoxWaveformMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBoxWaveformMode.SelectedIndexChanged
        ' The combo index is passed as the draw mode, so the item order in the combo box must
        ' match the painter's mode numbering.
        FormMain.StereoWaveformPainter1.DrawMode = Me.CBoxWaveformMode.SelectedIndex
    End Sub

    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdd.Click
        Using ofd As New OpenFileDialog
            ofd.InitialDirectory = FileIO.SpecialDirectories.Desktop
            ofd.Multiselect = True
            ofd.Filter = FormMain.FileFilter
            If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim files() As String = ofd.FileNames
                For Each file As String In files
                    Dim fi As New FileInfo(file)
                    ' Each row is path then formatted size. No duplicate check is made, so adding
                    ' a file twice gives two rows.
                    Me.LViewPlaylist.Items.Add(New ListViewItem(New String() {file, fi.Length.ToFileSize}))
                    For col As Integer = 0 To Me.LViewPlaylist.Columns.Count - 1
                        ' A width of -2 sizes each column to fit both its header and its contents;
                        ' this is redone after every added row.
                        Me.LViewPlaylist.Columns(col).Width = -2
                    Next
                Next
            End If
        End Using
    End Sub

    Private Sub BtnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRemove.Click
        If Me.LViewPlaylist.SelectedIndices.Count <= 0 Then Exit Sub
        ' The index is taken before removal. Afterwards the same index points at the row that
        ' followed, so selection moves down one row.
        Dim selectedIndex As Integer = Me.LViewPlaylist.SelectedIndices(0)
        Me.LViewPlaylist.SelectedItems(0).Remove()

        If selectedIndex <= Me.LViewPlaylist.Items.Count - 1 AndAlso selectedIndex >= 0 Then
            Me.LViewPlaylist.Items(selectedIndex).Selected = True
        Else
            ' Reached when the last row was removed. With 3 rows and row 2 removed, 2 is out of
            ' range, so row 1 (the new last) is selected. An emptied list gives -1 and nothing is
            ' selected.
            selectedIndex -= 1
            If selectedIndex <= Me.LViewPlaylist.Items.Count - 1 AndAlso selectedIndex >= 0 Then
                Me.LViewPlaylist.Items(selectedIndex).Selected = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' This wraps from the first item to the last. With 5 items and item 0 selected, index = 5
    ''' and item 4 is played. The list sorts ascending by path, so order is by path, not by
    ''' insertion. Nothing happens without a selection.
    ''' </summary>
    Public Sub BtnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPrevious.Click
        If Me.LViewPlaylist.Items.Count = 0 Then Exit Sub
        If Me.LViewPlaylist.SelectedIndices.Count = 0 Then Exit Sub
        'go back one in playlist
        Dim index As Integer = 0
        If Me.LViewPlaylist.SelectedIndices(0) <= 0 Then
            index = Me.LViewPlaylist.Items.Count
        Else
            index = Me.LViewPlaylist.SelectedIndices(0)
        End If
        ' index is either the selected position or Count, so index - 1 is always within
        ' 0..Count-1.
        Dim item As ListViewItem = Me.LViewPlaylist.Items(index - 1)
        FormMain.InputFile.FileName = item.Text
        item.Selected = True
        ' Rows added in this form have only two sub-items, so the label is only updated for rows
        ' that carry a third column with text.
        If item.SubItems.Count > 2 AndAlso item.SubItems(2).Text <> "" Then

            FormMain.SafeSetLabelText(FormMain.LblFile, item.SubItems(2).Text)
            FormMain.SafeRealignLblFile()
        End If
    End Sub

    Public Sub BtnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNext.Click
        'go forwards one in playlist
        If Me.LViewPlaylist.Items.Count = 0 Then Exit Sub
        If Me.LViewPlaylist.SelectedIndices.Count = 0 Then Exit Sub
        Dim index As Integer = 0
        ' The last item wraps to item 0: index = -1, then Items(0).
        If Me.LViewPlaylist.SelectedIndices(0) >= Me.LViewPlaylist.Items.Count - 1 Then
            index = -1
        Else
            index = Me.LViewPlaylist.SelectedIndices(0)
        End If
        ' From row 2 of 5, index + 1 gives 3; from row 4, index is -1 and row 0 plays.
        Dim item As ListViewItem = Me.LViewPlaylist.Items(index + 1)
        FormMain.InputFile.FileName = item.Text
        ' Setting Selected makes this row the base for the next Previous or Next.
        item.Selected = True
        If item.SubItems.Count > 2 AndAlso item.SubItems(2).Text <> "" Then
            FormMain.SafeSetLabelText(FormMain.LblFile, item.SubItems(2).Text)
            FormMain.SafeRealignLblFile()
        End If
    End Sub

    Private Sub LViewPlaylist_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LViewPlaylist.MouseDoubleClick
        If Me.LViewPlaylist.SelectedItems.Count < 1 Then Exit Sub
        With FormMain
            ' Plays the first selected row. Unlike Previous and Next, this handler does not change
            ' the selection.
            .InputFile.FileName = Me.LViewPlaylist.SelectedItems(0).Text
            If Me.LViewPlaylist.SelectedItems(0).SubItems.Count > 2 AndAlso Me.LViewPlaylist.SelectedItems(0).SubItems(2).Text <> "" Then
                .SafeSetLabelText(.LblFile, Me.LViewPlaylist.SelectedItems(0).SubItems(2).Text)
                .SafeRealignLblFile()
            End If
        End With
    End Sub

    Private Sub LViewPlaylist_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LViewPlaylist.DragDrop                'Drag-n-Drop in playlist
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim files() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
            ' The extension test is a case-sensitive substring match against the filter text, so
            ' ".WAV" is not accepted. A folder or a file without an extension has none to match.
            For Each file As String In files
                'check extension
                If Path.GetExtension(file) <> "" AndAlso FormMain.FileFilter.Contains(Path.GetExtension(file)) Then
                    Dim fi As New FileInfo(file)
                    Me.LViewPlaylist.Items.Add(New ListViewItem(New String() {file, fi.Length.ToFileSize}))
                    For col As Integer = 0 To Me.LViewPlaylist.Columns.Count - 1
                        Me.LViewPlaylist.Columns(col).Width = -2
                    Next
                End If
            Next
        End If
    End Sub

    Private Sub LViewPlaylist_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LViewPlaylist.DragEnter
        ' Any drag is accepted here; non-file data and unsupported extensions are filtered out on
        ' drop.
        e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub CBoxPinch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBoxPinch.SelectedIndexChanged
        FormMain.StereoWaveformPainter1.Pinch = Me.CBoxPinch.SelectedIndex
    End Sub

    Private Sub NumUDNumBuffers_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumUDNumBuffers.ValueChanged
        FormMain.NumBuffers = CInt(Me.NumUDNumBuffers.Value)
    End Sub

    Private Sub CBRandom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBRandom.CheckedChanged
        FormMain.Randomness = Not FormMain.Randomness
        ' Random and repeat are kept exclusive: turning random on clears the main form's repeat
        ' box.
        If FormMain.Randomness Then FormMain.CBRepeat.Checked = False
    End Sub

    <System.Runtime.InteropServices.DllImport("Shell32.dll", EntryPoint:="SHChangeNotify")> _
    Private Shared Function SHChangeNotify(ByVal eventId As Int32, ByVal flags As Int32, ByVal item1 As IntPtr, ByVal item2 As IntPtr) As Int32
    End Function

    Public Shared Sub AssociateFileType(ByVal programName As String, ByVal extension As String, ByVal fileInfo As String, Optional ByVal force As Boolean = False, Optional ByVal iconIndex As Integer = 0)
        ' Registry.GetValue returns Nothing only when the key is missing, so without force an
        ' existing registration is left as it is.
        If force OrElse (Microsoft.Win32.Registry.GetValue("HKEY_CLASSES_ROOT\" & programName, String.Empty, String.Empty) Is Nothing) Then
            'remove the key which overrides the association
            Dim UserChoice As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Explorer\FileExts\" & extension & "\UserChoice", False)
            ' The handle is only used to test that the key exists; it is closed before the key is
            ' deleted.
            If UserChoice IsNot Nothing Then
                UserChoice.Close()
                Microsoft.Win32.Registry.CurrentUser.DeleteSubKey("Software\Microsoft\Windows\CurrentVersion\Explorer\FileExts\" & extension & "\UserChoice")
            End If
            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\Classes\" & programName, "", fileInfo)
            ' The value is the quoted executable path, a comma, then iconIndex, so with index 0
            ' the first icon in the executable is used.
            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\Classes\" & programName & "\DefaultIcon", "", """" & System.Windows.Forms.Application.ExecutablePath & """," & iconIndex)
            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\Classes\" & programName & "\shell\open\command", "", """" & System.Windows.Forms.Application.ExecutablePath & """ ""%1""")
            ' Dots are trimmed and one is added back, so "mp3" and ".mp3" both give ".mp3". The
            ' FileExts path above uses the extension exactly as passed.
            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\Classes\." & extension.Trim("."c), "", programName)
            ' After the registry writes, the shell is notified through SHChangeNotify so the
            ' change shows without a restart.
            SHChangeNotify(&H8000000, &H2000, IntPtr.Zero, IntPtr.Zero)
        End If
    End Sub

    Private Sub BtnSetFileAssociation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSetFileAssociation.Click
        ' Filter text alternates description and pattern, so even indexes hold descriptions and
        ' the next index holds their ";"-separated patterns.
        Dim arrExts() As String = FormMain.FileFilter.Split("|"c)
        For Cnt As Integer = 0 To UBound(arrExts) Step 2
            ' These three descriptions are matched exactly and are skipped, so only the per-format
            ' entries are registered.
            If arrExts(Cnt) <> "All supported formats" And arrExts(Cnt) <> "Any File" And arrExts(Cnt) <> "Text File" Then
                For Each itm As String In arrExts(Cnt + 1).Split(";"c)
                    ' Stripping "*" turns "*.mp3" into ".mp3". force is True, so each extension is
                    ' re-registered and its user choice is removed even if the program's key
                    ' already exists.
                    AssociateFileType(My.Application.Info.AssemblyName, itm.Replace("*", ""), "MultiWave playable file", True, 0)
                Next
            End If
        Next
    End Sub

    Private Sub CBBallonTip_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBBallonTip.CheckedChanged
        ' Unlike the toggled flags above, this copies Checked, so it always follows the checkbox.
        FormMain.ShowBallonTip = Me.CBBallonTip.Checked
    End Sub
End Class
