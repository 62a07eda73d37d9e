' Handles the main form's buttons, menus and list view events for the file list. Most handlers
' only pass control to form routines such as CopyTagToClipBoard, PasteClipBoardToTag or the
' FileList file operations. The two tag-saving handlers walk list rows, stop playback of a row
' that is about to be saved, and call SaveMp3TagsForLvItem. They write failures to
' SaveTagErrors.txt in the application log folder and set each row's status cell. Every cell is
' found by column key through GetListViewColIdx, not by a fixed position. The handlers share form
' state: booFileListDirtyFlag, the undo stack fed by AddUndoItem and PushUndoElementsQty,
' strCurrPlayingFile, and the flags that mute selection events during bulk work.
#Region "Imports..."
Imports DeviceController
Imports Un4seen.Bass
Imports TagLib
#End Region

Partial Public Class frmMainForm

#Region "Button: btnSaveTrackNum_Click - Save Track Numbers..."

	''' <summary>
	''' Puts the typed track number into the list row's track-number cell and marks the row "Saved"
	''' and the list dirty; no file on disk is written here. Nothing is done unless exactly one row
	''' is selected and the text box is not empty.
	''' </summary>
	Private Sub btnSaveTrackNum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveTrackNum.Click
		If ListViewPlayList.SelectedItems.Count = 0 Then
			MsgBox("Select some files before using this feature.")
			Exit Sub
		End If
		'---------------------------------------------------------------------------
		If txtReNumberTrack.Text = "" Then Exit Sub
		'---------------------------------------------------------------------------
		Dim intUndoElementsAdded As Integer = 0		' keep track of number of elements added to the Undo stack
		'---------------------------------------------------------------------------
		' Save the track number for the selected file, currently only one file at a time is supported
		If ListViewPlayList.SelectedItems.Count = 1 Then
			' Declared as Object, so SubItems and the other members are late-bound and resolved at
			' run time.
			Dim lvItemObj As Object
			For Each lvItemObj In ListViewPlayList.SelectedItems
				' Only rows whose item-type cell reads "File" are edited; any other row type in
				' the selection is passed over without an undo entry.
				If lvItemObj.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" Then
					intUndoElementsAdded += 1
					' AddUndoItem runs before the cell is overwritten, so whatever it records
					' reflects the row as it was before this edit.
					AddUndoItem(lvItemObj)		' save UNDO change details
					lvItemObj.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTrackNum")).Text = Trim(txtReNumberTrack.Text)
					lvItemObj.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Saved"
					booFileListDirtyFlag = True		' set the filelist is dirty flag
				End If
				Application.DoEvents()
			Next
			' The dirty flag is form-wide and may already be True from earlier edits, so the
			' quantity is pushed in that case even if it is 0 here.
			If booFileListDirtyFlag = True Then PushUndoElementsQty(intUndoElementsAdded)
			' Clearing the box means that pressing the button again does nothing until a new
			' number is typed.
			txtReNumberTrack.Text = ""
		End If
		ListViewPlayList.Focus()
	End Sub

#End Region

#Region "Button: btnReNumberTracks_Click - Renumbering Tools..."

	Private Sub btnReNumberTracks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReNumberTracks.Click
		' The sender is late-bound, so Left and Top are read from whatever control raised the
		' click; the menu is placed 115 pixels left of it and 6 pixels down.
		ctxMnuReNumbering.Show(sender, New Point(sender.Left - 115, sender.Top + 6))
		ListViewPlayList.Focus()
	End Sub

#End Region

#Region "Button: btnSaveSelectedTags_Click - Save selected..."

	''' <summary>
	''' Saves tags for every selected File row, logs each failure, and sets the row status to
	''' "Saved" or "Save Error".
	''' </summary>
	Private Sub btnSaveSelectedTags_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveSelectedTags.Click
		'---------------------------------------------------------------------------
		If ListViewPlayList.SelectedItems.Count = 0 Then
			MsgBox("Select some files before saving tags.")
			Exit Sub
		End If
		'---------------------------------------------------------------------------
		Dim intTargetFileHandle As Integer
		' FreeFile gives an unused VB file number. Opening the log in Output mode empties any
		' earlier content, so after this run the log holds only this run's errors.
		intTargetFileHandle = FreeFile()		' calculate the next available target file handle to be used
		'---------------------------------------------------------------------------
		FileOpen(intTargetFileHandle, _
			GlbVars.GlbApplicationDataLogs & "\SaveTagErrors.txt", _
			OpenMode.Output)
		Dim lvItemObj As Object
		Dim strFileName As String = ""
		Dim intNumFilesSaved As Integer = 0
		' The maximum is the number of selected rows, but the bar only advances for File rows, so
		' it may not reach the end when other row types are selected.
		ProgressBarMainForm.Maximum = ListViewPlayList.SelectedItems.Count
		ProgressBarMainForm.Visible = True
		statMainForm.Text = "Saving Tags..."
		' allow the progress bar to display other objects in the form
		Application.DoEvents()
		' display a wait cursor while the tags are being saved
		Me.Cursor = Cursors.WaitCursor
		' iterate through selected files in filelist
		For Each lvItemObj In ListViewPlayList.SelectedItems
			' Rows whose item type is not "File" are skipped; they get no status change and are
			' not counted.
			If lvItemObj.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" Then
				Dim strFileNameOnly As String = ""
				Dim strFileDir As String = ""
				Dim strErrMsg As String = ""
				' get file name from ListView Object
				strFileNameOnly = lvItemObj.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text
				' stop the playing file if its tags are to be saved
				If strCurrPlayingFile = lvItemObj.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text Then
					PlayMp3FileStop()
				End If
				statMainForm.Text = "Saving File: " & strFileNameOnly
				' Save tags for this Mp3 File
				strErrMsg = SaveMp3TagsForLvItem(lvItemObj)
				' SaveMp3TagsForLvItem returns an empty string on success; any other value is the
				' error text. That text is logged as two lines, an "Error:" line with the full
				' path and then the message.
				If strErrMsg <> "" Then
					' error occurred: log the error to file
					Print(intTargetFileHandle, _
						"Error: " & lvItemObj.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text & vbCrLf)
					Print(intTargetFileHandle, strErrMsg & vbCrLf)
					' update save result status to FAILED
					lvItemObj.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Save Error"
				Else
					' update save result status to SUCCESS
					lvItemObj.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Saved"
				End If
				' The counter rises on failure as well as on success, so it counts files
				' attempted, not files written.
				intNumFilesSaved += 1
				' update the progress bar
				ProgressBarMainForm.Value = intNumFilesSaved
			End If
			' DoEvents on every row lets the form repaint and lets other events run in the middle
			' of the loop.
			Application.DoEvents()
		Next
		' turn listview updating back on
		ListViewPlayList.EndUpdate()
		'---------------------------------------------------------------------------
		' set the cursor back to normal after saving tags
		Me.Cursor = Cursors.Arrow
		ProgressBarMainForm.Value = 0
		ProgressBarMainForm.Visible = False
		statMainForm.Text = "Complete."
		Application.DoEvents()
		' The log is closed before FileLen reads it, so the length includes everything printed
		' during the loop.
		FileClose(intTargetFileHandle)
		'---------------------------------------------------------------------------
		' Post message box that an error log is available
		Dim squestion As MsgBoxResult
		' A non-empty log means at least one row failed; the user may then open it in Notepad.
		If FileLen(GlbVars.GlbApplicationDataLogs & "\SaveTagErrors.txt") > 0 Then
			squestion = MsgBox("There were errors saving tags for certain files. Would you like to review the error log?" _
			 , MsgBoxStyle.YesNo, _
			 "Save Tag Errors")
			If squestion = MsgBoxResult.Yes Then
				LaunchWindowsNotePad(GlbVars.GlbApplicationDataLogs & "\SaveTagErrors.txt")
			End If
		End If
		'---------------------------------------------------------------------------
		If ListViewPlayList.SelectedItems.Count = ListViewPlayList.Items.Count AndAlso FileLen(GlbVars.GlbApplicationDataLogs & "\SaveTagErrors.txt") = 0 Then booFileListDirtyFlag = False
		' The line above clears the dirty flag only when every row was selected and no error was
		' logged. A partial selection leaves the flag set, because unselected rows may still hold
		' unsaved edits.
		ListViewPlayList.Focus()
	End Sub

#End Region

#Region "Button: btnHelpNextTip - Next Help Hint..."

	''' <summary>
	''' Moves to the next hint of the current help topic. When the next slot holds Nothing, the
	''' index wraps to 1: for a topic with hints in slots 1 to 3, clicking at 3 tries slot 4, finds
	''' Nothing and shows slot 1.
	''' </summary>
	Private Sub btnHelpNextTip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelpNextTip.Click
		iHintBarHelpHintPtr += 1
		If arrStrHintBarHelpText(iHintBarHelpPtr, iHintBarHelpHintPtr) Is Nothing Then iHintBarHelpHintPtr = 1
		UpdateHintBar()
	End Sub

