' Keeps the undo history for playlist edits and applies it back, alongside handlers for sorting by
' track number, putting the artist into the title tag, clearing undo history and sending feedback.
' An edit first pushes one row snapshot per changed row onto stackUndo (through AddUndoItem), then
' calls PushUndoElementsQty with the number of snapshots. The stackUndoElements entry it pushes
' tells UndoItemChanges how many snapshots to pop as one step. Undo copies each snapshot back into
' the row it was taken of and renames the file on disk when the full file name differs. The two
' stacks are cleared together so their counts stay in step.
Imports System.IO
Imports System.Math
Imports System.Runtime.InteropServices

'3rd Party Components
Imports Un4seen.Bass
Imports Un4seen.Bass.AddOn.Fx
Imports Un4seen.Bass.AddOn.Tags

Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

    Enum DoorOption
        Closedoor = 0
        Opendoor = 1
    End Enum

#Region " Variable Declarations Area "

#End Region


#Region " Undo Routine "
    ' should never be called unless there's actual undo info 
    Private Sub UndoItemChanges()

        ' we can only restore what we saved
        If stackUndoElements.Count = 0 Then Return

        ' This count covers the snapshots of the newest step, which sit on top of stackUndo.
        Dim iNumberOfChanges As Integer = stackUndoElements.Pop

        ' The wait cursor is set only for steps larger than ten rows, and the same test restores
        ' it below, so both tests must change together.
        If iNumberOfChanges > 10 Then Me.Cursor = Cursors.WaitCursor

        '---
        statMainForm.Text = "Undo in progress..."
        ' Lets the status text paint before the list is frozen for redraw.
        Application.DoEvents()

        ' Disable ListView Redraw Until Finished
        Me.ListViewPlayList.BeginUpdate()

        Dim i As Integer
        For i = 1 To iNumberOfChanges
            Dim lvi As New ListViewItem
            ' Snapshots pop newest first, so if one row was recorded twice in a step, its earliest
            ' snapshot is applied last and wins.
            lvi = CType(Me.stackUndo.Pop(), ListViewItem)

            ' Perform final rename here...
            Dim strFullFileName As String = CType(lvi.Tag, ListViewItem).SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text()
            '---
            Dim strNewFileName As String = lvi.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text()

            Dim iLVColLoop As Integer
            For iLVColLoop = 0 To ListViewPlayList.Columns.Count - 1
                ' Lvi.Tag is the row the snapshot was taken of, and the snapshot must have a subitem
                ' for every column.
                CType(lvi.Tag, ListViewItem).SubItems(iLVColLoop).Text = lvi.SubItems(iLVColLoop).Text
            Next

            ' Only a changed full name touches the disk. If the row now shows new.mp3 and the
            ' snapshot holds old.mp3, the file is moved from new.mp3 back to old.mp3.
            If strFullFileName <> strNewFileName Then
                Try
                    ' Playback is stopped first so the player is not using the file while it is
                    ' moved.
                    If strCurrPlayingFile = strFullFileName Then PlayMp3FileStop()

                    Dim undoFileInfo As New System.IO.FileInfo(strFullFileName)
                    ' FileInfo.MoveTo throws if the target already exists or the source is
                    ' missing, which lands in the Catch below.
                    undoFileInfo.MoveTo(strNewFileName)

                Catch ex As Exception
                    MsgBox("Error Renaming: " & strFullFileName & vbCrLf & ex.Message)
                    ' On failure both name columns are set back to the name still on disk, so the
                    ' row matches the file even though its other columns were reverted.
                    CType(lvi.Tag, ListViewItem).SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text = strFullFileName
                    CType(lvi.Tag, ListViewItem).SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text = System.IO.Path.GetFileName(strFullFileName)
                End Try
            End If

        Next i

        ' Enable ListView Redraw
        Me.ListViewPlayList.EndUpdate()

        '---
        statMainForm.Text = "Undo complete."
        Application.DoEvents()

        If iNumberOfChanges > 10 Then Me.Cursor = Cursors.Arrow

        ' disable undo option from edit menu if no undo history available

        If stackUndoElements.Count = 0 Then
            ' Both menu items stay enabled while any step remains.
            mnuItmEditUndoEdit.Enabled = False
            mnuItmOptionsClearUndoHistory.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Records how many snapshots the caller has just pushed onto stackUndo as one undo step, so
    ''' callers must push their snapshots before calling this.
    ''' </summary>
    Private Sub PushUndoElementsQty(ByVal iPushQty As Integer)
        ' A run that recorded no snapshot is no undo step.
        If iPushQty = 0 Then Exit Sub

        ' maximum undo levels exceeded check

        If GlbAppVars.structPreferences.iMaxUndoLevels > 0 AndAlso stackUndoElements.Count = GlbAppVars.structPreferences.iMaxUndoLevels Then
            ' have to reset queue(stack), after finding out how many items that we must remove
            ' remaining undo elements count in bottom of stack will be changed after pop list is popped out
            Dim stackPopList As Stack
            Dim stackRemaining As Stack
            Dim iCountInPopList As Integer

            ' ToArray lists a stack top first, and the Stack constructor pushes in that order, so
            ' each copy is reversed with the oldest entry on top. For example, counts pushed as 2,
            ' 3, 1 give a copy that pops 2 first.
            stackPopList = New Stack(stackUndoElements.ToArray)
            stackRemaining = New Stack(stackUndo.ToArray)

            ' first needs to be removed from revised remaining elements
            iCountInPopList = CType(stackPopList.Pop, Integer)

            ' Both stacks are refilled from the reversed copies below.
            stackUndoElements.Clear()
            stackUndo.Clear()

            ' remove items from local stacks until stackPopList is exhausted
            Dim i As Integer
            ' This drops the oldest step's snapshots, which sit on top of the reversed copy.
            For i = 1 To iCountInPopList
                stackRemaining.Pop()
            Next i

            ' push items and element count back onto stacks, oldest first
            Dim j As Integer
            ' The loop bound is read once at the start, and popping the reversed copy pushes the
            ' oldest snapshot first, which restores the original order.
            For j = 1 To stackRemaining.Count
                stackUndo.Push(stackRemaining.Pop)
            Next j

            ' After dropping the oldest step, limit minus one counts remain. They are pushed back
            ' oldest first, and the push below brings the total back to the limit.
            For j = 1 To GlbAppVars.structPreferences.iMaxUndoLevels - 1
                stackUndoElements.Push(CType(stackPopList.Pop, Integer))
            Next j
        End If

        stackUndoElements.Push(iPushQty)

        ' ensure undo option is enabled if a rename occured
        mnuItmEditUndoEdit.Enabled = True
        ' Enabling happens here for every nonzero push, including one that trimmed the history.
        mnuItmOptionsClearUndoHistory.Enabled = True

    End Sub

