' Event handlers and helpers for the audio CD ripping form react to drive selection, disc-info
' edits, encoder options and a built-in CD player, and keep the form's fields and controls in
' step. MP3 settings live in m_ fields and are mirrored into the EditMp3Writer1 control, whose
' DoApply produces m_Config. Edits to artist, title or year rebuild txtTargetPath from
' m_strBasePath through AppendArtistTitlePaths. Most option handlers return early while
' booIsFormInitializing is set and otherwise set m_booOptionsChanged. Playback goes through the
' shared GlbAppVars.dcCDDevice, whose 1-based track number is mapped to 0-based list rows, and a
' timer polls it to move the highlight and progress bar.
#Region " Imports "
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.IO.Path
Imports System.IO.Directory
Imports System.IO.File
Imports System.Threading
Imports System.Security.Cryptography
Imports System.Text
#End Region

#Region " Ripper Namespace "
#Region " Class Declaration "
Partial Public Class frmRipAudioCD
    Inherits System.Windows.Forms.Form

#Region " Private declarations "

    'VALIDITY CHECKING VARS

    'OnOptionsChanged

    'Mp3Settings


#End Region
#Region " Methods "
#Region " Mp3 Settings "
#Region " SetAdvancedMP3Settings "
    ''' <summary>
    ''' Round-trips the MP3 encoder settings. The m_ fields are pushed into a modal frmCompressCfg
    ''' and read back after it closes. They are then written into the named controls on the writer
    ''' control's second tab so that DoApply can build m_Config from them. The dialog's result is
    ''' not examined, so whatever values it holds on closing are copied back.
    ''' </summary>
    Private Sub SetAdvancedMP3Settings()
        Dim objCfgdlg As New frmCompressCfg
        m_MPEGVersion = objCfgdlg.MPEGVersion
        objCfgdlg.BitRate = m_BitRate
        objCfgdlg.IsCopyRight = m_IsCopyRight
        objCfgdlg.IsCRC = m_IsCRC
        objCfgdlg.IsOriginal = m_IsOriginal
        objCfgdlg.IsPrivate = m_IsPrivate
        objCfgdlg.IsVBREnabled = m_IsVBREnabled
        objCfgdlg.VBRMethod = m_VBRMethod
        objCfgdlg.VBRMaxBitRate = m_VBRMaxBitRate
        objCfgdlg.VBRAvgBitRate = m_VBRAvgBitRate
        objCfgdlg.VBRQuality = m_VBRQuality

        objCfgdlg.ShowDialog()
        m_MPEGVersion = objCfgdlg.MPEGVersion
        m_BitRate = objCfgdlg.BitRate
        m_IsCopyRight = objCfgdlg.IsCopyRight
        m_IsCRC = objCfgdlg.IsCRC
        m_IsOriginal = objCfgdlg.IsOriginal
        m_IsPrivate = objCfgdlg.IsPrivate
        m_IsVBREnabled = objCfgdlg.IsVBREnabled
        m_VBRMethod = objCfgdlg.VBRMethod
        m_VBRMaxBitRate = objCfgdlg.VBRMaxBitRate
        m_VBRAvgBitRate = objCfgdlg.VBRAvgBitRate
        m_VBRQuality = objCfgdlg.VBRQuality
        objCfgdlg = Nothing

        ' Controls are found by name, so these names must match the ones inside EditMp3Writer1. A
        ' name that is not found makes Item return Nothing, and the cast and assignment that
        ' follow then fail.
        Dim IncomingTab As Control = EditMp3Writer1.Controls.Item("tabControl1").Controls.Item("tabPage2")

        m_MPEGVersion = IncomingTab.Controls.Item("textBoxMpegVersion").Text
        CType(IncomingTab.Controls.Item("comboBoxBitRate"), ComboBox).Text = m_BitRate
        CType(IncomingTab.Controls.Item("checkBoxCopyRight"), CheckBox).Checked = m_IsCopyRight
        CType(IncomingTab.Controls.Item("checkBoxCRC"), CheckBox).Checked = m_IsCRC
        CType(IncomingTab.Controls.Item("checkBoxOriginal"), CheckBox).Checked = m_IsOriginal
        CType(IncomingTab.Controls.Item("checkBoxPrivate"), CheckBox).Checked = m_IsPrivate

        CType(IncomingTab.Controls.Item("checkBoxVBR"), CheckBox).Checked = m_IsVBREnabled
        ' VBR sub-settings are written only when VBR is on; otherwise the group's controls keep
        ' their current values.
        If m_IsVBREnabled Then
            CType(IncomingTab.Controls.Item("groupBoxVBR").Controls.Item("comboBoxVBRMethod"), ComboBox).Text = m_VBRMethod
            CType(IncomingTab.Controls.Item("groupBoxVBR").Controls.Item("comboBoxMaxBitRate"), ComboBox).Text = m_VBRMaxBitRate
            CType(IncomingTab.Controls.Item("groupBoxVBR").Controls.Item("comboBoxAvgBitrate"), ComboBox).Text = m_VBRAvgBitRate
            CType(IncomingTab.Controls.Item("groupBoxVBR").Controls.Item("trackBarVBRQuality"), TrackBar).Value = m_VBRQuality
        End If

        IncomingTab = Nothing
        ' DoApply is called only after every control has been set, so Config is built from the
        ' complete set of values.
        EditMp3Writer1.DoApply()

        m_Config = CType(EditMp3Writer1.Config, Yeti.MMedia.Mp3.Mp3WriterConfig)

        ' Keeps the quick bitrate combo in step. Setting its text can raise
        ' cboEasyBitRate_SelectedIndexChanged, which writes the same bitrate back through the
        ' writer control.
        cboEasyBitRate.Text = m_BitRate
        m_booOptionsChanged = True
        Application.DoEvents()

    End Sub
