#Region " Options "

Option Strict On
Option Explicit On

#End Region

#Region " Imports "

Imports System
Imports System.IO

#End Region

Partial Public Class frmRipAudioCD
    Inherits System.Windows.Forms.Form

#Region " Private Methods "

    ''' <summary>
    ''' Reads the INI into the shared preference structure, then restores the window and applies
    ''' every setting to this form's fields and controls.
    ''' </summary>
    Private Sub LoadRipperPreferences()

        LoadIni_PrefsRipper()

        ' Left and Top both default to 0 in the INI, so 0,0 without maximize is treated as a
        ' first run. A window the user really saved at exactly 0,0 is also reset here.
        If GlbAppVars.structRipAudioCDPreferences.ifrmRipAudioCDLeft = 0 And _
        GlbAppVars.structRipAudioCDPreferences.ifrmRipAudioCDTop = 0 AndAlso _
        (Not GlbAppVars.structRipAudioCDPreferences.boofrmRipAudioCDIsMaximized) Then

            ' The window is offset 10 pixels inside the main form. For example, a main form at
            ' 100,50 sized 1000x700 gives 110,60 and 980x680.
            GlbAppVars.structRipAudioCDPreferences.ifrmRipAudioCDLeft = frmMainForm.Left + 10
            GlbAppVars.structRipAudioCDPreferences.ifrmRipAudioCDTop = frmMainForm.Top + 10
            GlbAppVars.structRipAudioCDPreferences.ifrmRipAudioCDWidth = frmMainForm.Width - 20
            GlbAppVars.structRipAudioCDPreferences.ifrmRipAudioCDHeight = frmMainForm.Height - 20
            'Using these ifrmRipAudioCDLeft and ifrmRipAudioCDTop values
            'does not center the form on initial load, so force it.
            CenterToParent()
        End If

        Me.Left = GlbAppVars.structRipAudioCDPreferences.ifrmRipAudioCDLeft
        Me.Top = GlbAppVars.structRipAudioCDPreferences.ifrmRipAudioCDTop
        Me.Width = GlbAppVars.structRipAudioCDPreferences.ifrmRipAudioCDWidth
        Me.Height = GlbAppVars.structRipAudioCDPreferences.ifrmRipAudioCDHeight

        ' Maximize is applied after the size is set, so the stored size remains the restored
        ' size.
        If GlbAppVars.structRipAudioCDPreferences.boofrmRipAudioCDIsMaximized = True Then
            WindowState = FormWindowState.Maximized
        End If

        'Keep track of the IgnoreCopyRight setting
        m_IsCopyRight = GlbAppVars.structRipAudioCDPreferences.booIsCopyRight
        m_IsCRC = GlbAppVars.structRipAudioCDPreferences.booIsCRC
        m_IsOriginal = GlbAppVars.structRipAudioCDPreferences.booIsOriginal
        m_IsPrivate = GlbAppVars.structRipAudioCDPreferences.booIsPrivate
        m_IsVBREnabled = GlbAppVars.structRipAudioCDPreferences.booIsVBREnabled
        m_VBRQuality = GlbAppVars.structRipAudioCDPreferences.intVBRQuality
        m_VBRAvgBitRate = GlbAppVars.structRipAudioCDPreferences.strVBRAvgBitRate
        m_VBRMaxBitRate = GlbAppVars.structRipAudioCDPreferences.strVBRMaxBitRate
        m_VBRMethod = GlbAppVars.structRipAudioCDPreferences.strVBRMethod

        'Keep track of our base path
        m_strBasePath = GlbAppVars.structRipAudioCDPreferences.strBasePath
        ''''''''''''''''''''''''''''''''''''''
        ''         Apparently EasyBitRate is not storing/loading correctly
        ''         from the Ripper preferences ini file.
        ''''''''''''''''''''''''''''''''''''''
        m_BitRate = GlbAppVars.structRipAudioCDPreferences.strBitRate

        'Setup the CD Drives combo and the current selected drive
        cboCDDrives.Text = GlbAppVars.structRipAudioCDPreferences.strCurrentDrive

        'Set the CreateM3uPlaylist option
        chkCreateM3uPlaylist.Checked = GlbAppVars.structRipAudioCDPreferences.booCreateM3uPlaylist

        'Set the AutoEjectAfterRip option
        chkAutoEjectAfterRip.Checked = GlbAppVars.structRipAudioCDPreferences.booAutoEjectAfterRip

        'Set the AutoPrefixWithTrackNum option
        ChkAutoPrefixWithTrackNum.Checked = GlbAppVars.structRipAudioCDPreferences.booAutoPrefixWithTrackNum

        'Set the PrefixTitleFolderWithYear option
        chkPrefixTitleFolderWithYear.Checked = GlbAppVars.structRipAudioCDPreferences.booPrefixTitleFolderWithYear

        'Set the CreateFolderForArtist option
        chkCreateFolderForArtist.Checked = GlbAppVars.structRipAudioCDPreferences.booCreateFolderForArtist

        'Set the CreateFolderForCDTitle option
        chkCreateFolderForCDTitle.Checked = GlbAppVars.structRipAudioCDPreferences.booCreateFolderForCDTitle

        'Set the Mp3 Encoding option
        chkMp3EncodeEnabled.Checked = GlbAppVars.structRipAudioCDPreferences.booMp3EncodeEnabled

        'Set the Auto Tag Tracks option
        ChkAutoTagTracks.Checked = GlbAppVars.structRipAudioCDPreferences.booAutoTagTracks

        'Set the KeepWaveFiles option
        chkKeepWaveFiles.Checked = GlbAppVars.structRipAudioCDPreferences.booKeepWaveFiles

    End Sub

    ''' <summary>
    ''' The bit rate is saved from the combo's current text rather than m_BitRate.
    ''' </summary>
    Private Sub SaveRipperPreferences()

        'Keep track of the IgnoreCopyRight setting
        GlbAppVars.structRipAudioCDPreferences.booIsCopyRight = m_IsCopyRight
        GlbAppVars.structRipAudioCDPreferences.booIsCRC = m_IsCRC
        GlbAppVars.structRipAudioCDPreferences.booIsOriginal = m_IsOriginal
        GlbAppVars.structRipAudioCDPreferences.booIsPrivate = m_IsPrivate
        GlbAppVars.structRipAudioCDPreferences.booIsVBREnabled = m_IsVBREnabled
        GlbAppVars.structRipAudioCDPreferences.intVBRQuality = m_VBRQuality
        GlbAppVars.structRipAudioCDPreferences.strVBRAvgBitRate = m_VBRAvgBitRate
        GlbAppVars.structRipAudioCDPreferences.strVBRMaxBitRate = m_VBRMaxBitRate
        GlbAppVars.structRipAudioCDPreferences.strVBRMethod = m_VBRMethod

        'Keep track of our base path
        GlbAppVars.structRipAudioCDPreferences.strBasePath = m_strBasePath
        ''''''''''''''''''''''''''''''''''''''
        ''         Apparently EasyBitRate is not storing/loading correctly
        ''         from the Ripper preferences ini file.
        ''''''''''''''''''''''''''''''''''''''
        GlbAppVars.structRipAudioCDPreferences.strBitRate = cboEasyBitRate.Text

        'Store the current selected drive
        GlbAppVars.structRipAudioCDPreferences.strCurrentDrive = cboCDDrives.Text

        'Set the CreateM3uPlaylist option
        GlbAppVars.structRipAudioCDPreferences.booCreateM3uPlaylist = chkCreateM3uPlaylist.Checked

        'Set the AutoEjectAfterRip option
        GlbAppVars.structRipAudioCDPreferences.booAutoEjectAfterRip = chkAutoEjectAfterRip.Checked

        'Set the AutoPrefixWithTrackNum option
        GlbAppVars.structRipAudioCDPreferences.booAutoPrefixWithTrackNum = ChkAutoPrefixWithTrackNum.Checked

        'Set the PrefixTitleFolderWithYear option
        GlbAppVars.structRipAudioCDPreferences.booPrefixTitleFolderWithYear = chkPrefixTitleFolderWithYear.Checked

        'Set the CreateFolderForArtist option
        GlbAppVars.structRipAudioCDPreferences.booCreateFolderForArtist = chkCreateFolderForArtist.Checked

        'Set the CreateFolderForCDTitle option
        GlbAppVars.structRipAudioCDPreferences.booCreateFolderForCDTitle = chkCreateFolderForCDTitle.Checked

        'Save the Mp3EncodeEnabled option
        GlbAppVars.structRipAudioCDPreferences.booMp3EncodeEnabled = chkMp3EncodeEnabled.Checked

        'Save the AutoTagTracks option
        GlbAppVars.structRipAudioCDPreferences.booAutoTagTracks = ChkAutoTagTracks.Checked

        'Save the KeepWaveFiles option
        GlbAppVars.structRipAudioCDPreferences.booKeepWaveFiles = chkKeepWaveFiles.Checked

        ' Must come last: SaveIni_PrefsRipper writes from the shared structure filled above.
        SaveIni_PrefsRipper()

    End Sub

    Private Sub LoadIni_PrefsRipper()

        'setup and capture the options from the tag preference settings
        Dim ini As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & Preferences.strRipperIniFile)

        With GlbAppVars.structRipAudioCDPreferences

            ' Missing keys fall back to these defaults. Top and Left default to 0, which
            ' LoadRipperPreferences reads as a first run.
            .ifrmRipAudioCDWidth = ini.GetInteger("RipperForm", "Width", 800)
            .ifrmRipAudioCDHeight = ini.GetInteger("RipperForm", "Height", 533)
            .ifrmRipAudioCDTop = ini.GetInteger("RipperForm", "Top", 0)
            .ifrmRipAudioCDLeft = ini.GetInteger("RipperForm", "Left", 0)
            .boofrmRipAudioCDIsMaximized = ini.GetBoolean("RipperForm", "IsMaximized", False)

            ' The default base path is display text, not a usable folder.
            .strBasePath = ini.GetString("Paths", "BasePath", "< Click the 'Save to' button to select a destination >")
            .strCurrentDrive = ini.GetString("Paths", "CurrentDrive", "")

            '''''''''''''''''''''''''''''''''''''''''''
            ' Track Ripper options.
            .booAutoEjectAfterRip = ini.GetBoolean("Options", "AutoEjectAfterRip", False)
            .booCreateM3uPlaylist = ini.GetBoolean("Options", "CreateM3uPlaylist", False)
            .booAutoPrefixWithTrackNum = ini.GetBoolean("Options", "AutoPrefixWithTrackNum", False)
            .booPrefixTitleFolderWithYear = ini.GetBoolean("Options", "PrefixTitleFolderWithYear", False)

            .booCreateFolderForArtist = ini.GetBoolean("Options", "CreateFolderForArtist", False)
            .booCreateFolderForCDTitle = ini.GetBoolean("Options", "CreateFolderForCDTitle", False)


            '########################################
            ' database version for audio rip options
            '########################################
            .booMp3EncodeEnabled = ini.GetBoolean("Options", "Mp3EncodeEnabled", True)
            ' The bit rate is stored as text because it is copied to and from a combo box's
            ' Text.
            .strBitRate = ini.GetString("Options", "BitRate", "128")
            .booAutoTagTracks = ini.GetBoolean("Options", "AutoTagTracks", True)
            .booKeepWaveFiles = ini.GetBoolean("Options", "KeepWaveFiles", False)


            'MP3 advanced options settings
            .booIsCopyRight = ini.GetBoolean("AdvancedMP3Options", "IsCopyRight", False)
            .booIsCRC = ini.GetBoolean("AdvancedMP3Options", "IsCRC", False)
            .booIsOriginal = ini.GetBoolean("AdvancedMP3Options", "IsOriginal", True)
            .booIsPrivate = ini.GetBoolean("AdvancedMP3Options", "IsPrivate", False)
            .booIsVBREnabled = ini.GetBoolean("AdvancedMP3Options", "IsVBREnabled", False)
            .intVBRQuality = ini.GetInteger("AdvancedMP3Options", "VBRQuality", 9)
            .strVBRAvgBitRate = ini.GetString("AdvancedMP3Options", "VBRAvgBitRate", "128")
            .strVBRMaxBitRate = ini.GetString("AdvancedMP3Options", "VBRMaxBitRate", "128")
            .strVBRMethod = ini.GetString("AdvancedMP3Options", "VBRMethod", "DEFAULT")
            ' end advanced mp3 options settings

        End With

    End Sub

    ''' <summary>
    ''' Only Paths, Options and AdvancedMP3Options are written here. The RipperForm geometry
    ''' keys read by LoadIni_PrefsRipper are not written by this method.
    ''' </summary>
    Private Sub SaveIni_PrefsRipper()

        Dim ini As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & Preferences.strRipperIniFile)

        With GlbAppVars.structRipAudioCDPreferences

            ini.WriteString("Paths", "BasePath", .strBasePath)
            ini.WriteString("Paths", "CurrentDrive", .strCurrentDrive)

            ini.WriteBoolean("Options", "AutoEjectAfterRip", .booAutoEjectAfterRip)
            ini.WriteBoolean("Options", "CreateM3uPlaylist", .booCreateM3uPlaylist)
            ini.WriteBoolean("Options", "AutoPrefixWithTrackNum", .booAutoPrefixWithTrackNum)
            ini.WriteBoolean("Options", "PrefixTitleFolderWithYear", .booPrefixTitleFolderWithYear)

            ini.WriteBoolean("Options", "CreateFolderForArtist", .booCreateFolderForArtist)
            ini.WriteBoolean("Options", "CreateFolderForCDTitle", .booCreateFolderForCDTitle)

            '######################################################
            ' database version audio rip option
            '######################################################
            ini.WriteBoolean("Options", "Mp3EncodeEnabled", .booMp3EncodeEnabled)
            ini.WriteString("Options", "BitRate", .strBitRate)
            ini.WriteBoolean("Options", "AutoTagTracks", .booAutoTagTracks)
            ini.WriteBoolean("Options", "KeepWaveFiles", .booKeepWaveFiles)


            'MP3 advanced options settings
            ini.WriteBoolean("AdvancedMP3Options", "IsCopyRight", .booIsCopyRight)
            ini.WriteBoolean("AdvancedMP3Options", "IsCRC", .booIsCRC)
            ini.WriteBoolean("AdvancedMP3Options", "IsOriginal", .booIsOriginal)
            ini.WriteBoolean("AdvancedMP3Options", "IsPrivate", .booIsPrivate)
            ini.WriteBoolean("AdvancedMP3Options", "IsVBREnabled", .booIsVBREnabled)
            ini.WriteInteger("AdvancedMP3Options", "VBRQuality", .intVBRQuality)
            ini.WriteString("AdvancedMP3Options", "VBRAvgBitRate", .strVBRAvgBitRate)
            ini.WriteString("AdvancedMP3Options", "VBRMaxBitRate", .strVBRMaxBitRate)
            ini.WriteString("AdvancedMP3Options", "VBRMethod", .strVBRMethod)
            'end advanced mp3 options settings

        End With

    End Sub

#Region " AudioCD Playback"

    Private Sub btnOpenDiscTray_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpenDiscTray.Click

        tsLblStatus.Text = "Ejecting disc in drive " & m_CurrentDrive & " ..."
        UpdateEventLog(txtStatus, tsLblStatus.Text)
        ' Lets the status text repaint before the eject call, which may block.
        System.Windows.Forms.Application.DoEvents()

        'devicecontroller control
        m_drive.EjectCD()

    End Sub

    Private Sub btnCloseDiscTray_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCloseDiscTray.Click

        tsLblStatus.Text = "Closing tray for drive " & m_CurrentDrive & " ..."
        UpdateEventLog(txtStatus, tsLblStatus.Text)
        System.Windows.Forms.Application.DoEvents()

        'devicecontroller control
        If m_drive.Open(CChar(Microsoft.VisualBasic.Left(m_CurrentDrive, 1))) Then
            If Not m_drive.LoadCD() Then
                tsLblStatus.Text = "Unable to load CD Drive: " & m_CurrentDrive
            Else
                ' An exception during the readiness check is swallowed, and the rip controls
                ' keep their previous state.
                Try
                    'Check drive
                    If (m_drive.Open(CChar(Microsoft.VisualBasic.Left(m_CurrentDrive, 1)))) Then
                        ' look for cd
                        If (m_drive.IsCDReady()) Then
                            btnRipDisc.Enabled = True
                            btnNormalizeText.Enabled = True
                            btnGenerateTrackList.Enabled = True
                            pnlAudioCDPlayback.Enabled = True
                            tsLblStatus.Text = "Disc loaded."
                            UpdateEventLog(txtStatus, tsLblStatus.Text)
                        Else
                            tsLblStatus.Text = "No disc is loaded or disc cannot be read."
                            UpdateEventLog(txtStatus, tsLblStatus.Text)
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If
        Else
            tsLblStatus.Text = "Unable to access CD Drive: " & m_CurrentDrive
        End If

    End Sub

    Private Sub btnRefreshDiscTray_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshDiscTray.Click

        ' m_drive stays Nothing until a drive has been set up, so refreshing needs a loaded
        ' drive.
        If m_drive Is Nothing Then
            MsgBox("Please load an Audio CD")
            Return
        End If

        'devicecontroller control
        'first clear existing track data
        lvDiscContents.Items.Clear()
        txtCDArtist.Text = String.Empty
        txtCDTitle.Text = String.Empty
        txtCDYear.Text = String.Empty
        txtTotalTime.Text = String.Empty
        cboCDGenre.Text = String.Empty
        ' Refreshing resets the target path to the base path and discards any edited path.
        txtTargetPath.Text = m_strBasePath
        System.Windows.Forms.Application.DoEvents()
        'now reload the CD track data
        LoadCD()
    End Sub

#End Region 'Audio CD Player

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Close()

    End Sub

    Private Sub btnRipDisc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRipDisc.Click

        'Is this a new rip or are we trying to stop?
        If btnRipDisc.Text <> "Let 'er Rip!" Then

            UpdateEventLog(txtStatus, "Stopping Rip...")
            ' Stopping only raises the flag. The loop runs on the UI thread, so this click is
            ' handled only while it pumps messages, and the flag is checked only after the
            ' current track has been read.
            m_CancelRipping = True
            Return

        End If

        'verify here that the target folder has been selected
        If txtTargetPath.Text = m_DefaultPath Then

            MsgBox("Select a Target Folder by clicking the 'Save to' button.")
            Return

        End If

        'Verify that the MP3 Encode or Keep Wave Files features are turned on
        If (chkMp3EncodeEnabled.Checked = False) And (chkKeepWaveFiles.Checked = False) Then

            MsgBox("You must enable 'Encode to MP3' or 'Keep Wave Files' to do any ripping.")
            Return

        End If

        'Check that some tracks are checked off before the controls get disabled
        If lvDiscContents.CheckedItems.Count = 0 Then

            MsgBox("Check-mark some tracks to process.")
            Return

        End If

        ' variables for free space on drive
        Dim mydrive As New DriveInfo(Microsoft.VisualBasic.Left(txtTargetPath.Text, 1))

        ' The available space, value in megabytes
        Dim freeSpace As Int32 = CInt(mydrive.AvailableFreeSpace / 1024 / 1024)

        If (freeSpace < 250) Then
            MsgBox("You have less than 250 MB on the target drive." & vbCrLf & "You should free up some space before proceeding.")
            Return
        End If

        'Reset the bitrate in the wav book to the value in the cboEasyBit rate
        'We must updated the Mp3 writer bit rate since the config stores an old value.
        If chkMp3EncodeEnabled.Checked = True Then

            m_BitRate = cboEasyBitRate.Text

            ' This reaches into EditMp3Writer1 by child control names. If "tabControl1",
            ' "tabPage2" or "comboBoxBitRate" is renamed there, a lookup returns Nothing and
            ' the cast or .Text call throws.
            Dim subtobject As System.Windows.Forms.Control = Me.EditMp3Writer1.Controls("tabControl1").Controls("tabPage2")
            CType(subtobject.Controls("comboBoxBitRate"), System.Windows.Forms.ComboBox).Text = m_BitRate
            subtobject = Nothing

            ' DoApply must run after the combo is set so that Config reflects the chosen bit
            ' rate before it is captured into m_Config.
            EditMp3Writer1.DoApply()
            m_Config = CType(EditMp3Writer1.Config, Yeti.MMedia.Mp3.Mp3WriterConfig)

        End If

        'cache the target path
        m_TargetPath = txtTargetPath.Text

        'disable controls
        cboCDDrives.Enabled = False
        btnCloseDiscTray.Enabled = False
        btnOpenDiscTray.Enabled = False
        btnRefreshDiscTray.Enabled = False
        btnClose.Enabled = False

        btnSaveOptions.Enabled = False
        chkPrefixTitleFolderWithYear.Enabled = False
        chkCreateFolderForArtist.Enabled = False
        chkCreateFolderForCDTitle.Enabled = False
        ChkAutoPrefixWithTrackNum.Enabled = False
        txtTargetPath.ReadOnly = True
        btnSaveToPath.Enabled = False
        GroupBox2.Enabled = False

        txtCDArtist.ReadOnly = True
        txtCDTitle.ReadOnly = True
        txtCDYear.ReadOnly = True
        cboCDGenre.Enabled = False

        btnClearLog.Visible = False

        lblCurrentProcessPct.Visible = True
        lblOverallProcessPct.Visible = True
        ProgressBar1.Visible = True
        ProgressBar2.Visible = True

        ' From now on a click on this button is a stop request, handled at the top of this
        ' handler.
        btnRipDisc.Text = "Stop Ripping"
        System.Windows.Forms.Application.DoEvents()

        'Focus the form to get all the updated eventlog updates
        Focus()

        ' Runs synchronously and re-enables the controls itself when it finishes or is
        ' stopped.
        CopySelectedTracks()
        btnClearLog.Visible = True

    End Sub

    ' Copy the checked tracks to the default CD ripping folder
    Private Sub CopySelectedTracks()
        'Keep track of how many tracks we're going to try
        'and process
        Dim intNumberOfTracksToProcess As Integer = 0

        'Figure out how many tracks have been checked off
        For i As Integer = 1 To lvDiscContents.Items.Count
            ' The count is taken again here because this routine does its own empty check and
            ' sets the progress maximum from it.
            If lvDiscContents.Items(i - 1).Checked = True Then
                intNumberOfTracksToProcess += 1
            End If
        Next i

        'Check to see if we have any tracks checked off
        If intNumberOfTracksToProcess = 0 Then

            MsgBox("Check-mark some tracks to process.")
            Return

        End If

        'Reset the progressbar2 stop value to intNumberOfTracksToProcess
        ProgressBar2.Maximum = intNumberOfTracksToProcess

        'Startup the ripping job
        m_IsRippingInProgress = True

        UpdateEventLog(txtStatus, "")

        tsLblStatus.Text = "Starting Ripping Job for " & intNumberOfTracksToProcess & " tracks."
        UpdateEventLog(txtStatus, tsLblStatus.Text)

        Dim myDstDir As DirectoryInfo
        Dim intCounter As Integer
        Dim lngProgressBarLevel As Integer = 0
        ' Create also makes any missing parent folders of the target path.
        myDstDir = New DirectoryInfo(txtTargetPath.Text)
        If Not myDstDir.Exists Then
            myDstDir.Create()
        End If

        'Instantiate a new M3U playlist object
        Dim M3UPlaylist As New Collection
        Dim strWave As String = ""

        'Loop through all the Cd Tracks and figure out which ones need to be copied
        For intCounter = 1 To lvDiscContents.Items.Count

            If lvDiscContents.Items(intCounter - 1).Checked = True Then

                'flag this item as currently being worked on
                lvDiscContents.Items(intCounter - 1).BackColor = Color.PaleTurquoise

                ' The track number column must hold an integer, or CInt throws before any file
                ' is created.
                Dim intCDTrackId As Integer = CInt(lvDiscContents.Items(intCounter - 1).SubItems(colFileNumber.Index).Text)
                Dim strCDTrackFileName As String = CStr(lvDiscContents.Items(intCounter - 1).SubItems(colCDTrackFileName.Index).Text)
                Dim strCDTrackTitle As String = CStr(lvDiscContents.Items(intCounter - 1).SubItems(colFreeDBTrackTitle.Index).Text)
                ' The unsanitized FreeDB title is kept for the MP3 tags. Only the file name
                ' gets the cleaned or generated title.
                Dim strFreeDBTrackTitle As String = strCDTrackTitle

                'Check to see if the disc we've loaded returns non-blank titles from FreeDB
                If Len(Trim(strCDTrackTitle)) = 0 Then

                    'This disc has no titles for the tracks, so generate some to insert into the Mp3 tags
                    strCDTrackTitle = String.Format("Track{0:00}", intCDTrackId)

                Else

                    'Make sure that the track name is valid
                    strCDTrackTitle = ReplaceBadFileNameChars(strCDTrackTitle)

                End If

                Dim strTargetFileNameWav As String = ""
                Dim strTargetFileNameMp3 As String = ""
                If ChkAutoPrefixWithTrackNum.Checked Then

                    ' The {0:00} format zero-pads, so track 7 gives "07-".
                    strTargetFileNameWav = m_TargetPath & "\" & String.Format("{0:00}-", intCDTrackId) & strCDTrackTitle & ".wav"
                    strTargetFileNameMp3 = m_TargetPath & "\" & String.Format("{0:00}-", intCDTrackId) & strCDTrackTitle & ".mp3"

                Else

                    strTargetFileNameWav = m_TargetPath & "\" & strCDTrackTitle & ".wav"
                    strTargetFileNameMp3 = m_TargetPath & "\" & strCDTrackTitle & ".mp3"

                End If

                m_strCurrentCDTrack = CStr(lvDiscContents.Items(intCounter - 1).SubItems(colCDTrackFileName.Index).Text)
                If chkKeepWaveFiles.Checked Then
                    tsLblStatus.Text = "Copying: " & lvDiscContents.Items(intCounter - 1).SubItems(colCDTrackFileName.Index).Text & " ..."
                    UpdateEventLog(txtStatus, tsLblStatus.Text)
                End If
                System.Windows.Forms.Application.DoEvents()

                m_Ripping = True
                Try
                    ' The disc is locked for the read and unlocked in the outer Finally,
                    ' including on cancel or an exception.
                    m_drive.LockCD()

                    Try
                        ' setup wave format object and stream for writing
                        ' and the wavewriter used to store the binary audio data (.wav)
                        Dim waveFormat As New WaveLib.WaveFormat(44100, 16, 2)
                        Dim fsWave As Stream
                        ' FileMode.Create overwrites an existing file. Two checked tracks
                        ' whose cleaned titles match, with prefixing off, write to the same
                        ' file, and the later one replaces the earlier.
                        fsWave = New FileStream(strTargetFileNameWav, System.IO.FileMode.Create, System.IO.FileAccess.Write)

                        Try

                            m_Writer = New Yeti.MMedia.WaveWriter(fsWave, waveFormat)

                            Try
                                ' read audio data from selected track
                                ' this will fire the OnRead event which stores data to the stream
                                Dim tstart As System.DateTime = System.DateTime.Now
                                ' ReadTrack returns more than 0 on success. WriteWaveData
                                ' receives the audio while it runs, so m_Writer must exist
                                ' before this call.
                                If m_drive.ReadTrack(intCDTrackId, _
                                                    AddressOf WriteWaveData, _
                                                    AddressOf CdReadProgress) > 0 Then
                                    ' figure out how long it took
                                    Dim time_take As System.TimeSpan = System.DateTime.Now - tstart
                                    Dim rate As Double = m_drive.TrackSize(intCDTrackId) / time_take.TotalSeconds / waveFormat.nAvgBytesPerSec
                                    ' The writer and stream are closed before the WAV is
                                    ' encoded or deleted, so the file is no longer held open
                                    ' when Kill or CompressFile reach it.
                                    m_Writer.Close()
                                    fsWave.Close()

                                    ' A cancel is detected only after the whole track has been
                                    ' read. The WAV just written is deleted, along with any
                                    ' MP3 of the same name, and nothing from this track is
                                    ' encoded or added to the playlist.
                                    If (m_CancelRipping) Then
                                        'unlock the CD from the OS
                                        m_drive.UnLockCD()
                                        'Delete the wav Cd Track file
                                        If Len(Dir$(strTargetFileNameWav, FileAttribute.Normal)) > 0 Then
                                            Kill(strTargetFileNameWav)
                                        End If
                                        If Len(Dir$(strTargetFileNameMp3, FileAttribute.Normal)) > 0 Then
                                            Kill(strTargetFileNameMp3)
                                        End If
                                        lvDiscContents.Items(intCounter - 1).BackColor = Color.WhiteSmoke
                                        ' Leaving the loop here still runs every enclosing
                                        ' Finally, so the writer and stream are closed, the
                                        ' disc is unlocked and m_Ripping is cleared. The
                                        ' overall progress bar is not advanced for this track.
                                        Exit For
                                    End If

                                    'Remember the first Wav file
                                    If strWave = "" Then

                                        strWave = strTargetFileNameWav
                                        'A little hacky since this method is called for every cd track ripped
                                        SetConfigInfo(strWave)

                                    End If

                                    If chkMp3EncodeEnabled.Checked Then

                                        'Start the encoding process on the current temp file
                                        ProgressBar1.Value = 0

                                        m_strCurrentMP3Track = CStr(lvDiscContents.Items(intCounter - 1).SubItems(colFreeDBTrackTitle.Index).Text)

                                        tsLblStatus.Text = "Compressing: " & m_strCurrentMP3Track & " ..."
                                        UpdateEventLog(txtStatus, tsLblStatus.Text)
                                        System.Windows.Forms.Application.DoEvents()

                                        Dim result As Boolean = CompressFile(strTargetFileNameWav, strTargetFileNameMp3)

                                        If result Then

                                            'On a succesful ripping, write the MP3 tag info
                                            If ChkAutoTagTracks.Checked Then SaveMp3TagsForTrack(strTargetFileNameMp3, intCDTrackId, strFreeDBTrackTitle)

                                        Else

                                            lvDiscContents.Items(intCounter - 1).BackColor = Color.WhiteSmoke

                                        End If

                                        ' The WAV is removed whether or not compression
                                        ' succeeded. A failed delete is ignored and the file
                                        ' is left on disk.
                                        If chkKeepWaveFiles.Checked = False Then

                                            'Delete the wav Cd Track file
                                            Try
                                                Kill(strTargetFileNameWav)
                                            Catch ex As Exception

                                            End Try

                                        End If

                                        tsLblStatus.Text = ""
                                        System.Windows.Forms.Application.DoEvents()

                                    End If 'End ok to write mp3

                                    'Copy the Mp3 file to the M3U playlist collection
                                    If chkCreateM3uPlaylist.Checked Then

                                        ' When encoding is on, the playlist lists MP3 paths.
                                        ' Otherwise it lists WAV paths, but only if they are
                                        ' kept.
                                        If chkMp3EncodeEnabled.Checked Then

                                            M3UPlaylist.Add(strTargetFileNameMp3)

                                        ElseIf chkKeepWaveFiles.Checked Then

                                            M3UPlaylist.Add(strTargetFileNameWav)

                                        End If

                                    End If

                                Else  ' read was not successful; maybe a corrupt track from a ripped CD?
                                    ' After an unreadable track the partial WAV is removed and
                                    ' the loop goes on to the next checked track. The job is
                                    ' not stopped.
                                    m_Writer.Close()
                                    fsWave.Close()
                                    tsLblStatus.Text = String.Format("There was an error reading track {0}", intCDTrackId)
                                    UpdateEventLog(txtStatus, tsLblStatus.Text)

                                    'Delete the readwav Cd file
                                    If Len(Dir$(strTargetFileNameWav, FileAttribute.Normal)) > 0 Then
                                        Kill(strTargetFileNameWav)
                                    End If
                                    'Reset the progress bar
                                    ProgressBar1.Value = 0

                                End If 'End read check

                                ' A second cancel check catches a stop requested during a
                                ' failed read or during encoding. It ends the job after this
                                ' track's output is kept.
                                If m_CancelRipping Then
                                    ' clear the ripping flag
                                    m_Ripping = False
                                    Exit For
                                End If
                            Finally
                                m_Writer.Close()
                                m_Writer = Nothing
                            End Try
                        Finally
                            fsWave.Close()
                        End Try
                    Finally
                        'unlock the CD from the OS
                        m_drive.UnLockCD()
                    End Try
                Finally
                    m_Ripping = False
                End Try

                'increment our progressbar2 current value
                lngProgressBarLevel += 1
                ProgressBar2.Value = lngProgressBarLevel
                ' For example, with 3 tracks the label reads 33%, then 67%, then 100%.
                lblOverallProcessPct.Text = "Overall progress" & String.Format(" {0}%", CInt((100 / ProgressBar2.Maximum) * lngProgressBarLevel))

                lvDiscContents.Items(intCounter - 1).BackColor = Color.WhiteSmoke

            End If
            ' Reset on every pass, checked or not, so no track name survives into the next
            ' iteration.
            m_strCurrentCDTrack = ""
            m_strCurrentMP3Track = ""
        Next intCounter

        With ProgressBar1
            .Value = 0
        End With

        With ProgressBar2
            .Value = 0
        End With

        'reset the Current Cd Track control
        m_strCurrentCDTrack = ""
        m_strCurrentMP3Track = ""

        'reenable controls
        cboCDDrives.Enabled = True
        btnCloseDiscTray.Enabled = True
        btnOpenDiscTray.Enabled = True
        btnRefreshDiscTray.Enabled = True
        btnClose.Enabled = True

        btnSaveOptions.Enabled = True
        chkPrefixTitleFolderWithYear.Enabled = True
        chkCreateFolderForArtist.Enabled = True
        chkCreateFolderForCDTitle.Enabled = True
        ChkAutoPrefixWithTrackNum.Enabled = True
        txtTargetPath.ReadOnly = False
        btnSaveToPath.Enabled = True
        GroupBox2.Enabled = True

        btnRipDisc.Text = "Let 'er Rip!"

        txtCDArtist.ReadOnly = False
        txtCDTitle.ReadOnly = False
        txtCDYear.ReadOnly = False
        cboCDGenre.Enabled = True

        lblCurrentProcessPct.Visible = False
        lblOverallProcessPct.Visible = False
        ProgressBar1.Visible = False
        ProgressBar2.Visible = False

        'Now check to see if the process was halted by the user
        'if not, then check to see if they want to eject disc after the rip process is complete
        If (m_CancelRipping = True) Then

            m_CancelRipping = False
            tsLblStatus.Text = "Rip Stopped."
            UpdateEventLog(txtStatus, tsLblStatus.Text)

        Else


            'Now check to see if we need to create a M3U playlist file
            If chkCreateM3uPlaylist.Checked Then

                ' txtTargetPath was read-only during the rip, so this is the same folder the
                ' files were written to.
                GenerateM3uPlaylist(txtTargetPath.Text, M3UPlaylist, txtCDArtist.Text, txtCDTitle.Text)

            End If

            tsLblStatus.Text = "Finished Ripping Track(s)."
            UpdateEventLog(txtStatus, tsLblStatus.Text)
            System.Windows.Forms.Application.DoEvents()

            If chkAutoEjectAfterRip.Checked Then

                'devicecontroller control
                m_drive.EjectCD()
                tsLblStatus.Text = "Ejecting disc..."
                UpdateEventLog(txtStatus, tsLblStatus.Text)
                System.Windows.Forms.Application.DoEvents()

            End If

        End If

        'Process pending events to get all the updated eventlog updates
        System.Windows.Forms.Application.DoEvents()
        ' The in-progress flag is cleared only after every control and status update is done.
        m_IsRippingInProgress = False

    End Sub

#End Region 'Helper Routine

End Class
