' Moves the play list's selected items on disk and rewrites or drops their list rows to match.
' FileListMoveFiles moves single files into a folder picked in OpenFolderDlgSelectFolder.
' FileListMoveFolders moves the folder behind each selected row there, then re-points every row
' grouped under it. FileListQuarantineFiles moves files, or one selected folder row, under the
' stored quarantine path and removes them from the list. All three find paths and item types in
' list columns looked up by name through GetListViewColIdx, report through statMainForm and
' ProgressBarMainForm, and call Application.DoEvents so the form repaints; the two move methods
' share the last target folder kept in GlbAppVars.structPreferences.
Imports System.IO
Imports System.Xml.XPath
Imports System.Security.Cryptography

Imports Vb = Microsoft.VisualBasic
Imports Un4seen

Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves each selected row whose type is "File" into one chosen folder and rewrites that row's
    ''' path, group and status. Rows of other types are passed over, and a failed move shows a
    ''' message and the loop carries on with the next row.
    ''' </summary>
    Private Sub FileListMoveFiles()
        ' ------------------------------------------------------------------
        ' Purpose:	Move files to other location
        ' Inputs:   None              
        ' Outputs:  None		
        ' ------------------------------------------------------------------

        Dim strNewPath As String = ""
        Dim strFileName As String = ""
        Dim strSourceFolderName As String = ""
        Dim strNewFileName As String = ""
        Dim strSourceFileAndPath As String = ""
        Dim lvi As Object
        Dim lngFileCount As Integer
        Dim openfileinfo As System.IO.FileInfo
        Dim strRelPathGroup As String
        Dim res As DialogResult

        ' With nothing selected there is nothing to move, so the folder dialog is never shown.
        If ListViewPlayList.SelectedItems.Count = 0 Then
            MsgBox("Select some files before using this feature.", _
                   MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' Seeding the dialog with the last target lets repeated moves reuse the same destination
        ' without browsing again.
        If Len(GlbAppVars.structPreferences.strIoLastTargetPath) > 0 Then
            OpenFolderDlgSelectFolder.SelectedPath = GlbAppVars.structPreferences.strIoLastTargetPath
        End If

        res = OpenFolderDlgSelectFolder.ShowDialog

        ' Cancel clears the dialog's path and leaves before any preference, cursor or status is
        ' changed.
        If res = DialogResult.Cancel Then
            OpenFolderDlgSelectFolder.SelectedPath = ""
            Exit Sub
        End If

        ' The chosen folder is stored as the new last target only when it is non-empty, and only
        ' then does any moving happen.
        If OpenFolderDlgSelectFolder.SelectedPath.Length > 0 Then

            GlbAppVars.structPreferences.strIoLastTargetPath = OpenFolderDlgSelectFolder.SelectedPath

            Me.Cursor = Cursors.WaitCursor

            statMainForm.Text = "Moving file(s) to " & _
                                 OpenFolderDlgSelectFolder.SelectedPath & "..."
            ' DoEvents lets the status bar repaint before the blocking file operations start.
            Application.DoEvents()

            strFileName = ""
            strSourceFileAndPath = ""
            strSourceFolderName = ""
            strNewFileName = ""
            strNewPath = ""


            ' The maximum counts every selected row, but the value is set from successful moves
            ' only, so the bar stops short when rows are skipped or fail.
            ProgressBarMainForm.Maximum = ListViewPlayList.SelectedItems.Count
            ProgressBarMainForm.Visible = True

            For Each lvi In ListViewPlayList.SelectedItems

                ' Only rows whose type column reads "File" are moved here; other rows reach only
                ' the DoEvents at the end of the loop.
                If lvi.SubItems.Item(GetListViewColIdx _
                    (ListViewPlayList, "colItemType")).Text = "File" Then

                    strSourceFileAndPath = GetFilePath(lvi.SubItems.Item _
                    (GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text)

                    strFileName = GetFileName(lvi.SubItems.Item _
                        (GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text)

                    strSourceFolderName = GetLastFolderElementFromPath _
                    (strSourceFileAndPath)

                    statMainForm.Text = "Moving " & strFileName & " ..."

                    strNewPath = OpenFolderDlgSelectFolder.SelectedPath
                    Try


                        ' Playback is stopped first when this row is the file being played, since
                        ' Windows will not move a file that is held open.
                        If strCurrPlayingFile = lvi.SubItems.Item _
                         (GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text Then
                            PlayMp3FileStop()
                        End If

                        openfileinfo = New System.IO.FileInfo _
                            (lvi.SubItems.Item(GetListViewColIdx _
                                (ListViewPlayList, "colFullFileName")).Text)


                        ' The target is the chosen folder plus the bare file name; if a file of
                        ' that name is already there, MoveTo throws and the catch below reports
                        ' it.
                        openfileinfo.MoveTo(strNewPath & "\" & strFileName)


                        ' The row is rewritten only after MoveTo returns, so a failed move leaves
                        ' the row pointing at the file's old location.
                        lvi.SubItems.Item(GetListViewColIdx _
                            (ListViewPlayList, "colFullFileName")).Text = _
                            strNewPath & "\" & strFileName

                        ' The new relative path group is derived from the new full path with the
                        ' chosen folder as the cut point, so later grouping follows the file's new
                        ' place.
                        strRelPathGroup = GetFilePath(TruncatePathAtFolder _
                                                    (OpenFolderDlgSelectFolder.SelectedPath, _
                                                     OpenFolderDlgSelectFolder.SelectedPath & _
                                                     "\" & strFileName))

                        lvi.SubItems.Item(GetListViewColIdx _
                            (ListViewPlayList, "colRelPathGroup")).Text = _
                            strRelPathGroup


                        lvi.SubItems.Item(GetListViewColIdx _
                           (ListViewPlayList, "colStatus")).Text = "Moved"

                        lngFileCount = lngFileCount + 1

                    Catch ex As Exception
                        MsgBox("Error Moving: " & strFileName & vbCrLf & _
                                     ex.Message, MsgBoxStyle.OkOnly)
                    End Try

                    ' Set after the try, so a failed move leaves the bar where it was.
                    ProgressBarMainForm.Value = lngFileCount

                End If
                Application.DoEvents()

            Next

            ListViewPlayList.EndUpdate()

            Me.Cursor = Cursors.Arrow

            ProgressBarMainForm.Value = 0
            ProgressBarMainForm.Visible = False

            ' Str puts a leading space before a positive number, so Str(3) is " 3"; Trim leaves
            ' "3" and the text reads "Moved 3 files.".
            statMainForm.Text = "Moved " & _
                                Trim(Str(lngFileCount)) & _
                                 " files."

            Application.DoEvents()
        End If

    End Sub ' FileListMoveFiles()


    ''' <summary>
    ''' Moves the folder behind each selected row into the chosen folder, then rewrites every list
    ''' row in that row's relative path group. A file row stands for its containing folder; any
    ''' other row stands for the folder named in its full-name column.
    ''' </summary>
    Private Sub FileListMoveFolders()

        ' ------------------------------------------------------------------
        ' Purpose:	Move folders to other location
        ' Inputs:   None              
        ' Outputs:  None		
        ' ------------------------------------------------------------------

        Dim lngFolderCount As Integer
        Dim lvi As Object
        Dim strItemFileName As String
        Dim strSourceFileAndPath As String
        Dim strFolderName As String
        Dim strNewFolderNameAndPath As String
        Dim strMoveFolder As String
        Dim strRelPathGroup As String
        Dim SourceFolderInfo As System.IO.DirectoryInfo
        Dim strLastPath As String
        Dim colFilesUnderFolder As Collection
        Dim lviFileInfo As ListViewItem
        Dim res As DialogResult

        If ListViewPlayList.SelectedItems.Count = 0 Then
            MsgBox("Select some files before using this feature.", _
                   MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        If Len(GlbAppVars.structPreferences.strIoLastTargetPath) > 0 Then
            OpenFolderDlgSelectFolder.SelectedPath = GlbAppVars.structPreferences.strIoLastTargetPath
        End If

        res = OpenFolderDlgSelectFolder.ShowDialog

        If res = DialogResult.Cancel Then
            OpenFolderDlgSelectFolder.SelectedPath = ""
            Exit Sub
        End If


        If OpenFolderDlgSelectFolder.SelectedPath.Length > 0 Then
            Me.Cursor = Cursors.WaitCursor

            GlbAppVars.structPreferences.strIoLastTargetPath = OpenFolderDlgSelectFolder.SelectedPath

            statMainForm.Text = "Moving folder(s) to " & _
                                 OpenFolderDlgSelectFolder.SelectedPath & _
                                 "..."
            Application.DoEvents()

            lngFolderCount = 0


            strSourceFileAndPath = ""
            strFolderName = ""
            strItemFileName = ""
            strMoveFolder = ""
            ' strLastPath remembers the previous source folder so that several selected files from
            ' one folder cause a single move.
            strLastPath = ""

            ProgressBarMainForm.Maximum = ListViewPlayList.SelectedItems.Count
            ProgressBarMainForm.Visible = True

            For Each lvi In ListViewPlayList.SelectedItems

                ' File rows are reduced to their folder, while folder rows already hold a folder
                ' path, so both kinds end up naming a directory to move.
                If lvi.SubItems.Item(GetListViewColIdx _
                            (ListViewPlayList, "colItemType")).Text = "File" Then
                    strSourceFileAndPath = GetFilePath(lvi.SubItems.Item _
                    (GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text)
                Else
                    strSourceFileAndPath = lvi.SubItems.Item _
                    (GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text
                End If

                strItemFileName = GetFileName _
                (lvi.SubItems.Item(GetListViewColIdx _
                               (ListViewPlayList, "colFullFileName")).Text)

                ' The group is read before the move because it is the key used afterwards to find
                ' every row that belongs to the moved folder.
                strRelPathGroup = lvi.SubItems.Item _
                                    (GetListViewColIdx _
                                        (ListViewPlayList, "colRelPathGroup")).Text()


                ' The target-side path derived from the chosen folder and the item's name; with
                ' the moved folder's name appended it becomes the new group and display path of
                ' the rewritten rows.
                strNewFolderNameAndPath = GetFilePath(TruncatePathAtFolder _
                    (OpenFolderDlgSelectFolder.SelectedPath, _
                     OpenFolderDlgSelectFolder.SelectedPath & "\" & strItemFileName))

                strFolderName = GetLastFolderElementFromPath(strSourceFileAndPath)

                ' With target "D:\Music" and source folder name "Album" this gives
                ' "D:\Music\Album".
                strMoveFolder = OpenFolderDlgSelectFolder.SelectedPath & _
                                             "\" & strFolderName

                ' A folder already at its destination is skipped, and so is a source equal to the
                ' previous one; since only the last source is kept, rows of one folder collapse
                ' into one move only when they follow each other in the selection.
                If strSourceFileAndPath <> strMoveFolder _
                    AndAlso strLastPath <> strSourceFileAndPath Then

                    strLastPath = strSourceFileAndPath
                    statMainForm.Text = "Moving " & strFolderName & " ..."

                    Try

                        SourceFolderInfo = New System.IO.DirectoryInfo _
                           (strLastPath)

                        ' DirectoryInfo.MoveTo throws when the destination exists or the folder is
                        ' in use; the catch then jumps to the next row with Continue For, so the
                        ' progress update and DoEvents are not reached for that row.
                        SourceFolderInfo.MoveTo _
                            (strMoveFolder)

                        lngFolderCount = lngFolderCount + 1

                    Catch ex As Exception
                        MsgBox("Error Moving: " & strFolderName & vbCrLf & _
                            "to: " & strMoveFolder & vbCrLf & "Error: " & _
                             ex.Message, MsgBoxStyle.OkOnly)
                        Continue For
                    End Try

                    colFilesUnderFolder = New Collection

                    ' GroupListViewItems is asked for the rows sharing the source row's relative
                    ' path group; those are the rows whose stored paths went stale with the move.
                    colFilesUnderFolder = GroupListViewItems _
                    (ListViewPlayList, strRelPathGroup, True, False)

                    For Each lviFileInfo In colFilesUnderFolder


                        strItemFileName = GetFileName _
                            (lviFileInfo.SubItems.Item _
                                (GetListViewColIdx _
                                    (ListViewPlayList, "colFullFileName")).Text)


                        ' File rows get the new folder plus their own name and a "Moved" status;
                        ' folder rows get the new folder as full name and the new display path in
                        ' their file name column.
                        If lviFileInfo.SubItems.Item _
                            (GetListViewColIdx _
                                (ListViewPlayList, "colItemType")).Text() = "File" Then
                            lviFileInfo.SubItems.Item _
                            (GetListViewColIdx _
                     (ListViewPlayList, "colFullFileName")).Text = _
                            strMoveFolder & "\" & strItemFileName

                            lviFileInfo.SubItems.Item(GetListViewColIdx _
                                    (ListViewPlayList, "colStatus")).Text = _
                                    "Moved"

                        Else
                            lviFileInfo.SubItems.Item _
                            (GetListViewColIdx _
                     (ListViewPlayList, "colFullFileName")).Text = _
                                    strMoveFolder

                            lviFileInfo.SubItems.Item(GetListViewColIdx _
                                    (ListViewPlayList, "colFileName")).Text = _
                                   strNewFolderNameAndPath & "\" & strFolderName

                        End If

                        ' Every grouped row, file or folder, is put into the new group so later
                        ' lookups by group find it under the new path.
                        lviFileInfo.SubItems.Item(GetListViewColIdx _
                                    (ListViewPlayList, "colRelPathGroup")).Text = _
                                   strNewFolderNameAndPath & "\" & strFolderName
                    Next

                End If

                ' The bar follows folders moved, not rows visited, so it stays below its maximum
                ' when several rows share a folder.
                ProgressBarMainForm.Value = lngFolderCount

                Application.DoEvents()

            Next

            ListViewPlayList.EndUpdate()

            Me.Cursor = Cursors.Arrow

            ProgressBarMainForm.Value = 0
            ProgressBarMainForm.Visible = False

            statMainForm.Text = "Moved " & _
                                Trim(Str(lngFolderCount)) & _
                                 " folder(s)."

            Application.DoEvents()
        End If

    End Sub ' FileListMoveFolders()


    ''' <summary>
    ''' Moves selected files, or one selected folder row, under the quarantine path and removes the
    ''' matching rows from the list rather than updating them.
    ''' </summary>
    Private Sub FileListQuarantineFiles()


        ' ------------------------------------------------------------------
        ' Purpose:	Move files to the quarantine folder
        ' Inputs:   None              
        ' Outputs:  None		
        ' ------------------------------------------------------------------

        Dim strNewPath As String
        Dim lngFileCount As Integer = 0
        Dim lvi As Object
        Dim strFileName As String
        Dim strSourceFolderName As String
        Dim strSourceFileAndPath As String
        Dim openfileinfo As System.IO.FileInfo
        Dim strQPath As String
        Dim lngIndex As Integer
        Dim opendirectoryinfo As System.IO.DirectoryInfo
        Dim lviFileInfo As ListViewItem
        Dim strDestFolderAndPath As String

        If ListViewPlayList.SelectedItems.Count = 0 Then
            MsgBox("Select some files before using this feature.", _
                   MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' With no quarantine path stored, SetQuarantinePath is asked for one; a False result ends
        ' the method before anything on disk or in the list is touched.
        If GlbAppVars.structPreferences.strIoItemQuarantinePath = "" Then
            If SetQuarantinePath(True) = False Then
                Exit Sub
            End If
        End If

        strNewPath = GlbAppVars.structPreferences.strIoItemQuarantinePath


        Me.Cursor = Cursors.WaitCursor

        statMainForm.Text = "Quarantining file(s)..."
        Application.DoEvents()

        strFileName = ""
        strSourceFolderName = ""
        strSourceFileAndPath = ""

        ' Exactly one selected row of type "RelativePath" takes the folder branch, which returns
        ' on its own; every other selection goes through the file loop further down.
        If (ListViewPlayList.SelectedItems.Count = 1) Then

            If (ListViewPlayList.SelectedItems(0).SubItems(GetListViewColIdx _
                (ListViewPlayList, "colItemType")).Text = "RelativePath") Then

                strSourceFileAndPath = GetFilePath _
                    (ListViewPlayList.SelectedItems(0).SubItems(GetListViewColIdx _
                                            (ListViewPlayList, "colFullFileName")).Text)

                strSourceFolderName = GetFinalPathElement _
                    (ListViewPlayList.SelectedItems(0).SubItems(GetListViewColIdx _
                                        (ListViewPlayList, "colFullFileName")).Text)

                ' The destination parent comes from CreateFullPath applied to the quarantine root
                ' and the folder's parent, and the folder keeps its own name beneath it.
                strDestFolderAndPath = CreateFullPath(strNewPath, strSourceFileAndPath)

                Try

                    opendirectoryinfo = New System.IO.DirectoryInfo _
                    (ListViewPlayList.SelectedItems(0).SubItems(GetListViewColIdx _
                                            (ListViewPlayList, "colFullFileName")).Text)

                    opendirectoryinfo.MoveTo(strDestFolderAndPath & "\" & strSourceFolderName)

                Catch ex As Exception
                    ' The cursor and status are restored here because Exit Sub skips the cleanup
                    ' at the end of this branch.
                    MsgBox("Error Quarantining: " & strSourceFolderName & vbCrLf & _
                                 ex.Message, MsgBoxStyle.OkOnly)
                    Me.Cursor = Cursors.Arrow
                    statMainForm.Text = "Folder not quarantined: " & _
                               strSourceFileAndPath & "\" & strSourceFolderName
                    Exit Sub
                End Try

                lngFileCount = 0

                ListViewPlayList.BeginUpdate()

                ' Rows whose containing folder equals the moved folder are dropped, because their
                ' files are no longer at the listed path.
                For Each lviFileInfo In ListViewPlayList.Items
                    If strSourceFileAndPath & _
                        "\" & strSourceFolderName = _
                        GetFilePath(lviFileInfo.SubItems.Item _
                        (GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text) Then
                        lviFileInfo.Remove()
                    End If
                Next

                ' The index is read before the row is removed so that the row above it can be
                ' selected next; from the top row the new first row is chosen, and an empty list
                ' leaves nothing selected.
                lngIndex = ListViewPlayList.SelectedItems(0).Index

                ListViewPlayList.SelectedItems(0).Remove()

                If (lngIndex > 0) Then
                    ListViewPlayList.Items(lngIndex - 1).Selected = True
                ElseIf ListViewPlayList.Items.Count > 0 Then
                    ListViewPlayList.Items(0).Selected = True
                End If

                ListViewPlayList.EndUpdate()

                Me.Cursor = Cursors.Arrow

                statMainForm.Text = "Quarantined folder: " & _
                           strSourceFileAndPath & "\" & strSourceFolderName

                ' The folder branch never shows the progress bar and its status names the folder
                ' rather than a count.
                Exit Sub
            End If
        End If

        ' Only the file loop uses the progress bar, sized to every selected row, including rows
        ' that are not files.
        ProgressBarMainForm.Maximum = ListViewPlayList.SelectedItems.Count
        ProgressBarMainForm.Visible = True

        ListViewPlayList.BeginUpdate()

        ' Each moved row leaves the list straight away, so a row whose move fails stays visible
        ' after its message.
        For Each lvi In ListViewPlayList.SelectedItems
            If lvi.SubItems.Item(GetListViewColIdx _
                (ListViewPlayList, "colItemType")).Text = "File" Then

                strSourceFileAndPath = GetFilePath(lvi.SubItems.Item _
                (GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text)

                strFileName = GetFileName(lvi.SubItems.Item _
                (GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text)

                statMainForm.Text = "Quarantining " & strFileName & " ..."

                Try

                    ' As in FileListMoveFiles, the file being played is stopped before the move so
                    ' it is not held open.
                    If strCurrPlayingFile = lvi.SubItems.Item _
                     (GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text Then
                        PlayMp3FileStop()
                    End If

                    openfileinfo = New System.IO.FileInfo(lvi.SubItems.Item _
                    (GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text)

                    ' The quarantine destination is built per file from the root and that file's
                    ' source folder, because selected files can come from different folders.
                    strQPath = CreateFullPath(strNewPath, strSourceFileAndPath)

                    openfileinfo.MoveTo(strQPath & "\" & strFileName)

                    lvi.Remove()

                    lngFileCount = lngFileCount + 1


                    ' Once a file has left its folder, a folder with no files left is deleted;
                    ' DirectoryInfo.Delete without arguments throws when subfolders remain, and
                    ' that lands in the catch after the file has already been moved, removed from
                    ' the list and counted.
                    opendirectoryinfo = New System.IO.DirectoryInfo(strSourceFileAndPath)

                    If opendirectoryinfo.GetFiles("*.*").Length <= 0 Then
                        opendirectoryinfo.Delete()
                    End If

                Catch ex As Exception
                    MsgBox("Error Quarantining: " & strFileName & vbCrLf & _
                                 ex.Message, MsgBoxStyle.OkOnly)
                End Try

                ProgressBarMainForm.Value = lngFileCount

            End If
            Application.DoEvents()

        Next

        ListViewPlayList.EndUpdate()

        Me.Cursor = Cursors.Arrow

        ProgressBarMainForm.Value = 0
        ProgressBarMainForm.Visible = False

        ' The count covers files moved through this loop only; the folder branch has already
        ' returned with its own message.
        statMainForm.Text = "Quarantined " & _
                            Trim(Str(lngFileCount)) & _
                            " files."

        Application.DoEvents()

    End Sub ' FileListQuarantineFiles

End Class