#End Region
    ''' <summary>
    ''' Quick path for changing only the bitrate. The combo text goes into m_BitRate and into the
    ''' writer control's bitrate combo, and the control is reapplied so m_Config picks up the
    ''' change.
    ''' </summary>
    Private Sub cboEasyBitRate_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboEasyBitRate.SelectedIndexChanged
        'Ignore index change to <NONE SELECTED> during form load.
        If booIsFormInitializing = True Then Return

        m_BitRate = cboEasyBitRate.Text
        Dim IncomingTab As Control = EditMp3Writer1.Controls.Item("tabControl1").Controls.Item("tabPage2")
        CType(IncomingTab.Controls.Item("comboBoxBitRate"), ComboBox).Text = m_BitRate
        IncomingTab = Nothing
        EditMp3Writer1.DoApply()
        m_Config = CType(EditMp3Writer1.Config, Yeti.MMedia.Mp3.Mp3WriterConfig)
        m_booOptionsChanged = True
    End Sub

#End Region
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub AdvancedMP3SettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AdvancedMP3SettingsToolStripMenuItem.Click
        SetAdvancedMP3Settings()
    End Sub


#Region " Events "


#Region " CD Drive changed "
    ''' <summary>
    ''' The drive letter is the first character of the combo text, e.g. "E: ..." gives "E". The form
    ''' is cleared before the drive is opened, so the previous disc's info is gone even when opening
    ''' fails. m_CurrentDrive is updated only after the open, load and ready checks all pass, so
    ''' playback keeps using the last drive that held a readable disc.
    ''' </summary>
    Private Sub cboCDDrives_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboCDDrives.SelectedIndexChanged
        Dim strCDDriveToActivate As String
        If booIsFormInitializing = True Then Return
        strCDDriveToActivate = Strings.Left(cboCDDrives.Text, 1)
        '
        'Clear form if method is called by user as the user has selected a CD drive,
        'otherwise when calling, the form assumes that these objects have been set
        'and that it will be dealing with the making of any subsequent changes.  Control-
        'wise, everything else is dependant upon the changes we make in this method.
        '
        lvDiscContents.Items.Clear()
        txtCDArtist.Text = String.Empty
        txtCDTitle.Text = String.Empty
        txtCDYear.Text = String.Empty
        txtTotalTime.Text = String.Empty
        cboCDGenre.Text = String.Empty
        txtTargetPath.Text = m_strBasePath
        Application.DoEvents()
        ' Three checks run in order: the drive opens, LoadCD succeeds, and a disc is ready. Each
        ' failure reports in the status bar and stops before CDInserted_Event is raised.
        If m_drive.Open(strCDDriveToActivate) Then
            If m_drive.LoadCD = False Then
                tsLblStatus.Text = "Unable to load CD Drive: " & strCDDriveToActivate & ":"
                Exit Sub
            End If
            If m_drive.IsCDReady = False Then
                tsLblStatus.Text = "No disc can be found in Drive: " & strCDDriveToActivate & ":"
                Exit Sub
            End If
            m_CurrentDrive = cboCDDrives.Text
            CDInserted_Event(strCDDriveToActivate)
        Else
            tsLblStatus.Text = "Unable to access CD Drive: " & strCDDriveToActivate & ":"
        End If

    End Sub

#End Region
#Region " ComboBoxes: auto complete during data changes "
    ''' <summary>
    ''' sender is used late-bound, so this handler works for any control that has Enabled and Tag.
    ''' Disabled controls are skipped. Otherwise a ComboBox gets autocomplete, and Tag is set to
    ''' True whatever the sender's type.
    ''' </summary>
    Private Sub cboCDGenre_CtlDataChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCDGenre.TextChanged
        'is this necessary - due to DataBinding?
        If sender.Enabled = False Then
            Exit Sub
        End If
        If sender.GetType.Name = "ComboBox" Then GlobalFunctions.ComboBoxAutoComplete(sender)
        sender.Tag = True
    End Sub
