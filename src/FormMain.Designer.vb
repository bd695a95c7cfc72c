<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMain
    Inherits IconForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.BtnRefresh = New MultiWave.BorderlessButton()
        Me.LblTotalTime = New System.Windows.Forms.Label()
        Me.CBRepeat = New System.Windows.Forms.CheckBox()
        Me.LblTotalTimeDesc = New System.Windows.Forms.Label()
        Me.NIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenuStripTray = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RestoreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.CoBoxRadioStream = New System.Windows.Forms.ComboBox()
        Me.CBRecord = New System.Windows.Forms.CheckBox()
        Me.PaVolume = New System.Windows.Forms.Panel()
        Me.RadBtnMute = New System.Windows.Forms.RadioButton()
        Me.CustomTrackbar2 = New MultiWave.CustomTrackbar()
        Me.VolumeMeter2 = New NAudio.Gui.VolumeMeter()
        Me.VolumeMeter1 = New NAudio.Gui.VolumeMeter()
        Me.LblFile = New System.Windows.Forms.Label()
        Me.DevicesListView = New System.Windows.Forms.ListView()
        Me.ColumnHeaderDevice = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.PaBackLine = New System.Windows.Forms.Panel()
        Me.PaTime = New System.Windows.Forms.Panel()
        Me.LblTimeFormat2 = New System.Windows.Forms.Label()
        Me.LblTimeFormat1 = New System.Windows.Forms.Label()
        Me.LblTime = New System.Windows.Forms.Label()
        Me.LblTimeDesc = New System.Windows.Forms.Label()
        Me.WaveformPainter1 = New NAudio.Gui.WaveformPainter()
        Me.LblZoom = New System.Windows.Forms.Label()
        Me.LblQuickslots = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BtnConverter = New MultiWave.BorderlessButton()
        Me.BtnEffects = New MultiWave.BorderlessButton()
        Me.BtnAbout = New MultiWave.BorderlessButton()
        Me.Quickslot3 = New MultiWave.BorderlessButton()
        Me.Quickslot2 = New MultiWave.BorderlessButton()
        Me.Quickslot1 = New MultiWave.BorderlessButton()
        Me.CustomTrackbar4 = New MultiWave.CustomTrackbar()
        Me.BtnMinimize = New MultiWave.BorderlessButton()
        Me.BtnClose = New MultiWave.BorderlessButton()
        Me.BtnPlayerMinimize = New MultiWave.BorderlessButton()
        Me.BtnPlay = New MultiWave.BorderlessButton()
        Me.FFTPanel = New MultiWave.DoubleBufferPanel()
        Me.BtnStop = New MultiWave.BorderlessButton()
        Me.StereoWaveformPainter1 = New MultiWave.StereoWaveformPainter()
        Me.BtnOptions = New MultiWave.BorderlessButton()
        Me.CustomTrackbar1 = New MultiWave.CustomTrackbar()
        Me.BtnBrowse = New MultiWave.BorderlessButton()
        Me.BtnUrl = New MultiWave.BorderlessButton()
        Me.BtnMerge = New MultiWave.BorderlessButton()
        Me.PaStereoWaveform = New System.Windows.Forms.Panel()
        Me.CustomTrackbar3 = New MultiWave.CustomTrackbar()
        Me.LblRate = New System.Windows.Forms.Label()
        Me.CBBPM = New System.Windows.Forms.CheckBox()
        Me.LblBPM = New System.Windows.Forms.Label()
        Me.ContextMenuStripTray.SuspendLayout()
        Me.PaVolume.SuspendLayout()
        Me.PaTime.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PaStereoWaveform.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnRefresh
        '
        Me.BtnRefresh.BackColor = System.Drawing.Color.Transparent
        Me.BtnRefresh.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnRefresh.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.BtnRefresh.FlatAppearance.BorderSize = 0
        Me.BtnRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnRefresh.Location = New System.Drawing.Point(211, 43)
        Me.BtnRefresh.Name = "BtnRefresh"
        Me.BtnRefresh.Size = New System.Drawing.Size(20, 208)
        Me.BtnRefresh.TabIndex = 56
        Me.BtnRefresh.Text = "↺"
        Me.BtnRefresh.UseVisualStyleBackColor = False
        '
        'LblTotalTime
        '
        Me.LblTotalTime.AutoSize = True
        Me.LblTotalTime.BackColor = System.Drawing.Color.Transparent
        Me.LblTotalTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTotalTime.Location = New System.Drawing.Point(117, 23)
        Me.LblTotalTime.Name = "LblTotalTime"
        Me.LblTotalTime.Size = New System.Drawing.Size(71, 20)
        Me.LblTotalTime.TabIndex = 10
        Me.LblTotalTime.Text = "00:00:00"
        '
        'CBRepeat
        '
        Me.CBRepeat.AutoSize = True
        Me.CBRepeat.BackColor = System.Drawing.Color.Transparent
        Me.CBRepeat.BackgroundImage = My.Resources.Resources.loop_button
        Me.CBRepeat.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.CBRepeat.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CBRepeat.Checked = True
        Me.CBRepeat.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBRepeat.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBRepeat.Location = New System.Drawing.Point(468, 383)
        Me.CBRepeat.Name = "CBRepeat"
        Me.CBRepeat.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CBRepeat.Size = New System.Drawing.Size(77, 43)
        Me.CBRepeat.TabIndex = 13
        Me.CBRepeat.Text = "                 " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                 " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                  "
        Me.CBRepeat.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CBRepeat.UseVisualStyleBackColor = False
        '
        'LblTotalTimeDesc
        '
        Me.LblTotalTimeDesc.AutoSize = True
        Me.LblTotalTimeDesc.BackColor = System.Drawing.Color.Transparent
        Me.LblTotalTimeDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTotalTimeDesc.Location = New System.Drawing.Point(115, 3)
        Me.LblTotalTimeDesc.Name = "LblTotalTimeDesc"
        Me.LblTotalTimeDesc.Size = New System.Drawing.Size(44, 20)
        Me.LblTotalTimeDesc.TabIndex = 20
        Me.LblTotalTimeDesc.Text = "Total"
        '
        'NIcon
        '
        Me.NIcon.ContextMenuStrip = Me.ContextMenuStripTray
        Me.NIcon.Icon = CType(resources.GetObject("NIcon.Icon"), System.Drawing.Icon)
        Me.NIcon.Text = "MultiWave"
        '
        'ContextMenuStripTray
        '
        Me.ContextMenuStripTray.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem, Me.RestoreToolStripMenuItem, Me.ToolStripSeparator1, Me.ToolStripMenuItemExit})
        Me.ContextMenuStripTray.Name = "ContextMenuStripTray"
        Me.ContextMenuStripTray.Size = New System.Drawing.Size(114, 76)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(113, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'RestoreToolStripMenuItem
        '
        Me.RestoreToolStripMenuItem.Name = "RestoreToolStripMenuItem"
        Me.RestoreToolStripMenuItem.Size = New System.Drawing.Size(113, 22)
        Me.RestoreToolStripMenuItem.Text = "Restore"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(110, 6)
        '
        'ToolStripMenuItemExit
        '
        Me.ToolStripMenuItemExit.Name = "ToolStripMenuItemExit"
        Me.ToolStripMenuItemExit.Size = New System.Drawing.Size(113, 22)
        Me.ToolStripMenuItemExit.Text = "Exit"
        '
        'CoBoxRadioStream
        '
        Me.CoBoxRadioStream.BackColor = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.CoBoxRadioStream.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CoBoxRadioStream.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CoBoxRadioStream.FormattingEnabled = True
        Me.CoBoxRadioStream.Location = New System.Drawing.Point(12, 395)
        Me.CoBoxRadioStream.Name = "CoBoxRadioStream"
        Me.CoBoxRadioStream.Size = New System.Drawing.Size(231, 21)
        Me.CoBoxRadioStream.TabIndex = 28
        '
        'CBRecord
        '
        Me.CBRecord.AutoSize = True
        Me.CBRecord.BackColor = System.Drawing.Color.Transparent
        Me.CBRecord.BackgroundImage = My.Resources.Resources.wave_writer_button
        Me.CBRecord.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.CBRecord.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.CBRecord.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBRecord.Location = New System.Drawing.Point(545, 383)
        Me.CBRecord.Name = "CBRecord"
        Me.CBRecord.Size = New System.Drawing.Size(44, 43)
        Me.CBRecord.TabIndex = 31
        Me.CBRecord.Text = "      " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "      " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "       "
        Me.CBRecord.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CBRecord.UseVisualStyleBackColor = False
        '
        'PaVolume
        '
        Me.PaVolume.BackgroundImage = My.Resources.Resources.Master_Pannel
        Me.PaVolume.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PaVolume.Controls.Add(Me.RadBtnMute)
        Me.PaVolume.Controls.Add(Me.CustomTrackbar2)
        Me.PaVolume.Controls.Add(Me.VolumeMeter2)
        Me.PaVolume.Controls.Add(Me.VolumeMeter1)
        Me.PaVolume.Location = New System.Drawing.Point(732, 10)
        Me.PaVolume.Name = "PaVolume"
        Me.PaVolume.Size = New System.Drawing.Size(100, 289)
        Me.PaVolume.TabIndex = 33
        '
        'RadBtnMute
        '
        Me.RadBtnMute.AutoCheck = False
        Me.RadBtnMute.AutoSize = True
        Me.RadBtnMute.BackColor = System.Drawing.Color.Transparent
        Me.RadBtnMute.Checked = True
        Me.RadBtnMute.Location = New System.Drawing.Point(45, 33)
        Me.RadBtnMute.Name = "RadBtnMute"
        Me.RadBtnMute.Size = New System.Drawing.Size(14, 13)
        Me.RadBtnMute.TabIndex = 35
        Me.RadBtnMute.TabStop = True
        Me.RadBtnMute.UseVisualStyleBackColor = False
        '
        'CustomTrackbar2
        '
        Me.CustomTrackbar2.BackColor = System.Drawing.Color.Transparent
        Me.CustomTrackbar2.BarInnerColor = System.Drawing.Color.FromArgb(CType(CType(131, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(146, Byte), Integer))
        Me.CustomTrackbar2.BarOuterColor = System.Drawing.Color.FromArgb(CType(CType(131, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(146, Byte), Integer))
        Me.CustomTrackbar2.BarPenColor = System.Drawing.Color.Black
        Me.CustomTrackbar2.BorderRoundRectSize = New System.Drawing.Size(8, 8)
        Me.CustomTrackbar2.ColorSchema = MultiWave.CustomTrackbar.ColorSchemas.MultiWave
        Me.CustomTrackbar2.DefaultValue = 0R
        Me.CustomTrackbar2.DrawFocusRectangle = False
        Me.CustomTrackbar2.DrawSemitransparentThumb = False
        Me.CustomTrackbar2.ElapsedInnerColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.CustomTrackbar2.ElapsedOuterColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.CustomTrackbar2.LargeChange = 5.0R
        Me.CustomTrackbar2.Location = New System.Drawing.Point(39, 62)
        Me.CustomTrackbar2.Maximum = 65565.0R
        Me.CustomTrackbar2.Minimum = 0R
        Me.CustomTrackbar2.Name = "CustomTrackbar2"
        Me.CustomTrackbar2.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.CustomTrackbar2.Size = New System.Drawing.Size(23, 210)
        Me.CustomTrackbar2.SmallChange = 0R
        Me.CustomTrackbar2.TabIndex = 34
        Me.CustomTrackbar2.Text = "CustomTrackbar2"
        Me.CustomTrackbar2.ThumbPenColor = System.Drawing.Color.Black
        Me.CustomTrackbar2.ThumbRoundRectSize = New System.Drawing.Size(2, 2)
        Me.CustomTrackbar2.ThumbSize = 8
        Me.CustomTrackbar2.Value = 50.0R
        '
        'VolumeMeter2
        '
        Me.VolumeMeter2.Amplitude = 0.0!
        Me.VolumeMeter2.BackColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.VolumeMeter2.ForeColor = System.Drawing.Color.DodgerBlue
        Me.VolumeMeter2.Location = New System.Drawing.Point(72, 78)
        Me.VolumeMeter2.MaxDb = 18.0!
        Me.VolumeMeter2.MinDb = -60.0!
        Me.VolumeMeter2.Name = "VolumeMeter2"
        Me.VolumeMeter2.Size = New System.Drawing.Size(19, 194)
        Me.VolumeMeter2.TabIndex = 33
        Me.VolumeMeter2.Text = "VolumeMeter2"
        '
        'VolumeMeter1
        '
        Me.VolumeMeter1.Amplitude = 0.0!
        Me.VolumeMeter1.BackColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.VolumeMeter1.ForeColor = System.Drawing.Color.DodgerBlue
        Me.VolumeMeter1.Location = New System.Drawing.Point(10, 78)
        Me.VolumeMeter1.MaxDb = 18.0!
        Me.VolumeMeter1.MinDb = -60.0!
        Me.VolumeMeter1.Name = "VolumeMeter1"
        Me.VolumeMeter1.Size = New System.Drawing.Size(19, 194)
        Me.VolumeMeter1.TabIndex = 32
        Me.VolumeMeter1.Text = "VolumeMeter1"
        '
        'LblFile
        '
        Me.LblFile.AutoSize = True
        Me.LblFile.BackColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.LblFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblFile.ForeColor = System.Drawing.Color.White
        Me.LblFile.Location = New System.Drawing.Point(381, 298)
        Me.LblFile.MaximumSize = New System.Drawing.Size(541, 25)
        Me.LblFile.Name = "LblFile"
        Me.LblFile.Padding = New System.Windows.Forms.Padding(5)
        Me.LblFile.Size = New System.Drawing.Size(134, 25)
        Me.LblFile.TabIndex = 5
        Me.LblFile.Text = "..::     No media file     ::.."
        '
        'DevicesListView
        '
        Me.DevicesListView.BackgroundImage = My.Resources.Resources.background_window
        Me.DevicesListView.BackgroundImageTiled = True
        Me.DevicesListView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DevicesListView.CheckBoxes = True
        Me.DevicesListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderDevice})
        Me.DevicesListView.ForeColor = System.Drawing.Color.White
        Me.DevicesListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.DevicesListView.LabelWrap = False
        Me.DevicesListView.Location = New System.Drawing.Point(12, 42)
        Me.DevicesListView.Name = "DevicesListView"
        Me.DevicesListView.Size = New System.Drawing.Size(220, 210)
        Me.DevicesListView.TabIndex = 36
        Me.DevicesListView.UseCompatibleStateImageBehavior = False
        Me.DevicesListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderDevice
        '
        Me.ColumnHeaderDevice.Text = "Device"
        Me.ColumnHeaderDevice.Width = 220
        '
        'PaBackLine
        '
        Me.PaBackLine.BackColor = System.Drawing.Color.Black
        Me.PaBackLine.Location = New System.Drawing.Point(0, 259)
        Me.PaBackLine.Name = "PaBackLine"
        Me.PaBackLine.Size = New System.Drawing.Size(243, 1)
        Me.PaBackLine.TabIndex = 37
        '
        'PaTime
        '
        Me.PaTime.BackgroundImage = My.Resources.Resources.time_total_time_display
        Me.PaTime.Controls.Add(Me.LblTimeFormat2)
        Me.PaTime.Controls.Add(Me.LblTimeFormat1)
        Me.PaTime.Controls.Add(Me.LblTime)
        Me.PaTime.Controls.Add(Me.LblTimeDesc)
        Me.PaTime.Controls.Add(Me.LblTotalTime)
        Me.PaTime.Controls.Add(Me.LblTotalTimeDesc)
        Me.PaTime.Location = New System.Drawing.Point(252, 375)
        Me.PaTime.Name = "PaTime"
        Me.PaTime.Size = New System.Drawing.Size(207, 59)
        Me.PaTime.TabIndex = 38
        '
        'LblTimeFormat2
        '
        Me.LblTimeFormat2.AutoSize = True
        Me.LblTimeFormat2.BackColor = System.Drawing.Color.Transparent
        Me.LblTimeFormat2.Enabled = False
        Me.LblTimeFormat2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTimeFormat2.Location = New System.Drawing.Point(121, 43)
        Me.LblTimeFormat2.Name = "LblTimeFormat2"
        Me.LblTimeFormat2.Size = New System.Drawing.Size(66, 13)
        Me.LblTimeFormat2.TabIndex = 24
        Me.LblTimeFormat2.Text = "hh:  mm:  ss:"
        '
        'LblTimeFormat1
        '
        Me.LblTimeFormat1.AutoSize = True
        Me.LblTimeFormat1.BackColor = System.Drawing.Color.Transparent
        Me.LblTimeFormat1.Enabled = False
        Me.LblTimeFormat1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTimeFormat1.Location = New System.Drawing.Point(20, 43)
        Me.LblTimeFormat1.Name = "LblTimeFormat1"
        Me.LblTimeFormat1.Size = New System.Drawing.Size(66, 13)
        Me.LblTimeFormat1.TabIndex = 23
        Me.LblTimeFormat1.Text = "hh:  mm:  ss:"
        '
        'LblTime
        '
        Me.LblTime.AutoSize = True
        Me.LblTime.BackColor = System.Drawing.Color.Transparent
        Me.LblTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTime.Location = New System.Drawing.Point(16, 23)
        Me.LblTime.Name = "LblTime"
        Me.LblTime.Size = New System.Drawing.Size(71, 20)
        Me.LblTime.TabIndex = 22
        Me.LblTime.Text = "00:00:00"
        '
        'LblTimeDesc
        '
        Me.LblTimeDesc.AutoSize = True
        Me.LblTimeDesc.BackColor = System.Drawing.Color.Transparent
        Me.LblTimeDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTimeDesc.Location = New System.Drawing.Point(16, 3)
        Me.LblTimeDesc.Name = "LblTimeDesc"
        Me.LblTimeDesc.Size = New System.Drawing.Size(43, 20)
        Me.LblTimeDesc.TabIndex = 21
        Me.LblTimeDesc.Text = "Time"
        '
        'WaveformPainter1
        '
        Me.WaveformPainter1.BackColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.WaveformPainter1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WaveformPainter1.ForeColor = System.Drawing.Color.DodgerBlue
        Me.WaveformPainter1.Location = New System.Drawing.Point(0, 0)
        Me.WaveformPainter1.Name = "WaveformPainter1"
        Me.WaveformPainter1.Size = New System.Drawing.Size(831, 23)
        Me.WaveformPainter1.TabIndex = 39
        Me.WaveformPainter1.Text = "WaveformPainter1"
        '
        'LblZoom
        '
        Me.LblZoom.AutoSize = True
        Me.LblZoom.BackColor = System.Drawing.Color.Transparent
        Me.LblZoom.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblZoom.Location = New System.Drawing.Point(491, 143)
        Me.LblZoom.Name = "LblZoom"
        Me.LblZoom.Size = New System.Drawing.Size(105, 12)
        Me.LblZoom.TabIndex = 43
        Me.LblZoom.Text = "Zoom: 32 Samples/Pixel"
        '
        'LblQuickslots
        '
        Me.LblQuickslots.AutoSize = True
        Me.LblQuickslots.BackColor = System.Drawing.Color.Transparent
        Me.LblQuickslots.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblQuickslots.Location = New System.Drawing.Point(475, -2)
        Me.LblQuickslots.Name = "LblQuickslots"
        Me.LblQuickslots.Size = New System.Drawing.Size(52, 12)
        Me.LblQuickslots.TabIndex = 49
        Me.LblQuickslots.Text = "Quickslots:"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.WaveformPainter1)
        Me.Panel1.Location = New System.Drawing.Point(1, 298)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(833, 25)
        Me.Panel1.TabIndex = 50
        '
        'BtnConverter
        '
        Me.BtnConverter.BackColor = System.Drawing.Color.Transparent
        Me.BtnConverter.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnConverter.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnConverter.FlatAppearance.BorderSize = 0
        Me.BtnConverter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnConverter.Location = New System.Drawing.Point(624, 10)
        Me.BtnConverter.Name = "BtnConverter"
        Me.BtnConverter.Size = New System.Drawing.Size(46, 23)
        Me.BtnConverter.TabIndex = 53
        Me.BtnConverter.Text = "2Wav"
        Me.BtnConverter.UseVisualStyleBackColor = False
        '
        'BtnEffects
        '
        Me.BtnEffects.BackColor = System.Drawing.Color.Transparent
        Me.BtnEffects.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnEffects.FlatAppearance.BorderSize = 0
        Me.BtnEffects.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnEffects.Location = New System.Drawing.Point(676, 10)
        Me.BtnEffects.Name = "BtnEffects"
        Me.BtnEffects.Size = New System.Drawing.Size(46, 23)
        Me.BtnEffects.TabIndex = 52
        Me.BtnEffects.Text = "Effects"
        Me.BtnEffects.UseVisualStyleBackColor = False
        '
        'BtnAbout
        '
        Me.BtnAbout.BackColor = System.Drawing.Color.Transparent
        Me.BtnAbout.BackgroundImage = My.Resources.Resources.about_button
        Me.BtnAbout.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnAbout.FlatAppearance.BorderSize = 0
        Me.BtnAbout.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAbout.Location = New System.Drawing.Point(730, 0)
        Me.BtnAbout.Name = "BtnAbout"
        Me.BtnAbout.Size = New System.Drawing.Size(30, 10)
        Me.BtnAbout.TabIndex = 51
        Me.BtnAbout.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnAbout.UseVisualStyleBackColor = False
        '
        'Quickslot3
        '
        Me.Quickslot3.BackColor = System.Drawing.Color.Transparent
        Me.Quickslot3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Quickslot3.FlatAppearance.BorderSize = 0
        Me.Quickslot3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Quickslot3.Location = New System.Drawing.Point(514, 10)
        Me.Quickslot3.Name = "Quickslot3"
        Me.Quickslot3.Size = New System.Drawing.Size(27, 23)
        Me.Quickslot3.TabIndex = 48
        Me.Quickslot3.Text = "3"
        Me.Quickslot3.UseVisualStyleBackColor = False
        '
        'Quickslot2
        '
        Me.Quickslot2.BackColor = System.Drawing.Color.Transparent
        Me.Quickslot2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Quickslot2.FlatAppearance.BorderSize = 0
        Me.Quickslot2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Quickslot2.Location = New System.Drawing.Point(485, 10)
        Me.Quickslot2.Name = "Quickslot2"
        Me.Quickslot2.Size = New System.Drawing.Size(27, 23)
        Me.Quickslot2.TabIndex = 47
        Me.Quickslot2.Text = "2"
        Me.Quickslot2.UseVisualStyleBackColor = False
        '
        'Quickslot1
        '
        Me.Quickslot1.BackColor = System.Drawing.Color.Transparent
        Me.Quickslot1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Quickslot1.FlatAppearance.BorderSize = 0
        Me.Quickslot1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Quickslot1.Location = New System.Drawing.Point(456, 10)
        Me.Quickslot1.Name = "Quickslot1"
        Me.Quickslot1.Size = New System.Drawing.Size(27, 23)
        Me.Quickslot1.TabIndex = 46
        Me.Quickslot1.Text = "1"
        Me.Quickslot1.UseVisualStyleBackColor = False
        '
        'CustomTrackbar4
        '
        Me.CustomTrackbar4.BackColor = System.Drawing.Color.Transparent
        Me.CustomTrackbar4.BarInnerColor = System.Drawing.Color.FromArgb(CType(CType(131, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(146, Byte), Integer))
        Me.CustomTrackbar4.BarOuterColor = System.Drawing.Color.FromArgb(CType(CType(131, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(146, Byte), Integer))
        Me.CustomTrackbar4.BarPenColor = System.Drawing.Color.Black
        Me.CustomTrackbar4.BorderRoundRectSize = New System.Drawing.Size(8, 8)
        Me.CustomTrackbar4.ColorSchema = MultiWave.CustomTrackbar.ColorSchemas.MultiWave
        Me.CustomTrackbar4.DefaultValue = 0R
        Me.CustomTrackbar4.DrawFocusRectangle = False
        Me.CustomTrackbar4.DrawSemitransparentThumb = False
        Me.CustomTrackbar4.ElapsedInnerColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.CustomTrackbar4.ElapsedOuterColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.CustomTrackbar4.LargeChange = 5.0R
        Me.CustomTrackbar4.Location = New System.Drawing.Point(624, 138)
        Me.CustomTrackbar4.Maximum = 13.0R
        Me.CustomTrackbar4.Minimum = 0R
        Me.CustomTrackbar4.Name = "CustomTrackbar4"
        Me.CustomTrackbar4.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.CustomTrackbar4.Size = New System.Drawing.Size(98, 23)
        Me.CustomTrackbar4.SmallChange = 1.0R
        Me.CustomTrackbar4.TabIndex = 42
        Me.CustomTrackbar4.Text = "CustomTrackbar4"
        Me.CustomTrackbar4.ThumbPenColor = System.Drawing.Color.Black
        Me.CustomTrackbar4.ThumbRoundRectSize = New System.Drawing.Size(1, 1)
        Me.CustomTrackbar4.ThumbSize = 2
        Me.CustomTrackbar4.Value = 5.0R
        '
        'BtnMinimize
        '
        Me.BtnMinimize.BackColor = System.Drawing.Color.Transparent
        Me.BtnMinimize.BackgroundImage = My.Resources.Resources.minimize_button
        Me.BtnMinimize.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnMinimize.FlatAppearance.BorderSize = 0
        Me.BtnMinimize.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnMinimize.Location = New System.Drawing.Point(759, 0)
        Me.BtnMinimize.Name = "BtnMinimize"
        Me.BtnMinimize.Size = New System.Drawing.Size(26, 10)
        Me.BtnMinimize.TabIndex = 40
        Me.BtnMinimize.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnMinimize.UseVisualStyleBackColor = False
        '
        'BtnClose
        '
        Me.BtnClose.BackColor = System.Drawing.Color.Transparent
        Me.BtnClose.BackgroundImage = My.Resources.Resources.close_button
        Me.BtnClose.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.FlatAppearance.BorderSize = 0
        Me.BtnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnClose.Location = New System.Drawing.Point(784, 0)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(26, 10)
        Me.BtnClose.TabIndex = 35
        Me.BtnClose.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnClose.UseVisualStyleBackColor = False
        '
        'BtnPlayerMinimize
        '
        Me.BtnPlayerMinimize.BackColor = System.Drawing.Color.Transparent
        Me.BtnPlayerMinimize.BackgroundImage = My.Resources.Resources.arrow_down
        Me.BtnPlayerMinimize.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnPlayerMinimize.FlatAppearance.BorderSize = 0
        Me.BtnPlayerMinimize.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnPlayerMinimize.Location = New System.Drawing.Point(809, 0)
        Me.BtnPlayerMinimize.Name = "BtnPlayerMinimize"
        Me.BtnPlayerMinimize.Size = New System.Drawing.Size(26, 10)
        Me.BtnPlayerMinimize.TabIndex = 34
        Me.BtnPlayerMinimize.UseVisualStyleBackColor = False
        '
        'BtnPlay
        '
        Me.BtnPlay.BackgroundImage = My.Resources.Resources.play_button
        Me.BtnPlay.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BtnPlay.FlatAppearance.BorderSize = 0
        Me.BtnPlay.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnPlay.Location = New System.Drawing.Point(589, 383)
        Me.BtnPlay.Name = "BtnPlay"
        Me.BtnPlay.Size = New System.Drawing.Size(76, 43)
        Me.BtnPlay.TabIndex = 0
        Me.BtnPlay.UseVisualStyleBackColor = True
        '
        'FFTPanel
        '
        Me.FFTPanel.BackColor = System.Drawing.Color.Transparent
        Me.FFTPanel.ForeColor = System.Drawing.Color.DodgerBlue
        Me.FFTPanel.Location = New System.Drawing.Point(252, 167)
        Me.FFTPanel.Name = "FFTPanel"
        Me.FFTPanel.Size = New System.Drawing.Size(470, 126)
        Me.FFTPanel.TabIndex = 1
        '
        'BtnStop
        '
        Me.BtnStop.BackgroundImage = My.Resources.Resources.stopp_button
        Me.BtnStop.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BtnStop.FlatAppearance.BorderSize = 0
        Me.BtnStop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnStop.Location = New System.Drawing.Point(664, 383)
        Me.BtnStop.Name = "BtnStop"
        Me.BtnStop.Size = New System.Drawing.Size(76, 43)
        Me.BtnStop.TabIndex = 2
        Me.BtnStop.UseVisualStyleBackColor = True
        '
        'StereoWaveformPainter1
        '
        Me.StereoWaveformPainter1.BackColor = System.Drawing.Color.Transparent
        Me.StereoWaveformPainter1.CompositingMode = System.Drawing.Drawing2D.CompositingMode.SourceOver
        Me.StereoWaveformPainter1.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality
        Me.StereoWaveformPainter1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StereoWaveformPainter1.DrawMode = MultiWave.StereoWaveformPainter.DisplayMode.Point
        Me.StereoWaveformPainter1.ForeColor = System.Drawing.Color.White
        Me.StereoWaveformPainter1.Gradient = False
        Me.StereoWaveformPainter1.GradientColor = System.Drawing.Color.Gainsboro
        Me.StereoWaveformPainter1.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
        Me.StereoWaveformPainter1.Location = New System.Drawing.Point(0, 0)
        Me.StereoWaveformPainter1.Name = "StereoWaveformPainter1"
        Me.StereoWaveformPainter1.Pinch = MultiWave.StereoWaveformPainter.PinchMode.None
        Me.StereoWaveformPainter1.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.Default
        Me.StereoWaveformPainter1.Plot = MultiWave.StereoWaveformPainter.Plotmode.PlusMinus
        Me.StereoWaveformPainter1.QualityMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
        Me.StereoWaveformPainter1.ShowMidLine = False
        Me.StereoWaveformPainter1.Size = New System.Drawing.Size(468, 93)
        Me.StereoWaveformPainter1.TabIndex = 0
        '
        'BtnOptions
        '
        Me.BtnOptions.BackgroundImage = My.Resources.Resources.options_menue
        Me.BtnOptions.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BtnOptions.FlatAppearance.BorderSize = 0
        Me.BtnOptions.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnOptions.Location = New System.Drawing.Point(12, 264)
        Me.BtnOptions.Name = "BtnOptions"
        Me.BtnOptions.Size = New System.Drawing.Size(220, 29)
        Me.BtnOptions.TabIndex = 22
        Me.BtnOptions.Text = "Options"
        Me.BtnOptions.UseVisualStyleBackColor = True
        '
        'CustomTrackbar1
        '
        Me.CustomTrackbar1.BackColor = System.Drawing.Color.Transparent
        Me.CustomTrackbar1.BarInnerColor = System.Drawing.Color.FromArgb(CType(CType(131, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(146, Byte), Integer))
        Me.CustomTrackbar1.BarOuterColor = System.Drawing.Color.FromArgb(CType(CType(131, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(146, Byte), Integer))
        Me.CustomTrackbar1.BarPenColor = System.Drawing.Color.Black
        Me.CustomTrackbar1.BorderRoundRectSize = New System.Drawing.Size(8, 8)
        Me.CustomTrackbar1.ColorSchema = MultiWave.CustomTrackbar.ColorSchemas.MultiWave
        Me.CustomTrackbar1.DefaultValue = 0R
        Me.CustomTrackbar1.DrawFocusRectangle = False
        Me.CustomTrackbar1.DrawSemitransparentThumb = False
        Me.CustomTrackbar1.ElapsedInnerColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.CustomTrackbar1.ElapsedOuterColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.CustomTrackbar1.LargeChange = 5.0R
        Me.CustomTrackbar1.Location = New System.Drawing.Point(12, 323)
        Me.CustomTrackbar1.Maximum = 65565.0R
        Me.CustomTrackbar1.Minimum = 0R
        Me.CustomTrackbar1.Name = "CustomTrackbar1"
        Me.CustomTrackbar1.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.CustomTrackbar1.Size = New System.Drawing.Size(811, 23)
        Me.CustomTrackbar1.SmallChange = 1.0R
        Me.CustomTrackbar1.TabIndex = 0
        Me.CustomTrackbar1.Text = "CustomTrackbar1"
        Me.CustomTrackbar1.ThumbPenColor = System.Drawing.Color.Black
        Me.CustomTrackbar1.ThumbRoundRectSize = New System.Drawing.Size(2, 2)
        Me.CustomTrackbar1.ThumbSize = 13
        Me.CustomTrackbar1.Value = 50.0R
        '
        'BtnBrowse
        '
        Me.BtnBrowse.BackgroundImage = My.Resources.Resources.browse_button
        Me.BtnBrowse.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BtnBrowse.FlatAppearance.BorderSize = 0
        Me.BtnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnBrowse.Location = New System.Drawing.Point(739, 383)
        Me.BtnBrowse.Name = "BtnBrowse"
        Me.BtnBrowse.Size = New System.Drawing.Size(43, 43)
        Me.BtnBrowse.TabIndex = 6
        Me.BtnBrowse.UseVisualStyleBackColor = True
        '
        'BtnUrl
        '
        Me.BtnUrl.BackgroundImage = My.Resources.Resources.url_button
        Me.BtnUrl.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BtnUrl.FlatAppearance.BorderSize = 0
        Me.BtnUrl.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnUrl.Location = New System.Drawing.Point(781, 383)
        Me.BtnUrl.Name = "BtnUrl"
        Me.BtnUrl.Size = New System.Drawing.Size(43, 43)
        Me.BtnUrl.TabIndex = 14
        Me.BtnUrl.UseVisualStyleBackColor = True
        '
        'BtnMerge
        '
        Me.BtnMerge.BackColor = System.Drawing.Color.Transparent
        Me.BtnMerge.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnMerge.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnMerge.FlatAppearance.BorderSize = 0
        Me.BtnMerge.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnMerge.Location = New System.Drawing.Point(547, 10)
        Me.BtnMerge.Name = "BtnMerge"
        Me.BtnMerge.Size = New System.Drawing.Size(71, 23)
        Me.BtnMerge.TabIndex = 54
        Me.BtnMerge.Text = "Mp3Merge"
        Me.BtnMerge.UseVisualStyleBackColor = False
        '
        'PaStereoWaveform
        '
        Me.PaStereoWaveform.BackgroundImage = My.Resources.Resources.waveform_normal_back
        Me.PaStereoWaveform.Controls.Add(Me.StereoWaveformPainter1)
        Me.PaStereoWaveform.Location = New System.Drawing.Point(254, 43)
        Me.PaStereoWaveform.Name = "PaStereoWaveform"
        Me.PaStereoWaveform.Size = New System.Drawing.Size(468, 93)
        Me.PaStereoWaveform.TabIndex = 55
        '
        'CustomTrackbar3
        '
        Me.CustomTrackbar3.BackColor = System.Drawing.Color.Transparent
        Me.CustomTrackbar3.BarInnerColor = System.Drawing.Color.FromArgb(CType(CType(131, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(146, Byte), Integer))
        Me.CustomTrackbar3.BarOuterColor = System.Drawing.Color.FromArgb(CType(CType(131, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(146, Byte), Integer))
        Me.CustomTrackbar3.BarPenColor = System.Drawing.Color.Black
        Me.CustomTrackbar3.BorderRoundRectSize = New System.Drawing.Size(8, 8)
        Me.CustomTrackbar3.ColorSchema = MultiWave.CustomTrackbar.ColorSchemas.MultiWave
        Me.CustomTrackbar3.DefaultValue = 0R
        Me.CustomTrackbar3.DrawFocusRectangle = False
        Me.CustomTrackbar3.DrawSemitransparentThumb = False
        Me.CustomTrackbar3.ElapsedInnerColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.CustomTrackbar3.ElapsedOuterColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.CustomTrackbar3.LargeChange = 5.0R
        Me.CustomTrackbar3.Location = New System.Drawing.Point(742, 352)
        Me.CustomTrackbar3.Maximum = 20.0R
        Me.CustomTrackbar3.Minimum = 0R
        Me.CustomTrackbar3.Name = "CustomTrackbar3"
        Me.CustomTrackbar3.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.CustomTrackbar3.Size = New System.Drawing.Size(81, 23)
        Me.CustomTrackbar3.SmallChange = 1.0R
        Me.CustomTrackbar3.TabIndex = 57
        Me.CustomTrackbar3.Text = "CustomTrackbar3"
        Me.CustomTrackbar3.ThumbPenColor = System.Drawing.Color.Black
        Me.CustomTrackbar3.ThumbRoundRectSize = New System.Drawing.Size(1, 1)
        Me.CustomTrackbar3.ThumbSize = 2
        Me.CustomTrackbar3.Value = 10.0R
        '
        'LblRate
        '
        Me.LblRate.AutoSize = True
        Me.LblRate.BackColor = System.Drawing.Color.Transparent
        Me.LblRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRate.Location = New System.Drawing.Point(680, 357)
        Me.LblRate.Name = "LblRate"
        Me.LblRate.Size = New System.Drawing.Size(42, 12)
        Me.LblRate.TabIndex = 58
        Me.LblRate.Text = "Rate: 1 x"
        '
        'CBBPM
        '
        Me.CBBPM.AutoSize = True
        Me.CBBPM.BackColor = System.Drawing.Color.Transparent
        Me.CBBPM.Checked = True
        Me.CBBPM.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBBPM.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.CBBPM.Location = New System.Drawing.Point(293, 356)
        Me.CBBPM.Name = "CBBPM"
        Me.CBBPM.Size = New System.Drawing.Size(97, 16)
        Me.CBBPM.TabIndex = 60
        Me.CBBPM.Text = "Beats per Minute:"
        Me.CBBPM.UseVisualStyleBackColor = False
        '
        'LblBPM
        '
        Me.LblBPM.AutoSize = True
        Me.LblBPM.BackColor = System.Drawing.Color.Transparent
        Me.LblBPM.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBPM.Location = New System.Drawing.Point(396, 357)
        Me.LblBPM.Name = "LblBPM"
        Me.LblBPM.Size = New System.Drawing.Size(10, 12)
        Me.LblBPM.TabIndex = 61
        Me.LblBPM.Text = "0"
        '
        'FormMain
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.player_background
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(835, 445)
        Me.Controls.Add(Me.LblBPM)
        Me.Controls.Add(Me.CBBPM)
        Me.Controls.Add(Me.LblRate)
        Me.Controls.Add(Me.CustomTrackbar3)
        Me.Controls.Add(Me.BtnMerge)
        Me.Controls.Add(Me.BtnAbout)
        Me.Controls.Add(Me.LblFile)
        Me.Controls.Add(Me.BtnRefresh)
        Me.Controls.Add(Me.BtnEffects)
        Me.Controls.Add(Me.BtnConverter)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.LblQuickslots)
        Me.Controls.Add(Me.Quickslot3)
        Me.Controls.Add(Me.Quickslot1)
        Me.Controls.Add(Me.Quickslot2)
        Me.Controls.Add(Me.CustomTrackbar4)
        Me.Controls.Add(Me.BtnMinimize)
        Me.Controls.Add(Me.LblZoom)
        Me.Controls.Add(Me.PaTime)
        Me.Controls.Add(Me.PaBackLine)
        Me.Controls.Add(Me.DevicesListView)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.BtnPlayerMinimize)
        Me.Controls.Add(Me.CBRepeat)
        Me.Controls.Add(Me.CoBoxRadioStream)
        Me.Controls.Add(Me.BtnPlay)
        Me.Controls.Add(Me.FFTPanel)
        Me.Controls.Add(Me.BtnStop)
        Me.Controls.Add(Me.BtnOptions)
        Me.Controls.Add(Me.PaVolume)
        Me.Controls.Add(Me.CustomTrackbar1)
        Me.Controls.Add(Me.CBRecord)
        Me.Controls.Add(Me.BtnBrowse)
        Me.Controls.Add(Me.BtnUrl)
        Me.Controls.Add(Me.PaStereoWaveform)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MultiWave - By Tavrin @ 2o15"
        Me.ContextMenuStripTray.ResumeLayout(False)
        Me.PaVolume.ResumeLayout(False)
        Me.PaVolume.PerformLayout()
        Me.PaTime.ResumeLayout(False)
        Me.PaTime.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.PaStereoWaveform.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnPlay As BorderlessButton
    Friend WithEvents BtnStop As BorderlessButton
    Friend WithEvents BtnBrowse As BorderlessButton
    Friend WithEvents LblTotalTime As System.Windows.Forms.Label
    Friend WithEvents CBRepeat As System.Windows.Forms.CheckBox
    Friend WithEvents LblTotalTimeDesc As System.Windows.Forms.Label
    Friend WithEvents BtnOptions As BorderlessButton
    Friend WithEvents NIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents BtnUrl As BorderlessButton
    Friend WithEvents CoBoxRadioStream As System.Windows.Forms.ComboBox
    Friend WithEvents CBRecord As System.Windows.Forms.CheckBox
    Friend WithEvents FFTPanel As DoubleBufferPanel
    Friend WithEvents StereoWaveformPainter1 As StereoWaveformPainter
    Friend WithEvents PaVolume As System.Windows.Forms.Panel
    Friend WithEvents VolumeMeter2 As NAudio.Gui.VolumeMeter
    Friend WithEvents LblFile As System.Windows.Forms.Label
    Friend WithEvents CustomTrackbar1 As CustomTrackbar
    Friend WithEvents CustomTrackbar2 As CustomTrackbar
    Friend WithEvents BtnPlayerMinimize As BorderlessButton
    Friend WithEvents BtnClose As BorderlessButton
    Friend WithEvents DevicesListView As System.Windows.Forms.ListView
    Friend WithEvents PaBackLine As System.Windows.Forms.Panel
    Friend WithEvents PaTime As System.Windows.Forms.Panel
    Friend WithEvents LblTimeDesc As System.Windows.Forms.Label
    Friend WithEvents LblTime As System.Windows.Forms.Label
    Friend WithEvents LblTimeFormat1 As System.Windows.Forms.Label
    Friend WithEvents LblTimeFormat2 As System.Windows.Forms.Label
    Friend WithEvents WaveformPainter1 As NAudio.Gui.WaveformPainter
    Friend WithEvents ContextMenuStripTray As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RestoreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnMinimize As BorderlessButton
    Friend WithEvents CustomTrackbar4 As CustomTrackbar
    Friend WithEvents LblZoom As System.Windows.Forms.Label
    Friend WithEvents VolumeMeter1 As NAudio.Gui.VolumeMeter
    Friend WithEvents Quickslot1 As BorderlessButton
    Friend WithEvents Quickslot2 As BorderlessButton
    Friend WithEvents Quickslot3 As BorderlessButton
    Friend WithEvents LblQuickslots As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BtnAbout As BorderlessButton
    Friend WithEvents BtnEffects As BorderlessButton
    Friend WithEvents RadBtnMute As System.Windows.Forms.RadioButton
    Friend WithEvents BtnConverter As BorderlessButton
    Friend WithEvents ColumnHeaderDevice As System.Windows.Forms.ColumnHeader
    Friend WithEvents BtnMerge As BorderlessButton
    Friend WithEvents PaStereoWaveform As System.Windows.Forms.Panel
    Friend WithEvents BtnRefresh As BorderlessButton
    Friend WithEvents CustomTrackbar3 As CustomTrackbar
    Friend WithEvents LblRate As System.Windows.Forms.Label
    Friend WithEvents CBBPM As System.Windows.Forms.CheckBox
    Friend WithEvents LblBPM As System.Windows.Forms.Label
End Class
