' Previews playlist audio through the BASS library and handles a range of other menu and toolbar
' events on the main form. Every playback routine shares one stream handle, BassAudioStream.
' PlayAudioFile frees any earlier stream, creates a new one and starts TimerAudioTrack. Each tick
' of that timer updates the VU meters, position slider and time label, and also handles end of
' track and loop playback. The slider, the loop buttons and the timer share booIsTrackBarScolling,
' iCurrTrackPosition, iCurrTrackLength, iPlayFileLoopStart and iPlayFileLoopEnd, all measured in
' whole seconds. The remaining handlers reload the file list from disk, search it, copy file names
' to the clipboard and toggle view options.
Option Strict Off
Option Explicit On

Imports Un4seen.Bass
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Web.HttpUtility
Imports System.Text.RegularExpressions
Imports System.Data.OleDb

Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

#Region "Private Function PlayAudioFile"
    ''' <summary>
    ''' Returns False without touching any control when BASS is not initialized or the stream cannot
    ''' be created; otherwise it starts playback and returns True. A positive iStartPos is a
    ''' position in seconds to resume from, and zero or less plays from the beginning.
    ''' </summary>
    Private Function PlayAudioFile(ByVal strFileName As String, ByVal iStartPos As Integer) As Boolean
        Static PlayBackPosition As Double = 0
        Dim iCtr As Integer = 0

        'Exit if Bass is not initialized
        If GlbAppVars.GlbIsBassInitialized = False Then
            ' No stream exists here and the timer is not started, so callers that test the result
            ' can leave the Play button unchanged.
            Return False
        End If

        ' Exceptions are swallowed so that the first call, when no stream has been created yet,
        ' still goes on to create one.
        Try

            ' Free the current stream if any
            BassStreamStop(BassAudioStream)
            ' The old handle is freed before it is overwritten below; otherwise its audio would
            ' keep playing with no handle left to stop it.
            Bass.BASS_StreamFree(BassAudioStream)
        Catch ex As Exception
        End Try

        ' Create the stream for the specified file
        Dim iStreamFlags As Integer = 0

        'Create the Bass Audio stream
        BassAudioStream = Bass.BASS_StreamCreateFile(strFileName, 0, 0, iStreamFlags)
        ' In the BASS 2.x attribute call, -1 leaves the frequency unchanged and -101 leaves the
        ' pan unchanged, so only the volume is set to full here; SetAudioVolume then replaces it
        ' with the slider value.
        Bass.BASS_ChannelSetAttributes(BassAudioStream, -1, 100, -101)

        ' A zero handle means creation failed, and BASS_ErrorGetCode reports the reason for that
        ' last failure.
        If BassAudioStream = 0 Then
            statMainForm.Text = "Error: " + GetBassErrorCode(Bass.BASS_ErrorGetCode())
            Return False
        End If
        ' The length comes back in bytes and is converted to seconds, so the slider, timer and
        ' loop points all work in seconds.
        Dim lngStreamLength As Long = Bass.BASS_ChannelGetLength(BassAudioStream)
        iCurrTrackLength = Bass.BASS_ChannelBytes2Seconds(BassAudioStream, lngStreamLength)

        ' The slider range is the track length in seconds; the Double is narrowed to an Integer
        ' implicitly under Option Strict Off.
        tbPlayFileSlider.Maximum = iCurrTrackLength
        Try
            ' Aims for about twenty ticks per track. For example, a 240-second track gets a tick
            ' every 12 seconds, while a track under 10 seconds gets one tick per second because a
            ' smaller division would round to zero.
            If tbPlayFileSlider.Maximum < 10 Then
                tbPlayFileSlider.TickFrequency = 1
            Else
                tbPlayFileSlider.TickFrequency = (tbPlayFileSlider.Maximum) / 20
            End If
        Catch
        End Try

        ' Set the audio level
        SetAudioVolume(tbVolume.Value)

        ' Play or Resume play the audio file
        If iStartPos > 0 Then
            ' CSng picks the BASS overload that takes seconds rather than a byte offset, so the
            ' integer seconds are passed through as a float.
            Bass.BASS_ChannelSetPosition(BassAudioStream, CSng(iStartPos))
            ' False keeps the position just set; True, in the other branch, restarts the channel
            ' from its beginning.
            Bass.BASS_ChannelPlay(BassAudioStream, False)
        Else
            Bass.BASS_ChannelPlay(BassAudioStream, True)
        End If

        ' Set positions
        TimerAudioTrack.Enabled = True

        ' Store the name of the file playing so that the CurrPlayingFile() function can return it
        strCurrPlayingFile = strFileName

        Return True

    End Function
#End Region

#Region "Private Function PauseAudioFile"
    ''' <summary>
    ''' Toggles between pause and resume, and keeps the Play button caption in step with the new
    ''' state. A stopped channel is left alone, so after a track ends this does not restart it.
    ''' </summary>
    Private Function PauseAudioFile() As Boolean
        Dim playState As BASSActive = Bass.BASS_ChannelIsActive(BassAudioStream)

        Select Case playState
            Case BASSActive.BASS_ACTIVE_PAUSED
                ' False resumes from the paused position instead of rewinding.
                Bass.BASS_ChannelPlay(BassAudioStream, False)
                btnPlayFile.Text = "Pause"
            Case BASSActive.BASS_ACTIVE_STOPPED
            Case Else
                Bass.BASS_ChannelPause(BassAudioStream)
                btnPlayFile.Text = "Resume"
        End Select

    End Function
#End Region

#Region "Private Sub TimerAudioTrack_Tick"
    ''' <summary>
    ''' Runs while TimerAudioTrack is enabled. It refreshes the meters and position display, frees
    ''' the stream at the end of the track, and jumps back to the loop start when looping is on.
    ''' </summary>
    Private Sub TimerAudioTrack_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerAudioTrack.Tick
        Dim lngPlayPosition As Long = 0
        Dim lngLength As Long = 0

        Dim playState As BASSActive = Bass.BASS_ChannelIsActive(BassAudioStream)

        ' While paused the display is frozen. This is also what makes the loop delay further down
        ' work: nested ticks raised by DoEvents return here because the channel has just been
        ' paused.
        If playState = BASSActive.BASS_ACTIVE_PAUSED Then
            Exit Sub
        Else
            ' After a stream ends or is freed the timer keeps running, and each tick resets the
            ' meters, caption and slider here.
            If playState = BASSActive.BASS_ACTIVE_STOPPED Then
                'Reset the VU meter
                pbLeftVU.Value = 0
                pbRightVU.Value = 0
                'Update button text
                btnPlayFile.Text = "Play"
                tbPlayFileSlider.Value = 0
                Exit Sub
            End If
        End If

        ' The level packs one channel in each 16-bit word. Each word is divided by 4 before it is
        ' assigned to the progress bars.
        Dim iLevel As Integer = Bass.BASS_ChannelGetLevel(BassAudioStream)
        pbLeftVU.Value = CInt(Utils.HighWord(iLevel) / 4)
        pbRightVU.Value = CInt(Utils.LowWord(iLevel) / 4)

        ' reset Play Back Position to reflect the current value
        lngPlayPosition = Bass.BASS_ChannelGetPosition(BassAudioStream)
        ' The position is truncated to whole seconds so it can be compared directly with the
        ' slider value and the loop points.
        iCurrTrackPosition = CInt(Bass.BASS_ChannelBytes2Seconds(BassAudioStream, lngPlayPosition))

        ' While the user drags the slider, the tick leaves both the slider and the label alone so
        ' it does not fight the drag; the Scroll handler updates the label instead.
        If booIsTrackBarScolling = False Then
            tbPlayFileSlider.Value = iCurrTrackPosition

            'Display the countdown time
            Dim intDisplayTrackLengthPosition As Integer = 0
            If booTimeModeRemaining = True Then
                ' In remaining-time mode, a 240-second track at second 75 shows 165 seconds;
                ' otherwise it shows 75.
                intDisplayTrackLengthPosition = iCurrTrackLength - iCurrTrackPosition
            Else
                intDisplayTrackLengthPosition = iCurrTrackPosition
            End If
            lblTimePosition.Text = SecondsToTextTime(intDisplayTrackLengthPosition, "")
        End If

        'If the track position is beyond the track length, the go to end
        If iCurrTrackPosition >= iCurrTrackLength And Not (iCurrTrackPosition >= iPlayFileLoopEnd And chkLoopAudio.Checked = True) Then
            Try
                BassStreamStop(BassAudioStream)
                Bass.BASS_StreamFree(BassAudioStream)
            Catch
            End Try
        End If

        'Loop audio playback if looping is enabled
        If iCurrTrackPosition >= iPlayFileLoopEnd And chkLoopAudio.Checked = True Then
            ' Pauses, then pumps messages until TimerLoopDelay_Tick disables its own timer. This
            ' inserts a pause of one timer interval before the loop repeats, without blocking the
            ' UI.
            Bass.BASS_ChannelPause(BassAudioStream)
            TimerLoopDelay.Enabled = True
            While TimerLoopDelay.Enabled = True
                Application.DoEvents()
            End While

            ' Jumps back to the loop start in seconds and resumes without restarting from zero.
            Bass.BASS_ChannelSetPosition(BassAudioStream, CSng(iPlayFileLoopStart))
            Bass.BASS_ChannelPlay(BassAudioStream, False)
        End If
    End Sub
#End Region

#Region "Public Sub PlayMp3FileStop"
    ''' <summary>
    ''' Stops and frees the current stream. The controls and the current-file name are reset only
    ''' when BASS then reports the channel as stopped.
    ''' </summary>
    Public Sub PlayMp3FileStop()
        Try
            BassStreamStop(BassAudioStream)
            Bass.BASS_StreamFree(BassAudioStream)
        Catch
        End Try

        ' The handle was freed just above, so this reads the state BASS reports for that handle
        ' after the free.
        Dim playState As BASSActive = Bass.BASS_ChannelIsActive(BassAudioStream)

        If playState = BASSActive.BASS_ACTIVE_STOPPED Then
            TimerAudioTrack.Enabled = False
            pbLeftVU.Value = 0
            pbRightVU.Value = 0
            iCurrTrackPosition = 0
            lblTimePosition.Text = "0:00:00"
            tbPlayFileSlider.Value = 0
            ' A zero maximum keeps the slider from being dragged to a position in a stream that no
            ' longer exists.
            tbPlayFileSlider.Maximum = 0
            strCurrPlayingFile = ""
        End If

    End Sub
#End Region

#Region "Private Sub btnPlayFileStop_Click"
    ''' <summary>
    ''' Resets the button to Play, and hands focus back to the playlist so keyboard navigation
    ''' continues there.
    ''' </summary>
    Private Sub btnPlayFileStop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPlayFileStop.Click
        PlayMp3FileStop()
        btnPlayFile.Text = "Play"
        ListViewPlayList.Focus()
    End Sub
#End Region

#Region "Private Sub tbPlayFileSlider_Scroll"
    ''' <summary>
    ''' Sets the flag that stops TimerAudioTrack from overwriting the slider, and previews the
    ''' target time in the label while the user drags.
    ''' </summary>
    Private Sub tbPlayFileSlider_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbPlayFileSlider.Scroll
        If GlbAppVars.GlbIsBassInitialized = False Then
            Exit Sub
        End If
        booIsTrackBarScolling = True
        lblTimePosition.Text = SecondsToTextTime(tbPlayFileSlider.Value, "")
    End Sub
#End Region

#Region "Private Sub tbPlayFileSlider_MouseUp"
    ''' <summary>
    ''' Applies the drag when the mouse is released: it seeks to the slider value in seconds,
    ''' restarts a stopped channel, and then lets the timer take over the display again.
    ''' </summary>
    Private Sub tbPlayFileSlider_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbPlayFileSlider.MouseUp
        If GlbAppVars.GlbIsBassInitialized = False Then
            Exit Sub
        End If

        Bass.BASS_ChannelSetPosition(BassAudioStream, CSng(tbPlayFileSlider.Value))
        Dim playState As BASSActive = Bass.BASS_ChannelIsActive(BassAudioStream)
        If playState = BASSActive.BASS_ACTIVE_STOPPED Then
            Bass.BASS_ChannelPlay(BassAudioStream, False)
        End If
        booIsTrackBarScolling = False
    End Sub
#End Region

#Region "Private Sub txtAudioPlayLoopStart_Click"
    ''' <summary>
    ''' Records the current slider second as the loop start. The loop checkbox is enabled only once
    ''' both the start and the end are above zero.
    ''' </summary>
    Private Sub txtAudioPlayLoopStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAudioPlayLoopStart.Click
        iPlayFileLoopStart = tbPlayFileSlider.Value
        txtAudioPlayLoopStart.Text = "Loop Start: " & SecondsToTextTime(iPlayFileLoopStart, "")
        If iPlayFileLoopStart > 0 And iPlayFileLoopEnd > 0 Then
            chkLoopAudio.Enabled = True
        End If
    End Sub
#End Region

#Region "Private Sub txtAudioPlayLoopEnd_Click"
    ''' <summary>
    ''' Records the current slider second as the loop end. Unlike the start handler, it accepts a
    ''' start of zero, so setting only the end enables looping from the top of the track.
    ''' </summary>
    Private Sub txtAudioPlayLoopEnd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAudioPlayLoopEnd.Click
        iPlayFileLoopEnd = tbPlayFileSlider.Value
        txtAudioPlayLoopEnd.Text = "Loop End: " & SecondsToTextTime(iPlayFileLoopEnd, "")
        If iPlayFileLoopStart >= 0 And iPlayFileLoopEnd > 0 Then
            chkLoopAudio.Enabled = True
        End If
    End Sub
#End Region

#Region "Private Sub chkLoopAudio_CheckedChanged"
    ''' <summary>
    ''' Turning looping on jumps straight to the loop start and restarts a stopped channel. Turning
    ''' it off changes nothing here; TimerAudioTrack simply stops rewinding.
    ''' </summary>
    Private Sub chkLoopAudio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLoopAudio.CheckedChanged
        If chkLoopAudio.Checked = True Then
            'Reset the track position to the start of the loop
            Bass.BASS_ChannelSetPosition(BassAudioStream, CSng(iPlayFileLoopStart))
            Dim playState As BASSActive = Bass.BASS_ChannelIsActive(BassAudioStream)
            'Resume the track if the track is stopped 
            If playState = BASSActive.BASS_ACTIVE_STOPPED Then
                Bass.BASS_ChannelPlay(BassAudioStream, False)
            End If
        End If
    End Sub
#End Region

#Region "Private Sub btnAudioPlayLoopReset_Click"
    ''' <summary>
    ''' Clearing both points and disabling the checkbox returns the loop controls to their initial
    ''' state. Unchecking fires CheckedChanged, which does nothing when the box is unchecked.
    ''' </summary>
    Private Sub btnAudioPlayLoopReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAudioPlayLoopReset.Click
        iPlayFileLoopEnd = 0
        iPlayFileLoopStart = 0
        chkLoopAudio.Enabled = False
        txtAudioPlayLoopStart.Text = "Start: (Click here)"
        txtAudioPlayLoopEnd.Text = "End: (Click here)"
        chkLoopAudio.Checked = False
    End Sub
#End Region

#Region "Private Sub TimerLoopDelay_Tick"
    ''' <summary>
    ''' Disabling the timer on its first tick ends the wait loop in TimerAudioTrack_Tick, which
    ''' keeps pumping messages until this happens.
    ''' </summary>
    Private Sub TimerLoopDelay_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerLoopDelay.Tick
        TimerLoopDelay.Enabled = False
    End Sub
#End Region

#Region "Private Sub btnPlayFileNext_Click"
    ''' <summary>
    ''' Moves the selection to the next playable row, skips group-header rows, and plays it. It does
    ''' nothing when no row is selected or the focused row is the last one.
    ''' </summary>
    Private Sub btnPlayFileNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPlayFileNext.Click
        If ListViewPlayList.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Dim iItemIdx As Integer = 0
        Dim strItemType As String = ""

        iItemIdx = ListViewPlayList.FocusedItem.Index
        'Do not iterate past the last file
        If iItemIdx + 1 = ListViewPlayList.Items.Count Then
            ListViewPlayList.Focus()
            Exit Sub
        End If

        ListViewPlayList.Items.Item(iItemIdx).Focused = False
        ListViewPlayList.Items.Item(iItemIdx).Selected = False
        ' Rows marked RelativePath are the group headers added by the refresh routine and have no
        ' audio of their own.
        strItemType = ListViewPlayList.Items.Item(iItemIdx + 1).SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text

        'Skip Relative Paths
        If strItemType = "RelativePath" Then
            ' Walks forward past header rows. For example, with row 3 focused, a header at row 4
            ' and a file at row 5, playback moves to row 5.
            While strItemType = "RelativePath"
                iItemIdx = iItemIdx + 1
                strItemType = ListViewPlayList.Items.Item(iItemIdx).SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text
            End While
        Else
            iItemIdx = iItemIdx + 1
        End If

        ListViewPlayList.Focus()
        ListViewPlayList.Items.Item(iItemIdx).Selected = True
        ListViewPlayList.Items.Item(iItemIdx).Focused = True

        'Play the new track
        UpdateAudioPanelLiterals()

        ' Playback takes the full path from the colFullFileName column of the newly selected row.
        PlayAudioFile(ListViewPlayList.Items.Item(iItemIdx).SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text, 0)
        btnPlayFile.Text = "Pause"

    End Sub
#End Region

#Region "Private Sub btnPlayFileLast_Clck"
    ''' <summary>
    ''' Mirrors btnPlayFileNext_Click but walks backwards, past header rows, to the previous
    ''' playable row.
    ''' </summary>
    Private Sub btnPlayFileLast_Clck(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPlayFileLast.Click
        If ListViewPlayList.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Dim iItemIdx As Integer = 0
        Dim strItemType As String = ""

        iItemIdx = ListViewPlayList.FocusedItem.Index
        'Do not iterate back past the first file
        If iItemIdx - 1 = 0 Then
            ListViewPlayList.Focus()
            Exit Sub
        End If

        ListViewPlayList.Items.Item(iItemIdx).Focused = False
        ListViewPlayList.Items.Item(iItemIdx).Selected = False
        strItemType = ListViewPlayList.Items.Item(iItemIdx - 1).SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text

        'Skip Relative Paths
        If strItemType = "RelativePath" Then
            ' Walks backwards past header rows until it reaches a row of another type.
            While strItemType = "RelativePath"
                iItemIdx = iItemIdx - 1
                strItemType = ListViewPlayList.Items.Item(iItemIdx).SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text
            End While
        Else
            iItemIdx = iItemIdx - 1
        End If

        ListViewPlayList.Focus()
        ListViewPlayList.Items.Item(iItemIdx).Selected = True
        ListViewPlayList.Items.Item(iItemIdx).Focused = True

        'Play the new track
        UpdateAudioPanelLiterals()

        PlayAudioFile(ListViewPlayList.Items.Item(iItemIdx).SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text, 0)
        btnPlayFile.Text = "Pause"
    End Sub
#End Region

#Region "Private Sub mnuContextTrimTrackNumFromTitleTag_Click"
    Private Sub mnuContextTrimTrackNumFromTitleTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContextTrimTrackNumFromTitleTag.Click
        TrimTrackNumFromTitle()
        ListViewPlayList.Focus()
    End Sub
#End Region

#Region "Private Sub mnuContextMoveFolderContainingFiles_Click"
    Private Sub mnuContextMoveFolderContainingFiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContextMoveFolderContainingFiles.Click
        FileListMoveFolders()
        ListViewPlayList.Focus()
    End Sub
#End Region

#Region "Private Sub mnuFileListMoveFolderContainingFiles_Click"
    Private Sub mnuFileListMoveFolderContainingFiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileListMoveFolderContainingFiles.Click
        FileListMoveFolders()
    End Sub
#End Region

#Region "Private Sub mnuViewRefresh_Click"
    ''' <summary>
    ''' Rebuilds the whole file list from the last added folder. Each new directory gets a header
    ''' row, and any tag-read errors are written to ReadTagErrors.txt, which the user can then open.
    ''' </summary>
    Private Sub mnuViewRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewRefresh.Click
        If ListViewPlayList.Items.Count = 0 Then
            MsgBox("The filelist is empty, there is nothing to refresh.", MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        'Put up a wait cursor and the read tag errors file
        Dim FileCollection As New Collection

        statMainForm.Text = "Refreshing list..."
        ProgressBarMainForm.Visible = True
        Me.Cursor = Cursors.WaitCursor

        'Delete all listview items
        ListViewPlayList.BeginUpdate()
        ' Removes index 0 once per original item, which empties the list from the top down.
        For iCtr As Integer = 0 To ListViewPlayList.Items.Count - 1
            ListViewPlayList.Items(0).Remove()
            Application.DoEvents()
        Next
        ListViewPlayList.EndUpdate()
        Application.DoEvents()

        'Map directories which contain files that match *.*
        Dim ObjFileSearch As New FileSearch(New DirectoryInfo(GlbAppVars.structPreferences.strIoLastAddItemsPath), "*.*", "*")
        ObjFileSearch.Search(Nothing, Nothing, Nothing)

        'Show the number of files found
        statMainForm.Text = "Analyzing " + GlbAppVars.structPreferences.strIoLastAddItemsPath + "..."
        Application.DoEvents()

        ProgressBarMainForm.Maximum = ObjFileSearch.Files.Count
        ProgressBarMainForm.Visible = True
        Application.DoEvents()

        'Open the read tag error file
        Dim ReadTagErrFileId As Integer = FreeFile() ' Get unused file number.
        ' Output mode truncates the log, so the size test at the end reflects only errors from
        ' this refresh.
        FileOpen(ReadTagErrFileId, GlbVars.GlbApplicationDataLogs & "\ReadTagErrors.txt", OpenMode.Output) ' Open file.

        'Show the number of files found
        statMainForm.Text = "Adding " & GlbAppVars.structPreferences.strIoLastAddItemsPath + "..."
        ListViewPlayList.BeginUpdate()

        Dim strPrevRelPath As String = ""
        Dim strRelPath As String = ""
        Dim strPrevGroupName As String = ""
        Dim strNextRowFileName As String = ""

        'Loop through all files and display them
        For iFileCtr As Integer = 0 To ObjFileSearch.Files.Count - 1
            ' Each time the directory changes from that of the previous file, a header row for the
            ' new group goes in before the file's own row.
            strNextRowFileName = ObjFileSearch.Files.Item(iFileCtr)
            'Add the grouping header
            strRelPath = GetFilePath(strNextRowFileName)
            If strRelPath <> strPrevRelPath Then
                strPrevRelPath = strRelPath
                statMainForm.Text = "Reading " & strRelPath
                'Get the group name
                strPrevGroupName = GetFilePath(TruncatePathAtFolder(GlbAppVars.structPreferences.strIoLastAddItemsPath, strNextRowFileName))
                'Get Relative Path Title Info
                AddFileToFileList(True, strPrevGroupName, strNextRowFileName, chkSkipTracksWithTags.Checked)
                'Let the window Repaint itself
                Application.DoEvents()
            End If

            'Write the line to the listview
            AddFileToFileList(False, strPrevGroupName, strNextRowFileName, chkSkipTracksWithTags.Checked)

            'Add the file to the Read errors collection if applicable
            If GlbAppVars.strucMp3TagInfo.strErrorInfo <> "" Then
                ' Each logged error takes two lines: the file name, then the error text held in
                ' GlbAppVars.strucMp3TagInfo.
                Print(ReadTagErrFileId, "Error: " & strNextRowFileName & vbNewLine)
                Print(ReadTagErrFileId, GlbAppVars.strucMp3TagInfo.strErrorInfo & vbNewLine)
            End If
            'Increment the Progress Bar
            ProgressBarMainForm.Value = iFileCtr
            Application.DoEvents()
        Next

        If chkSkipTracksWithTags.Checked = True Then
            statMainForm.Text = "Finalizing..."
            Application.DoEvents()
            Dim objListViewItem As ListViewItem
            'Delete Grpup header rows if all tracks in the group are marked to be skipped
            '1) Iterate through all top level items
            '2) If the relative path, substitute GroupListViewItems function to check if more than one item in the the relative path 
            '   group contains the same rel path
            For Each objListViewItem In New ArrayList(ListViewPlayList.Items)
                If objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "RelativePath" Then
                    Dim objLvwGroup As New Collection
                    objLvwGroup = GroupListViewItems(ListViewPlayList, objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colRelPathGroup")).Text, True, False)
                    'If only one track is in the group, then delete it
                    If objLvwGroup.Count = 1 Then
                        objListViewItem.Remove()
                        Application.DoEvents()
                    End If
                End If

            Next
            statMainForm.Text = ""
        End If

        ListViewPlayList.EndUpdate()

        'Put the standard cursor back up
        ProgressBarMainForm.Visible = False
        ProgressBarMainForm.Maximum = 0
        Me.Cursor = Cursors.Arrow

        'Display the number of files read
        statMainForm.Text = ""
        Application.DoEvents()
        ObjFileSearch = Nothing

        'Close the readtag error file
        FileClose(ReadTagErrFileId)

        ' A non-empty log means at least one error was written during this refresh.
        If FileLen(GlbVars.GlbApplicationDataLogs & "\ReadTagErrors.txt") > 0 Then
            Dim iDialogResponse As DialogResult = MsgBox("Some file tags could not be read. Would you like to review the error log?", MsgBoxStyle.YesNo, "Read Tag Errors")
            If iDialogResponse = DialogResult.Yes Then
                'Open the read tag errors file 
                LaunchWindowsNotePad(GlbVars.GlbApplicationDataLogs & "\ReadTagErrors.txt")
            End If
        End If

    End Sub
#End Region

#Region "Private Sub mnuItmHelpUsingProduct_Click"
    Private Sub mnuItmHelpUsingProduct_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItmHelpUsingProduct.Click
        DisplayAppMessage(APP_MSG_USINGAPP, False, "")
    End Sub
#End Region

#Region "Private Sub tbVolume_Scroll"
    ''' <summary>
    ''' Applies the volume live while the user drags, and sets the flag that marks a drag in
    ''' progress.
    ''' </summary>
    Private Sub tbVolume_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbVolume.Scroll
        booIsAudioVolTrackBarScrolling = True
        SetAudioVolume(tbVolume.Value)
    End Sub
#End Region

#Region "Private Sub tbVolume_MouseUp"
    ''' <summary>
    ''' Applies the final value again when the mouse is released, then clears the drag flag.
    ''' </summary>
    Private Sub tbVolume_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbVolume.MouseUp
        SetAudioVolume(tbVolume.Value)
        booIsAudioVolTrackBarScrolling = False
    End Sub