#End Region
#Region " ListView Event Methods "

    ''' <summary>
    ''' The title column takes all the width the other two columns leave, minus 4 pixels of slack.
    ''' For example, a 600-pixel list with 200- and 80-pixel columns gives the title 316.
    ''' </summary>
    Private Sub lvDiscContents_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvDiscContents.Resize
        Dim iAllOtherColsWidth As Integer
        iAllOtherColsWidth = colCDTrackFileName.Width + colCDTrackTime.Width + 4
        colFreeDBTrackTitle.Width = lvDiscContents.Width - iAllOtherColsWidth
    End Sub
#End Region

#End Region

#Region " btnClearLog_Click "
    ''' <summary>
    ''' Appends one line to a TextBox log, moves the caret near the end and scrolls to it so the
    ''' newest line is visible. DoEvents lets the box repaint while a long operation keeps the UI
    ''' thread busy. The control must be a TextBox, or the cast throws.
    ''' </summary>
    Private Sub UpdateEventLog(ByVal ctlControl As Control, ByVal strEventMsg As String)

        CType(ctlControl, TextBox).Text = CType(ctlControl, TextBox).Text + strEventMsg & vbCrLf
        CType(ctlControl, TextBox).SelectionStart = CType(ctlControl, TextBox).Text.Length - 1
        CType(ctlControl, TextBox).ScrollToCaret()

        Application.DoEvents()

    End Sub

    Private Sub btnClearLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearLog.Click
        ' Replaces the whole log with a single line rather than emptying it.
        txtStatus.Text = "Log cleared." & vbCrLf
    End Sub
#End Region


#Region " chkMp3EncodeEnabled_CheckedChanged "
    ''' <summary>
    ''' The bitrate combo, the advanced-settings button and the auto-tag option are enabled or
    ''' disabled together with MP3 encoding.
    ''' </summary>
    Private Sub chkMp3EncodeEnabled_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkMp3EncodeEnabled.CheckedChanged
        If booIsFormInitializing = True Then Return
        If chkMp3EncodeEnabled.Checked Then
            cboEasyBitRate.Enabled = True
            btnAdvancedMp3Settings.Enabled = True
            ChkAutoTagTracks.Enabled = True
        Else
            cboEasyBitRate.Enabled = False
            btnAdvancedMp3Settings.Enabled = False
            ChkAutoTagTracks.Enabled = False
        End If
        m_booOptionsChanged = True
    End Sub
#End Region
#Region " Special Text Box control logic "
#Region " Text Box Enter and Leave event handlers "
    ''' <summary>
    ''' The Enter/Leave pairs for artist, title, year and genre change the background of the field
    ''' that has focus and restore it on leaving.
    ''' </summary>
    Private Sub txtCDArtist_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCDArtist.Enter
        txtCDArtist.BackColor = Drawing.Color.WhiteSmoke
    End Sub

    Private Sub txtCDArtist_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCDArtist.Leave
        txtCDArtist.BackColor = Drawing.Color.LightSteelBlue
    End Sub

    Private Sub txtCDTitle_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCDTitle.Enter
        txtCDTitle.BackColor = Drawing.Color.WhiteSmoke
    End Sub

    Private Sub txtCDTitle_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCDTitle.Leave
        txtCDTitle.BackColor = Drawing.Color.LightSteelBlue
    End Sub

    Private Sub txtCDYear_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCDYear.Enter
        txtCDYear.BackColor = Drawing.Color.WhiteSmoke
    End Sub

    Private Sub txtCDYear_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCDYear.Leave
        txtCDYear.BackColor = Drawing.Color.LightSteelBlue
    End Sub
    Private Sub cboCDGenre_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCDGenre.Enter
        cboCDGenre.BackColor = Drawing.Color.WhiteSmoke
    End Sub

    Private Sub cboCDGenre_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCDGenre.Leave
        cboCDGenre.BackColor = Drawing.Color.LightSteelBlue
    End Sub
#End Region

#Region " txtCDArtistOld_TextChanged "
    ''' <summary>
    ''' The artist-folder option is enabled only when an artist is typed and the target path differs
    ''' from m_DefaultPath; it is disabled when the artist is cleared. The path is then reset to
    ''' m_strBasePath and rebuilt, so every keystroke regenerates it rather than editing it in
    ''' place. Unlike the year handler, this one also runs during form initialization.
    ''' </summary>
    Private Sub txtCDArtist_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCDArtist.TextChanged
        If chkCreateFolderForArtist.Enabled = False And txtTargetPath.Text <> m_DefaultPath AndAlso txtCDArtist.Text.Length > 0 Then
            chkCreateFolderForArtist.Enabled = True
        ElseIf chkCreateFolderForArtist.Enabled = True AndAlso txtCDArtist.Text.Length = 0 Then
            chkCreateFolderForArtist.Enabled = False
        End If
        txtTargetPath.Text = m_strBasePath

        AppendArtistTitlePaths(True, True)
    End Sub
#End Region

#Region " txtCDTitleOld_TextChanged "
    ''' <summary>
    ''' Same rules as the artist handler, applied to the title and its folder option.
    ''' </summary>
    Private Sub txtCDTitle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCDTitle.TextChanged
        If chkCreateFolderForCDTitle.Enabled = False And txtTargetPath.Text <> m_DefaultPath AndAlso txtCDTitle.Text.Length > 0 Then
            chkCreateFolderForCDTitle.Enabled = True
        ElseIf chkCreateFolderForCDTitle.Enabled = True AndAlso txtCDTitle.Text.Length = 0 Then
            chkCreateFolderForCDTitle.Enabled = False
        End If
        txtTargetPath.Text = m_strBasePath

        AppendArtistTitlePaths(True, True)
    End Sub
