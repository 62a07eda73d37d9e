' Restores the main window's saved layout at startup and writes it back at shutdown, and handles
' the menu and View toggles that change that layout in between. The Load handler runs global
' initialization, moves any old preferences file into the settings folder, and loads preferences.
' It then applies window bounds, list column widths and order, and panel visibility from the
' shared GlbAppVars preference structures. The View toggles hide a column by setting its width to
' 0 after stashing its real width in those same structures, so the saved width survives. The
' Closing handler runs several guards, each of which can cancel the close, then optionally shows
' an advisory dialog, copies the current layout back into the structures and calls
' SavePreferences. Option Strict Off allows the implicit Object-to-String conversion used when
' reading the registry value.
Option Strict Off
Option Explicit On

Imports System
Imports System.IO
Imports System.IO.Path
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.Win32
Imports Mp3TagExpressV3x.GlobalFunctions
Imports Mp3TagExpressV3x.AppFunctions

Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

#Region "Form Loading"

    ''' <summary>
    ''' Preferences must be loaded before anything below reads GlbAppVars, and the init-complete
    ''' flag is raised only at the very end. Column widths are applied before display order, and the
    ''' tip bar is applied before the audio panel.
    ''' </summary>
    Private Sub frmMainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With this off, controls can be touched from threads other than the UI thread without the
        ' debugger raising an InvalidOperationException.
        Control.CheckForIllegalCrossThreadCalls = False

        'add an unhandled error handler
        UnhandledExceptionManager.AddHandler(False)
        'Run initialization procedures
        MainInit.Main()
        ' Reset on every load, so the form always starts unrestricted whatever MainInit set.
        GlbAppFuncIsRestricted = False

        ' The same file name is used at both locations; only the folder differs, the executable
        ' folder versus the settings folder.
        Const DEPRECATED_USER_PREFERENCES_FILE_LOCATION As String = "UserPref.ini"
        ' Built from the execution path; it exists only if an older layout left the preferences
        ' file beside the executable.
        Dim strOldUserPrefLocation As String = GlbVars.GlbAppExecutionPath & "\" & DEPRECATED_USER_PREFERENCES_FILE_LOCATION
        Dim strNewUserPrefLocation As String = GlbVars.GlbApplicationDataSettings & "\" & DEPRECATED_USER_PREFERENCES_FILE_LOCATION

        ' Dir returns a zero-length name when nothing matches, so a positive length means the old
        ' file is present.
        If Len(Dir(strOldUserPrefLocation, FileAttribute.Normal)) > 0 Then
            ' Copy then delete acts as a move. Any failure is swallowed, and because Kill follows
            ' FileCopy inside the Try, a failed copy leaves the old file in place rather than
            ' losing it.
            Try
                FileCopy(strOldUserPrefLocation, strNewUserPrefLocation)
                Kill(strOldUserPrefLocation)
            Catch

            End Try
        End If

        ' Runs after the migration so a file moved above is already in the settings folder. Every
        ' preference read in the rest of this method depends on this call.
        Preferences.LoadPreferences()
        ' The caption is the application name plus the product version string from the shared
        ' product info.
        Text = GlbVars.GlbAppName & " " & GlbAppVars.structAppProductInfo.strProductVersion

        SetToolTips()
        ' The context is compared in lower case, so "AUDIO" matches the "audio" branch.
        InitializeCommands("AUDIO")

        'load the hintbar array
        SetHintBarArray()
        'assign the mouse-over colors
        SetAlternateButtonMouseOverColors(grpFileList)
        SetAlternateButtonMouseOverColors(grpEditing)
        SetAlternateButtonMouseOverColors(pnlTipButtons)
        SetAlternateButtonMouseOverColors(pnlAudioPlayback)

        'Sets the form to fill the screen's workable area (minus the taskbar)
        Dim rectWorkingArea As System.Drawing.Rectangle

        ' Only used for the default size below, when no saved width or height exists.
        rectWorkingArea = Screen.GetWorkingArea(rectWorkingArea) 'Gets the working area

        'Loads the form positions and window states from the user preferences...
        Me.StartPosition = FormStartPosition.Manual
        ' Left and Top are applied unconditionally, but the default branches below override them
        ' to 12 and 10 when no saved size exists.
        Me.Left = GlbAppVars.structAppWindowPreferences.ifrmMainFormLeft
        Me.Top = GlbAppVars.structAppWindowPreferences.ifrmMainFormTop
        ' A width of 0 or less means no saved layout. Example: a working area 1920 wide gives
        ' Width 1895 at Left 12, leaving a 13-pixel right margin.
        If GlbAppVars.structAppWindowPreferences.ifrmMainFormWidth > 0 Then
            Me.Width = GlbAppVars.structAppWindowPreferences.ifrmMainFormWidth
        Else
            'use the default setup
            Me.Left = 12
            Me.Width = rectWorkingArea.Width - 25
        End If

        ' Same rule for height. Example: a working area 1040 high gives Height 1020 at Top 10,
        ' leaving a 10-pixel bottom margin.
        If GlbAppVars.structAppWindowPreferences.ifrmMainFormHeight > 0 Then
            Me.Height = GlbAppVars.structAppWindowPreferences.ifrmMainFormHeight
        Else
            'use the default setup
            Me.Top = 10
            Me.Height = rectWorkingArea.Height - 20
        End If

        'then set the maximized mode if maximized
        If GlbAppVars.structAppWindowPreferences.boofrmMainFormIsMaximized = True Then
            ' Set after the normal bounds, so restoring from maximized returns the window to those
            ' bounds.
            Me.WindowState = FormWindowState.Maximized
        End If

        'Sets the column widths from user preferences...
        colRelPathGroup.Width = GlbAppVars.structPreferences.iLvColWidthRelPathGroup
        colItemType.Width = GlbAppVars.structPreferences.iLvColWidthItemType
        colFullFileName.Width = GlbAppVars.structPreferences.iLvColWidthFullFileName
        colStatus.Width = GlbAppVars.structPreferences.iLvColWidthStatus
        ' Hidden columns keep their place in the list and are only collapsed to width 0. The
        ' stored width is left untouched, so it can be restored later.
        If GlbAppVars.structPreferences.booViewOptionShowFileNames = True Then
            colFileName.Width = GlbAppVars.structPreferences.iLvColWidthFileName
        Else
            colFileName.Width = 0
        End If

        ' The seven tag columns are shown or hidden together by one preference flag.
        If GlbAppVars.structPreferences.booViewOptionShowFileTags = True Then
            colTagArtist.Width = GlbAppVars.structPreferences.iLvColWidthTagArtist
            colTagAlbum.Width = GlbAppVars.structPreferences.iLvColWidthTagAlbum
            colTagTrackNum.Width = GlbAppVars.structPreferences.iLvColWidthTagTrackNum
            colTagTitle.Width = GlbAppVars.structPreferences.iLvColWidthTagTitle
            colTagYear.Width = GlbAppVars.structPreferences.iLvColWidthTagYear
            colTagGenre.Width = GlbAppVars.structPreferences.iLvColWidthTagGenre
            colTagV2Genre.Width = GlbAppVars.structPreferences.iLvColWidthTagV2Genre
        Else
            'set to 0
            colTagArtist.Width = 0
            colTagAlbum.Width = 0
            colTagTrackNum.Width = 0
            colTagTitle.Width = 0
            colTagYear.Width = 0
            colTagGenre.Width = 0
            colTagV2Genre.Width = 0
        End If
        ' These columns have no visibility option and always take their saved widths.
        colDuration.Width = GlbAppVars.structPreferences.iLvColWidthDuration
        colBitRate.Width = GlbAppVars.structPreferences.iLvColWidthBitRate
        colFrequency.Width = GlbAppVars.structPreferences.iLvColWidthFrequency
        colMode.Width = GlbAppVars.structPreferences.iLvColWidthMode
        colFileDate.Width = GlbAppVars.structPreferences.iLvColWidthFileDate
        colFileSize.Width = GlbAppVars.structPreferences.iLvColWidthFileSize
        colID3TagVer.Width = GlbAppVars.structPreferences.iLvColWidthID3TagVer

        ' Display positions are restored for every column, hidden ones included, because the
        ' Closing handler saves all of them.
        colRelPathGroup.DisplayIndex = GlbAppVars.structPreferences.iLvColOrderRelPathGroup
        colItemType.DisplayIndex = GlbAppVars.structPreferences.iLvColOrderItemType
        colFullFileName.DisplayIndex = GlbAppVars.structPreferences.iLvColOrderFullFileName
        colStatus.DisplayIndex = GlbAppVars.structPreferences.iLvColOrderStatus
        colFileName.DisplayIndex = GlbAppVars.structPreferences.iLvColOrderFileName
        colTagArtist.DisplayIndex = GlbAppVars.structPreferences.iLvColOrderTagArtist
        colTagAlbum.DisplayIndex = GlbAppVars.structPreferences.iLvColOrderTagAlbum
        colTagTrackNum.DisplayIndex = GlbAppVars.structPreferences.iLvColOrderTagTrackNum
        colTagTitle.DisplayIndex = GlbAppVars.structPreferences.iLvColOrderTagTitle
        colTagYear.DisplayIndex = GlbAppVars.structPreferences.iLvColOrderTagYear
        colTagGenre.DisplayIndex = GlbAppVars.structPreferences.iLvColOrderTagGenre
        colTagV2Genre.DisplayIndex = GlbAppVars.structPreferences.iLvColOrderTagV2Genre
        colDuration.DisplayIndex = GlbAppVars.structPreferences.iLvColOrderDuration
        colBitRate.DisplayIndex = GlbAppVars.structPreferences.iLvColOrderBitRate
        colFrequency.DisplayIndex = GlbAppVars.structPreferences.iLvColOrderFrequency
        colMode.DisplayIndex = GlbAppVars.structPreferences.iLvColOrderMode
        colFileDate.DisplayIndex = GlbAppVars.structPreferences.iLvColOrderFileDate
        colFileSize.DisplayIndex = GlbAppVars.structPreferences.iLvColOrderFileSize
        colID3TagVer.DisplayIndex = GlbAppVars.structPreferences.iLvColOrderID3TagVer

        'Sets the formatting of the main form...
        mnuViewShowFileNames.Checked = GlbAppVars.structPreferences.booViewOptionShowFileNames
        mnuViewShowExistingTags.Checked = GlbAppVars.structPreferences.booViewOptionShowFileTags
        mnuViewShowTipBar.Checked = GlbAppVars.structPreferences.booViewOptionShowFileTipBar
        ' Must run before ShowAudioPanel, which reads txtTipBar.Visible to size the list.
        ' ShowTipBar also writes the preference back unchanged.
        ShowTipBar(GlbAppVars.structPreferences.booViewOptionShowFileTipBar)

        mnuViewShowToolTips.Checked = GlbAppVars.structPreferences.booViewOptionShowToolTips
        ' The tooltips registered in SetToolTips are switched on or off here as a group.
        EnableToolTips(GlbAppVars.structPreferences.booViewOptionShowToolTips)

        mnuViewAudioPlayback.Checked = GlbAppVars.structPreferences.booViewOptionShowAudioPanel
        ' Last of the layout calls, so its list height overwrites the relative change that
        ' ShowTipBar made.
        ShowAudioPanel(GlbAppVars.structPreferences.booViewOptionShowAudioPanel)

        mnuViewAudioLooping.Checked = GlbAppVars.structPreferences.booViewOptionShowAudioLoopingControls
        ShowAudioLoopingControls(GlbAppVars.structPreferences.booViewOptionShowAudioLoopingControls)

        ' The revision-history menu item is enabled only when History.txt exists under the update
        ' destination in the data store. Otherwise it keeps its designer state.
        If Len(Dir(GlbVars.GlbApplicationDataStore & "\" & GlbAppVars.structAppProductInfo.strUpdateDestinationPath & "\History.txt")) > 0 Then
            mnuItmHelpRevisionHistory.Enabled = True
        End If

        ' A failed audio initialization is not fatal: loading continues and only a status-bar
        ' message is shown.
        If InitBassAudioLibrary() = False Then
            statMainForm.Text = "Could not Initialize Audio, playback will not be possible."
        End If

        'initialize the volume pointer
        tbVolume.Value = GlbAppVars.structAudioPlayback.iVolume

        ' Set only after every step above has run, so it marks a fully applied layout.
        GlbAppVars.GlbMainFormInitComplete = True
    End Sub

    ''' <summary>
    ''' Only the "audio" context wires anything; any other string leaves the commands unset. The
    ''' Delete key on the list and the remove menu item share one command object, so both run
    ''' RemoveTracksFromPlayList.
    ''' </summary>
    Private Sub InitializeCommands(ByVal strContext As String)
        'Command Pattern
        If LCase(strContext) = "audio" Then
            m_deleteFileCommand = New Command(New Command.Action(AddressOf RemoveTracksFromPlayList))
            KeyUpCommander.Connect(Keys.Delete, Me.ListViewPlayList, m_deleteFileCommand)
            MenuItemCommander.Connect(Me.mnuFileListRemoveSelectedItems, m_deleteFileCommand)
        End If
    End Sub

    ''' <summary>
    ''' The hint array is indexed by (group, hint) starting at 1. Group 1 has two hints and group 2
    ''' has four.
    ''' </summary>
    Private Sub SetHintBarArray()
        'set the hintbar array values
        arrStrHintBarHelpText(1, 1) = " Click the 'Add Folder' or the 'Add Files' buttons to add files to the list."
        arrStrHintBarHelpText(1, 2) = " Check the 'Only Tracks with No Tags' checkbox to load only files with no tags."

        arrStrHintBarHelpText(2, 1) = " Select one or more files and right-click on them for tag/file manipulation options."
        arrStrHintBarHelpText(2, 2) = " Some of the most common tasks can also be accessed by clicking the buttons in the panel above."
        arrStrHintBarHelpText(2, 3) = " Click the 'Clone Folder/Filename' button to populate Artist, Album and Title tags."
        arrStrHintBarHelpText(2, 4) = " Click the 'Edit Tag(s)' button to change the tag values for one or more files."

        ' Points at the first hint of the first group so the tip bar opens at the start.
        ' UpdateHintBar then shows it.
        iHintBarHelpPtr = 1
        iHintBarHelpHintPtr = 1
        UpdateHintBar()
    End Sub

    ''' <summary>
    ''' Registers the tooltip text once at load; whether the tips show is controlled separately
    ''' through EnableToolTips.
    ''' </summary>
    Private Sub SetToolTips()
        ToolTipMainForm.SetToolTip(btnPlaylistAddFolder, "Add an entire folder's Mp3 contents (including subfolders) to the file list.")
        ToolTipMainForm.SetToolTip(btnPlaylistAddFiles, "Add selected Mp3 files to the file list.")
        ToolTipMainForm.SetToolTip(chkSkipTracksWithTags, "When this option is enabled, only files containg no tag information will be loaded.")

        ToolTipMainForm.SetToolTip(btnSaveSelectedTags, "Save the tags for a group of selected files.")
        ToolTipMainForm.SetToolTip(btnSaveAllTags, "Save the tags for all files in the file list.")
        ToolTipMainForm.SetToolTip(btnClearList, "Clears the file list of all files.")
        ToolTipMainForm.SetToolTip(btnDefaultPlayer, "Creates a playlist and launches it in your default audio player application.")
        ToolTipMainForm.SetToolTip(btnChangeTags, "Allows you to change the Artist, Album, Year, Title, and Genre tags for one or more files.")
        ToolTipMainForm.SetToolTip(btnReNumberTracks, "Allows you to re-number the track numbers for a selected group of files.")
        ToolTipMainForm.SetToolTip(txtReNumberTrack, "Allows you to specify a track number for a specific file.")
        ToolTipMainForm.SetToolTip(btnSaveTrackNum, "Saves the specified track number for the specified file.")
        ToolTipMainForm.SetToolTip(btnCopyFromTag, "Copy a tag from Artist, Album, Year, Title, or Genre")
        ToolTipMainForm.SetToolTip(btnTrimmingOperations, "Allows you to trim unwanted characters and artist/album names from the tags and the file names of one or more files.")
        ToolTipMainForm.SetToolTip(btnPasteToTag, "Paste a tag to Artist, Album, Year, Title, or Genre for one or more files.")
        ToolTipMainForm.SetToolTip(btnCloningOperations, "Allows you to clone the folder structure and file name(s) to new tags for one or more files.")
        ToolTipMainForm.SetToolTip(btnFileManipulation, "Allows you to rename, copy, and move files.")
        ToolTipMainForm.SetToolTip(txtFindTextInFileList, "Enter something in here to search for")
        ToolTipMainForm.SetToolTip(btnFindTextInFileList, "Finds the next matching occurance of what's contained in the search for box.")
        ToolTipMainForm.SetToolTip(txtTipBar, "Displays useful tips on how to use this product.")
        ToolTipMainForm.SetToolTip(btnHelpNextTip, "Advances to the next Tip.")
        ToolTipMainForm.SetToolTip(btnHelpHideTipBar, "Hides the Search and Tip area. This can be re-enabled from the View menu.")

        ToolTipMainForm.SetToolTip(btnPlayFileLast, "Plays the previous file in the file list.")
        ToolTipMainForm.SetToolTip(btnPlayFile, "Plays the currently selected file in the file list.")
        ToolTipMainForm.SetToolTip(btnPlayFileNext, "Plays the next file in the file list.")
        ToolTipMainForm.SetToolTip(btnPlayFileStop, "Stops playback of the current playing file.")

        ToolTipMainForm.SetToolTip(btnAudioPlayBackHide, "Hides the audio playback panel. It can be re-enabled from the View menu.")
        ToolTipMainForm.SetToolTip(chkLoopAudio, "Starts looping the selected time segment of audio for the current playing file.")
        ToolTipMainForm.SetToolTip(txtAudioPlayLoopStart, "Selects a starting point for looping audio playback.")
        ToolTipMainForm.SetToolTip(txtAudioPlayLoopEnd, "Selects an ending point for looping audio playback.")
        ToolTipMainForm.SetToolTip(btnAudioPlayLoopReset, "Resets the starting and ending points for looping audio playback.")
        ToolTipMainForm.SetToolTip(lblTimePosition, "Click this to toggle between current/remaining time.")

    End Sub