#End Region

#Region "Private Sub SetAudioVolume"
    ''' <summary>
    ''' Stores the level in the playback settings and then applies it to the current stream. The -1
    ''' and -101 arguments leave the frequency and pan unchanged.
    ''' </summary>
    Private Sub SetAudioVolume(ByVal iVolLevelToSet As Integer)

        'Set the volume
        GlbAppVars.structAudioPlayback.iVolume = iVolLevelToSet
        Bass.BASS_ChannelSetAttributes(BassAudioStream, -1, GlbAppVars.structAudioPlayback.iVolume, -101)

    End Sub
#End Region

#Region "Private Sub mnuTestExceptionHandler_Click"
    Private Sub mnuTestExceptionHandler_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTestExceptionHandler.Click
        GenerateException()
    End Sub
#End Region

#Region "Private Sub GenerateException"
    ''' <summary>
    ''' Reads Count through a variable that was declared but never assigned. The call therefore
    ''' raises an exception, which the test menu item uses to exercise the application's exception
    ''' handling.
    ''' </summary>
    Private Sub GenerateException()
        Dim objNameValCollection As System.Collections.Specialized.NameValueCollection     ' Object variable

        MessageBox.Show(objNameValCollection.Count.ToString)
    End Sub
#End Region

#Region "Private Sub mnuCloneFileNameToTags_Click"
    Private Sub mnuContextCloneFileNameToTags_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContextCloneFileNameToTags.Click
        CloneFileNameToTags()
    End Sub

    Private Sub mnuPlayListCloneFileNameToTags_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPlayListCloneFileNameToTags.Click
        CloneFileNameToTags()
    End Sub
#End Region

#Region "Private Sub mnuContextCloneCurrentFolderToAlbumTag_Click"
    Private Sub mnuContextCloneCurrentFolderToAlbumTag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuContextCloneCurrentFolderToAlbumTag.Click
        CloneCurrentFolderToAlbumTag()
    End Sub

    Private Sub mnuPlayListCloneCurrentFolderToAlbumTag_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPlayListCloneCurrentFolderToAlbumTag.Click
        CloneCurrentFolderToAlbumTag()

    End Sub
#End Region

#Region "Private Sub mnuContextCopyFromFileName_Click"
    Private Sub mnuContextCopyFromFileName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContextCopyFromFileName.Click
        CopyFileNameToClipBoard()
        ListViewPlayList.Focus()
    End Sub
#End Region

#Region "Private Sub CopyFileNameToClipBoard"
    ''' <summary>
    ''' Copies the names of the selected File rows to the clipboard. Header rows are ignored, and
    ''' the last four characters, the extension, are dropped from each name.
    ''' </summary>
    Private Sub CopyFileNameToClipBoard()
        If ListViewPlayList.SelectedItems.Count = 0 Then
            MsgBox("The list is empty, add some files.", MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim lvwListViewItem As ListViewItem
        Dim strObjectText As String = ""

        For Each lvwListViewItem In ListViewPlayList.SelectedItems
            If lvwListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" Then
                If ListViewPlayList.SelectedItems.Count = 1 Then
                    ' With one file selected, for example Song.mp3, the clipboard receives Song.
                    strObjectText = lvwListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text
                    'Remove the file extension
                    strObjectText = Microsoft.VisualBasic.Left(strObjectText, Len(strObjectText) - 4)
                ElseIf ListViewPlayList.SelectedItems.Count > 1 Then
                    ' With several files selected, each name is appended, trimmed by four
                    ' characters and followed by a pipe. For example, A.mp3 and B.mp3 build A|B|.
                    strObjectText = strObjectText & lvwListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text
                    'Remove the file extension
                    strObjectText = Microsoft.VisualBasic.Left(strObjectText, Len(strObjectText) - 4)
                    'Append the delimeter
                    strObjectText = strObjectText & "|"
                End If
            End If
        Next
        'Strip off the trailing pipe symbol if applicable
        If ListViewPlayList.SelectedItems.Count > 1 Then
            ' Drops the final pipe, so the example above becomes A|B.
            strObjectText = Microsoft.VisualBasic.Left(strObjectText, Len(strObjectText) - 1)
        End If

        Clipboard.SetDataObject(strObjectText)
    End Sub
#End Region

#Region "Private Sub mnuPlayListCopyFromFileName_Click"
    Private Sub mnuPlayListCopyFromFileName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPlayListCopyFromFileName.Click
        CopyFileNameToClipBoard()
        ListViewPlayList.Focus()
    End Sub
#End Region

#Region "Private Sub mnuViewAudioLooping_Click"
    ''' <summary>
    ''' Flips the menu check by hand and then shows or hides the loop controls to match.
    ''' </summary>
    Private Sub mnuViewAudioLooping_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewAudioLooping.Click
        'Toggle the view of the audio looing checkbox
        If mnuViewAudioLooping.Checked = True Then
            mnuViewAudioLooping.Checked = False
        Else
            mnuViewAudioLooping.Checked = True
        End If

        ShowAudioLoopingControls(mnuViewAudioLooping.Checked)
    End Sub
