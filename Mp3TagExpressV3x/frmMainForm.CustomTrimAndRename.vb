' Lets the user bulk-edit the selected playlist rows in three ways: a find-and-replace across the
' artist, album, title and file-name cells, renaming each file after its title tag, or renaming
' one file through a dialog. Each method finds cells by column name through GetListViewColIdx. It
' records a row with AddUndoItem before touching it, and after the loop calls PushUndoElementsQty
' with the number of rows recorded. Renames use FileInfo.MoveTo inside the file's own folder,
' stopping playback first when that file is the one playing. The row's path and name cells are
' updated only when the move succeeds, and booFileListDirtyFlag is set on success.
Imports Un4seen.Bass
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO
Imports Un4seen.Bass.AddOn.Tags
Imports Mp3TagExpressV3x.Components
Imports Mp3TagExpressV3x.TreeViewMS
Imports Mp3TagExpressV3x.FileFolderOps

Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

#Region "Help Menu Subs"


    ''' <summary>
    ''' Runs the find/replace chosen in frmCustomStringReplace over every selected row whose item
    ''' type is "File"; other rows are skipped and get no undo record. Tag changes here go only to
    ''' the list cells, and the row status becomes "Modified".
    ''' </summary>
    Private Sub TrimCustomStringFromTags()
        Dim strOldArtist As String = ""
        Dim strOldAlbum As String = ""
        Dim strOldTitle As String = ""
        Dim strOldFilename As String = ""
        Dim strOldFullFilename As String = ""
        Dim strOldPath As String = ""
        Dim strNewArtist As String = ""
        Dim strNewAlbum As String = ""
        Dim strNewTitle As String = ""
        Dim strNewFilename As String = ""
        Dim lstItem As Object
        Dim intUndoCount As Integer
        Dim frmCustomReplace As frmCustomStringReplace

        If ListViewPlayList.SelectedItems.Count = 0 Then
            MsgBox("Select some files before using this feature.")
            Exit Sub
        End If

        frmCustomReplace = New frmCustomStringReplace
        frmCustomReplace.ShowDialog()
        ' Lets the form repaint after the modal dialog closes and before the loop starts.
        Application.DoEvents()

        If frmCustomReplace.booProceedWithReplace = True Then

            ' An empty search string ends the method without a message; String.Replace would throw
            ' on an empty value to find.
            If frmCustomReplace.strValueToReplace.Length > 0 Then

                statMainForm.Text = "Please wait..."
                Me.Cursor = Cursors.WaitCursor
                Application.DoEvents()

                intUndoCount = 0

                For Each lstItem In ListViewPlayList.SelectedItems

                    ' lstItem is declared As Object, so SubItems and the other members are
                    ' resolved late, at run time.
                    If lstItem.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" Then
                        intUndoCount = intUndoCount + 1
                        ' The undo record is taken before any cell or file changes, so it holds
                        ' the old values; it is kept even when a later rename fails.
                        AddUndoItem(lstItem)
                        strOldFilename = CStr(lstItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text)
                        strOldFullFilename = CStr(lstItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text)
                        strOldPath = GetFilePath(strOldFullFilename)
                        strOldArtist = Trim(CStr(lstItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagArtist")).Text))
                        strOldAlbum = Trim(CStr(lstItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagAlbum")).Text))
                        strOldTitle = Trim(CStr(lstItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text))

                        ' arrReplaceInEnabled slots 0 to 3 switch artist, album, title and file
                        ' name; empty tags are left alone. String.Replace is case-sensitive, so
                        ' replacing " (Live)" with "" turns "Band (Live)" into "Band" but leaves
                        ' "Band (live)" unchanged.
                        If frmCustomReplace.arrReplaceInEnabled(0) = True And strOldArtist.Length > 0 Then
                            strNewArtist = strOldArtist.Replace(frmCustomReplace.strValueToReplace, frmCustomReplace.strReplaceValue)
                            lstItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagArtist")).Text = Trim(strNewArtist)
                        End If
                        If frmCustomReplace.arrReplaceInEnabled(1) = True And strOldAlbum.Length > 0 Then
                            strNewAlbum = strOldAlbum.Replace(frmCustomReplace.strValueToReplace, frmCustomReplace.strReplaceValue)
                            lstItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagAlbum")).Text = Trim(strNewAlbum)
                        End If
                        If frmCustomReplace.arrReplaceInEnabled(2) = True And strOldTitle.Length > 0 Then
                            strNewTitle = strOldTitle.Replace(frmCustomReplace.strValueToReplace, frmCustomReplace.strReplaceValue)
                            lstItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text = Trim(strNewTitle)
                        End If
                        If frmCustomReplace.arrReplaceInEnabled(3) = True Then
                            ' The replace covers the whole file name, extension included;
                            ' replacing "01-" with "" turns "01-Song.mp3" into "Song.mp3".
                            strNewFilename = Trim(strOldFilename.Replace(frmCustomReplace.strValueToReplace, frmCustomReplace.strReplaceValue))
                            Try

                                ' Only an exact string match of the full path stops playback.
                                If strCurrPlayingFile = strOldFullFilename Then
                                    Call PlayMp3FileStop()
                                End If

                                Dim Fi As System.IO.FileInfo = New System.IO.FileInfo(strOldFullFilename)
                                ' Moving inside the same folder renames the file. If the move
                                ' throws, for example because the target exists, the catch shows
                                ' the message, the name cells stay as they were, and the tag edits
                                ' made above are kept.
                                Fi.MoveTo(strOldPath & "\" & Trim(strNewFilename))
                                lstItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text = strOldPath & "\" & Trim(strNewFilename)
                                lstItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text = Trim(strNewFilename)
                            Catch ex As Exception
                                MsgBox("Error: " & ex.Message)
                            End Try

                        End If

                        ' Set for every File row processed, whether or not any value actually
                        ' changed.
                        lstItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Modified"
                        booFileListDirtyFlag = True

                    End If

                    ' Called once per row, including skipped rows, so the window keeps repainting
                    ' during long batches.
                    Application.DoEvents()

                Next lstItem

                ' The count lets undo treat this whole batch as one step. No count is pushed when
                ' no row was recorded.
                If intUndoCount > 0 Then
                    Call PushUndoElementsQty(intUndoCount)
                End If

                statMainForm.Text = ""
                Me.Cursor = Cursors.Arrow
                Application.DoEvents()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Renames each selected File row that has a non-empty title cell to the trimmed title plus the
    ''' current extension. Rows with an empty title are skipped and get no undo record.
    ''' </summary>
    Private Sub FileListRenameFilesToTitleTag()
        Dim lstItem As Object
        Dim strOldPath As String = ""
        Dim strNewFilename As String = ""
        Dim strOldFullFilename As String = ""
        Dim strTmpNewFilename1 As String = ""
        Dim strTmpNewFilename2 As String = ""
        Dim intFileCounter As Integer = 0
        Dim booAddTrackNum As Boolean = False
        Dim strTrackPrefix As String = ""
        Dim intUndoCount As Integer

        If ListViewPlayList.SelectedItems.Count = 0 Then
            MsgBox("Select some files before using this feature.")
            Exit Sub
        End If

        statMainForm.Text = "Please wait..."
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        intUndoCount = 0

        For Each lstItem In ListViewPlayList.SelectedItems

            If lstItem.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" Then
                If Not lstItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text = "" Then

                    If booAddTrackNum = True Then
                        intFileCounter = intFileCounter + 1
                        If intFileCounter < 10 Then
                            strTrackPrefix = "0" & intFileCounter.ToString & "-"
                        Else
                            strTrackPrefix = Trim(intFileCounter.ToString) & "-"
                        End If
                    Else
                        strTrackPrefix = ""
                    End If

                    strOldFullFilename = CStr(lstItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text)
                    strOldPath = GetFilePath(strOldFullFilename)
                    ' The extension is read from the name cell, not from the full path.
                    strTmpNewFilename1 = GetFileExtension(CStr(lstItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text), 3)
                    ' For example, title " Hey Jude " with extension "mp3" and no prefix gives
                    ' "Hey Jude.mp3".
                    strNewFilename = Trim(strTrackPrefix & Trim(CStr(lstItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text)) & _
                                          "." & strTmpNewFilename1)
                    ' LegalFileName gets the assembled name, so it also sees the prefix and the
                    ' extension.
                    strNewFilename = LegalFileName(strNewFilename)
                    intUndoCount = intUndoCount + 1
                    ' Recorded before the move, so a failed move still counts toward the undo
                    ' batch.
                    AddUndoItem(lstItem)
                    Try

                        If strCurrPlayingFile = strOldFullFilename Then
                            Call PlayMp3FileStop()
                        End If

                        Dim Fi As System.IO.FileInfo = New System.IO.FileInfo(strOldFullFilename)
                        Fi.MoveTo(strOldPath & "\" & Trim(strNewFilename))
                        lstItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text = strOldPath & "\" & Trim(strNewFilename)
                        lstItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text = Trim(strNewFilename)
                        ' Reached only after MoveTo succeeds; on failure the row keeps its old
                        ' path, name and status.
                        lstItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Renamed"
                        booFileListDirtyFlag = True

                    Catch ex As Exception
                        MsgBox("Error: " & ex.Message)
                    End Try
                End If
            End If

            Application.DoEvents()

        Next lstItem

        ' Skipped when no row had a title, so no empty undo step is pushed.
        If intUndoCount > 0 Then
            Call PushUndoElementsQty(intUndoCount)
        End If

        statMainForm.Text = ""
        Me.Cursor = Cursors.Arrow
        Application.DoEvents()


    End Sub

    ''' <summary>
    ''' Renames a single file through frmRenameFile. Only the first selected row is used, even when
    ''' several rows are selected.
    ''' </summary>
    Private Sub FileListRenameFile()
        Dim lstItem As Object
        Dim strOldPath As String = ""
        Dim frmRenameFilename As frmRenameFile
        Dim intUndoCount As Integer

        If ListViewPlayList.SelectedItems.Count = 0 Then
            MsgBox("Select a file before using this feature.")
            Exit Sub
        End If

        ' The folder and the old name are both taken from the full-path cell, so the source path
        ' rebuilt below matches the file the row points to.
        strOldPath = GetFilePath(ListViewPlayList.SelectedItems(0).SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text)

        frmRenameFilename = New frmRenameFile

        frmRenameFilename.strOldFilename = GetFileName(ListViewPlayList.SelectedItems(0).SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text)

        frmRenameFilename.ShowDialog()
        ' The dialog sets booActionSave and strNewFilename; the rename happens only when both say
        ' to go ahead.
        Application.DoEvents()
        intUndoCount = 0
        If frmRenameFilename.booActionSave = True Then
            ' An empty new name ends the method with no undo record and no change.
            If frmRenameFilename.strNewFilename.Length > 0 Then
                lstItem = ListViewPlayList.SelectedItems(0)
                intUndoCount = intUndoCount + 1
                AddUndoItem(lstItem)
                Try
                    ' The playing-file check compares against the path rebuilt from the folder and
                    ' the old name.
                    If strCurrPlayingFile = strOldPath & "\" & frmRenameFilename.strOldFilename Then
                        Call PlayMp3FileStop()
                    End If
                    Dim Fi As System.IO.FileInfo = New System.IO.FileInfo(strOldPath & "\" & frmRenameFilename.strOldFilename)
                    Fi.MoveTo(strOldPath & "\" & frmRenameFilename.strNewFilename)
                    lstItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text = strOldPath & "\" & Trim(frmRenameFilename.strNewFilename)
                    lstItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text = Trim(frmRenameFilename.strNewFilename)
                    lstItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Renamed"
                    booFileListDirtyFlag = True
                Catch ex As Exception
                    MsgBox("Error: " & ex.Message)
                End Try

                ' The count is at most one here; pushing it keeps undo grouping the same as in the
                ' batch methods.
                If intUndoCount > 0 Then
                    Call PushUndoElementsQty(intUndoCount)
                End If
            End If
        End If

    End Sub

#End Region

End Class