#End Region

    ''' <summary>
    ''' Cancel clears the file name and exits without loading. Otherwise the chosen folder is
    ''' remembered as the next starting folder, and a False result from LoadFileList produces one
    ''' generic error message.
    ''' </summary>
    Private Sub mnuItmFileLoadList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItmFileLoadList.Click

        Dim strReadFileList As String
        Dim dlgReturnResult As DialogResult

        LoadFileDlgFileList.InitialDirectory = GlbAppVars.structPreferences.strIoOpenFileListPath
        ' Cleared before and after the dialog, so each open starts with an empty name box.
        LoadFileDlgFileList.FileName = ""

        dlgReturnResult = LoadFileDlgFileList.ShowDialog()
        If dlgReturnResult = Windows.Forms.DialogResult.Cancel Then
            LoadFileDlgFileList.FileName = ""
            Exit Sub
        End If

        ' Lets the form repaint where the dialog was before a possibly long load starts.
        Application.DoEvents()

        If LoadFileDlgFileList.FileName.Length > 0 Then
            GlbAppVars.structPreferences.strIoOpenFileListPath = GetFilePath(LoadFileDlgFileList.FileName)
            strReadFileList = LoadFileDlgFileList.FileName
            If LoadFileList(strReadFileList) = False Then
                MsgBox("There were errors loading the List")
            End If
        End If
        LoadFileDlgFileList.FileName = ""

    End Sub

    ''' <summary>
    ''' Refuses to save an empty list. Only an OK result with a non-empty name writes the list and
    ''' remembers its folder for next time.
    ''' </summary>
    Private Sub mnuItmFileSaveList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItmFileSaveList.Click
        Dim strSaveFileList As String
        Dim dlgReturnResult As DialogResult

        If ListViewPlayList.Items.Count = 0 Then
            MsgBox("The filelist is empty, there is nothing to save.")
            Exit Sub
        End If

        dlgSaveFileList.InitialDirectory = GlbAppVars.structPreferences.strIoSaveFileListPath

        dlgReturnResult = dlgSaveFileList.ShowDialog()
        If dlgReturnResult = Windows.Forms.DialogResult.OK Then
            Application.DoEvents()
            If dlgSaveFileList.FileName.Length > 0 Then
                GlbAppVars.structPreferences.strIoSaveFileListPath = GetFilePath(dlgSaveFileList.FileName)
                strSaveFileList = dlgSaveFileList.FileName
                SaveFileList(strSaveFileList, False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Menu items reuse the button handlers, so both paths behave the same.
    ''' </summary>
    Private Sub mnuItmFileAddFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItmFileAddFolder.Click
        btnPlaylistAddFolder_Click(sender, New EventArgs)
    End Sub

    Private Sub mnuItmFileAddFiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItmFileAddFiles.Click
        btnPlaylistAddFiles_Click(sender, New EventArgs)
    End Sub

    ''' <summary>
    ''' Close raises the Closing handler, so every exit guard and the preference save still apply.
    ''' </summary>
    Private Sub mnuItmFileExitApp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItmFileExitApp.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Modal, so the main form waits until the trimming options are closed.
    ''' </summary>
    Private Sub mnuItmOptionsTrimCharacters_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItmOptionsTrimCharacters.Click
        Dim frmTrimChar As frmTrimmingOptions = New frmTrimmingOptions
        frmTrimChar.ShowDialog()
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' The check mark is flipped by hand, then the new state is applied.
    ''' </summary>
    Private Sub mnuViewShowFileNames_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewShowFileNames.Click
        'Shows the file name in a column
        If mnuViewShowFileNames.Checked = True Then
            mnuViewShowFileNames.Checked = False
        Else
            mnuViewShowFileNames.Checked = True
        End If
        ShowFileNameColumn(mnuViewShowFileNames.Checked)
    End Sub

    ''' <summary>
    ''' Hiding stores the live width first so showing can restore it. Example: the column is widened
    ''' to 180 and hidden, so the preference becomes 180 and the width 0. Showing it again sets the
    ''' width back to 180.
    ''' </summary>
    Private Sub ShowFileNameColumn(ByVal booShowFileNames As Boolean)
        ' first save the preferences
        GlbAppVars.structPreferences.booViewOptionShowFileNames = booShowFileNames
        If booShowFileNames = False Then
            'if we're about to hide the file names, we have to save the custom column sizes
            GlbAppVars.structPreferences.iLvColWidthFileName = ListViewPlayList.Columns(GetListViewColIdx(ListViewPlayList, "colFileName")).Width
            colFileName.Width = 0
        Else
            colFileName.Width = GlbAppVars.structPreferences.iLvColWidthFileName
        End If
    End Sub

    Private Sub mnuViewShowExistingTags_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewShowExistingTags.Click
        'Shows the existing tag in a column
        If mnuViewShowExistingTags.Checked = True Then
            mnuViewShowExistingTags.Checked = False
        Else
            mnuViewShowExistingTags.Checked = True
        End If

        ShowTagColumns(mnuViewShowExistingTags.Checked)
    End Sub

    ''' <summary>
    ''' Same stash-and-restore rule as ShowFileNameColumn, applied to all seven tag columns at once.
    ''' </summary>
    Private Sub ShowTagColumns(ByVal booShowColumns As Boolean)
        ' first save the preferences
        GlbAppVars.structPreferences.booViewOptionShowFileTags = booShowColumns
        If booShowColumns = False Then
            'if we're about to hide the tag columns, we have to save the custom column sizes
            GlbAppVars.structPreferences.iLvColWidthTagArtist = colTagArtist.Width
            GlbAppVars.structPreferences.iLvColWidthTagAlbum = colTagAlbum.Width
            GlbAppVars.structPreferences.iLvColWidthTagTrackNum = colTagTrackNum.Width
            GlbAppVars.structPreferences.iLvColWidthTagTitle = colTagTitle.Width
            GlbAppVars.structPreferences.iLvColWidthTagYear = colTagYear.Width
            GlbAppVars.structPreferences.iLvColWidthTagGenre = colTagGenre.Width
            GlbAppVars.structPreferences.iLvColWidthTagV2Genre = colTagV2Genre.Width
            colTagArtist.Width = 0
            colTagAlbum.Width = 0
            colTagTrackNum.Width = 0
            colTagTitle.Width = 0
            colTagYear.Width = 0
            colTagGenre.Width = 0
            colTagV2Genre.Width = 0
        Else
            colTagArtist.Width = GlbAppVars.structPreferences.iLvColWidthTagArtist
            colTagAlbum.Width = GlbAppVars.structPreferences.iLvColWidthTagAlbum
            colTagTrackNum.Width = GlbAppVars.structPreferences.iLvColWidthTagTrackNum
            colTagTitle.Width = GlbAppVars.structPreferences.iLvColWidthTagTitle
            colTagYear.Width = GlbAppVars.structPreferences.iLvColWidthTagYear
            colTagGenre.Width = GlbAppVars.structPreferences.iLvColWidthTagGenre
            colTagV2Genre.Width = GlbAppVars.structPreferences.iLvColWidthTagV2Genre
        End If
    End Sub

    Private Sub mnuViewShowTipBar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewShowTipBar.Click
        'Shows the tipbar
        If mnuViewShowTipBar.Checked = True Then
            mnuViewShowTipBar.Checked = False
        Else
            mnuViewShowTipBar.Checked = True
        End If
        ShowTipBar(mnuViewShowTipBar.Checked)
    End Sub

    ''' <summary>
    ''' Showing the 27-pixel search/tip strip moves the list top from 115 to 142 and shrinks it by
    ''' 27; hiding reverses both. Height is changed relative to its current value rather than set
    ''' outright.
    ''' </summary>
    Private Sub ShowTipBar(ByVal booShowTipBar As Boolean)

        If booShowTipBar = True Then
            pnlFindTextInFileList.Visible = True
            txtFindTextInFileList.Visible = True
            pnlTipButtons.Visible = True
            txtTipBar.Visible = True
            ListViewPlayList.Top = 142
            ListViewPlayList.Height = ListViewPlayList.Height - 27
        Else
            pnlFindTextInFileList.Visible = False
            txtFindTextInFileList.Visible = False
            pnlTipButtons.Visible = False
            txtTipBar.Visible = False
            ListViewPlayList.Top = 115
            ListViewPlayList.Height = ListViewPlayList.Height + 27
        End If

        ' then save the preferences
        GlbAppVars.structPreferences.booViewOptionShowFileTipBar = booShowTipBar

    End Sub

    ''' <summary>
    ''' The preference is written here by the caller, because ShowAudioPanel does not save it.
    ''' </summary>
    Private Sub mnuViewAudioPlayback_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewAudioPlayback.Click
        If mnuViewAudioPlayback.Checked = True Then
            mnuViewAudioPlayback.Checked = False
        Else
            mnuViewAudioPlayback.Checked = True
        End If
        ShowAudioPanel(mnuViewAudioPlayback.Checked)
        GlbAppVars.structPreferences.booViewOptionShowAudioPanel = mnuViewAudioPlayback.Checked
    End Sub

    ''' <summary>
    ''' Keeps the menu check and the preference in step with the panel hidden by its own button.
    ''' </summary>
    Private Sub btnAudioPlayBackHide_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAudioPlayBackHide.Click
        ShowAudioPanel(False)
        mnuViewAudioPlayback.Checked = False
        GlbAppVars.structPreferences.booViewOptionShowAudioPanel = False
    End Sub

    ''' <summary>
    ''' Sets the list height from the form height. Example: form 800, group 115, tip bar visible
    ''' gives 142; on OS major version 6 or later, 800 - (142 + 81) = 577. A visible panel 60 high
    ''' leaves 517.
    ''' </summary>
    Private Sub ShowAudioPanel(ByVal booShowAudioPanel As Boolean)

        Dim iFileListHeight As Integer
        Dim iPlayListViewHeight As Integer
        iFileListHeight = grpFileList.Height
        If txtTipBar.Visible = True Then
            ' Accounts for the tip strip that ShowTipBar adds below the group.
            iFileListHeight += 27
        End If

        'readjust the ListView if the audio panel is supposed to be shown.
        'Vista's aero theme has different pixel boundary considerations than classic.
        If System.Environment.OSVersion.Version.Major >= 6 Then 'Vista's
            ' Major version 6 or later gets a 5-pixel larger allowance than older systems.
            iPlayListViewHeight = Me.Height - (iFileListHeight + 81)
        Else 'XP and prior
            iPlayListViewHeight = Me.Height - (iFileListHeight + 76)
        End If

        If booShowAudioPanel = True Then
            ' The panel's own height comes out of the list only while the panel is visible.
            ListViewPlayList.Height = iPlayListViewHeight - pnlAudioPlayback.Height
        Else
            ListViewPlayList.Height = iPlayListViewHeight
        End If

        'Toggles the audio panel visibility.
        pnlAudioPlayback.Visible = booShowAudioPanel
    End Sub

    Private Sub mnuItmHelpAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItmHelpAbout.Click

        Dim frmAbt As frmAbout

        frmAbt = New frmAbout
        frmAbt.ShowDialog()

    End Sub

    ''' <summary>
    ''' The guards run in order: ripping, unsaved list, exit confirmation. Any cancel returns before
    ''' anything is saved, so a cancelled close leaves preferences untouched.
    ''' </summary>
    Private Sub frmMainForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Dim retResult As DialogResult
        Dim booProceed As Boolean

        booProceed = False

        Try
            ' An exception from this check is swallowed and the close continues with the next
            ' guard.
            If RipAudioCDForm.IsRippingInProgress = True Then
                MsgBox("Ripping is in progress, please cancel the Ripping process before trying to close " + GlbVars.GlbAppName)
                e.Cancel = True
                Exit Sub
            End If
        Catch
        End Try

        ' The unsaved-changes prompt appears only when the list still has items; answering No
        ' cancels the close.
        If booFileListDirtyFlag = True And ListViewPlayList.Items.Count > 0 Then
            retResult = MsgBox("There are un-saved changes, are you sure you want to exit?", MsgBoxStyle.YesNo, "Exit" & GlbVars.GlbAppName)

            If retResult = DialogResult.No Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        ' The extra confirmation runs only when the preference asks for it.
        If GlbAppVars.structPreferences.booConfirmAppExit = True Then
            booProceed = ConfirmAppShutDown()
            If booProceed = False Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        'If Registry Key is not present, display advisory screen
        If WindowsRegistryProductKeyExists() = False Then
            'if Now is on or after the LfaDisplay date, display the donation advisory screen, and increment the LfaDisplay date by 7 days
            If DetermineIfDisplayLfa() = True Then
                Dim frmLFA As frmLFA
                Dim strLFAText As String = ""
                frmLFA = New frmLFA
                frmLFA.Text = "Thank-you for your interest in " & GlbVars.GlbAppName & "!"
                strLFAText = "If you find this software useful, please donate any amount to its cause." & ControlChars.NewLine _
                     & ControlChars.NewLine & "Your donation goes towards advertising and site administration costs, and it gives me something in return for maintaining " & GlbVars.GlbAppName & ". In exchange for your donation, you will be notified first-hand of improvements to this software. A donation of $20.00 USD will entitle you to priority support." & ControlChars.NewLine _
                     & ControlChars.NewLine & "You can access the Donate and Suggestion options at any time from the Help menu in the main program window. You are welcome to leave any comments or suggestions." & ControlChars.NewLine _
                     & ControlChars.NewLine & "Kind regards," & ControlChars.NewLine & "Sam Rivers" & ControlChars.NewLine & "Independent Software Developer"

                ' The text must be assigned before ShowDialog so the form has it when it opens.
                frmLFA.strLfaText = strLFAText
                frmLFA.ShowDialog()
            End If
        End If

        ' The bounds are captured as the form stands at close.
        GlbAppVars.structAppWindowPreferences.ifrmMainFormLeft = Me.Left
        GlbAppVars.structAppWindowPreferences.ifrmMainFormTop = Me.Top
        GlbAppVars.structAppWindowPreferences.ifrmMainFormWidth = Me.Width
        GlbAppVars.structAppWindowPreferences.ifrmMainFormHeight = Me.Height

        'Saves the column widths to the user preferences...
        GlbAppVars.structPreferences.iLvColWidthRelPathGroup = colRelPathGroup.Width
        GlbAppVars.structPreferences.iLvColWidthItemType = colItemType.Width
        GlbAppVars.structPreferences.iLvColWidthFullFileName = colFullFileName.Width
        GlbAppVars.structPreferences.iLvColWidthStatus = colStatus.Width
        ' A hidden column's width is 0, so it is skipped here and the width stashed when it was
        ' hidden is kept.
        If GlbAppVars.structPreferences.booViewOptionShowFileNames = True Then
            GlbAppVars.structPreferences.iLvColWidthFileName = colFileName.Width
        End If

        ' Same rule for the tag columns: widths are copied only while they are shown.
        If GlbAppVars.structPreferences.booViewOptionShowFileTags = True Then
            GlbAppVars.structPreferences.iLvColWidthTagArtist = colTagArtist.Width
            GlbAppVars.structPreferences.iLvColWidthTagAlbum = colTagAlbum.Width
            GlbAppVars.structPreferences.iLvColWidthTagTrackNum = colTagTrackNum.Width
            GlbAppVars.structPreferences.iLvColWidthTagTitle = colTagTitle.Width
            GlbAppVars.structPreferences.iLvColWidthTagYear = colTagYear.Width
            GlbAppVars.structPreferences.iLvColWidthTagGenre = colTagGenre.Width
            GlbAppVars.structPreferences.iLvColWidthTagV2Genre = colTagV2Genre.Width
        End If
        GlbAppVars.structPreferences.iLvColWidthDuration = colDuration.Width
        GlbAppVars.structPreferences.iLvColWidthBitRate = colBitRate.Width
        GlbAppVars.structPreferences.iLvColWidthFrequency = colFrequency.Width
        GlbAppVars.structPreferences.iLvColWidthMode = colMode.Width
        GlbAppVars.structPreferences.iLvColWidthFileDate = colFileDate.Width
        GlbAppVars.structPreferences.iLvColWidthFileSize = colFileSize.Width
        GlbAppVars.structPreferences.iLvColWidthID3TagVer = colID3TagVer.Width

        ' Display positions are saved for every column, hidden or not, to match the load order.
        GlbAppVars.structPreferences.iLvColOrderRelPathGroup = colRelPathGroup.DisplayIndex
        GlbAppVars.structPreferences.iLvColOrderItemType = colItemType.DisplayIndex
        GlbAppVars.structPreferences.iLvColOrderFullFileName = colFullFileName.DisplayIndex
        GlbAppVars.structPreferences.iLvColOrderStatus = colStatus.DisplayIndex
        GlbAppVars.structPreferences.iLvColOrderFileName = colFileName.DisplayIndex
        GlbAppVars.structPreferences.iLvColOrderTagArtist = colTagArtist.DisplayIndex
        GlbAppVars.structPreferences.iLvColOrderTagAlbum = colTagAlbum.DisplayIndex
        GlbAppVars.structPreferences.iLvColOrderTagTrackNum = colTagTrackNum.DisplayIndex
        GlbAppVars.structPreferences.iLvColOrderTagTitle = colTagTitle.DisplayIndex
        GlbAppVars.structPreferences.iLvColOrderTagYear = colTagYear.DisplayIndex
        GlbAppVars.structPreferences.iLvColOrderTagGenre = colTagGenre.DisplayIndex
        GlbAppVars.structPreferences.iLvColOrderTagV2Genre = colTagV2Genre.DisplayIndex
        GlbAppVars.structPreferences.iLvColOrderDuration = colDuration.DisplayIndex
        GlbAppVars.structPreferences.iLvColOrderBitRate = colBitRate.DisplayIndex
        GlbAppVars.structPreferences.iLvColOrderFrequency = colFrequency.DisplayIndex
        GlbAppVars.structPreferences.iLvColOrderMode = colMode.DisplayIndex
        GlbAppVars.structPreferences.iLvColOrderFileDate = colFileDate.DisplayIndex
        GlbAppVars.structPreferences.iLvColOrderFileSize = colFileSize.DisplayIndex
        GlbAppVars.structPreferences.iLvColOrderID3TagVer = colID3TagVer.DisplayIndex

        ' Runs last so every field written above, and any date change from the advisory check, is
        ' persisted.
        SavePreferences()

    End Sub

    ''' <summary>
    ''' Both dates are stored as strings and parsed with CDate. Once 28 days have passed since the
    ''' init date the answer is always False. Otherwise it is True when today is on or after the
    ''' display date, and that date moves forward 7 days. Example: init at day 0 and display at day
    ''' 7, closing at day 10 gives True and the next display becomes day 14. Closing at day 28 or
    ''' later gives False.
    ''' </summary>
    Public Function DetermineIfDisplayLfa() As Boolean

        'Donation Advisory Screen
        If CDate(Now.Date) >= CDate(CDate(GlbAppVars.structPreferences.strDonationAdvisoryInitDate)).AddDays(28) Then
            'Don't display the LFA
            Return False
        End If
        'if Now is on or after the LfaDisplay date, display the donation advisory screen, and increment the LfaDisplay date by 7 days
        If CDate(Now.Date) >= CDate(GlbAppVars.structPreferences.strDonationAdvisoryDisplayDate) Then
            'adjust the LFA date
            GlbAppVars.structPreferences.strDonationAdvisoryDisplayDate = CStr(CDate(GlbAppVars.structPreferences.strDonationAdvisoryDisplayDate).AddDays(7))
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Opens the key under LocalMachine read-only. The result is True only when the key exists, has
    ''' at least one value, and "KeyData" holds a non-empty value.
    ''' </summary>
    Public Function WindowsRegistryProductKeyExists() As Boolean

        Dim rkRegLocation As RegistryKey
        Dim myKeyValue As String

        rkRegLocation = Registry.LocalMachine
        rkRegLocation = rkRegLocation.OpenSubKey("SOFTWARE\\MP3TagExpress")

        ' A missing subkey gives Nothing from OpenSubKey, so it counts as no key.
        If rkRegLocation Is Nothing Then
            Return False
        End If

        ' A key with no values is treated the same as a missing key.
        If rkRegLocation.ValueCount = 0 Then
            Return False
        End If

        ' GetValue returns Nothing when "KeyData" is absent. Under Option Strict Off the Object
        ' result is converted to a string implicitly.
        myKeyValue = rkRegLocation.GetValue("KeyData")

        If IsNothing(myKeyValue) Then
            Return False
        End If

        If Len(myKeyValue) = 0 Then
            Return False
        End If

        If Len(myKeyValue) > 0 Then
            Return True
        End If

        Return False
    End Function

End Class