#End Region


#Region " Edit Menu Code "

#Region " Options Menu Code "
    Private Sub mnuItmOptionsSetMaxUndoLevels_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItmOptionsSetMaxUndoLevels.Click
        Dim dlg As New frmSetMaxUndoLevels
        dlg.ShowDialog()
        ' This only drops the local reference to the closed dialog.
        dlg = Nothing
    End Sub

    Private Sub mnuItmOptionsClearUndoHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItmOptionsClearUndoHistory.Click

        ' When advice is turned off, the history is cleared at once without asking.
        If GlbAppVars.structPreferences.booAdviseClearUndoHistory = False Then
            stackUndoElements.Clear()
            stackUndo.Clear()
            mnuItmEditUndoEdit.Enabled = False
            mnuItmOptionsClearUndoHistory.Enabled = False
            Exit Sub

        End If

        Dim dlgYesNoConfirm As New dlgYesNoConfirm
        Dim fConfirm As DialogResult
        Dim booProceed As Boolean = False

        ' The count shown is the number of undo steps, not the number of rows.
        dlgYesNoConfirm.txtConfirmText.Text = _
                "You will not be able to undo your last " & _
                stackUndoElements.Count.ToString & " sets of changes after clearing the history, are you sure?"
        dlgYesNoConfirm.Text = "Clear Undo History"
        dlgYesNoConfirm.Cancel_Button.Text = "Cancel"
        dlgYesNoConfirm.chkDontAskAgain.Text = "Don't advise me again"
        dlgYesNoConfirm.ShowDialog()
        ' The result is read from the dialog's DialogResult property. The "don't ask" box takes
        ' effect only when the user confirms.
        If dlgYesNoConfirm.DialogResult = Windows.Forms.DialogResult.OK Then
            stackUndoElements.Clear()
            stackUndo.Clear()
            mnuItmEditUndoEdit.Enabled = False
            mnuItmOptionsClearUndoHistory.Enabled = False
            If dlgYesNoConfirm.chkDontAskAgain.Checked = True Then
                GlbAppVars.structPreferences.booAdviseClearUndoHistory = False
            End If
        End If
    End Sub