#End Region
#Region " txtCDYear_TextChanged "
    ''' <summary>
    ''' Typing a year only enables the year-prefix option. The path is rebuilt only once that option
    ''' is already enabled and checked, so the keystroke that first enables it does not rebuild the
    ''' path.
    ''' </summary>
    Private Sub txtCDYear_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCDYear.TextChanged
        If booIsFormInitializing = True Then Exit Sub
        If chkPrefixTitleFolderWithYear.Enabled = False AndAlso txtCDYear.Text.Length > 0 Then
            chkPrefixTitleFolderWithYear.Enabled = True
        ElseIf chkPrefixTitleFolderWithYear.Enabled = True AndAlso chkPrefixTitleFolderWithYear.Checked = True Then
            txtTargetPath.Text = m_strBasePath

            AppendArtistTitlePaths(True, True)
        End If

    End Sub
#End Region
#End Region

#Region " Option Changed Methods "
    ''' <summary>
    ''' These option handlers only flag that settings changed, and they ignore changes made while
    ''' the form loads.
    ''' </summary>
    Private Sub ChkAutoPrefixWithTrackNum_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAutoPrefixWithTrackNum.CheckedChanged
        If booIsFormInitializing = True Then Return
        m_booOptionsChanged = True
    End Sub

    Private Sub ChkAutoTagTracks_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAutoTagTracks.CheckedChanged
        If booIsFormInitializing = True Then Return
        m_booOptionsChanged = True
    End Sub

    Private Sub chkKeepWaveFiles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkKeepWaveFiles.CheckedChanged
        If booIsFormInitializing = True Then Return
        m_booOptionsChanged = True
    End Sub
#End Region
#Region " ToolStripMenuItems - Tools menu: Clipboard copy, Online Help, Text Normalizer and RIP All Disc/Discs "
    ''' <summary>
    ''' Builds a fixed-width text listing 60 characters wide, matching the dashed separator. An
    ''' enabled btnRipDisc is taken as the sign that a disc has been read.
    ''' </summary>
    Private Sub tsmCopyDiscInfoToClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmCopyDiscInfoToClipboard.Click
        If btnRipDisc.Enabled = False Then
            MsgBox("The disc has not yet been read or is unavailable.")
            Exit Sub
        End If
        Dim strDiscInfo As String = ""
        ' Header width example: year "1999" and genre "Rock" give "1999, Rock" (10 characters),
        ' and RSet pads the time to 58 - 8 = 50, for a total of 60. With no year the ", " is
        ' absent, so 2 is added; e.g. "Rock" plus a 56-wide time also gives 60.
        strDiscInfo = _
            txtCDArtist.Text & ", " & _
            txtCDTitle.Text & vbCrLf & _
            IIf(txtCDYear.Text.Length > 0, txtCDYear.Text & ", ", "") & _
            cboCDGenre.Text & _
            RSet(txtTotalTime.Text, CInt(58 - (txtCDYear.Text.Length + cboCDGenre.Text.Length) + IIf(txtCDYear.Text.Length > 0, 0, 2))) & vbCrLf & _
            "------------------------------------------------------------" & vbCrLf
        ' Each track line is the number prefix plus a title that LSet pads or cuts to 50
        ' characters in all, followed by the third column right-aligned in 10. Track 1 uses "1. "
        ' (3 characters), so the title gets 47; track 10 uses "10. " (4 characters), so it gets
        ' 46.
        For i As Integer = 0 To lvDiscContents.Items.Count - 1
            strDiscInfo &= (i + 1).ToString & ". " & LSet(lvDiscContents.Items(i).SubItems(1).Text, 50 - ((i + 1).ToString & ". ").Length)
            strDiscInfo &= RSet(lvDiscContents.Items(i).SubItems(2).Text, 10) & vbCrLf

        Next
        strDiscInfo &= vbCrLf
        ' Clipboard access can fail while another process holds the clipboard, so the error is
        ' shown rather than thrown.
        Try
            Clipboard.SetDataObject(strDiscInfo)
        Catch exError As Exception
            MsgBox("Error copying to the Clipboard," & vbCrLf & exError.Message)
        End Try
    End Sub

    Private Sub tsmOnlineRipperHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmOnlineRipperHelp.Click
        ' Process.Start on a URL opens it with the system's default handler.
        Process.Start(GlbAppVars.structAppProductInfo.strProductOnlineRipperHelpURL)
    End Sub

    ''' <summary>
    ''' ProperCase capitalizes the first letter of each word and lowercases the rest, e.g. "the
    ''' BEATLES" becomes "The Beatles". Setting the artist and title raises their TextChanged
    ''' handlers, which rebuild the target path. Track titles are taken from the second column.
    ''' </summary>
    Private Sub tsmNormalizeText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmNormalizeText.Click
        Dim i As Integer = 0
        txtCDArtist.Text = StrConv(txtCDArtist.Text, VbStrConv.ProperCase)
        txtCDTitle.Text = StrConv(txtCDTitle.Text, VbStrConv.ProperCase)
        cboCDGenre.Text = StrConv(cboCDGenre.Text, VbStrConv.ProperCase)
        For Each lviTrack As Object In lvDiscContents.Items
            Dim strTrackTitle As String = lviTrack.SubItems(1).Text
            lviTrack.SubItems(1).Text = StrConv(strTrackTitle, VbStrConv.ProperCase)
            Application.DoEvents()
        Next

    End Sub

