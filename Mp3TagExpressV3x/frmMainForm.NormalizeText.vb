' Handles several main-form menu and button clicks. One test handler runs a file search and writes
' each found path to a text file. Two handlers keep a single rip-CD window open and bring it
' forward. The normalize-text handlers all call ReplaceTextInTag with a tag name and then return
' focus to the playlist. ReplaceTextInTag proper-cases tag columns of the selected file rows, or
' renames the files on disk. Before changing a row it records an undo item, and it reads or sets
' the form-wide RipAudioCDForm, strCurrPlayingFile and booFileListDirtyFlag state.
Imports System.IO
Imports System.Web

Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

    Private Sub mnuTestTestNewSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTestTestNewSearch.Click
        ' The search root is a fixed absolute folder, and results are read from Files only after
        ' Search returns.
        Dim objFileSearch As New FileSearch(New IO.DirectoryInfo("D:\Audio\"), "*.*", "*")
        Dim intFileId As Integer
        Dim intCounter As Integer
        objFileSearch.Search(Nothing, Nothing, Nothing)

        ' FreeFile supplies an unused file number, and OpenMode.Output creates or truncates the
        ' file, so each run replaces the previous results.
        intFileId = FreeFile()
        FileOpen(intFileId, Application.StartupPath & "\SearchResults.txt", OpenMode.Output)
        For intCounter = 0 To objFileSearch.Files.Count - 1
            ' Print adds no line break of its own, so vbCrLf is appended to put each path on its
            ' own line.
            Print(intFileId, objFileSearch.Files(intCounter) & vbCrLf)
        Next
        FileClose(intFileId)

        MsgBox("Done")
    End Sub

    Private Sub btnRipAudioDisc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRipAudioDisc.Click
        Try
            ' Only one rip window is kept in RipAudioCDForm; it is created on first use and reused
            ' afterwards.
            If RipAudioCDForm Is Nothing Then
                RipAudioCDForm = New frmRipAudioCD
                RipAudioCDForm.Show()
            Else
                ' A minimized window is restored first, otherwise Show and BringToFront would
                ' leave it on the taskbar.
                If RipAudioCDForm.WindowState = FormWindowState.Minimized Then
                    RipAudioCDForm.WindowState = FormWindowState.Normal
                End If
                RipAudioCDForm.Show()
                RipAudioCDForm.BringToFront()
            End If
        Catch ex As Exception
            ' If using the stored instance throws, such as after the window was closed and
            ' disposed, a fresh window replaces it.
            RipAudioCDForm = New frmRipAudioCD
            RipAudioCDForm.Show()
        End Try
    End Sub

    ''' <summary>
    ''' Same single-window logic as the rip button, reached from the menu.
    ''' </summary>
    Private Sub mnuRipAudioCD_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRipAudioCD.Click
        Try
            If RipAudioCDForm Is Nothing Then
                RipAudioCDForm = New frmRipAudioCD
                RipAudioCDForm.Show()
            Else
                If RipAudioCDForm.WindowState = FormWindowState.Minimized Then
                    RipAudioCDForm.WindowState = FormWindowState.Normal
                End If
                RipAudioCDForm.Show()
                RipAudioCDForm.BringToFront()
            End If
        Catch ex As Exception
            RipAudioCDForm = New frmRipAudioCD
            RipAudioCDForm.Show()
        End Try
    End Sub

#Region "NORMALIZE TEXT"

    ''' <summary>
    ''' The tag name must be exactly Artist, Album, Title, File or All, because ReplaceTextInTag
    ''' matches it with Select Case.
    ''' </summary>
    Private Sub mnuNormalizeArtist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNormalizeArtist.Click
        ReplaceTextInTag("Artist")
        ListViewPlayList.Focus()
    End Sub

    Private Sub mnuNormalizeAlbum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNormalizeAlbum.Click
        ReplaceTextInTag("Album")
        ListViewPlayList.Focus()
    End Sub

    Private Sub mnuNormalizeTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNormalizeTitle.Click
        ReplaceTextInTag("Title")
        ListViewPlayList.Focus()
    End Sub

    Private Sub mnuNormalizeFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNormalizeFile.Click
        ReplaceTextInTag("File")
        ListViewPlayList.Focus()
    End Sub

    Private Sub mnuNormalizeAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNormalizeAll.Click
        ReplaceTextInTag("All")
        ListViewPlayList.Focus()
    End Sub

    Private Sub btnNormalizeText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNormalizeText.Click
        ' The point is in the button's own coordinates, built from its Left and Top minus fixed
        ' offsets; sender is read late-bound as Object.
        ctxMnuNormalizeText.Show(CType(sender, Control), New Point(sender.Left - 260, sender.Top - 25))
        ListViewPlayList.Focus()
    End Sub

    Private Sub mnuPlayListNormalizeTextArtist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayListNormalizeTextArtist.Click
        ReplaceTextInTag("Artist")
        ListViewPlayList.Focus()
    End Sub

    Private Sub mnuPlayListNormalizeTextAlbum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayListNormalizeTextAlbum.Click
        ReplaceTextInTag("Album")
        ListViewPlayList.Focus()
    End Sub

    Private Sub mnuPlayListNormalizeTextTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayListNormalizeTextTitle.Click
        ReplaceTextInTag("Title")
        ListViewPlayList.Focus()
    End Sub

    Private Sub mnuPlayListNormalizeTextFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayListNormalizeTextFile.Click
        ReplaceTextInTag("File")
        ListViewPlayList.Focus()
    End Sub

    Private Sub mnuPlayListNormalizeTextAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayListNormalizeTextAll.Click
        ReplaceTextInTag("All")
        ListViewPlayList.Focus()
    End Sub

    ' Replace the Text in the selected Tag for the selected elements in the ListView
    ' Return the amount of the replaced Tag text
    Private Function ReplaceTextInTag(ByVal strTagType As String) As Integer
        ' With nothing selected the function shows a message and ends without Return, so the
        ' caller gets the Integer default of 0.
        If ListViewPlayList.SelectedItems.Count = 0 Then
            MsgBox("The list is empty, add some files.")
        Else
            Dim objListViewItem As Object
            Dim strFilename As String
            Dim strFilePath As String
            Dim strTagValue As String
            Dim intReplaceTextQty As Integer
            Dim intBufItemsQty As Integer
            Dim objFileInfo As IO.FileInfo

            strTagValue = ""
            intReplaceTextQty = 0
            ' The status text and wait cursor are set, then DoEvents lets them repaint before the
            ' loop blocks the UI thread.
            statMainForm.Text = "Please wait..."
            Me.Cursor = Cursors.WaitCursor
            System.Windows.Forms.Application.DoEvents()
            intBufItemsQty = 0

            For Each objListViewItem In ListViewPlayList.SelectedItems
                ' Only rows whose item-type cell is "File" are handled; other selected rows get no
                ' undo item, no change and no count. Column positions are looked up by key on
                ' every access.
                If objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" Then
                    intBufItemsQty = intBufItemsQty + 1
                    ' The undo snapshot is taken before any cell or file changes, and
                    ' intBufItemsQty counts these snapshots for the push after the loop.
                    AddUndoItem(CType(objListViewItem, ListViewItem))
                    ' A tag name matching no Case still records undo, marks the row Modified and
                    ' counts it.
                    Select Case strTagType
                        Case "Artist"
                            strTagValue = objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagArtist")).Text
                            ' ProperCase upper-cases the first letter of each word and lowers the
                            ' rest, e.g. "the BEATLES" becomes "The Beatles".
                            objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagArtist")).Text = StrConv(strTagValue, VbStrConv.ProperCase)
                        Case "Album"
                            strTagValue = objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagAlbum")).Text
                            objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagAlbum")).Text = StrConv(strTagValue, VbStrConv.ProperCase)
                        Case "Title"
                            strTagValue = objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text
                            objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text = StrConv(strTagValue, VbStrConv.ProperCase)
                        Case "File"
                            strFilePath = objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text
                            ' The value read on the previous line is overwritten here with the
                            ' folder part of the full path.
                            strFilePath = GetFilePath(objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text)
                            strFilename = objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text
                            strTagValue = StrConv(strFilename, VbStrConv.ProperCase)
                            ' All but the last three characters are kept and the lowercase
                            ' GetFileExtension result is appended. For example, "my song.MP3"
                            ' proper-cases to "My Song.Mp3", then becomes "My Song." plus the
                            ' lowercased extension.
                            strTagValue = Microsoft.VisualBasic.Left(strTagValue, strTagValue.Length - 3) & LCase(GetFileExtension(strTagValue, 3))
                            Try
                                ' A row whose full path equals the playing file stops playback
                                ' before the file is moved.
                                If strCurrPlayingFile = objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text Then
                                    PlayMp3FileStop()
                                End If
                                objFileInfo = New IO.FileInfo(CType(objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text, String))
                                ' Moving within the same folder acts as a rename. If the move
                                ' throws, the row's name cells below are skipped, so they still
                                ' show the old path on disk.
                                objFileInfo.MoveTo(strFilePath & "\" & strTagValue)
                                ' The name and full-path cells change only after MoveTo succeeds,
                                ' keeping the row pointing at the real file.
                                objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text = strTagValue
                                objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text = strFilePath & "\" & strTagValue
                                objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Modified"
                                booFileListDirtyFlag = True
                            Catch objError As Exception
                                ' The error names the original file name, and the loop goes on to
                                ' the next selected row.
                                MsgBox("Error Renaming: " & strFilename & vbCrLf & objError.Message)
                            End Try
                        ' All proper-cases the three tag columns and then runs the same rename
                        ' steps as File.
                        Case "All"
                            '----- ARTIST -----
                            strTagValue = objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagArtist")).Text
                            objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagArtist")).Text = StrConv(strTagValue, VbStrConv.ProperCase)
                            '----- ALBUM -----
                            strTagValue = objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagAlbum")).Text
                            objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagAlbum")).Text = StrConv(strTagValue, VbStrConv.ProperCase)
                            '----- TITLE -----
                            strTagValue = objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text
                            objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text = StrConv(strTagValue, VbStrConv.ProperCase)
                            '----- FILE -----
                            strFilePath = objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text
                            strFilePath = GetFilePath(objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text)
                            strFilename = objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text
                            strTagValue = StrConv(strFilename, VbStrConv.ProperCase)
                            strTagValue = Microsoft.VisualBasic.Left(strTagValue, strTagValue.Length - 3) & LCase(GetFileExtension(strTagValue, 3))
                            Try
                                If strCurrPlayingFile = objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text Then
                                    PlayMp3FileStop()
                                End If
                                objFileInfo = New IO.FileInfo(CType(objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text, String))
                                objFileInfo.MoveTo(strFilePath & "\" & strTagValue)
                                objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text = strTagValue
                                objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text = strFilePath & "\" & strTagValue
                                ' This status is replaced by "Modified" right after the Select, so
                                ' rows end with "Modified" either way.
                                objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Renamed"
                                booFileListDirtyFlag = True
                            Catch objError As Exception
                                MsgBox("Error Renaming: " & strFilename & vbCrLf & objError.Message)
                            End Try
                    End Select
                    ' Every File row reached here is marked Modified, sets the dirty flag and is
                    ' counted, even when its rename failed.
                    objListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Modified"
                    booFileListDirtyFlag = True
                    intReplaceTextQty = intReplaceTextQty + 1
                End If
                ' DoEvents runs once per selected row so the window keeps repainting during long
                ' selections.
                System.Windows.Forms.Application.DoEvents()
            Next

            ' booFileListDirtyFlag is a form-wide field and may already be True from earlier
            ' edits; a count of 0 (no File row selected) is then passed on and pushes no step.
            If booFileListDirtyFlag = True Then
                PushUndoElementsQty(intBufItemsQty)
            End If

            ' The status bar and cursor are reset before returning.
            statMainForm.Text = ""
            Me.Cursor = Cursors.Arrow
            System.Windows.Forms.Application.DoEvents()
            ' The count is the number of File rows handled, e.g. five selected rows of which three
            ' are files return 3.
            Return intReplaceTextQty
        End If
    End Function

#End Region

End Class
