Imports System.IO
Imports MP3Info.FileSearch

Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

    Private booStopAddingFolder As Boolean

    '*-----------------------------------------------------------------------------------------'
    Private Sub frmMainForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim strUpdateFile As String = ""
        Dim strRevFile As String = ""

        ' These startup dialogs are modal and appear in this order: EULA, change log, quarantine
        ' prompt, first-use help.
        If (structPreferences.booDisplayEULA = True) Then
            DisplayAppEULA(False)
        End If

        ' Is this 1st time the program ran after an upgrade - display changelog
        strUpdateFile = GlbApplicationDataStore & "\" & _
                      GlbAppVars.structAppProductInfo.strUpdateDestinationPath & "\Update.txt"
        ' Dir returns an empty string when the file is missing, so Len > 0 means Update.txt
        ' exists. Its presence shows Revision.txt from the program folder, not Update.txt itself.
        If (Len(Dir(strUpdateFile, FileAttribute.Normal)) > 0) Then
            DisplayChangeLog(False)
            ' Enable history menu button
            strRevFile = GlbApplicationDataStore & "\" & _
                        GlbAppVars.structAppProductInfo.strUpdateDestinationPath & "\History.txt"
            If (Len(Dir(strRevFile, FileAttribute.Normal)) > 0) Then
                ' The history menu is enabled only when both Update.txt and History.txt exist.
                mnuItmHelpRevisionHistory.Enabled = True
            End If
        End If

        ' Set quanrine path if not set
        If (structPreferences.strIoItemQuarantinePath = "" And _
            structPreferences.booAskSetQuarantinePath = True) Then
            ' The user is asked only when no quarantine folder is set and the question has not
            ' been turned off.
            SetQuarantinePath(False)
        End If

        ' Display 1st use help popup
        If (structPreferences.booDisplay1stUseHelp) Then
            ' Display1stUseHelp clears booDisplay1stUseHelp itself, so the popup shows once per
            ' saved preference.
            Display1stUseHelp()
        End If

    End Sub

    '*-----------------------------------------------------------------------------------------'
    Private Sub DisplayChangeLog(ByVal booShowHistory As Boolean)
        ' FileOpen raises an error when the file is missing, and nothing in this method catches
        ' it.
        Dim iFileHandle As Integer = FreeFile()
        Dim strRevisionText As String = ""


        If (booShowHistory) Then
            FileOpen(iFileHandle, GlbApplicationDataStore & "\" & _
                      GlbAppVars.structAppProductInfo.strUpdateDestinationPath & "\History.txt", _
                     OpenMode.Input)
            'Set file pointer to beginning of the file.
            'Loop thru the file and read all text into the variable strOurRevisionText
            Do While EOF(iFileHandle) <> True
                ' LineInput drops the line ending, so NewLine is added back. The text always ends
                ' with one extra line break.
                strRevisionText = strRevisionText & LineInput(iFileHandle) & ControlChars.NewLine
            Loop
            FileClose(iFileHandle)

            ' Display Changes Dialog Form
            Dim frmDefaultInstance As New frmChangeLog()
            frmDefaultInstance.txtRevisionText.Text = strRevisionText
            ' True marks the full History.txt from the application data folder. False marks
            ' Revision.txt beside the program.
            frmDefaultInstance.booShowRevisionHistory = True
            frmDefaultInstance.ShowDialog()
        Else
            FileOpen(iFileHandle, Application.StartupPath & "\Revision.txt", OpenMode.Input)
            'Set file pointer to beginning of the file.
            'Loop thru the file and read all text into the variable strOurRevisionText
            Do While EOF(iFileHandle) <> True
                strRevisionText = strRevisionText & LineInput(iFileHandle) & ControlChars.NewLine
            Loop
            FileClose(iFileHandle)

            ' Display Changes Dialog Form
            Dim frmDefaultInstance As New frmChangeLog()
            frmDefaultInstance.txtRevisionText.Text = strRevisionText
            frmDefaultInstance.booShowRevisionHistory = False
            frmDefaultInstance.ShowDialog()
        End If

    End Sub

    '*-----------------------------------------------------------------------------------------'
    Private Sub frmMainForm_WindowStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Resize also fires while the form is being built. Returning early keeps those events from
        ' overwriting the saved window state.
        If (GlbAppVars.GlbMainFormInitComplete = False) Then
            Exit Sub
        End If

        If Me.WindowState = FormWindowState.Maximized Then
            GlbAppVars.structAppWindowPreferences.boofrmMainFormIsMaximized = True
        Else
            GlbAppVars.structAppWindowPreferences.boofrmMainFormIsMaximized = False
        End If
        ' Minimized and Normal set the minimized flag. Maximized leaves it as it was.
        If Me.WindowState = FormWindowState.Minimized Then
            GlbAppVars.structAppWindowPreferences.boofrmMainFormIsMinimized = True
        ElseIf Me.WindowState = FormWindowState.Normal Then
            GlbAppVars.structAppWindowPreferences.boofrmMainFormIsMinimized = False
        End If

    End Sub

    '*-----------------------------------------------------------------------------------------'
    Private Sub Display1stUseHelp()
        Dim frmDefaultInstance As New dlgAdvise()
        frmDefaultInstance.Text = "Online Help Advise"
        frmDefaultInstance.chkDontAdviseAgain.Visible = False
        frmDefaultInstance.txtAdviseText.Text = "You can press the F1 function key or use the pull-down Help " & _
                        "menu option to access the online Help guide. Please be advised that Help will open in your default web browser."
        frmDefaultInstance.ShowDialog()
        ' The flag is cleared only after the dialog closes.
        structPreferences.booDisplay1stUseHelp = False
    End Sub

    '*-----------------------------------------------------------------------------------------------------------'
    Private Function SetQuarantinePath(ByVal booSupressDontShowAgain As Boolean) As Boolean
        Dim oDlgBox As dlgYesNoConfirm = New dlgYesNoConfirm
        Dim result As DialogResult = New DialogResult
        ' The function returns True only when a folder was actually chosen.
        SetQuarantinePath = False

        If (booSupressDontShowAgain) Then
            oDlgBox.chkDontAskAgain.Visible = False
        End If

        oDlgBox.txtConfirmText.Text = "There is no Quanrantine folder set. This folder is where " & _
                        "quarantined files will be moved to when using the quarantine feature. " & _
                        "The folder should exist outside of your music collection." & _
                        ControlChars.NewLine & ControlChars.NewLine & _
                        "Would you like to set the location now?"
        oDlgBox.Text = "Set Quanrantine Folder"
        oDlgBox.Cancel_Button.Text = "Skip"

        ' Show and display user response
        oDlgBox.ShowDialog()
        ' OK is the Yes answer. The Skip button goes straight to the don't-ask check below.
        If (oDlgBox.DialogResult = DialogResult.OK) Then

            Dim dlgResult As DialogResult = OpenFolderDlgSelectFolder.ShowDialog()
            ' Cancelling the folder picker leaves at once, so a ticked don't-ask-again box is not
            ' saved on this path.
            If (dlgResult = Windows.Forms.DialogResult.Cancel) Then
                OpenFolderDlgSelectFolder.SelectedPath = ""
                Exit Function
            End If

            ' Did user select a folder?
            If (OpenFolderDlgSelectFolder.SelectedPath.Length > 0) Then
                GlbAppVars.structPreferences.strIoItemQuarantinePath = OpenFolderDlgSelectFolder.SelectedPath
                ' A chosen folder also stops the startup prompt.
                GlbAppVars.structPreferences.booAskSetQuarantinePath = False
                SetQuarantinePath = True
            End If
        End If

        ' Set don't ask again if needed
        If (oDlgBox.chkDontAskAgain.Checked) Then
            ' Display confirmation 
            Dim frmAdvise As New dlgAdvise()
            frmAdvise.Text = "Quarantine Advise"
            frmAdvise.chkDontAdviseAgain.Visible = False
            frmAdvise.txtAdviseText.Text = "You will be asked to set the quanrantine location when you " & _
                                "attempt to quarantine files. You can also set this option in the program preferences."
            ' After this the startup prompt stops, but the quarantine path stays empty.
            frmAdvise.ShowDialog()

            ' Set pref flag not to show the msg again
            GlbAppVars.structPreferences.booAskSetQuarantinePath = False
        End If

    End Function
    '*-----------------------------------------------------------------------------------------'
    Private Sub frmMainForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
                                                                            Handles Me.KeyDown
        ' Open the online help on F1
        If e.KeyCode = Keys.F1 Then
            ' Process.Start with a URL opens it in the default browser.
            System.Diagnostics.Process.Start(GlbAppVars.structAppProductInfo.strProductOnlineHelpURL)
        End If

        ' Check if this is a cancel request to stop MusicIP from looking up tracks
        If m_booIsMusicIPLookingUpTracks = True Then
            If e.KeyCode = Keys.Escape Then
                Try
                    ' Pid is set, check for process handle, and if process is open in memory
                    If Not objMusicIPProcess Is Nothing Then
                        statMainForm.Text = "Stopping Online Lookup..."
                        ' DoEvents lets the status text paint before the process is killed.
                        Application.DoEvents()

                        objMusicIPProcess.Kill()
                        objMusicIPProcess.Close()
                        objMusicIPProcess.Dispose()
                        objMusicIPProcess = Nothing

                        statMainForm.Text = ""
                        Application.DoEvents()
                    End If
                Catch ex As Exception
                    statMainForm.Text = "Error freeing resource: " & ex.Message
                    Application.DoEvents()
                End Try

                ' Set a message letting the user know that the application is attempting to cancel
                m_booCancelMusicIPLookingUpTracks = True
                ' The cancel flag is set even when Kill failed or no process was held, so the
                ' lookup still sees the request. Leaving here keeps this Escape from also reaching
                ' the playback stop below.
                Exit Sub
            End If
        End If

        If ListViewPlayList.Focused = True Then
            ' Ctrl+Z undoes only while the list has focus.
            If e.KeyCode = Keys.Z And e.Control = True Then
                UndoItemChanges()
            End If

            If e.KeyCode = Keys.Enter And e.Control = False Then
                ' Play track
                If ListViewPlayList.Items.Count = 0 Then
                    Exit Sub
                End If

                ' Set 1st time icon?
                If structPreferences.booShowAudioPanel1stUse = True Then
                    ShowAudioPanel(True)
                    mnuViewAudioPlayback.Checked = True     ' Set to checked after 1st use window is closed
                    structPreferences.booShowAudioPanel1stUse = False       ' Set to false so user won't see msg again
                Else
                    If mnuViewAudioPlayback.Checked = True Then
                        ShowAudioPanel(True)        ' Force update
                    End If
                End If

                ' Does my Playlist have records to play
                If ListViewPlayList.FocusedItem IsNot Nothing AndAlso ListViewPlayList.FocusedItem.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" Then
                    ' Only "File" rows play, and folder header rows are ignored. Playback starts
                    ' at position 0.
                    If PlayAudioFile(ListViewPlayList.FocusedItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text, 0) = True Then
                        btnPlayFile.Text = "Pause"
                        UpdateAudioPanelLiterals()
                        statMainForm.Text = "Playing: " & ListViewPlayList.FocusedItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text
                    Else
                        ' This tells a file that failed to play apart from audio that could never
                        ' be initialized.
                        If (GlbIsBassInitialized) Then
                            statMainForm.Text = "Problem Playing: " & ListViewPlayList.FocusedItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text
                        Else
                            statMainForm.Text = "Audio Playback could not be initialized on this machine. Check your Audio settings."
                        End If
                        btnPlayFile.Text = "Play"
                    End If
                End If
            End If

            ' Escape Key Stops Play
            If e.KeyCode = Keys.Escape Then
                PlayMp3FileStop()
                btnPlayFile.Text = "Play"
                statMainForm.Text = ""
            End If
        ElseIf tbPlayFileSlider.Focused Then
            ' Escape Key Stops Play
            If e.KeyCode = Keys.Escape Then
                PlayMp3FileStop()
                btnPlayFile.Text = "Play"
                statMainForm.Text = ""
                ListViewPlayList.Focus()
            End If
        ElseIf txtFindTextInFileList.Focused Then
            ' Look for ENTER Key to start the search
            If e.KeyCode = Keys.Enter Then
                If txtFindTextInFileList.Text.Length > 0 Then
                    btnFindTextInFileList_Click(sender, New System.EventArgs())
                End If
            End If
        Else
            e.Handled = False
        End If
    End Sub

    '*-----------------------------------------------------------------------------------------'

    '************************************************************************'
    '* UTILITY SUBROUTINES AND FUCTIONS

    '*------------------------------------------------------------------------'
    Private Sub SetAlternateButtonMouseOverColors(ByVal ctl As Control)

        ' Only direct children are walked. Buttons inside panels or group boxes need their own
        ' call with that container.
        For Each ctlFormControl As Control In ctl.Controls

            If TypeOf (ctlFormControl) Is Button Then
                AddHandler ctlFormControl.MouseEnter, New EventHandler(AddressOf MouseEnterEvent)
                AddHandler ctlFormControl.MouseLeave, New EventHandler(AddressOf MouseLeaveEvent)
            End If
        Next
    End Sub

    '*------------------------------------------------------------------------'
    Private Sub MouseEnterEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim activebutton As Control = CType(sender, Control)
        activebutton.ForeColor = Color.Black
        activebutton.BackColor = GlbAppVars.clrBtnHoverColor
        activebutton = Nothing
    End Sub

    '*------------------------------------------------------------------------'
    Private Sub MouseLeaveEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim activebutton As Control = CType(sender, Control)
        ' Set forecolor to default, backcolor to silver - buttons on main form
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
                If sender.Tag = True Then
                    activebutton.BackColor = Color.Tomato
                Else
                    activebutton.BackColor = Color.Silver
                End If
            Catch ex As Exception
                ' Chances are that user passed in wrong buttons on preferences screen
                activebutton.ForeColor = Color.FromKnownColor(KnownColor.ControlText)
                activebutton.BackColor = Color.Silver
            End Try
        Else
            activebutton.BackColor = Color.Silver
        End If

        activebutton = Nothing
    End Sub

    '*------------------------------------------------------------------------'
    Private Sub btnPlaylistAddFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPlaylistAddFolder.Click
        ' While a folder is being added, this button reads "Stop!". The DoEvents calls in the add
        ' loop let this click run, and setting booStopAddingFolder makes the loop quit before its next file.
        If btnPlaylistAddFolder.Text = "Stop!" Then
            btnPlaylistAddFolder.Text = "Add Folder"
            booStopAddingFolder = True
            Exit Sub
        End If

        Dim BrowseFolder As New WinTester.FolderShell.FolderBrowser()
        Dim ipFolderChosen As DialogResult
        Dim iCount As Integer = 0
        ' Setup folderdialog boInitPath
        If Len(GlbAppVars.structPreferences.strIoLastAddItemsPath) > 0 Then
            ' A two-character path such as "D:" means the current folder on that drive. The
            ' trailing backslash makes it the drive root.
            If Len(GlbAppVars.structPreferences.strIoLastAddItemsPath) = 2 Then
                ' Add trailing \ to fix badly formed paths
                GlbAppVars.structPreferences.strIoLastAddItemsPath = GlbAppVars.structPreferences.strIoLastAddItemsPath & "\"
            End If
            ' Verify folder to default to still exists
            If Directory.Exists(GlbAppVars.structPreferences.strIoLastAddItemsPath) = False Then
                ' A saved folder that no longer exists falls back to the C:\ root.
                BrowseFolder.InitialPath = "C:\"
            Else
                BrowseFolder.InitialPath = GlbAppVars.structPreferences.strIoLastAddItemsPath
            End If
        Else
            BrowseFolder.InitialPath = "C:\"
        End If

        ' Setup folderdialog and show
        BrowseFolder.Title = "Select a Folder to Add"
        ipFolderChosen = BrowseFolder.ShowDialog()

        If ipFolderChosen <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        Dim objT As New clsFSSearch
        If Len(BrowseFolder.SelectedPath) > 0 Then
            ' Save path for next visit
            GlbAppVars.structPreferences.strIoLastAddItemsPath = BrowseFolder.SelectedPath
            statMainForm.Text = "Analyzing " & BrowseFolder.SelectedPath & "..."
            Application.DoEvents()

            ' Iterate directory and get the files
            Dim fs As New FileSearch(New DirectoryInfo(BrowseFolder.SelectedPath), "*.*", "*")
            fs.Search(Nothing, Nothing, Nothing)

            ' Setup Main Form Progress Bar
            ProgressBarMainForm.Maximum = fs.Files.Count
            ProgressBarMainForm.Visible = True
            Application.DoEvents()

            '***************************************************************
            ' Open text file that will hold errors while adding files
            Dim iOutFileHandle As Integer = FreeFile()
            ' OpenMode.Output empties the log on each run, so the size check after the loop sees
            ' only this run's read errors.
            FileOpen(iOutFileHandle, GlbApplicationDataLogs & "\ReadTagErrors.txt", OpenMode.Output)

            btnPlaylistAddFolder.Text = "Stop!"
            ' Show message on main form
            statMainForm.Text = "Adding " & BrowseFolder.SelectedPath & "..."
            ListViewPlayList.BeginUpdate()
            Dim strPrevFolder As String = ""
            Dim strFolder As String = ""
            Dim strRelFolder As String = ""
            Dim strFullFileName As String = ""
            ' Iterate thru resultset and add the files to PlayList ListView 
            For i As Integer = 0 To fs.Files.Count - 1
                ' Stop adding? 
                If booStopAddingFolder = True Then
                    ' Exit For leaves only the file loop, so after a stop the header cleanup,
                    ' EndUpdate, log close and the reset of the button and booStopAddingFolder still run.
                    Exit For
                End If

                ' Add all files to Playlist
                strFullFileName = fs.Files(i)
                strFolder = GetFilePath(strFullFileName)

                ' Only build structure if new folder (strFolder
                If strFolder <> strPrevFolder Then
                    ' Each file is compared only with the previous file's folder, so a new
                    ' RelativePath header row is added each time the folder changes. A folder
                    ' whose files reappear later in fs.Files gets a second header.
                    strPrevFolder = strFolder
                    statMainForm.Text = "Reading " & strFolder
                    strRelFolder = GetFilePath(TruncatePathAtFolder(BrowseFolder.SelectedPath, strFullFileName))
                    AddFileToFileList(True, strRelFolder, strFullFileName, chkSkipTracksWithTags.Checked)

                    Application.DoEvents()
                End If

                ' True counts as an added track. False with an empty strErrorInfo writes nothing
                ' to the log.
                If AddFileToFileList(False, strRelFolder, strFullFileName, chkSkipTracksWithTags.Checked) = True Then
                    iCount = iCount + 1
                Else
                    ' Was there an error reading the track? If so, continue
                    ' Add waring to file textfile and get next file
                    If strucMp3TagInfo.strErrorInfo <> "" Then
                        Print(iOutFileHandle, "Error: " & strFullFileName & ControlChars.NewLine)
                        Print(iOutFileHandle, strucMp3TagInfo.strErrorInfo & ControlChars.NewLine & ControlChars.NewLine)
                    End If
                End If

                ' Update Progress Bar
                ProgressBarMainForm.Value = i
                ' Value is i, from 0 to Count - 1, so it stays below Maximum = Count. With 10
                ' files the bar runs from 0 to 9.
                Application.DoEvents()
            Next i

            ' Should we remove empty
            If chkSkipTracksWithTags.Checked = True Then
                statMainForm.Text = "Finalizing..."
                Application.DoEvents()

                ' Loop thru main list to find RelativePaths that have only 1 item in it (from above "Reading" types added above) and remove that from the ListView
                For Each item As ListViewItem In New ArrayList(ListViewPlayList.Items)
                    If item.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "RelativePath" Then
                        Dim colItemsInGroup As Collection = New Collection
                        colItemsInGroup = GroupListViewItems(ListViewPlayList, item.SubItems(GetListViewColIdx(ListViewPlayList, "colRelPathGroup")).Text, True, False)
                        ' A group count of 1 is treated as a folder header with no files left
                        ' under it, so only that header row is removed. This pass runs only when
                        ' skipping tagged tracks is checked.
                        If colItemsInGroup.Count = 1 Then
                            ' Remove empty folder from ListView
                            item.Remove()

                            Application.DoEvents()
                        End If
                    End If
                Next

                statMainForm.Text = ""
            End If

            ' Update listview with data returned from 
            ListViewPlayList.EndUpdate()

            ' Finished (read errors stored in ReadTagErrors.txt - close file
            FileClose(iOutFileHandle)

            ' If errors exist, check out file and read tag reading errors
            If FileLen(GlbApplicationDataLogs & "\ReadTagErrors.txt") > 0 Then
                ipFolderChosen = MsgBox("Some file tags could not be read. Would you like to review the error log?", MsgBoxStyle.YesNo, "Read Tag Errors")
                If ipFolderChosen = Windows.Forms.DialogResult.Yes Then
                    LaunchWindowsNotePad(GlbApplicationDataLogs & "\ReadTagErrors.txt")

                End If
            End If

            Me.Cursor = Cursors.Arrow
            ProgressBarMainForm.Value = 0
            ProgressBarMainForm.Visible = False
            btnPlaylistAddFolder.Text = "Add Folder"
            ' booStopAddingFolder must be cleared here, or the next folder add would stop at its first file.
            booStopAddingFolder = False

            If (iCount > 0) Then
                statMainForm.Text = iCount & " files were added to the file list."
            Else
                statMainForm.Text = ""
            End If
            Application.DoEvents()

            ' The hint bar advances whenever the folder held files, even if none were added.
            If (fs.Files.Count > 0) Then
                iHintBarHelpPtr = 2
                iHintBarHelpHintPtr = 1
                UpdateHintBar()
            End If

            ' Cleanup
            fs = Nothing
        End If
    End Sub

    '*------------------------------------------------------------------------'
    Private Sub btnPlaylistAddFiles_Click(ByVal sender As System.Object, _
                        ByVal e As System.EventArgs) Handles btnPlaylistAddFiles.Click

        ' Set Open File dialog's initial folder
        If Len(GlbAppVars.structPreferences.strIoLastAddItemsPath) > 0 Then
            OpenFileDlgAddFiles.InitialDirectory = GlbAppVars.structPreferences.strIoLastAddItemsPath
        End If

        ' Pop the dialog
        Dim ipFileChosen As DialogResult
        ipFileChosen = OpenFileDlgAddFiles.ShowDialog()
        If (ipFileChosen = System.Windows.Forms.DialogResult.Cancel) Then
            ' The name is cleared so the next open does not start with the old file name.
            OpenFileDlgAddFiles.FileName = ""
            Exit Sub
        End If


        ' Let them catch up - button has focus right now, but is not actually pressed
        Application.DoEvents()

        ' dbNewAdds starts at 0, so when nothing is added the status text is cleared.
        Dim dbNewAdds As Integer

        ' Array of files to Open..
        If OpenFileDlgAddFiles.FileNames.Length > 0 Then
            ' Save path for next vist
            GlbAppVars.structPreferences.strIoLastAddItemsPath = GetFilePath(OpenFileDlgAddFiles.FileName)

            Me.Cursor = Cursors.WaitCursor

            Dim strFileName As String
            Dim strExt As String
            Dim strPrevFileName As String = ""
            Dim iCount As Integer
            Dim strRelFolder As String = ""

            '***************************************************************
            ' Open text file that will hold errors while adding files
            Dim iOutFileHandle As Integer = FreeFile()
            FileOpen(iOutFileHandle, GlbApplicationDataLogs & "\ReadTagErrors.txt", OpenMode.Output)

            ' Setup base path to truncate - eg., path before subdirs in file list
            strRelFolder = GetFilePath(TruncatePathAtFolder(GetFilePath(OpenFileDlgAddFiles.FileNames(0)), _
                                                            OpenFileDlgAddFiles.FileNames(0)))
            ' The header row is built once from the first picked file's folder, and every picked
            ' file is added under it. The open dialog returns files from a single folder.
            AddFileToFileList(True, strRelFolder, OpenFileDlgAddFiles.FileNames(0), _
                              chkSkipTracksWithTags.Checked)

            ' Add all files to Playlist
            For iCount = 2 To OpenFileDlgAddFiles.FileNames.Length
                ' The loop starts at 2 and reads FileNames(iCount - 1), so it handles the second
                ' file onward. The first file is added after this loop, so with three files the
                ' order is index 1, 2, then 0.
                strFileName = OpenFileDlgAddFiles.FileNames(iCount - 1)
                strExt = LCase(GetFileExtension(strFileName, 5))

                If AddFileToFileList(False, strRelFolder, strFileName, _
                                     chkSkipTracksWithTags.Checked) = True Then
                    dbNewAdds = dbNewAdds + 1
                Else
                    ' Was there an error reading the track? If so, continue - write error
                    ' Add waring to file textfile and get next file
                    If strucMp3TagInfo.strErrorInfo <> "" Then
                        Print(iOutFileHandle, "Error: " & strFileName & ControlChars.NewLine)
                        Print(iOutFileHandle, strucMp3TagInfo.strErrorInfo & ControlChars.NewLine)
                    End If
                End If
            Next

            Dim booListIsAPlaylistFile As Boolean = False
            ' The flag is always True here, so the first picked file is always added.
            booListIsAPlaylistFile = True

            If (booListIsAPlaylistFile = True) Then
                ' Process the first file in the file list
                For iCount = 1 To 1
                    strFileName = OpenFileDlgAddFiles.FileNames(iCount - 1)

                    strExt = LCase(GetFileExtension(strFileName, 5))

                    If AddFileToFileList(False, strRelFolder, strFileName, _
                                         chkSkipTracksWithTags.Checked) = True Then
                        dbNewAdds = dbNewAdds + 1
                    Else
                        ' Was there an error reading the track? If so, continue - write error()
                        ' Add waring to file textfile and get next file
                        If strucMp3TagInfo.strErrorInfo <> "" Then
                            Print(iOutFileHandle, "Error: " & strFileName & ControlChars.NewLine)
                            Print(iOutFileHandle, strucMp3TagInfo.strErrorInfo & ControlChars.NewLine)
                        End If
                    End If
                Next iCount
            End If

            ' Remember this folder for next time
            GlbAppVars.structPreferences.strIoLastAddItemsPath = GetFilePath(OpenFileDlgAddFiles.FileName)

            ' Close the error log
            FileClose(iOutFileHandle)

        End If

        If dbNewAdds > 0 Then
            statMainForm.Text = dbNewAdds & " files were Added."
        Else
            statMainForm.Text = ""
        End If

        If (dbNewAdds > 0) Then
            statMainForm.Text = dbNewAdds & " files were added to the file list."
        Else
            statMainForm.Text = ""
        End If

        ' Restore the cursor
        Me.Cursor = Cursors.Arrow

        OpenFileDlgAddFiles.FileName = ""

        FileClose(iFileHandleSearchResults)

        ' If errors exist, check out file and read tag reading errors
        If FileLen(GlbApplicationDataLogs & "\ReadTagErrors.txt") > 0 Then
            ipFileChosen = MsgBox("Some file tags could not be read. Would you like to review the error log?", _
                            MsgBoxStyle.YesNo, "Read Tag Errors")
            If ipFileChosen = Windows.Forms.DialogResult.Yes Then
                LaunchWindowsNotePad(GlbApplicationDataLogs & "\ReadTagErrors.txt")

            End If
        End If

    End Sub

    '**************************************************************'
    '** CONTEXT MENU EVENTS

    '*------------------------------------------------------------------------'
    Private Sub btnCloningOperations_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCloningOperations.Click

        ' Set menu position
        Dim menu As System.Windows.Forms.ContextMenu = Me.ctxMnuCloning
        Dim ctrl As System.Windows.Forms.Control = CType(sender, Control)
        Dim ptToolBarLoc As System.Drawing.Point = New System.Drawing.Point(sender.Left - 115, sender.Top - 60)

        menu.Show(ctrl, ptToolBarLoc)
        ' ContextMenu.Show returns after the menu closes. Focus goes back to the list so the
        ' list-only keys in KeyDown work again.
        ListViewPlayList.Focus()
    End Sub

    '*------------------------------------------------------------------------'
    Private Sub btnTrimmingOperations_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTrimmingOperations.Click
        Dim menu As System.Windows.Forms.ContextMenu = Me.ctxMnuTrimming
        Dim ctrl As System.Windows.Forms.Control = CType(sender, Control)
        Dim ptToolBarLoc As System.Drawing.Point = New System.Drawing.Point(sender.Left - 115, sender.Top - 28)

        menu.Show(ctrl, ptToolBarLoc)
        ListViewPlayList.Focus()
    End Sub

    '*------------------------------------------------------------------------'
    Private Sub btnFileManipulation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFileManipulation.Click
        Dim menu As System.Windows.Forms.ContextMenu = Me.ctxMnuFileManip
        Dim ctrl As System.Windows.Forms.Control = CType(sender, Control)
        Dim ptToolBarLoc As System.Drawing.Point = New System.Drawing.Point(sender.Left - 260, sender.Top - 60)

        menu.Show(ctrl, ptToolBarLoc)
        ListViewPlayList.Focus()
    End Sub

End Class