#End Region

#Region "Private Sub ShowAudioLoopingControls"
    ''' <summary>
    ''' Shows or hides the four loop controls. The volume label and slider move between tops of 90
    ''' and 48 so they sit below the loop row or take its place, and the choice is saved to
    ''' preferences.
    ''' </summary>
    Private Sub ShowAudioLoopingControls(ByVal booShowAudioLoopingControls As Boolean)
        If booShowAudioLoopingControls = True Then
            lblAudioPlaybackVolume.Top = 90
            tbVolume.Top = 90
            chkLoopAudio.Visible = True
            txtAudioPlayLoopStart.Visible = True
            txtAudioPlayLoopEnd.Visible = True
            btnAudioPlayLoopReset.Visible = True
        Else
            lblAudioPlaybackVolume.Top = 48
            tbVolume.Top = 48
            chkLoopAudio.Visible = False
            txtAudioPlayLoopStart.Visible = False
            txtAudioPlayLoopEnd.Visible = False
            btnAudioPlayLoopReset.Visible = False
        End If
        GlbAppVars.structPreferences.booViewOptionShowAudioLoopingControls = booShowAudioLoopingControls
    End Sub
#End Region

#Region "Private Sub btnFindTextInFileList_Click"
    ''' <summary>
    ''' Each click finds the next row whose text contains the search text, starting one row after
    ''' the previous hit. When no further rows match, it reports so, reselects the last hit and
    ''' resets, so the next click starts again from row 0.
    ''' </summary>
    Private Sub btnFindTextInFileList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFindTextInFileList.Click
        ' Keeps the status text from before a failed search, so later clicks can show it again.
        Static strPrevSearchItems As String = ""
        Dim strTmp As String
        If ListViewPlayList.Items.Count = 0 Then
            statMainForm.Text = "There are no files loaded, there is nothing to search."
            Exit Sub
        End If

        'Deselect all items
        Dim lvwListItem As ListViewItem
        For Each lvwListItem In ListViewPlayList.SelectedItems
            lvwListItem.Selected = False
        Next

        'If there is nothing to search for then exit sub
        If Len(txtFindTextInFileList.Text) = 0 Then
            'Set the focus to the top of the list
            ListViewPlayList.EnsureVisible(0)
            ' An empty search box scrolls to the top and restores the earlier status text instead
            ' of searching.
            statMainForm.Text = strPrevSearchItems
            Exit Sub
        End If

        ' The search resumes one row after the previous hit. After a reset to -1 it starts at row
        ' 0.
        lvwListItem = FindListViewItems(ListViewPlayList, txtFindTextInFileList.Text, False, True, iLastFoundItemIdx + 1)

        Try
            If Not lvwListItem Is Nothing Then
                ' Counts hits in the current pass so that an exhausted search can be told apart
                ' from one that found nothing.
                iFoundItems = iFoundItems + 1
                ListViewPlayList.EnsureVisible(lvwListItem.Index)
                lvwListItem.Focused = True
                lvwListItem.Selected = True
                ListViewPlayList.Focus()
                ' Remembered so that the next click resumes one row below this hit.
                iLastFoundItemIdx = lvwListItem.Index
                statMainForm.Text = strPrevSearchItems
            Else
                If iFoundItems > 0 Then
                    strTmp = ""
                    strTmp = "No more occurances of " & txtFindTextInFileList.Text & " found."
                    statMainForm.Text = strTmp
                    ListViewPlayList.Items(iLastFoundItemIdx).Focused = True
                    ListViewPlayList.Items(iLastFoundItemIdx).Selected = True
                    ListViewPlayList.Focus()

                    ' Setting the index to -1 makes the next search start at row 0.
                    iFoundItems = 0
                    iLastFoundItemIdx = -1
                Else
                    statMainForm.Text = "No occurances of " & txtFindTextInFileList.Text & " found."
                End If
            End If
        Catch
            ' Saves the current status text before replacing it with the failure message.
            strPrevSearchItems = statMainForm.Text
            statMainForm.Text = "Can't find: " & txtFindTextInFileList.Text
        End Try

    End Sub
