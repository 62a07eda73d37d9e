' Applies user-chosen text replacements to the artist, album and title columns and to the file
' names of the selected play-list rows, and renames the files on disk to match. A modal
' frmTrimmingOptions dialog supplies every setting: four field switches and eleven rules, each
' with an enabled flag, a type and quantity that FillString turns into a search string, and a
' replacement value. Each file row is snapshotted with AddUndoItem before it is edited, and the
' snapshots are grouped with PushUndoElementsQty after the loop.
Imports System.IO

Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

    Private Sub TrimSpecialCharacters()
        Dim strArtistTmp As String
        Dim strAlbumTmp As String
        Dim strTitleTmp As String
        Dim strFileNameTmp As String
        Dim strArtist As String
        Dim strAlbum As String
        Dim strTitle As String
        Dim strFullFilePath As String
        Dim strFilePath As String
        Dim strFileName As String
        Dim strFileNamePartNoExt As String
        Dim strReplaceStr As String
        Dim intCnt1 As Integer
        Dim item As Object
        Dim intReplaceQty As Integer
        Dim intUndoCount As Integer
        ' With nothing selected there are no rows to edit, so the dialog is never shown.
        If ListViewPlayList.SelectedItems.Count = 0 Then
            MsgBox("Select some files before using this feature.")
            Exit Sub
        End If
        Dim frmTrimmingOptionsLocal As New frmTrimmingOptions
        frmTrimmingOptionsLocal.ShowDialog()
        ' The options form is still read after ShowDialog returns, so it is disposed only on the
        ' exit paths below.
        If frmTrimmingOptionsLocal.booProceedWithReplace = False Then
            frmTrimmingOptionsLocal.Dispose()
            Exit Sub
        End If
        strArtist = ""
        strAlbum = ""
        strTitle = ""
        strFileName = ""
        strFullFilePath = ""
        strArtistTmp = ""
        strAlbumTmp = ""
        strTitleTmp = ""
        strFileNameTmp = ""
        strFileNamePartNoExt = ""
        ' Upper bound for the inclusive rule loops: 0 To 10 visits eleven rules, so the dialog's
        ' rule arrays need at least eleven entries.
        intReplaceQty = 10
        If ListViewPlayList.SelectedItems.Count = 0 Then
            frmTrimmingOptionsLocal.Dispose()
            Exit Sub
        End If
        ' The status text and wait cursor are set before the loop, and DoEvents lets them paint
        ' before the work starts.
        statMainForm.Text = "Please wait..."
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        intUndoCount = 0
        For Each item In ListViewPlayList.SelectedItems
            ' Only rows whose item-type column reads "File" are edited; other rows get no undo
            ' snapshot and no status change.
            If item.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" Then
                intUndoCount = intUndoCount + 1
                ' The undo snapshot is taken before any column changes. intUndoCount counts these
                ' snapshots so PushUndoElementsQty can group this whole run.
                AddUndoItem(item)
                ' Tag values are trimmed on read, so an enabled field loses its outer spaces even
                ' when no rule matches.
                strArtist = Trim(item.SubItems(GetListViewColIdx(ListViewPlayList, "colTagArtist")).Text)
                strAlbum = Trim(item.SubItems(GetListViewColIdx(ListViewPlayList, "colTagAlbum")).Text)
                strTitle = Trim(item.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text)
                strFullFilePath = item.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text
                strFileName = item.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text
                strArtistTmp = strArtist
                strAlbumTmp = strAlbum
                strTitleTmp = strTitle
                strFileNameTmp = strFileName
                'Do the replace
                If frmTrimmingOptionsLocal.arrReplaceInEnabled(0) = True Then
                    For intCnt1 = 0 To intReplaceQty
                        If frmTrimmingOptionsLocal.arrReplaceTypesEnabled(intCnt1) = True Then
                            strReplaceStr = FillString(frmTrimmingOptionsLocal.arrReplaceTypes(intCnt1), frmTrimmingOptionsLocal.arrReplaceQty(intCnt1))
                            strArtistTmp = strArtistTmp.Replace(strReplaceStr, frmTrimmingOptionsLocal.arrReplaceValues(intCnt1))
                        End If
                    Next
                    item.SubItems(GetListViewColIdx(ListViewPlayList, "colTagArtist")).Text = Trim(strArtistTmp)
                End If
                ' Album and title use the same rules in the same order as artist; only the switch
                ' index and column differ.
                If frmTrimmingOptionsLocal.arrReplaceInEnabled(1) = True Then
                    For intCnt1 = 0 To intReplaceQty
                        If frmTrimmingOptionsLocal.arrReplaceTypesEnabled(intCnt1) = True Then
                            strReplaceStr = FillString(frmTrimmingOptionsLocal.arrReplaceTypes(intCnt1), frmTrimmingOptionsLocal.arrReplaceQty(intCnt1))
                            strAlbumTmp = strAlbumTmp.Replace(strReplaceStr, frmTrimmingOptionsLocal.arrReplaceValues(intCnt1))
                        End If
                    Next
                    item.SubItems(GetListViewColIdx(ListViewPlayList, "colTagAlbum")).Text = Trim(strAlbumTmp)
                End If
                If frmTrimmingOptionsLocal.arrReplaceInEnabled(2) = True Then
                    For intCnt1 = 0 To intReplaceQty
                        If frmTrimmingOptionsLocal.arrReplaceTypesEnabled(intCnt1) = True Then
                            strReplaceStr = FillString(frmTrimmingOptionsLocal.arrReplaceTypes(intCnt1), frmTrimmingOptionsLocal.arrReplaceQty(intCnt1))
                            strTitleTmp = strTitleTmp.Replace(strReplaceStr, frmTrimmingOptionsLocal.arrReplaceValues(intCnt1))
                        End If
                    Next
                    item.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text = Trim(strTitleTmp)
                End If
                If frmTrimmingOptionsLocal.arrReplaceInEnabled(3) = True Then
                    For intCnt1 = 0 To intReplaceQty
                        If frmTrimmingOptionsLocal.arrReplaceTypesEnabled(intCnt1) = True Then
                            strReplaceStr = FillString(frmTrimmingOptionsLocal.arrReplaceTypes(intCnt1), frmTrimmingOptionsLocal.arrReplaceQty(intCnt1))
                            ' Unlike the tag fields, the file name is trimmed after every rule, so
                            ' each later rule sees a trimmed string.
                            strFileNameTmp = Trim(strFileNameTmp.Replace(strReplaceStr, frmTrimmingOptionsLocal.arrReplaceValues(intCnt1)))
                        End If
                    Next
                    'Rename file after trimming, stopping playback if the file is playing
                    Try
                        strFilePath = GetFilePath(item.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text)
                        ' When this row's file is the one playing, playback is stopped before the
                        ' move is attempted.
                        If strCurrPlayingFile = strFullFilePath Then
                            PlayMp3FileStop()
                        End If
                        Dim fi As New FileInfo(strFullFilePath)
                        fi.MoveTo(strFilePath & "\" & Trim(strFileNameTmp))
                        ' The name columns change only after MoveTo returns; if it throws, the
                        ' error is shown, both columns keep the old name, and the loop moves on.
                        item.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text = strFilePath & "\" & Trim(strFileNameTmp)
                        item.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text = Trim(strFileNameTmp)
                    Catch ex As Exception
                        MsgBox("Error: " & ex.Message)
                    End Try
                End If
                ' Each file row is marked Modified and the dirty flag is set, whether or not any
                ' text changed.
                item.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Modified"
                booFileListDirtyFlag = True
            End If
            Application.DoEvents()
        Next
        If booFileListDirtyFlag = True Then
            ' intUndoCount equals the number of snapshots taken in this run, so they are pushed as
            ' one group.
            PushUndoElementsQty(intUndoCount)
        End If
        statMainForm.Text = ""
        Me.Cursor = Cursors.Arrow
        Application.DoEvents()
        ' The dialog is disposed last, after its arrays are no longer read.
        frmTrimmingOptionsLocal.Dispose()
    End Sub
End Class
