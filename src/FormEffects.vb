' Lets the user switch audio effects on and off and tune their parameters. The checked list
' mirrors FormMain.AudioEffects in the same order, so a list index also indexes that collection.
' Selecting an effect rebuilds the right panel with one label and one trackbar for each of its
' sliders. Scrolling a trackbar writes its value back to the matching slider and then calls the
' effect's Slider method, and a right click returns the bar to its starting value. Checking or
' unchecking a box sets the effect's Enabled flag directly.
Imports System.ComponentModel
Public Class FormEffects
    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' Items are added in collection order, each checked according to its current Enabled
        ' state, which keeps list indices aligned with FormMain.AudioEffects.
        For Each audioEffect As Effect In FormMain.AudioEffects
            EffectsCLBox.Items.Add(audioEffect.Name, audioEffect.Enabled)
        Next
    End Sub

    Private Sub EffectsCLBox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles EffectsCLBox.SelectedIndexChanged
        With SplitContainer1.Panel2
            ' The previous effect's labels and trackbars are released, not only removed.
            For Each c As Control In .Controls.Cast(Of Control).ToArray() : c.Dispose() : Next
            .Controls.Clear()
            ' Each slider takes a 24-pixel row. For example, the third slider gets posy 48, so its
            ' label sits at y 60 and its trackbar at y 56, and the 4-pixel offset lines the text
            ' up with the bar.
            Dim posy As Integer = 0
            For Each s As Slider In FormMain.AudioEffects(EffectsCLBox.SelectedIndex).Sliders
                Dim l As New Label
                With l
                    .AutoSize = True
                    .BackColor = Color.Transparent
                    .Text = s.Description & ":"
                    .Location = New Point(3, 12 + posy)
                End With
                .Controls.Add(l)

                ' The slider's current value is passed as both value and default, so a right click
                ' later restores the value the slider had when this effect was selected.
                Dim T As New CustomTrackbar(s.Minimum, s.Maximum, s.Value, s.Value)
                With T
                    .BackColor = Color.Transparent
                    .BarInnerColor = Color.FromArgb(131, 138, 146)
                    .BarOuterColor = Color.FromArgb(131, 138, 146)
                    .BarPenColor = Color.Black
                    .BorderRoundRectSize = New System.Drawing.Size(8, 8)
                    .ColorSchema = CustomTrackbar.ColorSchemas.MultiWave
                    .DrawFocusRectangle = False
                    .DrawSemitransparentThumb = False
                    .ElapsedInnerColor = Color.FromArgb(101, 114, 122)
                    .ElapsedOuterColor = Color.FromArgb(101, 114, 122)
                    .LargeChange = 5
                    .Location = New System.Drawing.Point(170, 8 + posy)
                    .Orientation = System.Windows.Forms.Orientation.Horizontal
                    .Size = New System.Drawing.Size(100, 23)
                    .SmallChange = s.Increment
                    ' Text carries the slider's Description, and TB_Scroll uses it to find the
                    ' slider again.
                    .Text = s.Description
                    .ThumbPenColor = System.Drawing.Color.Black
                    .ThumbRoundRectSize = New System.Drawing.Size(1, 1)
                    .ThumbSize = 2
                End With
                .Controls.Add(T)

                RemoveHandler T.MouseClick, AddressOf TB_MouseClick
                AddHandler T.MouseClick, AddressOf TB_MouseClick
                RemoveHandler T.Scroll, AddressOf TB_Scroll
                AddHandler T.Scroll, AddressOf TB_Scroll

                posy += 24
            Next
        End With

        ' Each selection change sets Enabled again from the selected item's check box.
        If EffectsCLBox.GetItemCheckState(EffectsCLBox.SelectedIndex) = CheckState.Checked Then
            FormMain.AudioEffects(EffectsCLBox.SelectedIndex).Enabled = True
        Else
            FormMain.AudioEffects(EffectsCLBox.SelectedIndex).Enabled = False
        End If
    End Sub

    Private Sub EffectsCLBox_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles EffectsCLBox.ItemCheck
        ' The effect follows every change of its box, also one without a selection change (the
        ' space key, or a click on the selected item).
        FormMain.AudioEffects(e.Index).Enabled = (e.NewValue = CheckState.Checked)
    End Sub

    Private Sub TB_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            If e.Button = System.Windows.Forms.MouseButtons.Right Then
                With DirectCast(sender, CustomTrackbar)
                    .Value = .DefaultValue
                End With
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TB_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs)
        Try
            With DirectCast(sender, CustomTrackbar)
                ' Sliders are matched by description, so when two share a description only the
                ' first gets the value. If none matches, First throws and the Catch below ends the
                ' handler before Slider is called.
                FormMain.AudioEffects(EffectsCLBox.SelectedIndex).Sliders.Where(Function(x) x.Description = .Text).First.Value = .Value
            End With
            ' Slider is called only after the value is stored, so the effect sees the new setting.
            FormMain.AudioEffects(EffectsCLBox.SelectedIndex).Slider()
        Catch ex As Exception
        End Try
    End Sub
End Class
