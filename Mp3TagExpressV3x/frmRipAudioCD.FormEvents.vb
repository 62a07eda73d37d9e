' Runs the lifecycle of the CD ripping window. Load fills the drive, genre and bit-rate controls
' from the loaded preferences, and Shown opens the chosen drive to report whether a disc is ready.
' Resize keeps the maximized and minimized flags that closing later reads when it releases the
' drive, offers to save settings and writes window geometry to the ripper ini file. WndProc turns
' Windows device-change messages into calls to CDInserted_Event and CDRemoved_Event. The handlers
' share m_drive, booIsFormInitializing and GlbAppVars.structRipAudioCDPreferences.
Imports System.IO
Imports System.Text
Imports System.ComponentModel
Imports System.IO.Ports
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.Threading
Imports System.Math
Imports System.Xml.Serialization

Partial Public Class frmRipAudioCD
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' booIsFormInitializing stays True until the end of this method, so the Resize handler ignores
    ''' any size changes made while the controls are being filled.
    ''' </summary>
    Private Sub frmRipAudioCD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Initialize the flag that detects whether our form is initializing or has completed initialization...

        booIsFormInitializing = True

        'Read the current desktops dimensions as specified in Display Properties (screen resolution)
        m_DesktopWidth = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        ' Only the primary screen's bounds are read, so on a multi-monitor system these fields
        ' hold the primary display's resolution.
        m_DesktopHeight = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height

        'Display AssemblyName in the FormTitle

        Me.Text = GlbVars.GlbAppName & " - Rip & Tag Audio CD"

        'Set tooltips that are attached to ctl objects
        SetToolTips()
        'Add ForeColor / BackColor Mouse Enter / Leave events to group buttons

        SetAlternateButtonMouseOverColors(pnlTrayControls)
        ' Only buttons that are direct children of each container get the hover handlers; buttons
        ' nested deeper inside these panels are not wired.
        SetAlternateButtonMouseOverColors(pnlSaveToControl)
        SetAlternateButtonMouseOverColors(GroupBox2)
        SetAlternateButtonMouseOverColors(grpStatus)
        SetAlternateButtonMouseOverColors(pnlRipperControl)
        SetAlternateButtonMouseOverColors(pnlAudioCDPlayback)


        'Load ripper settings, if any...
        LoadRipperPreferences()

        'Poll the cd drives connected to the system and return the collection with details to drives in an array
        If m_CDDriveLetters Is Nothing Then
            ' The drive list is fetched only when the field is still Nothing, so an existing array
            ' is reused rather than enumerated again.
            m_CDDriveLetters = Ripper.CDDrive.GetCDDriveLetters
        End If

        'No cd drives connected / available so exit...
        If m_CDDriveLetters.Length < 1 Then
            ' Only the Else branch is skipped after Close is requested; the genre loop and
            ' bit-rate assignment below still run in this method.
            MessageBox.Show("No CD Drives exist")
            Me.Close()
        Else
            'CD Drives are available, read them and add them to the drive selection dropdown
            For i As Integer = 0 To m_CDDriveLetters.Length - 1
                ' Each letter gets a colon appended, e.g. "D" becomes "D:", the same format used
                ' for m_CurrentDrive.
                Me.cboCDDrives.Items.Add(m_CDDriveLetters(i) & ":")
            Next

            'Ok, we've had at least one drive available, lets try to set the
            'combo box to whatever drive was stored in Virtual Preferences ... Otherwise
            'Just set the combo box with the first drive enumerated...
            If Len(GlbAppVars.structRipAudioCDPreferences.strCurrentDrive) > 0 Then
                ' The saved drive is taken verbatim and is not checked against the letters just
                ' enumerated.
                m_CurrentDrive = GlbAppVars.structRipAudioCDPreferences.strCurrentDrive
            Else
                ' With letters {"D","E"} and no saved drive, m_CurrentDrive becomes "D:".
                m_CurrentDrive = m_CDDriveLetters(0) & ":"
            End If
            Me.cboCDDrives.Text = m_CurrentDrive
        End If

        ' The loop is bounded by arrGenres and tests its slots, but it adds the entry at the same
        ' index of arrGenresSorted, so the two arrays are expected to have matching length and
        ' empty positions.
        For i As Integer = 0 To GlbAppVars.arrGenres.Length - 1
            If GlbAppVars.arrGenres(i) <> vbNullString Then
                Me.cboCDGenre.Items.Add(GlbAppVars.arrGenresSorted(i))
            End If
        Next

        ' m_BitRate is shown as the bit-rate combo text, which Shown later enables or disables.
        cboEasyBitRate.Text = m_BitRate

        ' From here on, Resize events update the maximized and minimized flags.
        booIsFormInitializing = False

    End Sub

    ''' <summary>
    ''' Runs once the form is first displayed, after Load has set m_CurrentDrive.
    ''' </summary>
    Private Sub frmRipAudioCD_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        'Fix for vista PowerDVD problem. Shown event on form works best with VISTA, XP, and 2003
        'CDROM MCI handle creation in BASS is called only once on initialization per execution - after that other CDROM handles seem to be based on the MCI handle
        'Which results in drive not being released / drives seeming to be locked for no reason. this should fix the problem...

        UpdateEventLog(txtStatus, "Ready")
        tsLblStatus.Text = "Ready."
        ' DoEvents lets the status label paint before the drive open below, which may take a
        ' while.
        Windows.Forms.Application.DoEvents()

        ' This instance is kept in m_drive until FormClosing closes and unlocks it.
        m_drive = New Ripper.CDDrive

        ' Strings.Left turns "D:" into "D" for Open. Any exception from opening or checking
        ' readiness is swallowed, leaving the status at "Ready." while the control setup below
        ' still runs.
        Try
            'Open CD Drive...
            If m_drive.Open(Strings.Left(m_CurrentDrive, 1)) Then
                'ok, we have rights to the CD, try to read it

                If m_drive.IsCDReady() Then
                    ' The track list is not read automatically here; the user must press Refresh.
                    tsLblStatus.Text = "A disc exists in the drive, click the 'Refresh' button to get the track info."
                    UpdateEventLog(txtStatus, "A disc exists in the drive, " & vbNewLine & "click the 'Refresh' button to get the track info.")

                Else
                    tsLblStatus.Text = "The disc tray is open or the disc cannot be read from at this time."
                    UpdateEventLog(txtStatus, tsLblStatus.Text)

                End If

            End If

        Catch ex As Exception

        End Try

        'We need to check if MP3 encoding is enabled and assign the bit rate combo text control if it is...
        If chkMp3EncodeEnabled.Checked = True Then

            ' Bit rate, advanced settings and auto-tag apply only to MP3 encoding, so their
            ' enabled state follows the encode checkbox.
            cboEasyBitRate.Enabled = True
            btnAdvancedMp3Settings.Enabled = True
            ChkAutoTagTracks.Enabled = True

        Else

            cboEasyBitRate.Enabled = False
            btnAdvancedMp3Settings.Enabled = False
            ChkAutoTagTracks.Enabled = False


        End If

        txtTargetPath.Text = m_strBasePath

        ' Repositions the status log inside its container.
        txtStatus.Top = 20

        Me.btnSaveToPath.Focus()

    End Sub

    ''' <summary>
    ''' The drive is closed and then unlocked before any dialog appears, so the drive is not held
    ''' while the save prompt waits.
    ''' </summary>
    Private Sub frmRipAudioCD_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If m_drive IsNot Nothing Then
            m_drive.Close()
            m_drive.UnLockCD()
        End If
        m_drive = Nothing
        Dim MyIni As IniFile

        ' Asks only when m_booOptionsChanged is set. MsgBoxResult.Yes and DialogResult.Yes both
        ' have the value 6, so the CType comparison matches a Yes answer.
        If m_booOptionsChanged Then
            Dim dlgResult As DialogResult
            dlgResult = CType(MsgBox("Do you want to save your current settings?", MsgBoxStyle.YesNo), DialogResult)
            If dlgResult = DialogResult.Yes Then
                SaveRipperPreferences()
            End If
        End If

        'Window position saving to ini file
        GlbAppVars.structRipAudioCDPreferences.ifrmRipAudioCDLeft = Me.Left
        ' The current bounds are copied into the preferences struct on every close, whatever the
        ' window state.
        GlbAppVars.structRipAudioCDPreferences.ifrmRipAudioCDTop = Me.Top
        GlbAppVars.structRipAudioCDPreferences.ifrmRipAudioCDWidth = Me.Width
        GlbAppVars.structRipAudioCDPreferences.ifrmRipAudioCDHeight = Me.Height

        ' The ini path is GlbApplicationDataSettings, a backslash, then strRipperIniFile.
        MyIni = New IniFile(GlbVars.GlbApplicationDataSettings & "\" & Preferences.strRipperIniFile)

        ' Size and position are written only when the window is neither maximized nor minimized,
        ' so the ini keeps the last normal bounds; IsMaximized is written in every case.
        If GlbAppVars.structRipAudioCDPreferences.boofrmRipAudioCDIsMaximized = False And _
            GlbAppVars.structRipAudioCDPreferences.boofrmRipAudioCDIsMinimized = False Then
            MyIni.WriteInteger("RipperForm", "Width", GlbAppVars.structRipAudioCDPreferences.ifrmRipAudioCDWidth)
            MyIni.WriteInteger("RipperForm", "Height", GlbAppVars.structRipAudioCDPreferences.ifrmRipAudioCDHeight)
            MyIni.WriteInteger("RipperForm", "Top", GlbAppVars.structRipAudioCDPreferences.ifrmRipAudioCDTop)
            MyIni.WriteInteger("RipperForm", "Left", GlbAppVars.structRipAudioCDPreferences.ifrmRipAudioCDLeft)

        End If
        MyIni.WriteBoolean("RipperForm", "IsMaximized", GlbAppVars.structRipAudioCDPreferences.boofrmRipAudioCDIsMaximized)

        MyIni = Nothing

    End Sub

    ''' <summary>
    ''' Handles Resize, not WindowStateChanged, so it runs on every resize and reads WindowState
    ''' each time.
    ''' </summary>
    Private Sub frmRipAudioCD_WindowStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize

        If booIsFormInitializing = True Then
            Exit Sub
        End If

        If Me.WindowState = FormWindowState.Maximized Then

            GlbAppVars.structRipAudioCDPreferences.boofrmRipAudioCDIsMaximized = True

        Else

            GlbAppVars.structRipAudioCDPreferences.boofrmRipAudioCDIsMaximized = False

        End If
        ' The minimized flag is cleared only when the window returns to Normal; moving straight to
        ' Maximized leaves it as it was.
        If Me.WindowState = FormWindowState.Minimized Then

            GlbAppVars.structRipAudioCDPreferences.boofrmRipAudioCDIsMinimized = True

        ElseIf Me.WindowState = FormWindowState.Normal Then

            GlbAppVars.structRipAudioCDPreferences.boofrmRipAudioCDIsMinimized = False

        End If

    End Sub

    ''' <summary>
    ''' F1 opens the ripper help URL from the product info with Process.Start.
    ''' </summary>
    Private Sub frmRipAudioCD_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Windows.Forms.Keys.F1 Then
            System.Diagnostics.Process.Start(GlbAppVars.structAppProductInfo.strProductOnlineRipperHelpURL)
        End If
    End Sub

    'Routine to handle Windows message
    Protected Overrides Sub WndProc(ByRef m As Message)
        Dim iDeviceEvent As Integer
        Dim qq As IntPtr
        Dim strArrivedDrive As String
        Dim strRemovedDrive As String
        Const WM_DEVICECHANGE As Integer = &H219        'Device change event
        Const DBT_DEVICEARRIVAL As Integer = &H8000     'Device has been added
        Const DBT_DEVICEQUERYREMOVE As Integer = &H8001 'Request to remove a device
        Const DBT_DEVICEQUERYREMOVEFAILED As Integer = &H8002  'Remove failed
        Const DBT_DEVICEREMOVEPENDING As Integer = &H8003  'About to remove device
        Const DBT_DEVICEREMOVECOMPLETE As Integer = &H8004  'Device removed
        'Watch for messages
        Select Case m.Msg
            Case WM_DEVICECHANGE
                'Something has been inserted or removed
                'Get parm type ffrom w parm
                qq = m.WParam
                ' For WM_DEVICECHANGE, WParam carries the DBT event code that selects the case
                ' below.
                iDeviceEvent = qq.ToInt32
                Select Case iDeviceEvent
                    Case DBT_DEVICEARRIVAL
                        'Device added
                        m.Msg = 0
                        ' Msg was set to 0 just above, so the base WndProc at the end receives
                        ' message 0 rather than the device change. Only the first character of the
                        ' returned drive string is passed on as the drive letter.
                        strArrivedDrive = GlobalFunctions.GetDeviceMediaChangedEventData(m, iDeviceEvent)
                        CDInserted_Event(Strings.Left(strArrivedDrive, 1))

                    ' Query-remove and its failure are not acted on and fall through to base
                    ' processing.
                    Case DBT_DEVICEQUERYREMOVE

                    Case DBT_DEVICEQUERYREMOVEFAILED

                    Case DBT_DEVICEREMOVEPENDING
                        'Device currently being removed
                        'Disk is currently bein ejected here
                        Me.tsLblStatus.Text = "Disk Ejecting in Drive " & Strings.Left(GlobalFunctions.GetDeviceMediaChangedEventData(m, iDeviceEvent), 1) & " ..."
                        ' DoEvents repaints the status label while the disc is still ejecting.
                        Application.DoEvents()
                    Case DBT_DEVICEREMOVECOMPLETE
                        'Device removal is completed
                        m.Msg = 0
                        strRemovedDrive = GlobalFunctions.GetDeviceMediaChangedEventData(m, iDeviceEvent)
                        CDRemoved_Event(Strings.Left(strRemovedDrive, 1))
                End Select

            ' For MessageID the reply is set to 1 and the method returns without calling the base
            ' WndProc.
            Case MessageID
                m.Result = New IntPtr(1) 'true
                Exit Sub

        End Select
        MyBase.WndProc(m)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Each tooltip is attached once, from Load.
    ''' </summary>
    Private Sub SetToolTips()
        ToolTipRipAudioCDForm.SetToolTip(cboCDDrives, "Selects the CD-ROM/DVD Drive to extract from.")
        ToolTipRipAudioCDForm.SetToolTip(btnCloseDiscTray, "Closes the CD-ROM/DVD tray and attempts to read its contents.")
        ToolTipRipAudioCDForm.SetToolTip(btnOpenDiscTray, "Ejects the CD-ROM/DVD tray.")
        ToolTipRipAudioCDForm.SetToolTip(btnRefreshDiscTray, "Re-reads the disc in the CD-ROM/DVD drive and attempts to download the CD information.")
        ToolTipRipAudioCDForm.SetToolTip(btnSaveToPath, "Specify a folder to extract the audio tracks to.")
        ToolTipRipAudioCDForm.SetToolTip(ChkAutoPrefixWithTrackNum, "Auto-prefixes extracted tracks with the track number extracted from the audio disc.")
        ToolTipRipAudioCDForm.SetToolTip(chkPrefixTitleFolderWithYear, "Prefixes the appended artist folder (if enabled) with the year of the disc.")
        ToolTipRipAudioCDForm.SetToolTip(txtTargetPath, "This is the destination for the extracted files.")
        ToolTipRipAudioCDForm.SetToolTip(chkCreateFolderForArtist, "If enabled, creates a folder named after the artist name.")
        ToolTipRipAudioCDForm.SetToolTip(chkCreateFolderForCDTitle, "If enabled, creates a folder named after the CD Title. If 'Create Folder for Artist' is enabled, then this folder will be created within the Artist folder.")
        ToolTipRipAudioCDForm.SetToolTip(txtCDArtist, "This is the Artist name that will be inserted into the finished tracks.")
        ToolTipRipAudioCDForm.SetToolTip(cboCDGenre, "This is the Genre name that will be inserted into the finished tracks.")
        ToolTipRipAudioCDForm.SetToolTip(txtCDTitle, "This is the CD Title that will be inserted into the finished tracks.")
        ToolTipRipAudioCDForm.SetToolTip(txtCDYear, "This is the CD Year that will be inserted into the finished tracks.")
        ToolTipRipAudioCDForm.SetToolTip(txtTotalTime, "This is the total time for all tracks on the disc.")
        ToolTipRipAudioCDForm.SetToolTip(chkMp3EncodeEnabled, "When enabled, will convert the tracks extracted from the disc into MP3 format. Auto-Tagging is used in conjunction with this feature.")
        ToolTipRipAudioCDForm.SetToolTip(ChkAutoTagTracks, "When enabled, will insert the Artist, Album, Year, Genre, and Track Title(s) into the tags for tracks converted to MP3 format.")
        ToolTipRipAudioCDForm.SetToolTip(chkKeepWaveFiles, "When enabled, will keep copies of wave files extracted from the disc.")
        ToolTipRipAudioCDForm.SetToolTip(cboEasyBitRate, "Specify the Bit-Rate to use. 128 is the default. 192 should be used for near-CD quality.")
        ToolTipRipAudioCDForm.SetToolTip(btnAdvancedMp3Settings, "Advanced MP3 encoding options.")
        ToolTipRipAudioCDForm.SetToolTip(btnRipDisc, "Start the track extraction (Ripping) process.")
        ToolTipRipAudioCDForm.SetToolTip(btnSaveOptions, "Save the current options for the next use.")
        ToolTipRipAudioCDForm.SetToolTip(btnClose, "Closes this window.")
        ToolTipRipAudioCDForm.SetToolTip(txtStatus, "A status log that displays a history of events.")
        ToolTipRipAudioCDForm.SetToolTip(btnClearLog, "Clears the Status log")
        ToolTipRipAudioCDForm.SetToolTip(chkAutoEjectAfterRip, "Automatically ejects the disc when ripping is complete.")
        ToolTipRipAudioCDForm.SetToolTip(chkCreateM3uPlaylist, "Creates a playlist of the ripped tracks in the target folder.")
        ToolTipRipAudioCDForm.SetToolTip(btnAudioCDPlay, "Plays the disc")
        ToolTipRipAudioCDForm.SetToolTip(btnAudioCDStop, "Stops playback of the disc")
        ToolTipRipAudioCDForm.SetToolTip(btnAudioCDNext, "Plays the next track")
        ToolTipRipAudioCDForm.SetToolTip(btnAudioCDPrev, "Plays the previous track")
        ToolTipRipAudioCDForm.SetToolTip(btnAudioCDItemUnCheck, "Un-checks the current track")
        ToolTipRipAudioCDForm.SetToolTip(btnNormalizeText, "Sets all text for the disc in proper form. Eg: 'SOMETIMES' becomes 'Sometimes'")
        ToolTipRipAudioCDForm.SetToolTip(btnGenerateTrackList, "Generates a summary and track list for the disc and opens it in Notepad.")

    End Sub


    'Set custom events for buttons
    Private Sub SetAlternateButtonMouseOverColors(ByVal ctl As Control)
        ' Walks only the immediate Controls collection of the given container. Each call adds
        ' another pair of handlers, so calling it twice for a panel would run both handlers twice.
        Dim ctlFormControl As Control
        For Each ctlFormControl In ctl.Controls
            If TypeOf ctlFormControl Is Button Then
                AddHandler ctlFormControl.MouseEnter, AddressOf MouseEnterEvent
                AddHandler ctlFormControl.MouseLeave, AddressOf MouseLeaveEvent
            End If
        Next
    End Sub

    ''' <summary>
    ''' Every hooked button turns black on the application hover colour, whatever its text.
    ''' </summary>
    Private Sub MouseEnterEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim activebutton As Control = CType(sender, Control)
        activebutton.ForeColor = Color.Black
        activebutton.BackColor = GlbAppVars.clrBtnHoverColor
        activebutton = Nothing
    End Sub


    Private Sub MouseLeaveEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim activebutton As Control = CType(sender, Control)
        ' sender is an untyped Object here, so Text and Tag are resolved at run time. Save and
        ' Apply get normal text colour and turn green when Tag converts to True; if Tag cannot
        ' convert to Boolean, the Catch sets them to silver.
        If sender.Text = "Save" Or sender.Text = "Apply" Then
            activebutton.ForeColor = Color.FromKnownColor(KnownColor.ControlText)
            Try
                If sender.Tag Then
                    activebutton.BackColor = Color.MediumSeaGreen
                End If
            Catch ex As Exception
                activebutton.BackColor = Color.Silver
            End Try
        ElseIf sender.Text = "Cancel" Then
            Try
                ' Cancel turns tomato when Tag converts to True and silver otherwise; a Tag that
                ' cannot convert falls into the Catch, which resets both colours.
                If sender.Tag = True Then
                    activebutton.BackColor = Color.Tomato
                Else
                    activebutton.BackColor = Color.Silver
                End If
            Catch ex As Exception
                activebutton.ForeColor = Color.FromKnownColor(KnownColor.ControlText)
                activebutton.BackColor = Color.Silver
            End Try
        Else
            ' Every other button returns to silver on mouse leave.
            activebutton.BackColor = Color.Silver
        End If
        activebutton = Nothing
    End Sub

    ''' <summary>
    ''' Read-only view of m_IsRippingInProgress for code outside the form; this member does not
    ''' change it.
    ''' </summary>
    Public ReadOnly Property IsRippingInProgress() As Boolean
        Get
            Return m_IsRippingInProgress
        End Get
    End Property

End Class