#End Region
#Region " MD5 Hash generation "

    Private Sub MD5TrackHashToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MD5TrackHashToolStripMenuItem.Click
    End Sub
    ''' <summary>
    ''' Hashes a whole file opened read-only and returns the digest as lowercase hex. If hashing
    ''' fails, the error is shown and "" is returned. Opening the stream sits outside the Try, so a
    ''' missing or locked file throws to the caller.
    ''' </summary>
    Public Function MD5CalcFile(ByVal filepath As String) As String
        ' open file (as read-only) 
        Using reader As New System.IO.FileStream(filepath, IO.FileMode.Open, IO.FileAccess.Read)
            Try
                Using md5 As New System.Security.Cryptography.MD5CryptoServiceProvider
                    Dim hash() As Byte = md5.ComputeHash(reader)
                    Dim strHex As String = ByteArrayToString(hash)
                    Return strHex

                End Using


            Catch ex As Exception
                MsgBox("Error: " & ex.Message)
            Finally
                reader.Close()
            End Try

        End Using
        Return ""

    End Function

    ''' <summary>
    ''' Produces two hex characters per byte, lowercased at the end even though X2 gives uppercase;
    ''' e.g. bytes 0x0A and 0xFF give "0aff". A 16-byte MD5 digest yields 32 characters, and the
    ''' builder's capacity is preset to that length.
    ''' </summary>
    Private Function ByteArrayToString(ByVal arrInput() As Byte) As String
        Dim sb As New System.Text.StringBuilder(arrInput.Length * 2)
        For i As Integer = 0 To arrInput.Length - 1
            sb.Append(arrInput(i).ToString("X2"))
            'hash is an array of bytes, this will
            'iterate through the byte array and
            'format each one to an uppercase hex
            'string.  if you prefer lowercase
            'call ToLower  on the string object
            'returned from the Append method
        Next

        Return sb.ToString.ToLower

    End Function

