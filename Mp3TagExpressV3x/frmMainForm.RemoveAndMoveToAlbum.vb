' Handles the main form's context-menu and playlist-menu commands that edit tags and reorganise
' files for the rows of ListViewPlayList. Most click handlers just forward to tag routines kept
' elsewhere in the form. The routines here remove rows, move files into a subfolder named after
' their album tag, and prefix titles or file names with zero-padded track numbers. They find
' columns by name through GetListViewColIdx and skip any row whose colItemType is not "File",
' apart from group rows in removal. They share form-wide state: the playing-file path, the dirty
' and removing flags, and the undo stack, where AddUndoItem is called per row and
' PushUndoElementsQty once at the end.
#Region "Imports"

Imports Un4seen.Bass
Imports System
Imports System.IO
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports UltraID3Lib
Imports Mp3TagExpressV3x.Components
Imports Mp3TagExpressV3x.Support
Imports TagLib

#End Region

Partial Public Class frmMainForm
	Inherits System.Windows.Forms.Form

#Region "Controls"

#End Region

#Region "Public Variables"


#End Region

#Region "Private Variables"

#End Region

#Region "Window Element Events"

	Private Sub mnuContextChangeArtistTag_Click(
		ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuContextChangeArtistTag.Click

		' Once the dialog-driven edit finishes, focus goes back to the list so keyboard navigation
		' and selection carry on from where they were.
		ChangeArtist()

		ListViewPlayList.Focus()

	End Sub

	Private Sub mnuContextChangeAlbumYearTag_Click(
		ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuContextChangeAlbumYearTag.Click

		ChangeAlbum()

		ListViewPlayList.Focus()
	End Sub

	Private Sub mnuContextChangeTitleTag_Click(
		ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuContextChangeTitleTag.Click

		ChangeTitle()

		ListViewPlayList.Focus()

	End Sub

	Private Sub mnuContextChangeGenreTag_Click(
		ByVal sender As System.Object, _
		ByVal e As System.EventArgs) Handles mnuContextChangeGenreTag.Click

		ChangeGenre()

		ListViewPlayList.Focus()

	End Sub

	Private Sub mnuPlayListOverRideGenreTag_Click(
		ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayListOverRideGenreTag.Click

		' Shares ChangeGenre with the context-menu genre item.
		ChangeGenre()

	End Sub

	Private Sub mnuContextCloneFileStructureToArtistTag_Click(
		ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuContextCloneFileStructureToArtistTag.Click

		' The three flags grow with the menu item: artist only here, then artist plus album, then
		' artist, album and title, matching the menu names.
		CloneFileStructureToTags(True, False, False)

	End Sub

	Private Sub mnuContextCloneFileStructureToArtistAlbumTags_Click(
		ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuContextCloneFileStructureToArtistAlbumTags.Click

		CloneFileStructureToTags(True, True, False)

	End Sub

	Private Sub mnuContextCloneFileStructureToArtistAlbumTitleTags_Click(
		ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuContextCloneFileStructureToArtistAlbumTitleTags.Click

		CloneFileStructureToTags(True, True, True)

	End Sub

	Private Sub mnuContextReNumberTracks_Click(
		ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuContextReNumberTracks.Click

		ReNumberTracks()

	End Sub

	Private Sub mnuContextPrefixTitleTagWithTrackNumber_Click(
		ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuContextPrefixTitleTagWithTrackNumber.Click

		FileListPrefixTitleTagWithTrackNumber()

	End Sub

	''' <summary>
	''' The playlist menu items repeat the context-menu flag combinations so both menus give the
	''' same result.
	''' </summary>
	Private Sub mnuPlayListCloneFileStructureToArtistTag_Click(
		ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayListCloneFileStructureToArtistTag.Click

		CloneFileStructureToTags(True, False, False)

	End Sub

	Private Sub mnuPlayListCloneFileStructureToArtistAlbumTags_Click(
		ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayListCloneFileStructureToArtistAlbumTags.Click

		CloneFileStructureToTags(True, True, False)

	End Sub

	Private Sub mnuPlayListCloneFileStructureToArtistAlbumTitleTags_Click(
		ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayListCloneFileStructureToArtistAlbumTitleTags.Click

		CloneFileStructureToTags(True, True, True)

	End Sub

	Private Sub mnuPlayListTrimSpecialCharacters_Click(
		ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayListTrimSpecialCharacters.Click

		TrimSpecialCharacters()

	End Sub

	Private Sub mnuContextTrimSpecialCharacters_Click(
		ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuContextTrimSpecialCharacters.Click

		TrimSpecialCharacters()

	End Sub

	Private Sub mnuPlayListTrimCustom_Click(
		ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayListTrimCustom.Click

		TrimCustomStringFromTags()

	End Sub

	Private Sub mnuContextTrimCustom_Click(
		ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuContextTrimCustom.Click

		TrimCustomStringFromTags()

	End Sub

	Private Sub mnuPlayListTrimArtistAlbumFromTags_Click(
		ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayListTrimArtistAlbumFromTags.Click

		TrimArtistAlbumFromTags()

	End Sub

	Private Sub mnuContextTrimArtistAlbumFromTags_Click(
		ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuContextTrimArtistAlbumFromTags.Click

		TrimArtistAlbumFromTags()

	End Sub

	Private Sub mnuFileListTrimTrackNumFromTitleTag_Click(
		ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileListTrimTrackNumFromTitleTag.Click

		TrimTrackNumFromTitle()

	End Sub

	Private Sub mnuFileListSaveTags_Click(
		ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileListSaveTags.Click

		' Reuses the save button's handler with fresh event args so both entry points save the
		' same way.
		btnSaveSelectedTags_Click(sender, New EventArgs())

	End Sub

	Private Sub mnuFileListRemoveTrack_Click(
		ByVal sender As System.Object, ByVal e As System.EventArgs)

		' Removal here only takes rows out of the list; files on disk are left alone.
		RemoveTracksFromPlayList()

	End Sub

	Private Sub mnuFileListClearAll_Click(
		ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileListClearAll.Click

		ClearFileList()

	End Sub

	Private Sub mnuFileListSelectAll_Click(
		ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileListSelectAll.Click

		SelectAllFilesInFileList()

	End Sub

	Private Sub mnuFileListSaveAllTags_Click(
		ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileListSaveAllTags.Click

		btnSaveAllTags_Click(sender, New EventArgs())

	End Sub


#End Region

#Region "Window Element Functions"


	''' <summary>
	''' Removes the selected rows from the list. A file row is removed by itself, while an album or
	''' artist row takes with it every item that GroupListViewItems returns for that row's
	''' colRelPathGroup text.
	''' </summary>
	Private Sub RemoveTracksFromPlayList()

		If ListViewPlayList.SelectedItems.Count = 0 Then
			MsgBox("Select some files first.")
			Exit Sub
		End If

		Dim objListViewItem As ListViewItem
		Dim objColOfGroupItems As Collection
		Dim objGroupFirstItem As ListViewItem

		statMainForm.Text = "Removing items from list..."
		Me.Cursor = Cursors.WaitCursor
		' This form-wide flag stays True only while rows are being removed, so other code can tell
		' these removals apart from normal list changes.
		booIsRemovingItemsFromList = True

		' BeginUpdate holds back repainting until EndUpdate, so removing many rows does not redraw
		' the list after each one.
		ListViewPlayList.BeginUpdate()

		For Each objListViewItem In ListViewPlayList.SelectedItems
			If objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" Then
				objListViewItem.Remove()

			Else 'remove album or artist row
				objColOfGroupItems = New Collection
				objColOfGroupItems = GroupListViewItems(ListViewPlayList, objListViewItem.SubItems( _
				 GetListViewColIdx(ListViewPlayList, "colRelPathGroup")).Text, True, False)

				For Each objGroupFirstItem In objColOfGroupItems

					objGroupFirstItem.Remove()

				Next
			End If
			' DoEvents keeps the wait cursor and status text responsive during long selections.
			Application.DoEvents()

		Next

		ListViewPlayList.EndUpdate()

		booIsRemovingItemsFromList = False

		statMainForm.Text = ""

		Me.Cursor = Cursors.Arrow

	End Sub

	''' <summary>
	''' Moves each selected file into a subfolder of its current folder named after its trimmed
	''' album tag. For example, C:\Music\a.mp3 with album "Live" goes to C:\Music\Live\a.mp3. The
	''' list row's path and group text are updated to match, and the row's status reports the
	''' outcome.
	''' </summary>
	Private Sub FileListMoveFilesToFolderNamedWithAlbumTag()

		If ListViewPlayList.SelectedItems.Count = 0 Then
			MsgBox("Select some files before using this feature.")
			Exit Sub
		End If

		Dim objListViewItem As ListViewItem
		Dim strCurrFullFileName As String = ""
		Dim strCurrFileName As String = ""
		Dim strCurrPath As String = ""
		Dim strTargetPath As String = ""
		Dim strCurrAlbumTag As String = ""
		Dim strOldPath As String = ""
		Dim objColOfGroupItems As Collection
		Dim strItemRelPathGroup As String = ""

		statMainForm.Text = "Please wait..."
		Me.Cursor = Cursors.WaitCursor
		Application.DoEvents()

		For Each objListViewItem In ListViewPlayList.SelectedItems

			If objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" Then
				If objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagAlbum")).Text <> "" Then

					strCurrFullFileName = objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text
					strCurrAlbumTag = Trim(objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagAlbum")).Text)
					strCurrFileName = GetFileName(strCurrFullFileName)
					strCurrPath = GetFilePath(strCurrFullFileName)
					' The target is built from the file's own folder, so files from different
					' folders each get their own album subfolder.
					strTargetPath = strCurrPath & "\" & strCurrAlbumTag
					strItemRelPathGroup = objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colRelPathGroup")).Text

					' Each file is moved inside its own Try, so one failure shows a message and
					' the loop goes on with the remaining files.
					Try
					Dim objDirInfoTarget As New DirectoryInfo(strTargetPath)
					If Not objDirInfoTarget.Exists Then
						Call objDirInfoTarget.Create()
					End If

					'Media player will crash if the file being played is moved, so stop playing the file before moving it
					If strCurrPlayingFile = strCurrFullFileName Then
						Call PlayMp3FileStop()
					End If

					'Create file object
					Dim objFileInfoCurrFile As New FileInfo(strCurrFullFileName)

					'Move the file to the new folder
					objFileInfoCurrFile.MoveTo(strTargetPath & "\" & strCurrFileName)

					'Update the file list with the new path
					objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text = _
					 strTargetPath & "\" & strCurrFileName

					'update the relative path
					If strOldPath <> strCurrPath Then
						' strOldPath remembers the last source folder, so the group header is
						' relabelled only once for each run of selected files from the same
						' folder, not once per file.
						strOldPath = strCurrPath

						objColOfGroupItems = New Collection
						objColOfGroupItems = GroupListViewItems(ListViewPlayList, _
						 strItemRelPathGroup, True, False)

						' Collection is 1-based, so Item(1) is the first item GroupListViewItems
						' returns for the group, and its group text gets the album folder
						' appended.
						objColOfGroupItems.Item(1).SubItems(GetListViewColIdx(ListViewPlayList, "colRelPathGroup")).Text = _
						 strItemRelPathGroup & "\" & strCurrAlbumTag
					End If

					objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colRelPathGroup")).Text = _
					 strItemRelPathGroup & "\" & strCurrAlbumTag

					objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Moved"
					Catch ex As Exception
						MsgBox("Error Moving: " & strCurrFileName & vbNewLine & ex.Message)
					End Try

				Else
					' Files with an empty album tag are not moved and are only marked with a
					' status.
					objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "No Album Tag"

				End If
			End If
			Application.DoEvents()

		Next

		statMainForm.Text = ""

		Me.Cursor = Cursors.Arrow


	End Sub

	''' <summary>
	''' Puts a zero-padded track number and a dash in front of each selected file's title in the
	''' list. Only the list text changes here; the row is marked "Modified" and the dirty flag is
	''' set. For example, with 12 rows selected, track "7" and title "Song" become "07-Song".
	''' </summary>
	Private Sub FileListPrefixTitleTagWithTrackNumber()

		If ListViewPlayList.SelectedItems.Count = 0 Then
			MsgBox("Select some files before using this feature.")
				Exit Sub
		End If

		Dim strPrefix As String = ""
		Dim intTrackCount As Integer = 0
		Dim objListViewItem As Object

		statMainForm.Text = "Please wait..."
		Me.Cursor = Cursors.WaitCursor
		Application.DoEvents()

		'added to support Undo
		Dim intCount As Integer = 0


		'Dynamically configure the track number format based out of the number of files selected
		Dim strNumFormat As String = ""
		' The padding width comes from the total count of selected rows, group rows included:
		' below 100 gives two digits, 100 to 999 gives three, and 1000 to 9999 gives four.
		If ListViewPlayList.SelectedItems.Count < 100 Then
			strNumFormat = "{0:00}"
		ElseIf ListViewPlayList.SelectedItems.Count > 99 AndAlso ListViewPlayList.SelectedItems.Count < 1000 Then
			strNumFormat = "{0:000}"
		ElseIf ListViewPlayList.SelectedItems.Count > 999 AndAlso ListViewPlayList.SelectedItems.Count < 10000 Then
			strNumFormat = "{0:0000}"
		End If


		For Each objListViewItem In ListViewPlayList.SelectedItems
			If objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" Then

				intCount = intCount + 1  'added to support Undo
				' Each row's state is saved to the undo stack before it is changed, so undo can
				' restore it.
				AddUndoItem(objListViewItem)

				If Not (objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTrackNum")).Text = "") Then
					' Val reads only the leading number, so a track tag such as "3/12" gives 3 and
					' formats as "03".
					strPrefix = String.Format(strNumFormat, (Val(objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTrackNum")).Text))) & "-"
				Else 'increment by 1 for each file selected
					' Files without a track tag are numbered 1, 2, 3 and so on in selection order,
					' and the count only goes up for such untagged files.
					intTrackCount = intTrackCount + 1
					strPrefix = String.Format(strNumFormat, (intTrackCount)) & "-"
				End If

				objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text = strPrefix & _
				Trim(objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text)

				objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Modified"

				booFileListDirtyFlag = True

			End If
			Application.DoEvents()

		Next

		If intCount > 0 Then
			' Records how many items the preceding AddUndoItem calls added, so all of them are
			' treated as one undo step.
			PushUndoElementsQty(intCount)  'added to support Undo
		End If


		statMainForm.Text = ""

		Me.Cursor = Cursors.Arrow

		Application.DoEvents()

	End Sub

	''' <summary>
	''' Renames each selected file on disk by putting a zero-padded track number and a dash in front
	''' of its name. The numbers use the same width and fallback-counter rules as the title prefix.
	''' After a rename succeeds, the list's file name, full path and status are updated.
	''' </summary>
	Private Sub FileListPrefixFileNameWithTrackNumber()

		If ListViewPlayList.SelectedItems.Count = 0 Then
			MsgBox("Select some files before using this feature.")
				Exit Sub
		End If

		Dim strPreFix As String = ""
		Dim strCurrFullFileName As String = ""
		Dim strCurrPath As String = ""
		Dim strCurrFileName As String = ""
		Dim intTrackCount As Integer = 0
		Dim objListViewItem As Object

		statMainForm.Text = "Please wait..."
		Me.Cursor = Cursors.WaitCursor
		Application.DoEvents()

		'added to support Undo
		Dim intCount As Integer = 0

		'Dynamically configure the track number format based out of the number of files selected
		Dim strNumFormat As String = ""
		If ListViewPlayList.SelectedItems.Count < 100 Then
			strNumFormat = "{0:00}"
		ElseIf ListViewPlayList.SelectedItems.Count > 99 AndAlso ListViewPlayList.SelectedItems.Count < 1000 Then
			strNumFormat = "{0:000}"
		ElseIf ListViewPlayList.SelectedItems.Count > 999 AndAlso ListViewPlayList.SelectedItems.Count < 10000 Then
			strNumFormat = "{0:0000}"
		End If


		For Each objListViewItem In ListViewPlayList.SelectedItems
			If objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" Then

				intCount = intCount + 1  'added to support Undo
				' The undo item is added before the rename is tried, so rows whose rename fails
				' are still counted in intCount.
				AddUndoItem(objListViewItem)

				strCurrFullFileName = objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text
				' The folder is taken from the full path, while the name comes from colFileName;
				' both must describe the same file for the new path to be right.
				strCurrPath = GetFilePath(objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text)
				strCurrFileName = objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text

				If Not (objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTrackNum")).Text = "") Then
					strPreFix = String.Format(strNumFormat, (Val(objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTrackNum")).Text))) & "-"
				Else 'increment by 1 for each file selected
					intTrackCount = intTrackCount + 1
					strPreFix = String.Format(strNumFormat, (intTrackCount)) & "-"
				End If

				Try
					'Stop playing the file so that we can move it
					If strCurrPlayingFile = objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text Then
						' A file that is being played is stopped before it is renamed, as in the
						' album move above.
						Call PlayMp3FileStop()
					End If

					'Rename file on disk
					Dim objFileInfoCurrFile As New FileInfo(objListViewItem.SubItems( _
					 GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text)
					' MoveTo within the same folder acts as a rename. For example,
					' C:\Music\Song.mp3 with track 4 becomes C:\Music\04-Song.mp3.
					objFileInfoCurrFile.MoveTo(strCurrPath & "\" & strPreFix & strCurrFileName)

					'Update File List
					objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text = _
					 strPreFix & strCurrFileName

					objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text = _
					 strCurrPath & "\" & strPreFix & strCurrFileName

					objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Renamed"

					booFileListDirtyFlag = True
				Catch ex As Exception
					MsgBox("Error Renaming: " & strCurrFileName & vbNewLine & ex.Message)
				End Try

			End If
			Application.DoEvents()

		Next

		' Whether the undo count is pushed depends on the form-wide dirty flag, which earlier
		' edits may already have set, rather than on intCount.
		If booFileListDirtyFlag Then
			PushUndoElementsQty(intCount)  'added to support Undo
		End If

		statMainForm.Text = ""

		Me.Cursor = Cursors.Arrow

		Application.DoEvents()

	End Sub

#End Region

End Class