#End Region

#Region "Button: btnHelpHideTipBar_Click - Hide Help Tip Bar..."

	''' <summary>
	''' The menu check mark is cleared first so that the View menu agrees with the hidden bar.
	''' </summary>
	Private Sub btnHelpHideTipBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelpHideTipBar.Click
		mnuViewShowTipBar.Checked = False
		Call ShowTipBar(False)
	End Sub

#End Region

#Region "Button: btnClearList_Click - Clear all items from the FileList..."

	Private Sub btnClearList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearList.Click
		ClearFileList()
	End Sub

#End Region

#Region "Button: btnSaveAllTags_Click - Save all tags..."

	''' <summary>
	''' Saves tags for every File row in the list, selected or not, with the same logging and status
	''' rules as the selected-files save.
	''' </summary>
	Private Sub btnSaveAllTags_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAllTags.Click
		If ListViewPlayList.Items.Count = 0 Then
			MsgBox("The filelist is empty, there is nothing to save.")
			Exit Sub
		End If
		'---------------------------------------------------------------------------
		Dim intTargetFileHandle As Integer
		intTargetFileHandle = FreeFile()		' calculate the next available target file handle to be used
		'---------------------------------------------------------------------------
		FileOpen(intTargetFileHandle, _
			GlbVars.GlbApplicationDataLogs & "\SaveTagErrors.txt", _
			OpenMode.Output)
		Dim strFileName As String = ""
		' The maximum is the full row count. Each pass sets the value to the loop index, so the
		' bar moves even for rows that are not files.
		ProgressBarMainForm.Maximum = ListViewPlayList.Items.Count
		ProgressBarMainForm.Visible = True
		statMainForm.Text = "Saving all Tags..."
		' display a wait cursor while the tags are being saved
		Me.Cursor = Cursors.WaitCursor
		' allow the progress bar to display other objects in the form
		Application.DoEvents()
		' temporarily turn listview updating off
		ListViewPlayList.BeginUpdate()
		Dim intIndxItems As Integer
		' VB reads the upper bound once, when the loop starts. The loop stops early if the list
		' shrinks while DoEvents runs inside the loop.
		For intIndxItems = 0 To ListViewPlayList.Items.Count - 1
			If intIndxItems >= ListViewPlayList.Items.Count Then Exit For
			Dim strFullFileName As String = ""
			Dim strErrMsg As String = ""
			' Cells are read through Items(index) on each access, not through a cached row, so
			' they come from whichever row holds that index at that moment.
			If ListViewPlayList.Items(intIndxItems).SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" Then
				' get file name from ListView Object
				strFullFileName = ListViewPlayList.Items(intIndxItems).SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text
				' stop the playing file if its tags are to be saved
				If strCurrPlayingFile = ListViewPlayList.Items(intIndxItems).SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text Then
					PlayMp3FileStop()
				End If
				statMainForm.Text = "Saving File: " & strFullFileName
				' The ListViewItem itself is passed, so SaveMp3TagsForLvItem works from that row's
				' cells.
				strErrMsg = SaveMp3TagsForLvItem(ListViewPlayList.Items(intIndxItems))
				If strErrMsg <> "" Then
					' error occurred: log the error to file
					Print(intTargetFileHandle, _
						"Error: " & ListViewPlayList.Items(intIndxItems).SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text & vbCrLf)
					Print(intTargetFileHandle, strErrMsg & vbCrLf)
					' update save result status to FAILED
					ListViewPlayList.Items(intIndxItems).SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Save Error"
				Else
					' update save result status to SUCCESS
					ListViewPlayList.Items(intIndxItems).SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Saved"
				End If
			End If
			' update the progress bar
			ProgressBarMainForm.Value = intIndxItems
			' The list can change while DoEvents runs, which is why the index is checked against
			' the live count at the top of each pass.
			Application.DoEvents()
		Next
		' turn listview updating back on
		ListViewPlayList.EndUpdate()
		'---------------------------------------------------------------------------
		' set the cursor back to normal after saving tags
		Me.Cursor = Cursors.Arrow
		ProgressBarMainForm.Value = 0
		ProgressBarMainForm.Visible = False
		statMainForm.Text = "Complete."
		Application.DoEvents()
		' The log is closed before FileLen reads it, so the size check sees every error written
		' above.
		FileClose(intTargetFileHandle)
		'---------------------------------------------------------------------------
		' Post message box that an error log is available
		Dim squestion As MsgBoxResult
		If FileLen(GlbVars.GlbApplicationDataLogs & "\SaveTagErrors.txt") > 0 Then
			squestion = MsgBox("There were errors saving tags for certain files. Would you like to review the error log?" _
			 , MsgBoxStyle.YesNo, _
			 "Save Tag Errors")
			If squestion = MsgBoxResult.Yes Then
				LaunchWindowsNotePad(GlbVars.GlbApplicationDataLogs & "\SaveTagErrors.txt")
			End If
		End If
		'---------------------------------------------------------------------------
		If FileLen(GlbVars.GlbApplicationDataLogs & "\SaveTagErrors.txt") = 0 Then booFileListDirtyFlag = False
		' Every row was attempted here, so an empty log is enough to clear the dirty flag.
		ListViewPlayList.Focus()
	End Sub

#End Region

#Region "Button: btnChangeTags_Click - Change Tags..."

	Private Sub btnChangeTags_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangeTags.Click
		' The Change Tags menu opens 6 pixels below the button's top-left position.
		ctxMnuChangeTags.Show(sender, New Point(sender.Left, sender.Top + 6))
		ListViewPlayList.Focus()
	End Sub

#End Region

#Region "Button: btnCopyFromTag_Click - Copy From Tags..."

	Private Sub btnCopyFromTag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyFromTag.Click
		' The Copy From menu opens 28 pixels above the button's position.
		ctxMnuCopyFromTags.Show(sender, New Point(sender.Left, sender.Top - 28))
		ListViewPlayList.Focus()
	End Sub

#End Region

#Region "Button: btnDefaultPlayer_Click - Create playlist for default player..."

	''' <summary>
	''' An empty list is refused before GeneratePlaylistForDefaultPlayer is called, so that routine
	''' is never reached with no rows.
	''' </summary>
	Private Sub btnDefaultPlayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaultPlayer.Click
		If ListViewPlayList.Items.Count = 0 Then
			MsgBox("The filelist is empty, there is nothing to generate.")
			Exit Sub
		End If
		GeneratePlaylistForDefaultPlayer()
	End Sub

#End Region

#Region "Button: btnSaveFileList_Click - Save the contents of the FileList..."

	Private Sub btnSaveFileList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

	End Sub

#End Region

#Region "Button: btnLoadFileList_Click - Load the contents of the FileList..."

	Private Sub btnLoadFileList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

	End Sub

#End Region

#Region "Listview: ListViewPlayList_SelectedIndexChanged - Display MP3 Info..."

	''' <summary>
	''' Get the information from the selected file and display to MP3 Info view.
	''' </summary>
	''' <param name="eventSender">Not used.</param>
	''' <param name="eventArgs">Not used.</param>
	''' <remarks></remarks>
	Private Sub ListViewPlayList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListViewPlayList.SelectedIndexChanged
		' skip if user is iterating through ListView Selected Items
		If booIsSelectingAllItems Or booIsRemovingItemsFromList Then Exit Sub
		' Check if an audio stream is playing
		If IsBassAudioStreamActive() = False Then
			' The info labels are refreshed only when no BASS stream is active, so during playback
			' a change of selection leaves the panel as it is.
			UpdateAudioPanelLiterals()
		End If
	End Sub

	''' <summary>
	''' A click on a column header sorts the list by that column; another click on the same header
	''' reverses the order. The sorter is installed on the first click, so until then the rows keep
	''' the order they were added in.
	''' </summary>
	Private Sub ListViewPlayList_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles ListViewPlayList.ColumnClick
		' A click on the column already sorted ascending switches it to descending. Any other
		' click sorts that column ascending. For example, clicking column 2 three times gives
		' ascending, then descending, then ascending again, and a click on column 4 then sorts
		' column 4 ascending.
		If e.Column = lvwColumnSorter.SortColumn AndAlso lvwColumnSorter.Order = SortOrder.Ascending Then
			lvwColumnSorter.Order = SortOrder.Descending
		Else
			lvwColumnSorter.SortColumn = e.Column
			lvwColumnSorter.Order = SortOrder.Ascending
		End If
		ListViewPlayList.ListViewItemSorter = lvwColumnSorter
		ListViewPlayList.Sort()
	End Sub

	''' <summary>
	''' Check whether the audio stream is currently active.
	''' </summary>
	''' <remarks></remarks>
	Private Function IsBassAudioStreamActive() As Boolean
		' Any state other than BASS_ACTIVE_STOPPED, such as playing, stalled or paused, counts as
		' active.
		Dim bActive = Bass.BASS_ChannelIsActive(BassAudioStream)
		If bActive = BASSActive.BASS_ACTIVE_STOPPED Then Return False
		Return True
	End Function

	''' <summary>
	''' Get the information from the selected file and display to MP3 Info view.
	''' </summary>
	''' <remarks></remarks>
	Private Sub UpdateAudioPanelLiterals()
		' The outer Try swallows every error. For example, if no row has focus, FocusedItem is
		' Nothing, the first cell read fails, and the labels keep their old text.
		Try
			' make sure selected ListView Item is a file, not a quarantined folder
			If ListViewPlayList.FocusedItem.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" Then
				' If one cell read fails here, labels set before it keep their new text and the
				' labels after it keep their old text.
				Try
					' The name label joins the row's relative path group and file name with a
					' backslash, for example "Rock\Live" and "song.mp3" give "Rock\Live\song.mp3".
					lblPlayFileName.Text = ListViewPlayList.FocusedItem.SubItems(GetListViewColIdx(ListViewPlayList, "colRelPathGroup")).Text & "\" & _
												 ListViewPlayList.FocusedItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text

					lblPlayFileArtist.Text = ListViewPlayList.FocusedItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagArtist")).Text

					lblPlayFileAlbum.Text = ListViewPlayList.FocusedItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagAlbum")).Text

					lblPlayFileTrackNum.Text = ListViewPlayList.FocusedItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTrackNum")).Text

					lblPlayFileTitle.Text = ListViewPlayList.FocusedItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text

					lblPlayFileTrackTime.Text = ListViewPlayList.FocusedItem.SubItems(GetListViewColIdx(ListViewPlayList, "colDuration")).Text

					lblPlayFileBitRate.Text = ListViewPlayList.FocusedItem.SubItems(GetListViewColIdx(ListViewPlayList, "colBitRate")).Text

					lblPlayFileFrequency.Text = ListViewPlayList.FocusedItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFrequency")).Text

					lblPlayFileMode.Text = ListViewPlayList.FocusedItem.SubItems(GetListViewColIdx(ListViewPlayList, "colMode")).Text
				Catch
				End Try
			Else
				' A focused row that is not a file blanks all nine labels, so no details from an
				' earlier file stay on screen.
				lblPlayFileName.Text = ""
				lblPlayFileArtist.Text = ""
				lblPlayFileAlbum.Text = ""
				lblPlayFileTrackNum.Text = ""
				lblPlayFileTitle.Text = ""
				lblPlayFileTrackTime.Text = ""
				lblPlayFileBitRate.Text = ""
				lblPlayFileFrequency.Text = ""
				lblPlayFileMode.Text = ""
			End If
		Catch
		End Try
	End Sub