#End Region
#Region " Play audio from CD Tracks "


#Region " Audio Play button Delegates "
    Private Sub btnAudioCDPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAudioCDPlay.Click
        ' Points the shared device at the current drive by looking up m_CurrentDrive's letter in
        ' m_CDDriveLetters and passing its index to ChangeDrive. A letter that is not in the array
        ' gives -1.
        GlbAppVars.dcCDDevice.ChangeDrive(Array.IndexOf(m_CDDriveLetters, CType(Strings.Left(m_CurrentDrive, 1), Char)))
        If GlbAppVars.dcCDDevice.Status = DeviceController.CDDevice.PlayStatus.Playing Then
            GlbAppVars.dcCDDevice.Stop()
            tmrCDPlayerEvents.Enabled = False
        End If
        ' CurrentTrack is 1-based and list rows are 0-based, so the previous track's row is
        ' CurrentTrack - 1. A value of 0 means no track, and then nothing is un-highlighted.
        If GlbAppVars.dcCDDevice.CurrentTrack > 0 Then
            lvDiscContents.Items(GlbAppVars.dcCDDevice.CurrentTrack - 1).BackColor = Color.WhiteSmoke
        End If
        ' A focused row chooses the track; otherwise the device's own current track plays.
        ' iCurrPlayingTrack records the 0-based row so the timer can tell when the device moves
        ' on.
        If Not lvDiscContents.FocusedItem Is Nothing Then
            GlbAppVars.dcCDDevice.CurrentTrack = lvDiscContents.FocusedItem.Index + 1
            iCurrPlayingTrack = lvDiscContents.FocusedItem.Index
        Else
            iCurrPlayingTrack = GlbAppVars.dcCDDevice.CurrentTrack - 1
        End If
        GlbAppVars.dcCDDevice.Play()
        ' The progress bar's range is the track length in seconds, so its value is the playing
        ' position in seconds.
        tbAudioProgress.Maximum = GlbAppVars.dcCDDevice.TrackDurationSeconds
        tmrCDPlayerEvents.Enabled = True
        tbAudioProgress.Enabled = True
        lblPlayCDCurrTrackPos.Visible = True
        If GlbAppVars.dcCDDevice.CurrentTrack > 0 Then
            lvDiscContents.Items(GlbAppVars.dcCDDevice.CurrentTrack - 1).BackColor = Color.LightBlue
            lvDiscContents.Items(GlbAppVars.dcCDDevice.CurrentTrack - 1).Focused = True
        End If
    End Sub
#Region " btnAudioCDStop_Click "
    Private Sub btnAudioCDStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAudioCDStop.Click
        ' Stop acts only when the status is anything other than ReadyToPlay. It resets the
        ' progress bar and position label and un-highlights the current row.
        If GlbAppVars.dcCDDevice.Status <> DeviceController.CDDevice.PlayStatus.ReadyToPlay Then
            GlbAppVars.dcCDDevice.Stop()
            tmrCDPlayerEvents.Enabled = False
            tbAudioProgress.Enabled = False
            tbAudioProgress.Value = 0
            lblPlayCDCurrTrackPos.Text = "00:00:00"
            lblPlayCDCurrTrackPos.Visible = False
            lvDiscContents.Items(GlbAppVars.dcCDDevice.CurrentTrack - 1).BackColor = Color.WhiteSmoke
        End If
    End Sub
