Partial Class frmRipAudioCD
  Inherits System.Windows.Forms.Form

  'NOTE: The following procedure is required by the Windows Form Designer

  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRipAudioCD))
    Me.GroupBox1 = New System.Windows.Forms.GroupBox
    Me.btnNormalizeText = New System.Windows.Forms.Button
    Me.btnGenerateTrackList = New System.Windows.Forms.Button
    Me.lblPlayCDCurrTrackPos = New System.Windows.Forms.Label
    Me.tbAudioProgress = New System.Windows.Forms.TrackBar
    Me.pnlAudioCDPlayback = New System.Windows.Forms.Panel
    Me.btnAudioCDItemUnCheck = New System.Windows.Forms.Button
    Me.btnAudioCDPrev = New System.Windows.Forms.Button
    Me.btnAudioCDNext = New System.Windows.Forms.Button
    Me.btnAudioCDPlay = New System.Windows.Forms.Button
    Me.btnAudioCDStop = New System.Windows.Forms.Button
    Me.Label8 = New System.Windows.Forms.Label
    Me.cboCDGenre = New System.Windows.Forms.ComboBox
    Me.Label5 = New System.Windows.Forms.Label
    Me.Label4 = New System.Windows.Forms.Label
    Me.txtCDYear = New System.Windows.Forms.TextBox
    Me.Label3 = New System.Windows.Forms.Label
    Me.txtTotalTime = New System.Windows.Forms.TextBox
    Me.Label2 = New System.Windows.Forms.Label
    Me.Label1 = New System.Windows.Forms.Label
    Me.txtCDTitle = New System.Windows.Forms.TextBox
    Me.txtCDArtist = New System.Windows.Forms.TextBox
    Me.lvDiscContents = New System.Windows.Forms.ListView
    Me.colCDTrackFileName = New System.Windows.Forms.ColumnHeader
    Me.colFreeDBTrackTitle = New System.Windows.Forms.ColumnHeader
    Me.colCDTrackTime = New System.Windows.Forms.ColumnHeader
    Me.colFileNumber = New System.Windows.Forms.ColumnHeader
    Me.btnCloseDiscTray = New System.Windows.Forms.Button
    Me.btnOpenDiscTray = New System.Windows.Forms.Button
    Me.btnRefreshDiscTray = New System.Windows.Forms.Button
    Me.btnRipDisc = New System.Windows.Forms.Button
    Me.txtStatus = New System.Windows.Forms.TextBox
    Me.chkPrefixTitleFolderWithYear = New System.Windows.Forms.CheckBox
    Me.chkCreateFolderForCDTitle = New System.Windows.Forms.CheckBox
    Me.chkCreateFolderForArtist = New System.Windows.Forms.CheckBox
    Me.btnSaveOptions = New System.Windows.Forms.Button
    Me.ChkAutoTagTracks = New System.Windows.Forms.CheckBox
    Me.ChkAutoPrefixWithTrackNum = New System.Windows.Forms.CheckBox
    Me.chkKeepWaveFiles = New System.Windows.Forms.CheckBox
    Me.btnSaveToPath = New System.Windows.Forms.Button
    Me.txtTargetPath = New System.Windows.Forms.TextBox
    Me.GroupBox2 = New System.Windows.Forms.GroupBox
    Me.chkMp3EncodeEnabled = New System.Windows.Forms.CheckBox
    Me.btnAdvancedMp3Settings = New System.Windows.Forms.Button
    Me.EditMp3Writer1 = New Yeti.MMedia.Mp3.EditMp3Writer
    Me.Label6 = New System.Windows.Forms.Label
    Me.cboEasyBitRate = New System.Windows.Forms.ComboBox
    Me.ProgressBar2 = New System.Windows.Forms.ProgressBar
    Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
    Me.lblCurrentProcessPct = New System.Windows.Forms.Label
    Me.lblOverallProcessPct = New System.Windows.Forms.Label
    Me.tmrPostFormLoadProcess = New System.Windows.Forms.Timer(Me.components)
    Me.grpStatus = New System.Windows.Forms.GroupBox
    Me.btnClearLog = New System.Windows.Forms.Button
    Me.cboCDDrives = New System.Windows.Forms.ComboBox
    Me.Label7 = New System.Windows.Forms.Label
    Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
    Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.tsmCopyDiscInfoToClipboard = New System.Windows.Forms.ToolStripMenuItem
    Me.tsmNormalizeText = New System.Windows.Forms.ToolStripMenuItem
    Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.AdvancedMP3SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.tsmOnlineRipperHelp = New System.Windows.Forms.ToolStripMenuItem
    Me.DevelopmentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.MD5TrackHashToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
    Me.tsLblStatus = New System.Windows.Forms.ToolStripStatusLabel
    Me.ListViewExEdit1 = New RR.Windows.Forms.ListViewExEdit(Me.components)
    Me.ColumnSetting1 = New RR.Windows.Forms.ColumnSetting
    Me.ColumnSetting2 = New RR.Windows.Forms.ColumnSetting
    Me.btnClose = New System.Windows.Forms.Button
    Me.ToolTipRipAudioCDForm = New System.Windows.Forms.ToolTip(Me.components)
    Me.pnlTrayControls = New System.Windows.Forms.Panel
    Me.pnlSaveToControl = New System.Windows.Forms.Panel
    Me.pnlRipperControl = New System.Windows.Forms.Panel
    Me.tmrCDPlayerEvents = New System.Windows.Forms.Timer(Me.components)
    Me.chkAutoEjectAfterRip = New System.Windows.Forms.CheckBox
    Me.chkCreateM3uPlaylist = New System.Windows.Forms.CheckBox
    Me.GroupBox1.SuspendLayout()
    CType(Me.tbAudioProgress, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlAudioCDPlayback.SuspendLayout()
    Me.GroupBox2.SuspendLayout()
    Me.grpStatus.SuspendLayout()
    Me.MenuStrip1.SuspendLayout()
    Me.StatusStrip1.SuspendLayout()
    Me.pnlTrayControls.SuspendLayout()
    Me.pnlSaveToControl.SuspendLayout()
    Me.pnlRipperControl.SuspendLayout()
    Me.SuspendLayout()
    '
    'GroupBox1
    '
    Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
    Me.GroupBox1.Controls.Add(Me.btnNormalizeText)
    Me.GroupBox1.Controls.Add(Me.btnGenerateTrackList)
    Me.GroupBox1.Controls.Add(Me.lblPlayCDCurrTrackPos)
    Me.GroupBox1.Controls.Add(Me.tbAudioProgress)
    Me.GroupBox1.Controls.Add(Me.pnlAudioCDPlayback)
    Me.GroupBox1.Controls.Add(Me.Label8)
    Me.GroupBox1.Controls.Add(Me.cboCDGenre)
    Me.GroupBox1.Controls.Add(Me.Label5)
    Me.GroupBox1.Controls.Add(Me.Label4)
    Me.GroupBox1.Controls.Add(Me.txtCDYear)
    Me.GroupBox1.Controls.Add(Me.Label3)
    Me.GroupBox1.Controls.Add(Me.txtTotalTime)
    Me.GroupBox1.Controls.Add(Me.Label2)
    Me.GroupBox1.Controls.Add(Me.Label1)
    Me.GroupBox1.Controls.Add(Me.txtCDTitle)
    Me.GroupBox1.Controls.Add(Me.txtCDArtist)
    Me.GroupBox1.Controls.Add(Me.lvDiscContents)
    Me.GroupBox1.Location = New System.Drawing.Point(2, 84)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(455, 395)
    Me.GroupBox1.TabIndex = 8
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "Disc"
    '
    'btnNormalizeText
    '
    Me.btnNormalizeText.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.btnNormalizeText.BackColor = System.Drawing.Color.Silver
    Me.btnNormalizeText.Location = New System.Drawing.Point(5, 334)
    Me.btnNormalizeText.Name = "btnNormalizeText"
    Me.btnNormalizeText.Size = New System.Drawing.Size(130, 25)
    Me.btnNormalizeText.TabIndex = 8
    Me.btnNormalizeText.Text = "Normalize Text"
    Me.btnNormalizeText.UseVisualStyleBackColor = False
    '
    'btnGenerateTrackList
    '
    Me.btnGenerateTrackList.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.btnGenerateTrackList.BackColor = System.Drawing.Color.Silver
    Me.btnGenerateTrackList.Location = New System.Drawing.Point(151, 334)
    Me.btnGenerateTrackList.Name = "btnGenerateTrackList"
    Me.btnGenerateTrackList.Size = New System.Drawing.Size(155, 24)
    Me.btnGenerateTrackList.TabIndex = 9
    Me.btnGenerateTrackList.Text = "Generate Track List"
    Me.btnGenerateTrackList.UseVisualStyleBackColor = False
    '
    'lblPlayCDCurrTrackPos
    '
    Me.lblPlayCDCurrTrackPos.AutoSize = True
    Me.lblPlayCDCurrTrackPos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblPlayCDCurrTrackPos.Location = New System.Drawing.Point(329, 107)
    Me.lblPlayCDCurrTrackPos.Name = "lblPlayCDCurrTrackPos"
    Me.lblPlayCDCurrTrackPos.Size = New System.Drawing.Size(49, 13)
    Me.lblPlayCDCurrTrackPos.TabIndex = 20
    Me.lblPlayCDCurrTrackPos.Text = "00:00:00"
    Me.lblPlayCDCurrTrackPos.Visible = False
    '
    'tbAudioProgress
    '
    Me.tbAudioProgress.AutoSize = False
    Me.tbAudioProgress.Enabled = False
    Me.tbAudioProgress.Location = New System.Drawing.Point(8, 106)
    Me.tbAudioProgress.Maximum = 100
    Me.tbAudioProgress.Name = "tbAudioProgress"
    Me.tbAudioProgress.Size = New System.Drawing.Size(323, 18)
    Me.tbAudioProgress.TabIndex = 6
    Me.tbAudioProgress.TabStop = False
    Me.tbAudioProgress.TickFrequency = 5
    Me.tbAudioProgress.TickStyle = System.Windows.Forms.TickStyle.None
    '
    'pnlAudioCDPlayback
    '
    Me.pnlAudioCDPlayback.Controls.Add(Me.btnAudioCDItemUnCheck)
    Me.pnlAudioCDPlayback.Controls.Add(Me.btnAudioCDPrev)
    Me.pnlAudioCDPlayback.Controls.Add(Me.btnAudioCDNext)
    Me.pnlAudioCDPlayback.Controls.Add(Me.btnAudioCDPlay)
    Me.pnlAudioCDPlayback.Controls.Add(Me.btnAudioCDStop)
    Me.pnlAudioCDPlayback.Enabled = False
    Me.pnlAudioCDPlayback.Location = New System.Drawing.Point(6, 69)
    Me.pnlAudioCDPlayback.Name = "pnlAudioCDPlayback"
    Me.pnlAudioCDPlayback.Size = New System.Drawing.Size(441, 30)
    Me.pnlAudioCDPlayback.TabIndex = 5
    Me.pnlAudioCDPlayback.TabStop = True
    '
    'btnAudioCDItemUnCheck
    '
    Me.btnAudioCDItemUnCheck.BackColor = System.Drawing.Color.Silver
    Me.btnAudioCDItemUnCheck.Location = New System.Drawing.Point(346, 3)
    Me.btnAudioCDItemUnCheck.Name = "btnAudioCDItemUnCheck"
    Me.btnAudioCDItemUnCheck.Size = New System.Drawing.Size(92, 25)
    Me.btnAudioCDItemUnCheck.TabIndex = 5
    Me.btnAudioCDItemUnCheck.Text = "Un-Check"
    Me.btnAudioCDItemUnCheck.UseVisualStyleBackColor = False
    '
    'btnAudioCDPrev
    '
    Me.btnAudioCDPrev.BackColor = System.Drawing.Color.Silver
    Me.btnAudioCDPrev.Location = New System.Drawing.Point(258, 3)
    Me.btnAudioCDPrev.Name = "btnAudioCDPrev"
    Me.btnAudioCDPrev.Size = New System.Drawing.Size(74, 25)
    Me.btnAudioCDPrev.TabIndex = 4
    Me.btnAudioCDPrev.Text = "Prev"
    Me.btnAudioCDPrev.UseVisualStyleBackColor = False
    '
    'btnAudioCDNext
    '
    Me.btnAudioCDNext.BackColor = System.Drawing.Color.Silver
    Me.btnAudioCDNext.Location = New System.Drawing.Point(172, 3)
    Me.btnAudioCDNext.Name = "btnAudioCDNext"
    Me.btnAudioCDNext.Size = New System.Drawing.Size(74, 25)
    Me.btnAudioCDNext.TabIndex = 3
    Me.btnAudioCDNext.Text = "Next"
    Me.btnAudioCDNext.UseVisualStyleBackColor = False
    '
    'btnAudioCDPlay
    '
    Me.btnAudioCDPlay.BackColor = System.Drawing.Color.Silver
    Me.btnAudioCDPlay.Location = New System.Drawing.Point(3, 3)
    Me.btnAudioCDPlay.Name = "btnAudioCDPlay"
    Me.btnAudioCDPlay.Size = New System.Drawing.Size(73, 25)
    Me.btnAudioCDPlay.TabIndex = 1
    Me.btnAudioCDPlay.Text = "Play"
    Me.btnAudioCDPlay.UseVisualStyleBackColor = False
    '
    'btnAudioCDStop
    '
    Me.btnAudioCDStop.BackColor = System.Drawing.Color.Silver
    Me.btnAudioCDStop.Location = New System.Drawing.Point(86, 3)
    Me.btnAudioCDStop.Name = "btnAudioCDStop"
    Me.btnAudioCDStop.Size = New System.Drawing.Size(74, 25)
    Me.btnAudioCDStop.TabIndex = 2
    Me.btnAudioCDStop.Text = "Stop"
    Me.btnAudioCDStop.UseVisualStyleBackColor = False
    '
    'Label8
    '
    Me.Label8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label8.ForeColor = System.Drawing.Color.DarkGreen
    Me.Label8.Location = New System.Drawing.Point(6, 363)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(441, 28)
    Me.Label8.TabIndex = 18
    Me.Label8.Text = "You can change the Track Titles by clicking once on a title to highlight it, then" & _
        " clicking on it again (or using the Ctrl+Enter keys). Use the Up / Down arrow key" & _
        "s to move from title to title."
    '
    'cboCDGenre
    '
    Me.cboCDGenre.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cboCDGenre.BackColor = System.Drawing.Color.LightSteelBlue
    Me.cboCDGenre.FormattingEnabled = True
    Me.cboCDGenre.Location = New System.Drawing.Point(281, 14)
    Me.cboCDGenre.Name = "cboCDGenre"
    Me.cboCDGenre.Size = New System.Drawing.Size(167, 24)
    Me.cboCDGenre.TabIndex = 3
    '
    'Label5
    '
    Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Label5.AutoSize = True
    Me.Label5.Location = New System.Drawing.Point(232, 17)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(45, 16)
    Me.Label5.TabIndex = 16
    Me.Label5.Text = "Genre"
    '
    'Label4
    '
    Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Label4.AutoSize = True
    Me.Label4.Location = New System.Drawing.Point(240, 46)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(37, 16)
    Me.Label4.TabIndex = 14
    Me.Label4.Text = "Year"
    '
    'txtCDYear
    '
    Me.txtCDYear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtCDYear.BackColor = System.Drawing.Color.LightSteelBlue
    Me.txtCDYear.Location = New System.Drawing.Point(281, 43)
    Me.txtCDYear.Name = "txtCDYear"
    Me.txtCDYear.Size = New System.Drawing.Size(38, 22)
    Me.txtCDYear.TabIndex = 4
    '
    'Label3
    '
    Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(323, 46)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(70, 16)
    Me.Label3.TabIndex = 12
    Me.Label3.Text = "Total time:"
    '
    'txtTotalTime
    '
    Me.txtTotalTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtTotalTime.BackColor = System.Drawing.Color.LightSteelBlue
    Me.txtTotalTime.Location = New System.Drawing.Point(397, 43)
    Me.txtTotalTime.Name = "txtTotalTime"
    Me.txtTotalTime.ReadOnly = True
    Me.txtTotalTime.Size = New System.Drawing.Size(50, 22)
    Me.txtTotalTime.TabIndex = 5
    Me.txtTotalTime.TabStop = False
    Me.txtTotalTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(6, 45)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(46, 16)
    Me.Label2.TabIndex = 10
    Me.Label2.Text = "Album"
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(6, 18)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(37, 16)
    Me.Label1.TabIndex = 9
    Me.Label1.Text = "Artist"
    '
    'txtCDTitle
    '
    Me.txtCDTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtCDTitle.BackColor = System.Drawing.Color.LightSteelBlue
    Me.txtCDTitle.Location = New System.Drawing.Point(57, 43)
    Me.txtCDTitle.Name = "txtCDTitle"
    Me.txtCDTitle.Size = New System.Drawing.Size(165, 22)
    Me.txtCDTitle.TabIndex = 2
    '
    'txtCDArtist
    '
    Me.txtCDArtist.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtCDArtist.BackColor = System.Drawing.Color.LightSteelBlue
    Me.txtCDArtist.Location = New System.Drawing.Point(57, 15)
    Me.txtCDArtist.Name = "txtCDArtist"
    Me.txtCDArtist.Size = New System.Drawing.Size(165, 22)
    Me.txtCDArtist.TabIndex = 1
    '
    'lvDiscContents
    '
    Me.lvDiscContents.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lvDiscContents.BackColor = System.Drawing.Color.WhiteSmoke
    Me.lvDiscContents.CheckBoxes = True
    Me.lvDiscContents.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colCDTrackFileName, Me.colFreeDBTrackTitle, Me.colCDTrackTime, Me.colFileNumber})
    Me.lvDiscContents.FullRowSelect = True
    Me.lvDiscContents.GridLines = True
    Me.lvDiscContents.LabelEdit = True
    Me.lvDiscContents.Location = New System.Drawing.Point(5, 131)
    Me.lvDiscContents.MultiSelect = False
    Me.lvDiscContents.Name = "lvDiscContents"
    Me.lvDiscContents.Size = New System.Drawing.Size(443, 197)
    Me.lvDiscContents.TabIndex = 7
    Me.lvDiscContents.UseCompatibleStateImageBehavior = False
    Me.lvDiscContents.View = System.Windows.Forms.View.Details
    '
    'colCDTrackFileName
    '
    Me.colCDTrackFileName.Text = "CD Track"
    Me.colCDTrackFileName.Width = 135
    '
    'colFreeDBTrackTitle
    '
    Me.colFreeDBTrackTitle.Text = "Track Title"
    Me.colFreeDBTrackTitle.Width = 258
    '
    'colCDTrackTime
    '
    Me.colCDTrackTime.Text = "Time"
    Me.colCDTrackTime.Width = 46
    '
    'colFileNumber
    '
    Me.colFileNumber.Text = "File Name"
    Me.colFileNumber.Width = 0
    '
    'btnCloseDiscTray
    '
    Me.btnCloseDiscTray.BackColor = System.Drawing.Color.Silver
    Me.btnCloseDiscTray.Location = New System.Drawing.Point(104, 3)
    Me.btnCloseDiscTray.Name = "btnCloseDiscTray"
    Me.btnCloseDiscTray.Size = New System.Drawing.Size(84, 24)
    Me.btnCloseDiscTray.TabIndex = 1
    Me.btnCloseDiscTray.Text = "Load Tray"
    Me.btnCloseDiscTray.UseVisualStyleBackColor = False
    '
    'btnOpenDiscTray
    '
    Me.btnOpenDiscTray.BackColor = System.Drawing.Color.Silver
    Me.btnOpenDiscTray.Location = New System.Drawing.Point(198, 3)
    Me.btnOpenDiscTray.Name = "btnOpenDiscTray"
    Me.btnOpenDiscTray.Size = New System.Drawing.Size(86, 24)
    Me.btnOpenDiscTray.TabIndex = 2
    Me.btnOpenDiscTray.Text = "Eject Tray"
    Me.btnOpenDiscTray.UseVisualStyleBackColor = False
    '
    'btnRefreshDiscTray
    '
    Me.btnRefreshDiscTray.BackColor = System.Drawing.Color.Silver
    Me.btnRefreshDiscTray.Location = New System.Drawing.Point(293, 3)
    Me.btnRefreshDiscTray.Name = "btnRefreshDiscTray"
    Me.btnRefreshDiscTray.Size = New System.Drawing.Size(94, 24)
    Me.btnRefreshDiscTray.TabIndex = 3
    Me.btnRefreshDiscTray.Text = "Get CD Info"
    Me.btnRefreshDiscTray.UseVisualStyleBackColor = False
    '
    'btnRipDisc
    '
    Me.btnRipDisc.BackColor = System.Drawing.Color.Silver
    Me.btnRipDisc.Enabled = False
    Me.btnRipDisc.Location = New System.Drawing.Point(397, 3)
    Me.btnRipDisc.Name = "btnRipDisc"
    Me.btnRipDisc.Size = New System.Drawing.Size(106, 24)
    Me.btnRipDisc.TabIndex = 4
    Me.btnRipDisc.Text = "Let 'er Rip!"
    Me.btnRipDisc.UseVisualStyleBackColor = False
    '
    'txtStatus
    '
    Me.txtStatus.AcceptsReturn = True
    Me.txtStatus.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtStatus.BackColor = System.Drawing.Color.LightSteelBlue
    Me.txtStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtStatus.ForeColor = System.Drawing.Color.Black
    Me.txtStatus.Location = New System.Drawing.Point(6, 20)
    Me.txtStatus.Multiline = True
    Me.txtStatus.Name = "txtStatus"
    Me.txtStatus.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.txtStatus.Size = New System.Drawing.Size(316, 155)
    Me.txtStatus.TabIndex = 25
    '
    'chkPrefixTitleFolderWithYear
    '
    Me.chkPrefixTitleFolderWithYear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.chkPrefixTitleFolderWithYear.AutoSize = True
    Me.chkPrefixTitleFolderWithYear.Enabled = False
    Me.chkPrefixTitleFolderWithYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkPrefixTitleFolderWithYear.Location = New System.Drawing.Point(674, 48)
    Me.chkPrefixTitleFolderWithYear.Name = "chkPrefixTitleFolderWithYear"
    Me.chkPrefixTitleFolderWithYear.Size = New System.Drawing.Size(117, 17)
    Me.chkPrefixTitleFolderWithYear.TabIndex = 5
    Me.chkPrefixTitleFolderWithYear.Text = "Prefix CD with Year"
    Me.chkPrefixTitleFolderWithYear.UseVisualStyleBackColor = True
    '
    'chkCreateFolderForCDTitle
    '
    Me.chkCreateFolderForCDTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.chkCreateFolderForCDTitle.AutoSize = True
    Me.chkCreateFolderForCDTitle.Enabled = False
    Me.chkCreateFolderForCDTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkCreateFolderForCDTitle.Location = New System.Drawing.Point(665, 67)
    Me.chkCreateFolderForCDTitle.Name = "chkCreateFolderForCDTitle"
    Me.chkCreateFolderForCDTitle.Size = New System.Drawing.Size(121, 17)
    Me.chkCreateFolderForCDTitle.TabIndex = 7
    Me.chkCreateFolderForCDTitle.Text = "Create Album Folder"
    Me.chkCreateFolderForCDTitle.UseVisualStyleBackColor = True
    '
    'chkCreateFolderForArtist
    '
    Me.chkCreateFolderForArtist.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.chkCreateFolderForArtist.AutoSize = True
    Me.chkCreateFolderForArtist.Enabled = False
    Me.chkCreateFolderForArtist.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkCreateFolderForArtist.Location = New System.Drawing.Point(550, 67)
    Me.chkCreateFolderForArtist.Name = "chkCreateFolderForArtist"
    Me.chkCreateFolderForArtist.Size = New System.Drawing.Size(115, 17)
    Me.chkCreateFolderForArtist.TabIndex = 6
    Me.chkCreateFolderForArtist.Text = "Create Artist Folder"
    Me.chkCreateFolderForArtist.UseVisualStyleBackColor = True
    '
    'btnSaveOptions
    '
    Me.btnSaveOptions.BackColor = System.Drawing.Color.Silver
    Me.btnSaveOptions.Location = New System.Drawing.Point(3, 3)
    Me.btnSaveOptions.Name = "btnSaveOptions"
    Me.btnSaveOptions.Size = New System.Drawing.Size(104, 25)
    Me.btnSaveOptions.TabIndex = 1
    Me.btnSaveOptions.Text = "Save Options"
    Me.btnSaveOptions.UseVisualStyleBackColor = False
    '
    'ChkAutoTagTracks
    '
    Me.ChkAutoTagTracks.AutoSize = True
    Me.ChkAutoTagTracks.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ChkAutoTagTracks.Location = New System.Drawing.Point(111, 20)
    Me.ChkAutoTagTracks.Name = "ChkAutoTagTracks"
    Me.ChkAutoTagTracks.Size = New System.Drawing.Size(102, 17)
    Me.ChkAutoTagTracks.TabIndex = 2
    Me.ChkAutoTagTracks.Text = "Auto-Tag MP3's"
    Me.ChkAutoTagTracks.UseVisualStyleBackColor = True
    '
    'ChkAutoPrefixWithTrackNum
    '
    Me.ChkAutoPrefixWithTrackNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ChkAutoPrefixWithTrackNum.AutoSize = True
    Me.ChkAutoPrefixWithTrackNum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ChkAutoPrefixWithTrackNum.Location = New System.Drawing.Point(550, 48)
    Me.ChkAutoPrefixWithTrackNum.Name = "ChkAutoPrefixWithTrackNum"
    Me.ChkAutoPrefixWithTrackNum.Size = New System.Drawing.Size(118, 17)
    Me.ChkAutoPrefixWithTrackNum.TabIndex = 4
    Me.ChkAutoPrefixWithTrackNum.Text = "Auto-Prefix Track #"
    Me.ChkAutoPrefixWithTrackNum.UseVisualStyleBackColor = True
    '
    'chkKeepWaveFiles
    '
    Me.chkKeepWaveFiles.AutoSize = True
    Me.chkKeepWaveFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkKeepWaveFiles.Location = New System.Drawing.Point(216, 20)
    Me.chkKeepWaveFiles.Name = "chkKeepWaveFiles"
    Me.chkKeepWaveFiles.Size = New System.Drawing.Size(107, 17)
    Me.chkKeepWaveFiles.TabIndex = 3
    Me.chkKeepWaveFiles.Text = "Keep Wave Files"
    Me.chkKeepWaveFiles.UseVisualStyleBackColor = True
    '
    'btnSaveToPath
    '
    Me.btnSaveToPath.BackColor = System.Drawing.Color.Silver
    Me.btnSaveToPath.Location = New System.Drawing.Point(2, 2)
    Me.btnSaveToPath.Name = "btnSaveToPath"
    Me.btnSaveToPath.Size = New System.Drawing.Size(80, 24)
    Me.btnSaveToPath.TabIndex = 1
    Me.btnSaveToPath.Text = "Save to ..."
    Me.btnSaveToPath.UseVisualStyleBackColor = False
    '
    'txtTargetPath
    '
    Me.txtTargetPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtTargetPath.BackColor = System.Drawing.Color.LightSteelBlue
    Me.txtTargetPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtTargetPath.Location = New System.Drawing.Point(92, 60)
    Me.txtTargetPath.Multiline = True
    Me.txtTargetPath.Name = "txtTargetPath"
    Me.txtTargetPath.ReadOnly = True
    Me.txtTargetPath.Size = New System.Drawing.Size(448, 22)
    Me.txtTargetPath.TabIndex = 8
    Me.txtTargetPath.TabStop = False
    Me.txtTargetPath.Text = "< Click the 'Save to' button to select a destination >"
    '
    'GroupBox2
    '
    Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.GroupBox2.Controls.Add(Me.chkMp3EncodeEnabled)
    Me.GroupBox2.Controls.Add(Me.btnAdvancedMp3Settings)
    Me.GroupBox2.Controls.Add(Me.EditMp3Writer1)
    Me.GroupBox2.Controls.Add(Me.Label6)
    Me.GroupBox2.Controls.Add(Me.cboEasyBitRate)
    Me.GroupBox2.Controls.Add(Me.chkKeepWaveFiles)
    Me.GroupBox2.Controls.Add(Me.ChkAutoTagTracks)
    Me.GroupBox2.Location = New System.Drawing.Point(461, 84)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Size = New System.Drawing.Size(328, 74)
    Me.GroupBox2.TabIndex = 10
    Me.GroupBox2.TabStop = False
    Me.GroupBox2.Text = "MP3 Settings"
    '
    'chkMp3EncodeEnabled
    '
    Me.chkMp3EncodeEnabled.AutoSize = True
    Me.chkMp3EncodeEnabled.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkMp3EncodeEnabled.Location = New System.Drawing.Point(8, 20)
    Me.chkMp3EncodeEnabled.Name = "chkMp3EncodeEnabled"
    Me.chkMp3EncodeEnabled.Size = New System.Drawing.Size(100, 17)
    Me.chkMp3EncodeEnabled.TabIndex = 1
    Me.chkMp3EncodeEnabled.Text = "Encode to MP3"
    Me.chkMp3EncodeEnabled.UseVisualStyleBackColor = True
    '
    'btnAdvancedMp3Settings
    '
    Me.btnAdvancedMp3Settings.BackColor = System.Drawing.Color.Silver
    Me.btnAdvancedMp3Settings.Location = New System.Drawing.Point(140, 42)
    Me.btnAdvancedMp3Settings.Name = "btnAdvancedMp3Settings"
    Me.btnAdvancedMp3Settings.Size = New System.Drawing.Size(180, 24)
    Me.btnAdvancedMp3Settings.TabIndex = 5
    Me.btnAdvancedMp3Settings.Text = "Advanced Settings"
    Me.btnAdvancedMp3Settings.UseVisualStyleBackColor = False
    '
    'EditMp3Writer1
    '
    Me.EditMp3Writer1.Config = CType(resources.GetObject("EditMp3Writer1.Config"), Yeti.MMedia.AudioWriterConfig)
    Me.EditMp3Writer1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.EditMp3Writer1.Location = New System.Drawing.Point(267, 15)
    Me.EditMp3Writer1.Name = "EditMp3Writer1"
    Me.EditMp3Writer1.Size = New System.Drawing.Size(53, 50)
    Me.EditMp3Writer1.TabIndex = 0
    Me.EditMp3Writer1.Visible = False
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Location = New System.Drawing.Point(6, 45)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(56, 16)
    Me.Label6.TabIndex = 13
    Me.Label6.Text = "Bit-Rate"
    '
    'cboEasyBitRate
    '
    Me.cboEasyBitRate.FormattingEnabled = True
    Me.cboEasyBitRate.Items.AddRange(New Object() {"64", "128", "160", "192"})
    Me.cboEasyBitRate.Location = New System.Drawing.Point(70, 42)
    Me.cboEasyBitRate.Name = "cboEasyBitRate"
    Me.cboEasyBitRate.Size = New System.Drawing.Size(58, 24)
    Me.cboEasyBitRate.TabIndex = 4
    '
    'ProgressBar2
    '
    Me.ProgressBar2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ProgressBar2.Location = New System.Drawing.Point(8, 231)
    Me.ProgressBar2.Name = "ProgressBar2"
    Me.ProgressBar2.Size = New System.Drawing.Size(312, 19)
    Me.ProgressBar2.TabIndex = 6
    Me.ProgressBar2.Visible = False
    '
    'ProgressBar1
    '
    Me.ProgressBar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ProgressBar1.Location = New System.Drawing.Point(8, 194)
    Me.ProgressBar1.Name = "ProgressBar1"
    Me.ProgressBar1.Size = New System.Drawing.Size(312, 19)
    Me.ProgressBar1.TabIndex = 7
    Me.ProgressBar1.Visible = False
    '
    'lblCurrentProcessPct
    '
    Me.lblCurrentProcessPct.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblCurrentProcessPct.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblCurrentProcessPct.Location = New System.Drawing.Point(6, 178)
    Me.lblCurrentProcessPct.Name = "lblCurrentProcessPct"
    Me.lblCurrentProcessPct.Size = New System.Drawing.Size(316, 16)
    Me.lblCurrentProcessPct.TabIndex = 8
    Me.lblCurrentProcessPct.Text = "Current progress"
    Me.lblCurrentProcessPct.TextAlign = System.Drawing.ContentAlignment.TopCenter
    Me.lblCurrentProcessPct.Visible = False
    '
    'lblOverallProcessPct
    '
    Me.lblOverallProcessPct.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblOverallProcessPct.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblOverallProcessPct.Location = New System.Drawing.Point(6, 215)
    Me.lblOverallProcessPct.Name = "lblOverallProcessPct"
    Me.lblOverallProcessPct.Size = New System.Drawing.Size(316, 16)
    Me.lblOverallProcessPct.TabIndex = 9
    Me.lblOverallProcessPct.Text = "Overall progress"
    Me.lblOverallProcessPct.TextAlign = System.Drawing.ContentAlignment.TopCenter
    Me.lblOverallProcessPct.Visible = False
    '
    'tmrPostFormLoadProcess
    '
    Me.tmrPostFormLoadProcess.Interval = 1000
    '
    'grpStatus
    '
    Me.grpStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.grpStatus.Controls.Add(Me.btnClearLog)
    Me.grpStatus.Controls.Add(Me.lblCurrentProcessPct)
    Me.grpStatus.Controls.Add(Me.ProgressBar1)
    Me.grpStatus.Controls.Add(Me.lblOverallProcessPct)
    Me.grpStatus.Controls.Add(Me.ProgressBar2)
    Me.grpStatus.Controls.Add(Me.txtStatus)
    Me.grpStatus.Location = New System.Drawing.Point(461, 195)
    Me.grpStatus.Name = "grpStatus"
    Me.grpStatus.Size = New System.Drawing.Size(328, 284)
    Me.grpStatus.TabIndex = 12
    Me.grpStatus.TabStop = False
    Me.grpStatus.Text = "Status"
    '
    'btnClearLog
    '
    Me.btnClearLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnClearLog.BackColor = System.Drawing.Color.Silver
    Me.btnClearLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnClearLog.Location = New System.Drawing.Point(136, 181)
    Me.btnClearLog.Name = "btnClearLog"
    Me.btnClearLog.Size = New System.Drawing.Size(68, 22)
    Me.btnClearLog.TabIndex = 1
    Me.btnClearLog.Text = "Clear Log"
    Me.btnClearLog.UseVisualStyleBackColor = False
    '
    'cboCDDrives
    '
    Me.cboCDDrives.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cboCDDrives.FormattingEnabled = True
    Me.cboCDDrives.Location = New System.Drawing.Point(54, 3)
    Me.cboCDDrives.Name = "cboCDDrives"
    Me.cboCDDrives.Size = New System.Drawing.Size(42, 24)
    Me.cboCDDrives.TabIndex = 1
    '
    'Label7
    '
    Me.Label7.AutoSize = True
    Me.Label7.Location = New System.Drawing.Point(3, 6)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(40, 16)
    Me.Label7.TabIndex = 25
    Me.Label7.Text = "Drive"
    '
    'MenuStrip1
    '
    Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.HelpToolStripMenuItem, Me.DevelopmentToolStripMenuItem})
    Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
    Me.MenuStrip1.Name = "MenuStrip1"
    Me.MenuStrip1.Size = New System.Drawing.Size(792, 24)
    Me.MenuStrip1.TabIndex = 27
    Me.MenuStrip1.Text = "MenuStrip1"
    '
    'FileToolStripMenuItem
    '
    Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem})
    Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
    Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
    Me.FileToolStripMenuItem.Text = "File"
    '
    'ExitToolStripMenuItem
    '
    Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
    Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(92, 22)
    Me.ExitToolStripMenuItem.Text = "Exit"
    '
    'EditToolStripMenuItem
    '
    Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmCopyDiscInfoToClipboard, Me.tsmNormalizeText})
    Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
    Me.EditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
    Me.EditToolStripMenuItem.Text = "Edit"
    '
    'tsmCopyDiscInfoToClipboard
    '
    Me.tsmCopyDiscInfoToClipboard.Name = "tsmCopyDiscInfoToClipboard"
    Me.tsmCopyDiscInfoToClipboard.Size = New System.Drawing.Size(224, 22)
    Me.tsmCopyDiscInfoToClipboard.Text = "Copy Track List to Clipboard"
    '
    'tsmNormalizeText
    '
    Me.tsmNormalizeText.Name = "tsmNormalizeText"
    Me.tsmNormalizeText.Size = New System.Drawing.Size(224, 22)
    Me.tsmNormalizeText.Text = "Normalize Text"
    '
    'OptionsToolStripMenuItem
    '
    Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AdvancedMP3SettingsToolStripMenuItem})
    Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
    Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
    Me.OptionsToolStripMenuItem.Text = "Options"
    '
    'AdvancedMP3SettingsToolStripMenuItem
    '
    Me.AdvancedMP3SettingsToolStripMenuItem.Name = "AdvancedMP3SettingsToolStripMenuItem"
    Me.AdvancedMP3SettingsToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
    Me.AdvancedMP3SettingsToolStripMenuItem.Text = "Advanced MP3 Settings"
    '
    'HelpToolStripMenuItem
    '
    Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmOnlineRipperHelp})
    Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
    Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
    Me.HelpToolStripMenuItem.Text = "Help"
    '
    'tsmOnlineRipperHelp
    '
    Me.tsmOnlineRipperHelp.Name = "tsmOnlineRipperHelp"
    Me.tsmOnlineRipperHelp.Size = New System.Drawing.Size(137, 22)
    Me.tsmOnlineRipperHelp.Text = "Online Help"
    '
    'DevelopmentToolStripMenuItem
    '
    Me.DevelopmentToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MD5TrackHashToolStripMenuItem})
    Me.DevelopmentToolStripMenuItem.Name = "DevelopmentToolStripMenuItem"
    Me.DevelopmentToolStripMenuItem.Size = New System.Drawing.Size(90, 20)
    Me.DevelopmentToolStripMenuItem.Text = "Development"
    Me.DevelopmentToolStripMenuItem.Visible = False
    '
    'MD5TrackHashToolStripMenuItem
    '
    Me.MD5TrackHashToolStripMenuItem.Name = "MD5TrackHashToolStripMenuItem"
    Me.MD5TrackHashToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
    Me.MD5TrackHashToolStripMenuItem.Text = "MD5 Track Hash"
    '
    'StatusStrip1
    '
    Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsLblStatus})
    Me.StatusStrip1.Location = New System.Drawing.Point(0, 484)
    Me.StatusStrip1.Name = "StatusStrip1"
    Me.StatusStrip1.Size = New System.Drawing.Size(792, 22)
    Me.StatusStrip1.TabIndex = 28
    Me.StatusStrip1.Text = "StatusStrip1"
    '
    'tsLblStatus
    '
    Me.tsLblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tsLblStatus.Name = "tsLblStatus"
    Me.tsLblStatus.Size = New System.Drawing.Size(52, 17)
    Me.tsLblStatus.Text = "Ready."
    Me.tsLblStatus.TextAlign = System.Drawing.ContentAlignment.BottomCenter
    '
    'ListViewExEdit1
    '
    Me.ListViewExEdit1.Button.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.ListViewExEdit1.Button.Location = New System.Drawing.Point(116, 17)
    Me.ListViewExEdit1.Button.Name = "button"
    Me.ListViewExEdit1.Button.Size = New System.Drawing.Size(30, 23)
    Me.ListViewExEdit1.Button.TabIndex = 1
    Me.ListViewExEdit1.Button.Text = "..."
    Me.ListViewExEdit1.Button.Visible = False
    Me.ListViewExEdit1.ColumnSettings.AddRange(New RR.Windows.Forms.ColumnSetting() {Me.ColumnSetting1, Me.ColumnSetting2})
    Me.ListViewExEdit1.EditableCursor = System.Windows.Forms.Cursors.Hand
    Me.ListViewExEdit1.ListView = Me.lvDiscContents
    Me.ListViewExEdit1.SelectedCursor = System.Windows.Forms.Cursors.IBeam
    Me.ListViewExEdit1.TextBox.Location = New System.Drawing.Point(17, 17)
    Me.ListViewExEdit1.TextBox.Name = "textBox"
    Me.ListViewExEdit1.TextBox.TabIndex = 0
    Me.ListViewExEdit1.TextBox.Visible = False
    '
    'ColumnSetting1
    '
    Me.ColumnSetting1.IsEditable = False
    '
    'btnClose
    '
    Me.btnClose.BackColor = System.Drawing.Color.Silver
    Me.btnClose.Location = New System.Drawing.Point(115, 3)
    Me.btnClose.Name = "btnClose"
    Me.btnClose.Size = New System.Drawing.Size(74, 25)
    Me.btnClose.TabIndex = 2
    Me.btnClose.Text = "Close"
    Me.btnClose.UseVisualStyleBackColor = False
    '
    'pnlTrayControls
    '
    Me.pnlTrayControls.Controls.Add(Me.btnRefreshDiscTray)
    Me.pnlTrayControls.Controls.Add(Me.btnRipDisc)
    Me.pnlTrayControls.Controls.Add(Me.btnOpenDiscTray)
    Me.pnlTrayControls.Controls.Add(Me.Label7)
    Me.pnlTrayControls.Controls.Add(Me.cboCDDrives)
    Me.pnlTrayControls.Controls.Add(Me.btnCloseDiscTray)
    Me.pnlTrayControls.Location = New System.Drawing.Point(2, 27)
    Me.pnlTrayControls.Name = "pnlTrayControls"
    Me.pnlTrayControls.Size = New System.Drawing.Size(506, 30)
    Me.pnlTrayControls.TabIndex = 1
    '
    'pnlSaveToControl
    '
    Me.pnlSaveToControl.Controls.Add(Me.btnSaveToPath)
    Me.pnlSaveToControl.Location = New System.Drawing.Point(2, 57)
    Me.pnlSaveToControl.Name = "pnlSaveToControl"
    Me.pnlSaveToControl.Size = New System.Drawing.Size(84, 28)
    Me.pnlSaveToControl.TabIndex = 2
    '
    'pnlRipperControl
    '
    Me.pnlRipperControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.pnlRipperControl.Controls.Add(Me.btnSaveOptions)
    Me.pnlRipperControl.Controls.Add(Me.btnClose)
    Me.pnlRipperControl.Location = New System.Drawing.Point(460, 164)
    Me.pnlRipperControl.Name = "pnlRipperControl"
    Me.pnlRipperControl.Size = New System.Drawing.Size(330, 30)
    Me.pnlRipperControl.TabIndex = 11
    '
    'tmrCDPlayerEvents
    '
    Me.tmrCDPlayerEvents.Interval = 250
    '
    'chkAutoEjectAfterRip
    '
    Me.chkAutoEjectAfterRip.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.chkAutoEjectAfterRip.AutoSize = True
    Me.chkAutoEjectAfterRip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkAutoEjectAfterRip.Location = New System.Drawing.Point(550, 29)
    Me.chkAutoEjectAfterRip.Name = "chkAutoEjectAfterRip"
    Me.chkAutoEjectAfterRip.Size = New System.Drawing.Size(118, 17)
    Me.chkAutoEjectAfterRip.TabIndex = 2
    Me.chkAutoEjectAfterRip.Text = "Auto-Eject after Rip"
    Me.chkAutoEjectAfterRip.UseVisualStyleBackColor = True
    '
    'chkCreateM3uPlaylist
    '
    Me.chkCreateM3uPlaylist.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.chkCreateM3uPlaylist.AutoSize = True
    Me.chkCreateM3uPlaylist.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkCreateM3uPlaylist.Location = New System.Drawing.Point(674, 29)
    Me.chkCreateM3uPlaylist.Name = "chkCreateM3uPlaylist"
    Me.chkCreateM3uPlaylist.Size = New System.Drawing.Size(117, 17)
    Me.chkCreateM3uPlaylist.TabIndex = 3
    Me.chkCreateM3uPlaylist.Text = "Create .m3u playlist"
    Me.chkCreateM3uPlaylist.UseVisualStyleBackColor = True
    '
    'frmRipAudioCD
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(792, 506)
    Me.Controls.Add(Me.chkCreateM3uPlaylist)
    Me.Controls.Add(Me.chkAutoEjectAfterRip)
    Me.Controls.Add(Me.pnlRipperControl)
    Me.Controls.Add(Me.pnlSaveToControl)
    Me.Controls.Add(Me.pnlTrayControls)
    Me.Controls.Add(Me.StatusStrip1)
    Me.Controls.Add(Me.chkPrefixTitleFolderWithYear)
    Me.Controls.Add(Me.txtTargetPath)
    Me.Controls.Add(Me.ChkAutoPrefixWithTrackNum)
    Me.Controls.Add(Me.grpStatus)
    Me.Controls.Add(Me.GroupBox2)
    Me.Controls.Add(Me.GroupBox1)
    Me.Controls.Add(Me.chkCreateFolderForCDTitle)
    Me.Controls.Add(Me.chkCreateFolderForArtist)
    Me.Controls.Add(Me.MenuStrip1)
    Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.KeyPreview = True
    Me.MainMenuStrip = Me.MenuStrip1
    Me.Margin = New System.Windows.Forms.Padding(4)
    Me.Name = "frmRipAudioCD"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Rip and Tag Audio CD"
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    CType(Me.tbAudioProgress, System.ComponentModel.ISupportInitialize).EndInit()
    Me.pnlAudioCDPlayback.ResumeLayout(False)
    Me.GroupBox2.ResumeLayout(False)
    Me.GroupBox2.PerformLayout()
    Me.grpStatus.ResumeLayout(False)
    Me.grpStatus.PerformLayout()
    Me.MenuStrip1.ResumeLayout(False)
    Me.MenuStrip1.PerformLayout()
    Me.StatusStrip1.ResumeLayout(False)
    Me.StatusStrip1.PerformLayout()
    Me.pnlTrayControls.ResumeLayout(False)
    Me.pnlTrayControls.PerformLayout()
    Me.pnlSaveToControl.ResumeLayout(False)
    Me.pnlRipperControl.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

End Class