#End Region

#Region "Function FindListViewItems"
    ''' <summary>
    ''' Returns the first row, from iStartingIndex onward, whose sub-items from index 4 upward
    ''' contain strSearchText, ignoring case. When no row matches, the return value is left at its
    ''' default of Nothing.
    ''' </summary>
    Function FindListViewItems(ByVal lvListView As ListView, ByVal strSearchText As String, ByVal booExactMatch As Boolean, ByVal booSearchSubItems As Boolean, ByVal iStartingIndex As Integer) As ListViewItem
        Dim objListViewItem As ListViewItem
        Dim objListViewSubItem As ListViewItem.ListViewSubItem
        Dim blnItemFound As Boolean = False
        Dim iItemIdx As Integer = iStartingIndex
        Dim Index As Integer
        For Index = iItemIdx To lvListView.Items.Count - 1
            objListViewItem = lvListView.Items.Item(Index)
            Dim sidx As Integer
            ' Sub-items 0 to 3 are never searched.
            For sidx = 4 To objListViewItem.SubItems.Count - 1
                objListViewSubItem = objListViewItem.SubItems(sidx)
                Dim CtrX As Integer
                Dim strTmp As String
                ' Trims and lowercases the text before matching. For example, "  All You Need Is
                ' Love " becomes "all you need is love", and the search text love then matches at
                ' position 17.
                strTmp = LCase(Trim(objListViewSubItem.Text))
                For CtrX = 1 To Len(strTmp)
                    ' Mid takes a slice as long as the search text at each position, so this is a
                    ' substring test rather than a whole-field comparison.
                    If Mid(strTmp, CtrX, Len(strSearchText)) = LCase(strSearchText) Then
                        FindListViewItems = objListViewItem
                        blnItemFound = True
                        Exit For
                    End If
                Next
                ' These exits end both outer loops once a match is found, so the first match wins.
                If blnItemFound Then
                    Exit For
                End If
            Next

            If blnItemFound Then
                Exit For
            End If
        Next

    End Function
#End Region

#Region "Private Sub mnuItmHelpFullOnlineHelpGuide_Click"
    Private Sub mnuItmHelpFullOnlineHelpGuide_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItmHelpFullOnlineHelpGuide.Click
        System.Diagnostics.Process.Start(GlbAppVars.structAppProductInfo.strProductOnlineHelpURL)
    End Sub
#End Region

#Region "Private Sub mnuItmEditSelectAll_Click"
    ''' <summary>
    ''' Sets booIsSelectingAllItems around the bulk selection and clears it again afterwards.
    ''' </summary>
    Private Sub mnuItmEditSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItmEditSelectAll.Click
        If ListViewPlayList.Items.Count = 0 Then
            MsgBox("The filelist is empty, there is nothing to select.", MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        booIsSelectingAllItems = True
        SelectAllFilesInFileList()
        ListViewPlayList.Focus()
        booIsSelectingAllItems = False
    End Sub
#End Region

#Region "Private Sub txtFindTextInFileList_TextChanged"
    ''' <summary>
    ''' Any edit to the search text resets the hit count and last index, so the next search starts
    ''' from the top.
    ''' </summary>
    Private Sub txtFindTextInFileList_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFindTextInFileList.TextChanged
        iFoundItems = 0
        iLastFoundItemIdx = -1
    End Sub
#End Region

#Region "Private Sub mnuItmHelpCheckForUpdates_Click"
    Private Sub mnuItmHelpCheckForUpdates_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItmHelpCheckForUpdates.Click
        ' Shows a wait cursor while the update check runs and restores the arrow afterwards.
        Me.Cursor = Cursors.WaitCursor
        ProductUpdate.UpdateProduct(False, 1)
        Me.Cursor = Cursors.Arrow

    End Sub
#End Region

#Region "Private Sub mnuViewShowToolTips_Click"
    ''' <summary>
    ''' Flips the menu check by hand and then applies it to the tooltip component.
    ''' </summary>
    Private Sub mnuViewShowToolTips_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewShowToolTips.Click
        If mnuViewShowToolTips.Checked = True Then
            mnuViewShowToolTips.Checked = False
        Else
            mnuViewShowToolTips.Checked = True
        End If
        EnableToolTips(mnuViewShowToolTips.Checked)

    End Sub
#End Region

#Region "Private Sub EnableToolTips"
    ''' <summary>
    ''' Turns the form's tooltips on or off and records the choice in preferences.
    ''' </summary>
    Private Sub EnableToolTips(ByVal booToolTipsEnabled As Boolean)
        If booToolTipsEnabled = True Then
            ToolTipMainForm.Active = True
        Else
            ToolTipMainForm.Active = False
        End If
        GlbAppVars.structPreferences.booViewOptionShowToolTips = booToolTipsEnabled
    End Sub
#End Region

#Region "Private Sub mnuItmHelpRevisionHistory_Click"
    Private Sub mnuItmHelpRevisionHistory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItmHelpRevisionHistory.Click
        DisplayChangeLog(True)
    End Sub
#End Region

End Class