#End Region

    '----- Routine to Sort Selected File(s) by Track Number
    Private Sub SortListViewItemsByTrackNumber()

        Dim ii As Integer
        Dim jj As Integer
        ' The upper bound is the selection count, so the array has one spare row past the
        ' selection, and the jj + 1 comparison reads it on the last pass.
        Dim strItemArray(ListViewPlayList.SelectedItems.Count, 1) As Object
        ' The first selected row's index is captured before removal, and the sorted block is
        ' reinserted there.
        Dim iRow As Integer = ListViewPlayList.SelectedItems.Item(0).Index
        Dim iSelectedCount As Integer = ListViewPlayList.SelectedItems.Count
        Dim iCount As Integer = 0
        Dim lvi As ListViewItem

        '----- Build Array
        For Each lvi In ListViewPlayList.SelectedItems

            Try
                ' A track number that is not numeric sorts as 0.
                strItemArray(iCount, 0) = CType(lvi.SubItems(Me.colTagTrackNum.Index).Text, Integer)
            Catch errCast As Exception
                strItemArray(iCount, 0) = 0
            End Try

            strItemArray(iCount, 1) = lvi
            ' Rows are detached here so they can be reinserted in sorted order.
            lvi.Remove()
            iCount += 1

        Next

        '----- Sort Array
        Dim tempID As Object
        Dim tempObj As Object

        For ii = 0 To (iSelectedCount - 1)
            For jj = 0 To (iSelectedCount - 1)

                ' The swap moves larger numbers forward, so the array ends up descending.
                If strItemArray(jj, 0) < strItemArray(jj + 1, 0) Then

                    tempID = strItemArray(jj, 0)
                    tempObj = strItemArray(jj, 1)
                    strItemArray(jj, 0) = strItemArray(jj + 1, 0)
                    strItemArray(jj, 1) = strItemArray(jj + 1, 1)
                    strItemArray(jj + 1, 0) = tempID
                    strItemArray(jj + 1, 1) = tempObj
                End If

            Next

        Next

        '----- Write Array Back Into Listview At Proper Location

        For ii = 0 To (iSelectedCount - 1)
            ' Each insert at the same index pushes the earlier ones down, so the descending array
            ' lands ascending. For example, inserting 3, then 2, then 1 at iRow leaves 1, 2, 3.
            ListViewPlayList.Items.Insert(iRow, strItemArray(ii, 1))
        Next

        ' Scrolls so the row above the block is at the top, and Max keeps the index at 0 when the
        ' block starts at row 0.
        ListViewPlayList.TopItem = ListViewPlayList.Items(Max(iRow - 1, 0))

    End Sub

    Private Sub mnuFileListSortByTrackNumber_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileListSortByTrackNumber.Click

        ' The sort reads SelectedItems(0), so it must never run on an empty selection.
        If ListViewPlayList.SelectedItems.Count < 2 Then
            MsgBox("Select at least two files before using this feature.")
            Exit Sub
        End If

        SortListViewItemsByTrackNumber()

    End Sub


    Private Sub mnuContextSortByTrackNumber_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContextSortByTrackNumber.Click

        If ListViewPlayList.SelectedItems.Count = 0 Then
            MsgBox("Select at least two files before using this feature.")
            Exit Sub
        End If

        SortListViewItemsByTrackNumber()


    End Sub

    ' All Inclusive Routine
    Private Sub mnuFileListCopyFilesToStructures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileListCopyFilesToStructures.Click

        ' Both the file-list menu and the context menu call the same routine.
        FileListCopyFilesToStructures()

    End Sub

    Private Sub mnuContextCopyFilesToStructures_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContextCopyFilesToStructures.Click

        FileListCopyFilesToStructures()

    End Sub

    Private Sub InsertArtistTagIntoTitleTag()

        If ListViewPlayList.SelectedItems.Count = 0 Then
            MsgBox("Select some files before using this feature.")
            Exit Sub
        Else
            statMainForm.Text = "Inserting Artist Tag(s) into Title Tag(s)..."
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            Dim lvi As Object
            Dim strCurrArtist As String
            Dim strOrigFQFileName As String
            Dim strNewTagTitle As String
            Dim strNewTitle As String
            Dim strCurrTitle As String
            Dim strCurrDelimiter As String
            Dim intResult As MsgBoxResult
            Dim i As Integer
            Dim undoChanges As Integer = 0

            ' Disable ListView Redraw Until Finished
            Me.ListViewPlayList.BeginUpdate()

            For Each lvi In Me.ListViewPlayList.SelectedItems

                ' Only rows whose item type reads "File" are changed. Other selected rows are
                ' skipped and get no snapshot.
                If lvi.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" Then

                    strOrigFQFileName = lvi.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text()
                    strNewTitle = GetFileName(lvi.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text)
                    strCurrArtist = lvi.SubItems(GetListViewColIdx(ListViewPlayList, "colTagArtist")).Text()
                    strCurrTitle = Trim(lvi.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text())


                    strNewTagTitle = ""
                    undoChanges = undoChanges + 1
                    ' The snapshot is taken before the title is changed, and each one is counted
                    ' toward this run's undo step.
                    Me.AddUndoItem(CType(lvi, ListViewItem))


                    strCurrDelimiter = ""
                    ' Character codes 48 to 57 are the digits, so a title that starts with a digit
                    ' is treated as having a leading track number.
                    If Len(strCurrTitle) > 0 AndAlso (Asc(Mid(strCurrTitle, 1, 1)) > 47 And Asc(Mid(strCurrTitle, 1, 1)) < 58) Then 'Track number present

                        For i = 1 To Len((strCurrTitle))
                            ' And binds tighter than Or, so this test keeps leading digits or
                            ' spaces. A space sets the delimiter that goes before the artist.
                            If Asc(Mid(strCurrTitle, i, 1)) > 47 And Asc(Mid(strCurrTitle, i, 1)) < 58 Or Asc(Mid(strCurrTitle, i, 1)) = 32 Then 'Is Track Number
                                If Asc(Mid(strCurrTitle, i, 1)) = 32 Then
                                    strCurrDelimiter = " "
                                End If
                                strNewTagTitle = strNewTagTitle & Mid(strCurrTitle, i, 1)
                            Else

                                ' Skips any run of "-", "_", "." or spaces between the number and
                                ' the title text.
                                While Mid(strCurrTitle, i, 1) = "-" Or Mid(strCurrTitle, i, 1) = "_" Or Mid(strCurrTitle, i, 1) = "." Or Mid(strCurrTitle, i, 1) = " "
                                    i += 1
                                End While

                                ' With title "07 - Song" and artist "Band", "07 " is kept, the
                                ' delimiter is a space, and the result is "07 - Band - Song". With
                                ' "07.Song" the result is "07-Band - Song".
                                strNewTagTitle = strNewTagTitle & "-" & strCurrDelimiter & strCurrArtist & " - " & Mid(strCurrTitle, i, Len(strCurrTitle) - i + 1)
                                Exit For
                            End If
                        Next
                    End If

                    ' Covers titles without a leading number, so "Song" with artist "Band" becomes
                    ' "Band - Song". A title of only digits and spaces never reaches the Else, so
                    ' it keeps its digits and gets no artist.
                    If Len(strNewTagTitle) = 0 Then
                        strNewTagTitle = strCurrArtist & " - " & strCurrTitle
                    End If

                    lvi.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text = Trim(strNewTagTitle)
                    lvi.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Modified"
                    Me.booFileListDirtyFlag = True
                End If
                Application.DoEvents()
            Next

            ' Enable ListView Redraw
            Me.ListViewPlayList.EndUpdate()

            '---- push elements qty
            If Me.booFileListDirtyFlag Then
                ' A zero count is ignored there, so an already set flag with no File rows changed
                ' pushes no step.
                Me.PushUndoElementsQty(undoChanges)
            End If

            '---
            statMainForm.Text = ""
            Me.Cursor = Cursors.Arrow
        End If


    End Sub

    '----- Routine to Copy Artist Tag Into Title Tag
    Private Sub mnuPlayListInsertArtistTagIntoTitleTag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayListInsertArtistTagIntoTitleTag.Click

        InsertArtistTagIntoTitleTag()

    End Sub

    Private Sub mnuItmHelpSendFeedback_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItmHelpSendFeedback.Click
        Dim emailClient As System.Diagnostics.Process
        Dim emailClientStartInfo As System.Diagnostics.ProcessStartInfo
        Dim emailAddress As String


        '---
        emailClientStartInfo = New ProcessStartInfo
        ' The address is taken from the application's product information and given the mailto:
        ' scheme.
        emailAddress = "mailto:" & GlbAppVars.structAppProductInfo.strFeedbackEmailAddress

        emailClientStartInfo.FileName = emailAddress
        ' Shell execution hands the mailto URI to the system's default mail handler.
        emailClientStartInfo.UseShellExecute = True

        ' start email client
        emailClient = System.Diagnostics.Process.Start(emailClientStartInfo)

    End Sub

#End Region


End Class
