' Works on the selected rows of the play list view, reading each cell through GetListViewColIdx
' and acting only on rows whose item type column reads "File". One routine appends a zero-padded
' track number to each title in the list and records undo data. Two routines copy the selected
' files into a folder chosen in the shared folder dialog, either flat or under artist and album
' subfolders, and remember that folder in the preferences. Status text, cursor, progress bar and a
' DoEvents call on every row keep the window updating, and two shared helpers check structured
' target paths against the chosen folder.
Option Strict Off
Option Explicit On

Imports DeviceController

Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Changes only the title cells and marks each row Modified; one undo item is added per
    ''' processed file, and their count is pushed once after the loop.
    ''' </summary>
    Private Sub FileListAppendTrackNumberToTrackTitle()
        Dim lstItem As Object
        Dim i As Integer
        Dim lngTrackNum As Integer
        Dim strTNumFormat As String
        Dim strTmpName As String
        Dim intGroupFileListIdx As Integer
        Dim intUndoQtyElements As Integer
        Dim strTmpActualGroup As String


        If Me.ListViewPlayList.SelectedItems.Count = 0 Then
            MsgBox("Select some files before using this feature.")
            Exit Sub
        End If


        strTmpName = ""
        lngTrackNum = 0
        Me.statMainForm.Text = "Please wait..."
        Me.Cursor = Cursors.WaitCursor
        ' DoEvents lets the status text and wait cursor repaint before the loop starts.
        System.Windows.Forms.Application.DoEvents()

        intUndoQtyElements = 0
        strTNumFormat = ""
        intGroupFileListIdx = 0
        strTmpActualGroup = ""

        For Each lstItem In Me.ListViewPlayList.SelectedItems

            If lstItem.SubItems(GetListViewColIdx(Me.ListViewPlayList, "colItemType")).Text = "File" Then

                ' The width is worked out again only when the group changes; the scan counts
                ' consecutive list rows from this item onward while the group text matches,
                ' whether or not they are selected.
                If strTmpActualGroup <> lstItem.SubItems(GetListViewColIdx(Me.ListViewPlayList, "colRelPathGroup")).Text Then

                    strTmpActualGroup = lstItem.SubItems(GetListViewColIdx(Me.ListViewPlayList, "colRelPathGroup")).Text
                    intGroupFileListIdx = lstItem.Index

                    i = 0
                    ' The format is set for each counted row, so the last count decides it: 12
                    ' rows end at i = 11 and give "{0:00}", while 101 rows end at i = 100 and give
                    ' "{0:000}".
                    Do While intGroupFileListIdx + i < ListViewPlayList.Items.Count AndAlso strTmpActualGroup = Me.ListViewPlayList.Items(intGroupFileListIdx + i).SubItems(GetListViewColIdx(Me.ListViewPlayList, "colRelPathGroup")).Text

                        If i < 100 Then
                            strTNumFormat = "{0:00}"
                        ElseIf i > 99 And i < 1000 Then
                            strTNumFormat = "{0:000}"
                        ElseIf i > 999 And i < 10000 Then
                            strTNumFormat = "{0:0000}"
                        End If

                        i += 1
                    Loop

                End If

                intUndoQtyElements += 1
                AddUndoItem(lstItem)

                ' Val reads the leading number of the tag, so "7/12" gives 7 and, with "{0:00}",
                ' the suffix "-07".
                If Not lstItem.SubItems(GetListViewColIdx(Me.ListViewPlayList, "colTagTrackNum")).Text = "" Then

                    strTmpName = "-" & String.Format(strTNumFormat, Val(lstItem.SubItems(GetListViewColIdx(Me.ListViewPlayList, "colTagTrackNum")).Text))

                Else

                    ' This counter covers the whole selection and is not reset per group, so the
                    ' first two untagged files get "-01" and "-02" even if they are in different
                    ' groups.
                    lngTrackNum += 1
                    strTmpName = "-" & String.Format(strTNumFormat, lngTrackNum)

                End If

                ' Trim strips surrounding spaces, so an empty title becomes just "-01".
                lstItem.SubItems(GetListViewColIdx(Me.ListViewPlayList, "colTagTitle")).Text = Trim(lstItem.SubItems(GetListViewColIdx(Me.ListViewPlayList, "colTagTitle")).Text & strTmpName)

                lstItem.SubItems(GetListViewColIdx(Me.ListViewPlayList, "colStatus")).Text = "Modified"
                Me.booFileListDirtyFlag = True

            End If

            System.Windows.Forms.Application.DoEvents()

        Next

        ' The dirty flag is a form field, so it may already be set by earlier edits when this
        ' check runs.
        If booFileListDirtyFlag = True Then
            PushUndoElementsQty(intUndoQtyElements)
        End If

        Me.statMainForm.Text = ""
        Me.Cursor = Cursors.Arrow
        System.Windows.Forms.Application.DoEvents()


    End Sub

    ''' <summary>
    ''' Copies each selected file, under its own name, into the folder picked in the dialog.
    ''' </summary>
    Private Sub FileListCopyFiles()

        Dim lstItem As Object
        Dim strFileName As String
        Dim strFileExtension As String
        Dim strTargetPath As String
        Dim filSource As System.IO.FileInfo
        Dim intCopiedFilesQty As Integer
        Dim result As System.Windows.Forms.DialogResult

        If Me.ListViewPlayList.SelectedItems.Count = 0 Then
            MsgBox("Select some files before using this feature.")
            Exit Sub
        End If

        ' Opens the dialog at the last folder used, when one is stored.
        If Len(structPreferences.strIoLastTargetPath) > 0 Then
            Me.OpenFolderDlgSelectFolder.SelectedPath = structPreferences.strIoLastTargetPath
        End If

        ' Show the dialog and get result.
        result = Me.OpenFolderDlgSelectFolder.ShowDialog()

        ' On Cancel the dialog path is cleared so that no folder is carried over, and nothing is
        ' copied.
        If result = Windows.Forms.DialogResult.Cancel Then
            Me.OpenFolderDlgSelectFolder.SelectedPath = ""
            Exit Sub

        End If

        'the user selected a path
        If Me.OpenFolderDlgSelectFolder.SelectedPath.Length > 0 Then
            structPreferences.strIoLastTargetPath = Me.OpenFolderDlgSelectFolder.SelectedPath

            Me.Cursor = Cursors.WaitCursor
            Me.statMainForm.Text = "Copying file(s) to " & Me.OpenFolderDlgSelectFolder.SelectedPath & "..."
            System.Windows.Forms.Application.DoEvents()

            strFileName = ""
            strFileExtension = ""

            ' The maximum counts all selected rows, but the value moves only for file rows, so it
            ' never passes the maximum.
            Me.ProgressBarMainForm.Maximum = Me.ListViewPlayList.SelectedItems.Count
            Me.ProgressBarMainForm.Visible = True

            For Each lstItem In Me.ListViewPlayList.SelectedItems

                If lstItem.SubItems(GetListViewColIdx(Me.ListViewPlayList, "colItemType")).Text = "File" Then

                    'we have a file

                    strFileName = GetFileName(lstItem.SubItems(GetListViewColIdx(Me.ListViewPlayList, "colFullFileName")).Text)
                    strFileExtension = GetFileExtension(lstItem.SubItems(GetListViewColIdx(Me.ListViewPlayList, "colFullFileName")).Text, 3)

                    Me.statMainForm.Text = "Copying " & strFileName & " ..."

                    Try
                        strTargetPath = Me.OpenFolderDlgSelectFolder.SelectedPath
                        filSource = New System.IO.FileInfo(lstItem.SubItems(GetListViewColIdx(Me.ListViewPlayList, "colFullFileName")).Text)

                        ' CopyTo with one argument does not overwrite, so an existing file of the
                        ' same name raises an exception; the Catch shows it and the loop moves on.
                        filSource.CopyTo(strTargetPath & "\" & strFileName)
                        lstItem.SubItems(GetListViewColIdx(Me.ListViewPlayList, "colStatus")).Text = "Copied"

                    Catch excCopyingFile As Exception
                        MsgBox("Error Copying: " & strFileName & vbCrLf & excCopyingFile.Message)

                    End Try

                    ' The counter is increased after the Try block, so it counts files attempted,
                    ' including ones whose copy failed.
                    intCopiedFilesQty += 1
                    ProgressBarMainForm.Value = intCopiedFilesQty

                End If

                System.Windows.Forms.Application.DoEvents()

            Next

            Me.ListViewPlayList.EndUpdate()

            Me.Cursor = Cursors.Arrow

            Me.ProgressBarMainForm.Value = 0
            Me.ProgressBarMainForm.Visible = False

            ' Str puts a leading space before a positive number, and Trim removes it.
            Me.statMainForm.Text = "Copied " & Trim(Str(intCopiedFilesQty)) & " files."

            System.Windows.Forms.Application.DoEvents()

        End If


    End Sub

    ''' <summary>
    ''' Like FileListCopyFiles, but each file goes into a folder derived from its artist and album
    ''' tags, and two checks keep the target under the chosen folder.
    ''' </summary>
    Private Sub FileListCopyFilesToStructures()

        Dim lstItem As Object
        Dim strFileName As String
        Dim strFileExtension As String
        Dim strTargetPath As String
        Dim strTargetSubPath As String
        Dim filSource As System.IO.FileInfo
        Dim intCopiedFilesQty As Integer
        Dim result As System.Windows.Forms.DialogResult

        If Me.ListViewPlayList.SelectedItems.Count = 0 Then
            MsgBox("Select some files before using this feature.")
            Exit Sub
        End If

        If Len(structPreferences.strIoLastTargetPath) > 0 Then
            Me.OpenFolderDlgSelectFolder.SelectedPath = structPreferences.strIoLastTargetPath
        End If

        ' Show the dialog and get result.
        result = Me.OpenFolderDlgSelectFolder.ShowDialog()

        If result = Windows.Forms.DialogResult.Cancel Then
            Me.OpenFolderDlgSelectFolder.SelectedPath = ""
            Exit Sub

        End If

        'the user selected a path
        If Me.OpenFolderDlgSelectFolder.SelectedPath.Length > 0 Then
            structPreferences.strIoLastTargetPath = Me.OpenFolderDlgSelectFolder.SelectedPath

            Me.Cursor = Cursors.WaitCursor
            Me.statMainForm.Text = "Copying file(s) to " & Me.OpenFolderDlgSelectFolder.SelectedPath & "..."
            System.Windows.Forms.Application.DoEvents()

            strFileName = ""
            strFileExtension = ""

            Me.ProgressBarMainForm.Maximum = Me.ListViewPlayList.SelectedItems.Count
            Me.ProgressBarMainForm.Visible = True

            For Each lstItem In Me.ListViewPlayList.SelectedItems

                If lstItem.SubItems(GetListViewColIdx(Me.ListViewPlayList, "colItemType")).Text = "File" Then

                    'we have a file

                    strFileName = GetFileName(lstItem.SubItems(GetListViewColIdx(Me.ListViewPlayList, "colFullFileName")).Text)
                    strFileExtension = GetFileExtension(lstItem.SubItems(GetListViewColIdx(Me.ListViewPlayList, "colFullFileName")).Text, 3)

                    Me.statMainForm.Text = "Copying " & strFileName & " ..."

                    Try
                        strTargetSubPath = "C:\"

                        ' The tags are added only when not empty: artist "X" and album "Y" give
                        ' "C:\X\Y".
                        If Len(lstItem.SubItems(GetListViewColIdx(Me.ListViewPlayList, "colTagArtist")).Text) > 0 Then
                            strTargetSubPath += lstItem.SubItems(GetListViewColIdx(Me.ListViewPlayList, "colTagArtist")).Text
                        End If


                        If Len(lstItem.SubItems(GetListViewColIdx(Me.ListViewPlayList, "colTagAlbum")).Text) > 0 Then
                            strTargetSubPath = strTargetSubPath & "\" & lstItem.SubItems(GetListViewColIdx(Me.ListViewPlayList, "colTagAlbum")).Text
                        End If


                        ' Tag text could contain a parent-folder segment, so such paths are
                        ' refused before any folder is built; the thrown exception lands in the
                        ' Catch below, which reports it for this file only.
                        If HasParentFolderSegment(strTargetSubPath) Then
                            Throw New System.IO.IOException("Target folder is outside " & Me.OpenFolderDlgSelectFolder.SelectedPath)
                        End If

                        strTargetPath = CreateFullPath(Me.OpenFolderDlgSelectFolder.SelectedPath, strTargetSubPath)
                        filSource = New System.IO.FileInfo(lstItem.SubItems(GetListViewColIdx(Me.ListViewPlayList, "colFullFileName")).Text)

                        ' The combined path is checked again after GetFullPath resolves it; if
                        ' GetFullPath rejects the path, that exception is also caught below.
                        If Not IsPathInsideFolder(strTargetPath & "\" & strFileName, Me.OpenFolderDlgSelectFolder.SelectedPath) Then
                            Throw New System.IO.IOException("Target folder is outside " & Me.OpenFolderDlgSelectFolder.SelectedPath)
                        End If

                        filSource.CopyTo(strTargetPath & "\" & strFileName)
                        lstItem.SubItems(GetListViewColIdx(Me.ListViewPlayList, "colStatus")).Text = "Copied"

                    Catch excCopyingFile As Exception
                        MsgBox("Error Copying: " & strFileName & vbCrLf & excCopyingFile.Message)

                    End Try

                    intCopiedFilesQty += 1
                    ' As in FileListCopyFiles, the counter and progress bar advance for failed
                    ' copies too.
                    ProgressBarMainForm.Value = intCopiedFilesQty

                End If

                System.Windows.Forms.Application.DoEvents()

            Next

            Me.ListViewPlayList.EndUpdate()

            Me.Cursor = Cursors.Arrow

            Me.ProgressBarMainForm.Value = 0
            Me.ProgressBarMainForm.Visible = False

            Me.statMainForm.Text = "Copied " & Trim(Str(intCopiedFilesQty)) & " files."

            System.Windows.Forms.Application.DoEvents()

        End If


    End Sub

    ''' <summary>
    ''' Splits on both slash kinds, and a segment counts only if it holds ".." and nothing but dots
    ''' and spaces remains: "..", " .. " and "..." return True, while "a..b" returns False.
    ''' </summary>
    Private Shared Function HasParentFolderSegment(ByVal strPath As String) As Boolean
        For Each strPart As String In strPath.Split("\"c, "/"c)
            If strPart.Contains("..") AndAlso strPart.Trim(" "c, "."c).Length = 0 Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Shared Function IsPathInsideFolder(ByVal strPath As String, ByVal strFolder As String) As Boolean
        ' A trailing backslash is forced onto the base, so folder "D:\Music" becomes "D:\Music\"
        ' and a path such as "D:\Music2\a.mp3" does not count as inside it.
        Dim strBase As String = System.IO.Path.GetFullPath(strFolder.TrimEnd("\"c) & "\")
        ' GetFullPath removes ".." first, so "D:\Music\..\a.mp3" becomes "D:\a.mp3" and fails;
        ' case is ignored, as with Windows paths.
        Return System.IO.Path.GetFullPath(strPath).StartsWith(strBase, StringComparison.OrdinalIgnoreCase)
    End Function


End Class
