<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormOptions
    Inherits IconForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CbTray = New System.Windows.Forms.CheckBox
        Me.BtnThForeCol = New System.Windows.Forms.Button
        Me.LblTheme = New System.Windows.Forms.Label
        Me.BtnOk = New System.Windows.Forms.Button
        Me.CBRenderQuality = New System.Windows.Forms.CheckBox
        Me.NumUDLatency = New System.Windows.Forms.NumericUpDown
        Me.LblLatency = New System.Windows.Forms.Label
        Me.CBLogAmp = New System.Windows.Forms.CheckBox
        Me.CBLogFreq = New System.Windows.Forms.CheckBox
        Me.CBGrad = New System.Windows.Forms.CheckBox
        Me.CBFillFFT = New System.Windows.Forms.CheckBox
        Me.LblFFTSize = New System.Windows.Forms.Label
        Me.CBoxFFTSize = New System.Windows.Forms.ComboBox
        Me.BtnThBackCol = New System.Windows.Forms.Button
        Me.CBBackColor = New System.Windows.Forms.CheckBox
        Me.BtnGrad = New System.Windows.Forms.Button
        Me.LblWaveform = New System.Windows.Forms.Label
        Me.CBoxWaveformMode = New System.Windows.Forms.ComboBox
        Me.SplitterOptions = New System.Windows.Forms.Splitter
        Me.PaBack = New System.Windows.Forms.Panel
        Me.BtnNext = New System.Windows.Forms.Button
        Me.BtnPrevious = New System.Windows.Forms.Button
        Me.CBRandom = New System.Windows.Forms.CheckBox
        Me.LViewPlaylist = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.BtnRemove = New System.Windows.Forms.Button
        Me.BtnAdd = New System.Windows.Forms.Button
        Me.LblPlaylist = New System.Windows.Forms.Label
        Me.LblPinch = New System.Windows.Forms.Label
        Me.CBoxPinch = New System.Windows.Forms.ComboBox
        Me.NumUDNumBuffers = New System.Windows.Forms.NumericUpDown
        Me.LblNumBuffers = New System.Windows.Forms.Label
        Me.BtnSetFileAssociation = New System.Windows.Forms.Button
        Me.CBBallonTip = New System.Windows.Forms.CheckBox
        CType(Me.NumUDLatency, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PaBack.SuspendLayout()
        CType(Me.NumUDNumBuffers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CbTray
        '
        Me.CbTray.AutoSize = True
        Me.CbTray.Location = New System.Drawing.Point(22, 344)
        Me.CbTray.Name = "CbTray"
        Me.CbTray.Size = New System.Drawing.Size(75, 17)
        Me.CbTray.TabIndex = 23
        Me.CbTray.Text = "Min to tray"
        Me.CbTray.UseVisualStyleBackColor = True
        '
        'BtnThForeCol
        '
        Me.BtnThForeCol.BackColor = System.Drawing.Color.White
        Me.BtnThForeCol.Location = New System.Drawing.Point(123, 95)
        Me.BtnThForeCol.Name = "BtnThForeCol"
        Me.BtnThForeCol.Size = New System.Drawing.Size(49, 23)
        Me.BtnThForeCol.TabIndex = 22
        Me.BtnThForeCol.Text = "Theme"
        Me.BtnThForeCol.UseVisualStyleBackColor = False
        '
        'LblTheme
        '
        Me.LblTheme.AutoSize = True
        Me.LblTheme.Location = New System.Drawing.Point(18, 100)
        Me.LblTheme.Name = "LblTheme"
        Me.LblTheme.Size = New System.Drawing.Size(94, 13)
        Me.LblTheme.TabIndex = 23
        Me.LblTheme.Text = "Theme Fore Color:"
        '
        'BtnOk
        '
        Me.BtnOk.Location = New System.Drawing.Point(123, 367)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(49, 23)
        Me.BtnOk.TabIndex = 24
        Me.BtnOk.Text = "OK"
        Me.BtnOk.UseVisualStyleBackColor = True
        '
        'CBRenderQuality
        '
        Me.CBRenderQuality.AutoSize = True
        Me.CBRenderQuality.Checked = True
        Me.CBRenderQuality.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBRenderQuality.Location = New System.Drawing.Point(21, 19)
        Me.CBRenderQuality.Name = "CBRenderQuality"
        Me.CBRenderQuality.Size = New System.Drawing.Size(165, 17)
        Me.CBRenderQuality.TabIndex = 25
        Me.CBRenderQuality.Text = "HQ Waveform/FFT rendering"
        Me.CBRenderQuality.UseVisualStyleBackColor = True
        '
        'NumUDLatency
        '
        Me.NumUDLatency.Location = New System.Drawing.Point(112, 293)
        Me.NumUDLatency.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.NumUDLatency.Minimum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.NumUDLatency.Name = "NumUDLatency"
        Me.NumUDLatency.Size = New System.Drawing.Size(60, 20)
        Me.NumUDLatency.TabIndex = 26
        Me.NumUDLatency.Value = New Decimal(New Integer() {150, 0, 0, 0})
        '
        'LblLatency
        '
        Me.LblLatency.AutoSize = True
        Me.LblLatency.Location = New System.Drawing.Point(18, 295)
        Me.LblLatency.Name = "LblLatency"
        Me.LblLatency.Size = New System.Drawing.Size(70, 13)
        Me.LblLatency.TabIndex = 27
        Me.LblLatency.Text = "Latency [ms]:"
        '
        'CBLogAmp
        '
        Me.CBLogAmp.AutoSize = True
        Me.CBLogAmp.Checked = True
        Me.CBLogAmp.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBLogAmp.Location = New System.Drawing.Point(21, 70)
        Me.CBLogAmp.Name = "CBLogAmp"
        Me.CBLogAmp.Size = New System.Drawing.Size(137, 17)
        Me.CBLogAmp.TabIndex = 28
        Me.CBLogAmp.Text = "Logarithmical Amplitude"
        Me.CBLogAmp.UseVisualStyleBackColor = True
        '
        'CBLogFreq
        '
        Me.CBLogFreq.AutoSize = True
        Me.CBLogFreq.Location = New System.Drawing.Point(21, 45)
        Me.CBLogFreq.Name = "CBLogFreq"
        Me.CBLogFreq.Size = New System.Drawing.Size(141, 17)
        Me.CBLogFreq.TabIndex = 29
        Me.CBLogFreq.Text = "Logarithmical Frequency"
        Me.CBLogFreq.UseVisualStyleBackColor = True
        '
        'CBGrad
        '
        Me.CBGrad.AutoSize = True
        Me.CBGrad.Checked = True
        Me.CBGrad.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBGrad.Enabled = False
        Me.CBGrad.Location = New System.Drawing.Point(21, 179)
        Me.CBGrad.Name = "CBGrad"
        Me.CBGrad.Size = New System.Drawing.Size(88, 17)
        Me.CBGrad.TabIndex = 30
        Me.CBGrad.Text = "Use Gradient"
        Me.CBGrad.UseVisualStyleBackColor = True
        '
        'CBFillFFT
        '
        Me.CBFillFFT.AutoSize = True
        Me.CBFillFFT.Checked = True
        Me.CBFillFFT.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBFillFFT.Location = New System.Drawing.Point(21, 153)
        Me.CBFillFFT.Name = "CBFillFFT"
        Me.CBFillFFT.Size = New System.Drawing.Size(78, 17)
        Me.CBFillFFT.TabIndex = 32
        Me.CBFillFFT.Text = "Fill out FFT"
        Me.CBFillFFT.UseVisualStyleBackColor = True
        '
        'LblFFTSize
        '
        Me.LblFFTSize.AutoSize = True
        Me.LblFFTSize.Location = New System.Drawing.Point(18, 207)
        Me.LblFFTSize.Name = "LblFFTSize"
        Me.LblFFTSize.Size = New System.Drawing.Size(71, 13)
        Me.LblFFTSize.TabIndex = 34
        Me.LblFFTSize.Text = "Set FFT Size:"
        '
        'CBoxFFTSize
        '
        Me.CBoxFFTSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBoxFFTSize.FormattingEnabled = True
        Me.CBoxFFTSize.Items.AddRange(New Object() {"128", "256", "512", "1024", "2048", "4096", "8192", "16384"})
        Me.CBoxFFTSize.Location = New System.Drawing.Point(112, 204)
        Me.CBoxFFTSize.Name = "CBoxFFTSize"
        Me.CBoxFFTSize.Size = New System.Drawing.Size(60, 21)
        Me.CBoxFFTSize.TabIndex = 35
        '
        'BtnThBackCol
        '
        Me.BtnThBackCol.BackColor = System.Drawing.Color.Silver
        Me.BtnThBackCol.Location = New System.Drawing.Point(123, 122)
        Me.BtnThBackCol.Name = "BtnThBackCol"
        Me.BtnThBackCol.Size = New System.Drawing.Size(49, 23)
        Me.BtnThBackCol.TabIndex = 37
        Me.BtnThBackCol.Text = "Pick"
        Me.BtnThBackCol.UseVisualStyleBackColor = False
        '
        'CBBackColor
        '
        Me.CBBackColor.AutoSize = True
        Me.CBBackColor.Location = New System.Drawing.Point(21, 126)
        Me.CBBackColor.Name = "CBBackColor"
        Me.CBBackColor.Size = New System.Drawing.Size(81, 17)
        Me.CBBackColor.TabIndex = 38
        Me.CBBackColor.Text = "Back Color:"
        Me.CBBackColor.UseVisualStyleBackColor = True
        '
        'BtnGrad
        '
        Me.BtnGrad.BackColor = System.Drawing.Color.DarkBlue
        Me.BtnGrad.Location = New System.Drawing.Point(123, 175)
        Me.BtnGrad.Name = "BtnGrad"
        Me.BtnGrad.Size = New System.Drawing.Size(49, 23)
        Me.BtnGrad.TabIndex = 31
        Me.BtnGrad.Text = "Pick"
        Me.BtnGrad.UseVisualStyleBackColor = False
        '
        'LblWaveform
        '
        Me.LblWaveform.AutoSize = True
        Me.LblWaveform.Location = New System.Drawing.Point(18, 237)
        Me.LblWaveform.Name = "LblWaveform"
        Me.LblWaveform.Size = New System.Drawing.Size(88, 13)
        Me.LblWaveform.TabIndex = 40
        Me.LblWaveform.Text = "Waveform mode:"
        '
        'CBoxWaveformMode
        '
        Me.CBoxWaveformMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBoxWaveformMode.FormattingEnabled = True
        Me.CBoxWaveformMode.Items.AddRange(New Object() {"Line", "Point"})
        Me.CBoxWaveformMode.Location = New System.Drawing.Point(112, 234)
        Me.CBoxWaveformMode.Name = "CBoxWaveformMode"
        Me.CBoxWaveformMode.Size = New System.Drawing.Size(60, 21)
        Me.CBoxWaveformMode.TabIndex = 41
        '
        'SplitterOptions
        '
        Me.SplitterOptions.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitterOptions.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.SplitterOptions.Location = New System.Drawing.Point(0, 0)
        Me.SplitterOptions.Name = "SplitterOptions"
        Me.SplitterOptions.Size = New System.Drawing.Size(195, 401)
        Me.SplitterOptions.TabIndex = 42
        Me.SplitterOptions.TabStop = False
        '
        'PaBack
        '
        Me.PaBack.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PaBack.Controls.Add(Me.BtnNext)
        Me.PaBack.Controls.Add(Me.BtnPrevious)
        Me.PaBack.Controls.Add(Me.CBRandom)
        Me.PaBack.Controls.Add(Me.LViewPlaylist)
        Me.PaBack.Controls.Add(Me.BtnRemove)
        Me.PaBack.Controls.Add(Me.BtnAdd)
        Me.PaBack.Controls.Add(Me.LblPlaylist)
        Me.PaBack.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PaBack.Location = New System.Drawing.Point(195, 0)
        Me.PaBack.Name = "PaBack"
        Me.PaBack.Size = New System.Drawing.Size(563, 401)
        Me.PaBack.TabIndex = 44
        '
        'BtnNext
        '
        Me.BtnNext.Location = New System.Drawing.Point(307, 366)
        Me.BtnNext.Name = "BtnNext"
        Me.BtnNext.Size = New System.Drawing.Size(46, 23)
        Me.BtnNext.TabIndex = 50
        Me.BtnNext.Text = ">>"
        Me.BtnNext.UseVisualStyleBackColor = True
        '
        'BtnPrevious
        '
        Me.BtnPrevious.Location = New System.Drawing.Point(255, 366)
        Me.BtnPrevious.Name = "BtnPrevious"
        Me.BtnPrevious.Size = New System.Drawing.Size(46, 23)
        Me.BtnPrevious.TabIndex = 49
        Me.BtnPrevious.Text = "<<"
        Me.BtnPrevious.UseVisualStyleBackColor = True
        '
        'CBRandom
        '
        Me.CBRandom.AutoSize = True
        Me.CBRandom.Location = New System.Drawing.Point(15, 370)
        Me.CBRandom.Name = "CBRandom"
        Me.CBRandom.Size = New System.Drawing.Size(170, 17)
        Me.CBRandom.TabIndex = 48
        Me.CBRandom.Text = "Random shuffle (turns loop off)"
        Me.CBRandom.UseVisualStyleBackColor = True
        '
        'LViewPlaylist
        '
        Me.LViewPlaylist.AllowDrop = True
        Me.LViewPlaylist.AutoArrange = False
        Me.LViewPlaylist.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LViewPlaylist.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.LViewPlaylist.FullRowSelect = True
        Me.LViewPlaylist.GridLines = True
        Me.LViewPlaylist.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LViewPlaylist.HideSelection = False
        Me.LViewPlaylist.Location = New System.Drawing.Point(15, 44)
        Me.LViewPlaylist.MultiSelect = False
        Me.LViewPlaylist.Name = "LViewPlaylist"
        Me.LViewPlaylist.Size = New System.Drawing.Size(531, 316)
        Me.LViewPlaylist.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.LViewPlaylist.TabIndex = 47
        Me.LViewPlaylist.UseCompatibleStateImageBehavior = False
        Me.LViewPlaylist.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Path"
        Me.ColumnHeader1.Width = 58
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Size"
        Me.ColumnHeader2.Width = 39
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Title"
        '
        'BtnRemove
        '
        Me.BtnRemove.Location = New System.Drawing.Point(521, 366)
        Me.BtnRemove.Name = "BtnRemove"
        Me.BtnRemove.Size = New System.Drawing.Size(25, 23)
        Me.BtnRemove.TabIndex = 46
        Me.BtnRemove.Text = "-"
        Me.BtnRemove.UseVisualStyleBackColor = True
        '
        'BtnAdd
        '
        Me.BtnAdd.Location = New System.Drawing.Point(497, 366)
        Me.BtnAdd.Name = "BtnAdd"
        Me.BtnAdd.Size = New System.Drawing.Size(25, 23)
        Me.BtnAdd.TabIndex = 45
        Me.BtnAdd.Text = "+"
        Me.BtnAdd.UseVisualStyleBackColor = True
        '
        'LblPlaylist
        '
        Me.LblPlaylist.AutoSize = True
        Me.LblPlaylist.Location = New System.Drawing.Point(12, 19)
        Me.LblPlaylist.Name = "LblPlaylist"
        Me.LblPlaylist.Size = New System.Drawing.Size(42, 13)
        Me.LblPlaylist.TabIndex = 44
        Me.LblPlaylist.Text = "Playlist:"
        '
        'LblPinch
        '
        Me.LblPinch.AutoSize = True
        Me.LblPinch.Location = New System.Drawing.Point(18, 266)
        Me.LblPinch.Name = "LblPinch"
        Me.LblPinch.Size = New System.Drawing.Size(88, 13)
        Me.LblPinch.TabIndex = 45
        Me.LblPinch.Text = "Waveform pinch:"
        '
        'CBoxPinch
        '
        Me.CBoxPinch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBoxPinch.FormattingEnabled = True
        Me.CBoxPinch.Items.AddRange(New Object() {"None", "Sine", "Cosine", "Inv. MDCT"})
        Me.CBoxPinch.Location = New System.Drawing.Point(112, 263)
        Me.CBoxPinch.Name = "CBoxPinch"
        Me.CBoxPinch.Size = New System.Drawing.Size(60, 21)
        Me.CBoxPinch.TabIndex = 46
        '
        'NumUDNumBuffers
        '
        Me.NumUDNumBuffers.Location = New System.Drawing.Point(112, 319)
        Me.NumUDNumBuffers.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumUDNumBuffers.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDNumBuffers.Name = "NumUDNumBuffers"
        Me.NumUDNumBuffers.Size = New System.Drawing.Size(60, 20)
        Me.NumUDNumBuffers.TabIndex = 47
        Me.NumUDNumBuffers.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'LblNumBuffers
        '
        Me.LblNumBuffers.AutoSize = True
        Me.LblNumBuffers.Location = New System.Drawing.Point(18, 321)
        Me.LblNumBuffers.Name = "LblNumBuffers"
        Me.LblNumBuffers.Size = New System.Drawing.Size(80, 13)
        Me.LblNumBuffers.TabIndex = 48
        Me.LblNumBuffers.Text = "Buffer count [ ]:"
        '
        'BtnSetFileAssociation
        '
        Me.BtnSetFileAssociation.Location = New System.Drawing.Point(22, 367)
        Me.BtnSetFileAssociation.Name = "BtnSetFileAssociation"
        Me.BtnSetFileAssociation.Size = New System.Drawing.Size(90, 23)
        Me.BtnSetFileAssociation.TabIndex = 49
        Me.BtnSetFileAssociation.Text = "File association"
        Me.BtnSetFileAssociation.UseVisualStyleBackColor = True
        '
        'CBBallonTip
        '
        Me.CBBallonTip.AutoSize = True
        Me.CBBallonTip.Location = New System.Drawing.Point(99, 344)
        Me.CBBallonTip.Name = "CBBallonTip"
        Me.CBBallonTip.Size = New System.Drawing.Size(73, 17)
        Me.CBBallonTip.TabIndex = 50
        Me.CBBallonTip.Text = "Ballon Tip"
        Me.CBBallonTip.UseVisualStyleBackColor = True
        '
        'FormOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(758, 401)
        Me.Controls.Add(Me.CBBallonTip)
        Me.Controls.Add(Me.BtnSetFileAssociation)
        Me.Controls.Add(Me.LblNumBuffers)
        Me.Controls.Add(Me.NumUDNumBuffers)
        Me.Controls.Add(Me.CBoxPinch)
        Me.Controls.Add(Me.LblPinch)
        Me.Controls.Add(Me.CBoxWaveformMode)
        Me.Controls.Add(Me.LblWaveform)
        Me.Controls.Add(Me.CBBackColor)
        Me.Controls.Add(Me.BtnThBackCol)
        Me.Controls.Add(Me.CBoxFFTSize)
        Me.Controls.Add(Me.LblFFTSize)
        Me.Controls.Add(Me.CBFillFFT)
        Me.Controls.Add(Me.BtnGrad)
        Me.Controls.Add(Me.CBGrad)
        Me.Controls.Add(Me.CBLogFreq)
        Me.Controls.Add(Me.CBLogAmp)
        Me.Controls.Add(Me.LblLatency)
        Me.Controls.Add(Me.NumUDLatency)
        Me.Controls.Add(Me.CBRenderQuality)
        Me.Controls.Add(Me.BtnOk)
        Me.Controls.Add(Me.CbTray)
        Me.Controls.Add(Me.LblTheme)
        Me.Controls.Add(Me.BtnThForeCol)
        Me.Controls.Add(Me.PaBack)
        Me.Controls.Add(Me.SplitterOptions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FormOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MultiWave Options"
        Me.TopMost = True
        CType(Me.NumUDLatency, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PaBack.ResumeLayout(False)
        Me.PaBack.PerformLayout()
        CType(Me.NumUDNumBuffers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnThForeCol As System.Windows.Forms.Button
    Friend WithEvents CbTray As System.Windows.Forms.CheckBox
    Friend WithEvents LblTheme As System.Windows.Forms.Label
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    Friend WithEvents CBRenderQuality As System.Windows.Forms.CheckBox
    Friend WithEvents NumUDLatency As System.Windows.Forms.NumericUpDown
    Friend WithEvents LblLatency As System.Windows.Forms.Label
    Friend WithEvents CBLogAmp As System.Windows.Forms.CheckBox
    Friend WithEvents CBLogFreq As System.Windows.Forms.CheckBox
    Friend WithEvents CBGrad As System.Windows.Forms.CheckBox
    Friend WithEvents CBFillFFT As System.Windows.Forms.CheckBox
    Friend WithEvents LblFFTSize As System.Windows.Forms.Label
    Friend WithEvents CBoxFFTSize As System.Windows.Forms.ComboBox
    Friend WithEvents BtnThBackCol As System.Windows.Forms.Button
    Friend WithEvents CBBackColor As System.Windows.Forms.CheckBox
    Friend WithEvents BtnGrad As System.Windows.Forms.Button
    Friend WithEvents LblWaveform As System.Windows.Forms.Label
    Friend WithEvents CBoxWaveformMode As System.Windows.Forms.ComboBox
    Friend WithEvents SplitterOptions As System.Windows.Forms.Splitter
    Friend WithEvents PaBack As System.Windows.Forms.Panel
    Friend WithEvents LblPlaylist As System.Windows.Forms.Label
    Friend WithEvents BtnRemove As System.Windows.Forms.Button
    Friend WithEvents BtnAdd As System.Windows.Forms.Button
    Friend WithEvents LViewPlaylist As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents BtnNext As System.Windows.Forms.Button
    Friend WithEvents BtnPrevious As System.Windows.Forms.Button
    Friend WithEvents CBRandom As System.Windows.Forms.CheckBox
    Friend WithEvents LblPinch As System.Windows.Forms.Label
    Friend WithEvents CBoxPinch As System.Windows.Forms.ComboBox
    Friend WithEvents NumUDNumBuffers As System.Windows.Forms.NumericUpDown
    Friend WithEvents LblNumBuffers As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents BtnSetFileAssociation As System.Windows.Forms.Button
    Friend WithEvents CBBallonTip As System.Windows.Forms.CheckBox
End Class