#End Region
#Region " btnAudioCDNext_Click "
    ''' <summary>
    ''' If nothing is playing, playback starts first so that Next moves within a running session.
    ''' The old row is un-highlighted before Next, and the new row is highlighted and focused after
    ''' it, using the 1-based track number each time.
    ''' </summary>
    Private Sub btnAudioCDNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAudioCDNext.Click
        If GlbAppVars.dcCDDevice.Status = DeviceController.CDDevice.PlayStatus.ReadyToPlay Then
            GlbAppVars.dcCDDevice.Play()
            tbAudioProgress.Maximum = GlbAppVars.dcCDDevice.TrackDurationSeconds
            tmrCDPlayerEvents.Enabled = True
            tbAudioProgress.Enabled = True
            lblPlayCDCurrTrackPos.Visible = True
        End If
        lvDiscContents.Items(GlbAppVars.dcCDDevice.CurrentTrack - 1).BackColor = Color.WhiteSmoke
        GlbAppVars.dcCDDevice.Next()
        lvDiscContents.Items(GlbAppVars.dcCDDevice.CurrentTrack - 1).BackColor = Color.LightBlue
        lvDiscContents.Items(GlbAppVars.dcCDDevice.CurrentTrack - 1).Focused = True
    End Sub
#End Region
#Region " btnAudioCDPrev_Click "
    ''' <summary>
    ''' Mirrors the Next handler, using Previous instead.
    ''' </summary>
    Private Sub btnAudioCDPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAudioCDPrev.Click
        If GlbAppVars.dcCDDevice.Status = DeviceController.CDDevice.PlayStatus.ReadyToPlay Then
            GlbAppVars.dcCDDevice.Play()
            tbAudioProgress.Maximum = GlbAppVars.dcCDDevice.TrackDurationSeconds
            tmrCDPlayerEvents.Enabled = True
            tbAudioProgress.Enabled = True
            lblPlayCDCurrTrackPos.Visible = True
        End If
        lvDiscContents.Items(GlbAppVars.dcCDDevice.CurrentTrack - 1).BackColor = Color.WhiteSmoke
        GlbAppVars.dcCDDevice.Previous()
        lvDiscContents.Items(GlbAppVars.dcCDDevice.CurrentTrack - 1).BackColor = Color.LightBlue
        lvDiscContents.Items(GlbAppVars.dcCDDevice.CurrentTrack - 1).Focused = True
    End Sub
#End Region
#Region " btnAudioCDItemUnCheck_Click "
    ''' <summary>
    ''' Acts only on the focused row; with no focused row, nothing changes.
    ''' </summary>
    Private Sub btnAudioCDItemUnCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAudioCDItemUnCheck.Click
        If lvDiscContents.FocusedItem Is Nothing Then Exit Sub
        lvDiscContents.Items(lvDiscContents.FocusedItem.Index).Checked = False
    End Sub
#End Region
#End Region
#Region " lvDiscContents_ItemCheck "
    ''' <summary>
    ''' Any check-box change removes focus from the focused row, so that row no longer chooses the
    ''' track when Play is pressed.
    ''' </summary>
    Private Sub lvDiscContents_CheckChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvDiscContents.ItemCheck
        If Not lvDiscContents.FocusedItem Is Nothing Then
            lvDiscContents.Items(lvDiscContents.FocusedItem.Index).Focused = False
        End If
    End Sub
#End Region
#Region " tbAudioProgress_Scroll & tbAudioProgress_MouseUp "
    ''' <summary>
    ''' While the user drags the progress bar, booIsTrackBarScolling stops the timer from
    ''' overwriting the thumb position.
    ''' </summary>
    Private Sub tbAudioProgress_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbAudioProgress.Scroll
        booIsTrackBarScolling = True
    End Sub

    ''' <summary>
    ''' On release, the device seeks to the bar's value in seconds, and only then is the flag
    ''' cleared so timer updates resume. This order keeps the timer from moving the thumb back
    ''' before the seek.
    ''' </summary>
    Private Sub tbAudioProgress_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbAudioProgress.MouseUp
        Application.DoEvents()
        GlbAppVars.dcCDDevice.MovePosition(tbAudioProgress.Value)
        Application.DoEvents()
        booIsTrackBarScolling = False
    End Sub