#End Region

#Region "Menu: ContextMenuPlayList_Popup - Context Menu for Playlist..."

	''' <summary>
	''' Runs each time the list's context menu pops up. With no rows, every list menu item and both
	''' separators are hidden; with at least one row, they are all shown again, so the menu always
	''' matches the current row count.
	''' </summary>
	Protected Sub ContextMenuFileListEventHandler(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuPlayList.Popup
		' disble right click menu items for an empty list
		If ListViewPlayList.Items.Count = 0 Then
			mnuFileListEditTags.Visible = False
			mnuPlayListCopyFrom.Visible = False
			mnuPlayListPasteTo.Visible = False
			mnuPlayListNormalizeText.Visible = False							' Tag Cleanup Methods
			mnuFileListTrackNumbering.Visible = False							 ' Save TrackNums
			mnuFileListTrimming.Visible = False
			mnuFileListCloning.Visible = False
			mnuFileListSep1.Visible = False
			mnuFileListCopyFiles.Visible = False
			mnuFileListCopyFilesToStructures.Visible = False
			mnuFileListFileManipulation.Visible = False
			mnuFileListRenameFile.Visible = False
			mnuFileListRenameFilesToTitleTag.Visible = False					 ' rename selected files
			mnuFileListLaunchExplorerInFolder.Visible = False
			mnuFileListSep2.Visible = False
			mnuFileListSaveTags.Visible = False						'  	save selected tags
			mnuFileListSaveAllTags.Visible = False						' 	save all tags
			mnuFileListSelectAll.Visible = False
			mnuFileListRemoveSelectedItems.Visible = False						' remove selected items
			mnuFileListClearAll.Visible = False
		Else
			mnuFileListEditTags.Visible = True
			mnuPlayListCopyFrom.Visible = True
			mnuPlayListPasteTo.Visible = True
			mnuPlayListNormalizeText.Visible = True							' Tag Cleanup Methods
			mnuFileListTrackNumbering.Visible = True							 ' Save TrackNums
			mnuFileListTrimming.Visible = True
			mnuFileListCloning.Visible = True
			mnuFileListSep1.Visible = True
			mnuFileListCopyFiles.Visible = True
			mnuFileListCopyFilesToStructures.Visible = True
			mnuFileListFileManipulation.Visible = True
			mnuFileListRenameFile.Visible = True
			mnuFileListRenameFilesToTitleTag.Visible = True					 ' rename selected files
			mnuFileListLaunchExplorerInFolder.Visible = True
			mnuFileListSep2.Visible = True
			mnuFileListSaveTags.Visible = True						'  	save selected tags
			mnuFileListSaveAllTags.Visible = True						' 	save all tags
			mnuFileListSelectAll.Visible = True
			mnuFileListRemoveSelectedItems.Visible = True						' remove selected items
			mnuFileListClearAll.Visible = True
		End If
	End Sub

	''' <summary>
	''' The list menu item and the context menu item (next handler) both call
	''' CallLaunchWindowsExplorer, so the two entries behave the same.
	''' </summary>
	Private Sub mnuFileListLaunchExplorerInFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileListLaunchExplorerInFolder.Click
		CallLaunchWindowsExplorer()
	End Sub

	Private Sub mnuContextLaunchExplorerInFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContextLaunchExplorerInFolder.Click
		CallLaunchWindowsExplorer()
	End Sub

	''' <summary>
	''' The context-menu copy and paste handlers give focus back to the list after acting; the
	''' mnuPlayList handlers further down do not.
	''' </summary>
	Private Sub mnuContextCopyFromArtistTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContextCopyFromArtistTag.Click
		CopyTagToClipBoard("Artist")
		ListViewPlayList.Focus()
	End Sub

	Private Sub mnuContextCopyFromAlbumTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContextCopyFromAlbumTag.Click
		CopyTagToClipBoard("Album")
		ListViewPlayList.Focus()
	End Sub

	''' <summary>
	''' The genre copy here passes "V1Genre", while the mnuPlayList copy passes "V2Genre" and both
	''' paste handlers pass "Genre"; CopyTagToClipBoard is given different keys from the two menus.
	''' </summary>
	Private Sub mnuContextCopyFromGenreTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContextCopyFromGenreTag.Click
		CopyTagToClipBoard("V1Genre")
		ListViewPlayList.Focus()
	End Sub

	Private Sub mnuContextCopyFromTitleTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContextCopyFromTitleTag.Click
		CopyTagToClipBoard("Title")
		ListViewPlayList.Focus()
	End Sub

	Private Sub mnuContextCopyFromYearTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContextCopyFromYearTag.Click
		CopyTagToClipBoard("Year")
		ListViewPlayList.Focus()
	End Sub

	Private Sub btnPasteToTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPasteToTag.Click
		' The Paste To menu opens 60 pixels above the button's position.
		ctxMnuPasteToTags.Show(sender, New Point(sender.Left, sender.Top - 60))
		ListViewPlayList.Focus()
	End Sub

	Private Sub mnuContextPasteToArtistTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContextPasteToArtistTag.Click
		PasteClipBoardToTag("Artist")
		ListViewPlayList.Focus()
	End Sub

	Private Sub mnuContextPasteToAlbumTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContextPasteToAlbumTag.Click
		PasteClipBoardToTag("Album")
		ListViewPlayList.Focus()
	End Sub

	Private Sub mnuContextPasteToTitleTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContextPasteToTitleTag.Click
		PasteClipBoardToTag("Title")
		ListViewPlayList.Focus()
	End Sub

	Private Sub mnuContextPasteToYearTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContextPasteToYearTag.Click
		PasteClipBoardToTag("Year")
		ListViewPlayList.Focus()
	End Sub

	Private Sub mnuContextPasteToGenreTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContextPasteToGenreTag.Click
		PasteClipBoardToTag("Genre")
		ListViewPlayList.Focus()
	End Sub

#End Region

#Region "Menu: mnuPlayList - Copy From..."

	''' <summary>
	''' Each copy handler passes one tag key to CopyTagToClipBoard; all the work is done in that
	''' routine.
	''' </summary>
	Private Sub mnuPlayListCopyFromArtist_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPlayListCopyFromArtist.Click
		CopyTagToClipBoard("Artist")
	End Sub

	Private Sub mnuPlayListCopyFromAlbum_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPlayListCopyFromAlbum.Click
		CopyTagToClipBoard("Album")
	End Sub

	Private Sub mnuPlayListCopyFromTitle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPlayListCopyFromTitle.Click
		CopyTagToClipBoard("Title")
	End Sub

	Private Sub mnuPlayListCopyFromYear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPlayListCopyFromYear.Click
		CopyTagToClipBoard("Year")
	End Sub

	''' <summary>
	''' This menu copies the genre with the key "V2Genre", not the "V1Genre" used by the context
	''' menu.
	''' </summary>
	Private Sub mnuPlayListCopyFromGenre_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPlayListCopyFromGenre.Click
		CopyTagToClipBoard("V2Genre")
	End Sub

#End Region

#Region "Menu: mnuPlayList - Paste To..."

	''' <summary>
	''' Despite the CopyTo names, these handlers are wired to the PasteTo menu items and call
	''' PasteClipBoardToTag with the matching tag key.
	''' </summary>
	Private Sub mnuPlayListCopyToArtist_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPlayListPasteToArtist.Click
		PasteClipBoardToTag("Artist")
	End Sub

	Private Sub mnuPlayListCopyToAlbum_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPlayListPasteToAlbum.Click
		PasteClipBoardToTag("Album")
	End Sub

	Private Sub mnuPlayListCopyToTitle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPlayListPasteToTitle.Click
		PasteClipBoardToTag("Title")
	End Sub

	Private Sub mnuPlayListCopyToYear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPlayListPasteToYear.Click
		PasteClipBoardToTag("Year")
	End Sub

	Private Sub mnuPlayListCopyToGenre_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPlayListPasteToGenre.Click
		PasteClipBoardToTag("Genre")
	End Sub

#End Region

#Region "Menu: mnuContextMenu - File Operations..."

	''' <summary>
	''' The context menu and the FileList menu reach the same file routines. For example, both
	''' copy-file items end in FileListCopyFiles and both rename items end in FileListRenameFile, so
	''' a change to one of those routines affects both menus.
	''' </summary>
	Private Sub mnuContextCopyFiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContextCopyFiles.Click
		FileListCopyFiles()
	End Sub

	Private Sub mnuContextMoveFiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContextMoveFiles.Click
		FileListMoveFiles()
	End Sub

	Private Sub mnuContextMoveFilesToFolderNamedWithAlbumTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContextMoveFilesToFolderNamedWithAlbumTag.Click
		FileListMoveFilesToFolderNamedWithAlbumTag()
	End Sub

	Private Sub mnuContextRenameFilesToTitleTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContextRenameFilesToTitleTag.Click
		FileListRenameFilesToTitleTag()
	End Sub

	Private Sub mnuContextQuarantineFiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContextQuarantineFiles.Click
		FileListQuarantineFiles()
	End Sub

	Private Sub mnuContextPrefixFileNameWithTrackNumber_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContextPrefixFileNameWithTrackNumber.Click
		FileListPrefixFileNameWithTrackNumber()
	End Sub

	''' <summary>
	''' The FileList and context rename items share FileListRenameFile; the next handler is the
	''' context-menu entry.
	''' </summary>
	Private Sub mnuFileListRenameFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileListRenameFile.Click
		FileListRenameFile()
	End Sub

	Private Sub mnuContextRenameFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContextRenameFile.Click
		FileListRenameFile()
	End Sub

	''' <summary>
	''' The FileList and context trim items both call TrimTrackNumFromFileName.
	''' </summary>
	Private Sub mnuFileListTrimTrackNumFromFileName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileListTrimTrackNumFromFileName.Click
		TrimTrackNumFromFileName()
	End Sub

	Private Sub mnuContextTrimTrackNumFromFileName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContextTrimTrackNumFromFileName.Click
		TrimTrackNumFromFileName()
	End Sub

	Private Sub mnuFileListMoveFilesToFolderNamedWithAlbumTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileListMoveFilesToFolderNamedWithAlbumTag.Click
		FileListMoveFilesToFolderNamedWithAlbumTag()
	End Sub

	''' <summary>
	''' Only the FileList menu has this title-prefix entry; the file-name prefix routine is reached
	''' from both menus.
	''' </summary>
	Private Sub mnuFileListPrefixTitleTagWithTrackNumber_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileListPrefixTitleTagWithTrackNumber.Click
		FileListPrefixTitleTagWithTrackNumber()
	End Sub

	Private Sub mnuFileListPrefixFileNameWithTrackNumber_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileListPrefixFileNameWithTrackNumber.Click
		FileListPrefixFileNameWithTrackNumber()
	End Sub

	Private Sub mnuFileListCopyFiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileListCopyFiles.Click
		FileListCopyFiles()
	End Sub

	Private Sub mnuFileListMoveFiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileListMoveFiles.Click
		FileListMoveFiles()
	End Sub

	Private Sub mnuFileListQuarantineFiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileListQuarantineFiles.Click
		FileListQuarantineFiles()
	End Sub

	Private Sub mnuFileListRenameFilesToTitleTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileListRenameFilesToTitleTag.Click
		FileListRenameFilesToTitleTag()
	End Sub

#End Region

#Region "Menu: mnuPlayList - Change..."

	''' <summary>
	''' Each Change item calls its own routine, ChangeTitle, ChangeArtist or ChangeAlbum, with no
	''' arguments; that routine decides which rows it works on.
	''' </summary>
	Private Sub mnuPlayListOverRideTitleTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPlayListOverRideTitleTag.Click
		ChangeTitle()
	End Sub

	Private Sub mnuPlayListOverRideArtistTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPlayListOverRideArtistTag.Click
		ChangeArtist()
	End Sub

	Private Sub mnuPlayListOverRideAlbumTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPlayListOverRideAlbumTag.Click
		ChangeAlbum()
	End Sub

#End Region

#Region "Menu: mnuPlayList - Tracknumber..."

	''' <summary>
	''' Renumbering is done entirely by ReNumberTracks; unlike the track-number button, this handler
	''' checks no selection first.
	''' </summary>
	Private Sub mnuPlayListReNumberTracks_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPlayListReNumberTracks.Click
		ReNumberTracks()
	End Sub

#End Region

End Class