#End Region
#Region " tmrCDPlayerEvents_Tick "
    ''' <summary>
    ''' Polls the device. A track number that differs from iCurrPlayingTrack + 1 means playback
    ''' moved on, so the highlight follows, but rows are repainted only while the track number is
    ''' within TotalTracks. iCurrPlayingTrack is updated either way.
    ''' </summary>
    Private Sub tmrCDPlayerEvents_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrCDPlayerEvents.Tick
        'Update track info during play sessions
        If iCurrPlayingTrack + 1 <> GlbAppVars.dcCDDevice.CurrentTrack Then
            If GlbAppVars.dcCDDevice.CurrentTrack <= GlbAppVars.dcCDDevice.TotalTracks Then
                lvDiscContents.Items(iCurrPlayingTrack).BackColor = Color.WhiteSmoke
                lvDiscContents.Items(GlbAppVars.dcCDDevice.CurrentTrack - 1).BackColor = Color.LightBlue
                lvDiscContents.Items(GlbAppVars.dcCDDevice.CurrentTrack - 1).Focused = True
            End If
            iCurrPlayingTrack = GlbAppVars.dcCDDevice.CurrentTrack - 1
        End If
        'update tracker
        If Not booIsTrackBarScolling Then
            If tbAudioProgress.Maximum <> GlbAppVars.dcCDDevice.TrackDurationSeconds Then tbAudioProgress.Maximum = GlbAppVars.dcCDDevice.TrackDurationSeconds
            If GlbAppVars.dcCDDevice.TrackPositionSeconds <= tbAudioProgress.Maximum Then
                tbAudioProgress.Value = GlbAppVars.dcCDDevice.TrackPositionSeconds
                lblPlayCDCurrTrackPos.Text = GlbAppVars.dcCDDevice.TrackPosition
            End If

        End If
    End Sub
#End Region
#End Region
#Region "chkCreateM3uPlaylist_CheckedChanged"
    Private Sub chkCreateM3uPlaylist_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCreateM3uPlaylist.CheckedChanged
        If booIsFormInitializing = True Then Exit Sub
        m_booOptionsChanged = True
    End Sub
#End Region
#Region " Non-UI Helper function:  AdviseFreeDbEntryMissing() "
    ''' <summary>
    ''' Shows a one-button notice built from the yes/no dialog: OK is hidden and Cancel is relabeled
    ''' "Ok". The parameter hides the don't-show-again box. When that box is checked on closing, the
    ''' booAdviseFreeDbEntryMissing preference is set to False.
    ''' </summary>
    Private Sub AdviseFreeDbEntryMissing(ByVal booSupressDontShowAgain As Boolean)
        'Inform user that the disc he/she is trying to rip was not located
        'in the FreeDb public music lookup service
        '
        Dim dlgConfirmation As New dlgYesNoConfirm
        Dim userSelection As DialogResult = New DialogResult
        Dim booCanShowMsg As Boolean = False
        If booSupressDontShowAgain = True Then
            dlgConfirmation.chkDontAskAgain.Visible = False
        End If
        dlgConfirmation.txtConfirmText.Text = "The Disc was not found using the FreeDb music lookup service. " & _
            "When you finish ripping this and other discs, you can try using the " & _
            "'Auto-Lookup Tags' feature in the main tagging window to get " & _
            "tag information for the files that were ripped."
        dlgConfirmation.Text = "FreeDb music lookup Advisory"
        dlgConfirmation.Cancel_Button.Visible = True
        dlgConfirmation.Cancel_Button.Text = "Ok"
        dlgConfirmation.OK_Button.Visible = False
        dlgConfirmation.chkDontAskAgain.Text = "Don't advise me again"
        dlgConfirmation.ShowDialog()
        If dlgConfirmation.chkDontAskAgain.Checked = True Then
            GlbAppVars.structPreferences.booAdviseFreeDbEntryMissing = False
        End If
    End Sub
#End Region
#Region " btnNormalizeText_Click "
    ''' <summary>
    ''' Applies the same proper-case conversion as the Tools menu item, with a wait cursor during
    ''' the work and a status message when it finishes. DoEvents after each track keeps the list
    ''' repainting during the loop.
    ''' </summary>
    Private Sub btnNormalizeText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNormalizeText.Click
        Dim strNormalized As String = ""
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Application.DoEvents()
        strNormalized = txtCDArtist.Text
        txtCDArtist.Text = StrConv(strNormalized, VbStrConv.ProperCase)
        strNormalized = txtCDTitle.Text
        txtCDTitle.Text = StrConv(strNormalized, VbStrConv.ProperCase)
        strNormalized = cboCDGenre.Text
        cboCDGenre.Text = StrConv(strNormalized, VbStrConv.ProperCase)
        Application.DoEvents()
        Dim lviNextTrack As Object
        For Each lviNextTrack In lvDiscContents.Items
            strNormalized = lviNextTrack.SubItems(1).Text
            lviNextTrack.SubItems(1).Text = StrConv(strNormalized, VbStrConv.ProperCase)
            Application.DoEvents()
        Next
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        tsLblStatus.Text = "Text Normalization complete."
        Application.DoEvents()

    End Sub
#End Region

#End Region

#Region " Private Properties "
#End Region

End Class
#End Region
#End Region
