' Removes a track's artist or album text from its artist, album and title tags and from its file
' name, for each selected play-list row, after a dialog picks which targets and which removals
' apply. TrimArtistAlbumFromTags drives the work: it stores an undo item for each file row,
' rewrites the ListView cells, and renames the file on disk. At the end it passes the number of
' undo items to PushUndoElementsQty. RemoveString drops the first case-insensitive occurrence of
' one string from another. TrimExtra strips leftover track numbers and separators, or in its
' second mode tests whether anything other than digits and separators is left.
Imports System.Math
Imports Un4seen.Bass

Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

#Region " User Code "

#Region " Menus "

#Region " Menus: Edit (with the ListView Insert/Delete/Rename file) "

#Region " Handlers "

    ''' <summary>
    ''' Only rows whose colItemType is "File" are changed. The dialog arrays arrReplaceInEnabled,
    ''' arrReplaceArtist and arrReplaceAlbum are indexed 0 for the artist tag, 1 for the album tag,
    ''' 2 for the title tag and 3 for the file name, as the branches below use them. Tag changes
    ''' only rewrite ListView cells and set booFileListDirtyFlag, while a file name change renames
    ''' the file on disk immediately.
    ''' </summary>
    Private Sub TrimArtistAlbumFromTags()
        If ListViewPlayList.SelectedItems.Count = 0 Then
            MsgBox("Select some files before using this feature.")
            Exit Sub
        End If

        If ListViewPlayList.SelectedItems.Count > 0 Then
            Dim booTrimExtra As Boolean = False
            Dim frmTrimArtistAlbumFromTags As New frmTrimArtistAlbumFromTags
            With frmTrimArtistAlbumFromTags
                .ShowDialog()
                ' booTrimExtra is read after the modal dialog closes, and nothing below runs
                ' unless the dialog sets booProceedWithReplace.
                booTrimExtra = .booTrimExtra
                If .booProceedWithReplace Then
                    Dim strTagArtist As String = ""
                    Dim strTagAlbum As String = ""
                    Dim strTagTitle As String = ""
                    Dim strFileName As String = ""
                    Dim strFullFileName As String = ""
                    Dim strRemoveResult As String = ""
                    Dim strNewArtist As String = ""
                    Dim strNewAlbum As String = ""
                    Dim strNewTitle As String = ""
                    Dim intFilesQty As Integer

                    ' The status text and wait cursor are set first, and DoEvents lets them
                    ' repaint before the loop blocks the thread.
                    statMainForm.Text = "Please wait..."
                    Me.Cursor = Cursors.WaitCursor
                    System.Windows.Forms.Application.DoEvents()
                    intFilesQty = 0
                    For Each item As Object In ListViewPlayList.SelectedItems
                        If item.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" Then
                            intFilesQty += 1
                            ' The undo item is stored before any cell changes, for every File row
                            ' even if nothing ends up changing, so intFilesQty matches the number
                            ' of undo items handed to PushUndoElementsQty after the loop.
                            AddUndoItem(item)
                            ' The tags are read once per row and these variables are never
                            ' refreshed, so each branch removes the original artist or album text
                            ' even after an earlier branch rewrote that cell. For example, the
                            ' album step removes the old artist from the old album whatever the
                            ' artist step did.
                            strTagArtist = Trim(item.SubItems(GetListViewColIdx(ListViewPlayList, "colTagArtist")).Text)
                            strTagAlbum = Trim(item.SubItems(GetListViewColIdx(ListViewPlayList, "colTagAlbum")).Text)
                            strTagTitle = Trim(item.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text)
                            strFileName = item.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text
                            strFullFileName = item.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text
                            '---Tag artist---
                            If .arrReplaceInEnabled(0) And strTagArtist.Length > 0 And strTagAlbum.Length > 0 Then
                                ' Both tags must be non-empty to get here, and the cell is
                                ' rewritten and marked Modified even when the album text wasn't
                                ' found and the artist comes back unchanged.
                                strNewArtist = strTagArtist
                                If .arrReplaceAlbum(0) Then
                                    strNewArtist = RemoveString(strTagArtist, strTagAlbum)
                                End If
                                If booTrimExtra Then strNewArtist = TrimExtra(strNewArtist, False)

                                item.SubItems(GetListViewColIdx(ListViewPlayList, "colTagArtist")).Text = Trim(strNewArtist)
                                item.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Modified"
                                booFileListDirtyFlag = True
                            End If
                            '---Tag Album---
                            If .arrReplaceInEnabled(1) And strTagAlbum.Length > 0 And strTagArtist.Length > 0 Then
                                ' This mirrors the artist step: the album with the artist text
                                ' removed, under index 1.
                                strNewAlbum = strTagAlbum
                                If .arrReplaceArtist(1) Then
                                    strNewAlbum = RemoveString(strTagAlbum, strTagArtist)
                                End If
                                If booTrimExtra Then strNewAlbum = TrimExtra(strNewAlbum, False)

                                item.SubItems(GetListViewColIdx(ListViewPlayList, "colTagAlbum")).Text = Trim(strNewAlbum)
                                item.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Modified"
                                booFileListDirtyFlag = True
                            End If
                            '---Tag Title---
                            strNewTitle = ""
                            If .arrReplaceInEnabled(2) And strTagTitle.Length > 0 Then
                                ' booUpdateTag records whether either removal actually shortened
                                ' the title; when neither did, the original title is restored and
                                ' TrimExtra is not applied.
                                Dim booUpdateTag As Boolean = False
                                '--Tag Title after removing Tag Artist---
                                If .arrReplaceArtist(2) And strTagArtist.Length > 0 Then
                                    strNewTitle = RemoveString(strTagTitle, strTagArtist)
                                    If Len(strNewTitle) < Len(strTagTitle) Then booUpdateTag = True
                                End If
                                '---Tag Title after removing Tag Album---
                                If .arrReplaceAlbum(2) And strTagAlbum.Length > 0 Then
                                    ' If the artist pass left nothing (its flag was off, or the
                                    ' title equalled the artist), the album is removed from the
                                    ' original title instead of from the partial result.
                                    If Len(strNewTitle) = 0 Then
                                        strNewTitle = RemoveString(strTagTitle, strTagAlbum)
                                    Else
                                        strNewTitle = RemoveString(strNewTitle, strTagAlbum)
                                    End If
                                    If Len(strNewTitle) < Len(strTagTitle) Then booUpdateTag = True
                                End If
                                If Not booUpdateTag Then strNewTitle = strTagTitle
                                If booTrimExtra And booUpdateTag Then
                                    strNewTitle = TrimExtra(strNewTitle, False)
                                End If
                                '---If the replacement left nothing, use the title's digits and the Tag Album---
                                If Len(TrimExtra(strNewTitle, True)) = 0 Then
                                    ' This fallback runs whenever only digits and separators
                                    ' remain, changed or not. Example: title "03 - Greatest Hits"
                                    ' with album "Greatest Hits" gives "03 - ", then
                                    ' TrimExtra(False) gives " - ", and TrimExtra(True) gives "".
                                    ' The title therefore becomes the title's digits, a dash and
                                    ' the album: "03-Greatest Hits". With no digits it is just the
                                    ' album.
                                    strNewTitle = strTagAlbum
                                    Dim strNums As String = ""
                                    For i As Integer = 1 To Len(strTagTitle)
                                        If Asc(Mid(strTagTitle, i, 1)) > 47 And Asc(Mid(strTagTitle, i, 1)) < 58 Then
                                            strNums = strNums & Mid(strTagTitle, i, 1)
                                        End If
                                    Next i
                                    strNewTitle = strNums & IIf(Len(strNums) > 0, "-", "") & strTagAlbum
                                End If

                                ' The cell is written and marked Modified whenever the title step
                                ' is enabled and the title is non-empty, even if the value is
                                ' unchanged.
                                item.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text = Trim(strNewTitle)
                                item.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Modified"
                                booFileListDirtyFlag = True
                            End If
                            '---Replace file name---
                            Dim strRemoveResult_NewFileName As String = ""
                            If .arrReplaceInEnabled(3) Then
                                ' strFileName includes its extension, which the ".mp" checks below
                                ' rely on, so the removals work on names such as "Artist -
                                ' Song.mp3".
                                Dim booUpdateFileName As Boolean = False
                                If .arrReplaceArtist(3) And strTagArtist.Length > 0 Then
                                    strRemoveResult_NewFileName = RemoveString(strFileName, strTagArtist)
                                    If Len(strRemoveResult_NewFileName) < Len(strFileName) Then booUpdateFileName = True
                                End If
                                If .arrReplaceAlbum(3) And strTagAlbum.Length > 0 Then
                                    If Len(strRemoveResult_NewFileName) = 0 Then
                                        strRemoveResult_NewFileName = RemoveString(strFileName, strTagAlbum)
                                    Else
                                        strRemoveResult_NewFileName = RemoveString(strRemoveResult_NewFileName, strTagAlbum)
                                    End If
                                    If Len(strRemoveResult_NewFileName) < Len(strFileName) Then booUpdateFileName = True
                                End If
                                ' This is skipped when neither removal ran (the result is still
                                ' empty) or the name came out the same, so no rename is attempted.
                                If Len(strRemoveResult_NewFileName) > 0 AndAlso strRemoveResult_NewFileName <> strFileName Then
                                    If booTrimExtra And booUpdateFileName Then
                                        strRemoveResult_NewFileName = TrimExtra(strRemoveResult_NewFileName, False)
                                    End If
                                    ' Dropping the last character and stripping all digits and
                                    ' separators leaves "mp" only when just a track number and the
                                    ' extension survived. Example: "03 - Greatest Hits.mp3" minus
                                    ' "Greatest Hits" is "03 - .mp3". It is rebuilt from the
                                    ' digits before ".mp", a dash, the album and the lower-cased
                                    ' last three characters: "03-Greatest Hits.mp3".
                                    Dim strTrimmed As String = TrimExtra(Microsoft.VisualBasic.Left(strRemoveResult_NewFileName, Len(strRemoveResult_NewFileName) - 1), True)
                                    If LCase(strTrimmed) = "mp" Then
                                        Dim strNums As String = ""
                                        For i As Integer = 1 To Len(strFileName) - 1
                                            If Mid(strFileName, i, 3) = ".mp" Then Exit For
                                            If Asc(Mid(strFileName, i, 1)) > 47 And Asc(Mid(strFileName, i, 1)) < 58 Then
                                                strNums = strNums & Mid(strFileName, i, 1)
                                            End If
                                        Next i
                                        strRemoveResult_NewFileName = strNums & IIf(Len(strNums) > 0, "-", "") & strTagAlbum & "." & LCase(Microsoft.VisualBasic.Right(strRemoveResult_NewFileName, 3))
                                    End If
                                    Try
                                        Dim strFilePath As String
                                        strFilePath = GetFilePath(item.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text)
                                        ' Playback is stopped first when this file is the one
                                        ' playing. The cells change only after MoveTo succeeds; a
                                        ' failure shows the message, leaves the row's names as
                                        ' they were and moves on to the next row. A rename sets
                                        ' the dirty flag but not the Modified status.
                                        If strCurrPlayingFile = strFullFileName Then PlayMp3FileStop()
                                        Dim objFile As New System.IO.FileInfo(strFullFileName)
                                        objFile.MoveTo(strFilePath & "\" & Trim(strRemoveResult_NewFileName))
                                        item.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text = Trim(strFilePath) & "\" & Trim(strRemoveResult_NewFileName)
                                        item.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text = Trim(strRemoveResult_NewFileName)
                                        booFileListDirtyFlag = True
                                    Catch ex As Exception
                                        MsgBox("Error: " & ex.Message)
                                    End Try
                                End If
                            End If
                        End If
                        ' Calling DoEvents once per row keeps the window responsive during large
                        ' selections.
                        System.Windows.Forms.Application.DoEvents()
                    Next
                    If intFilesQty > 0 Then
                        ' The count of undo items added in this run is passed on, and the call is
                        ' skipped when the selection held no File rows.
                        PushUndoElementsQty(intFilesQty)
                    End If
                    statMainForm.Text = ""
                    Me.Cursor = Cursors.Arrow
                    System.Windows.Forms.Application.DoEvents()
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Slides a window as wide as strStringToRemove along the input, copying one character per step
    ''' and skipping the first match. An empty input returns an empty string, and an empty
    ''' strStringToRemove returns the input unchanged.
    ''' </summary>
    Function RemoveString(ByVal strInputString As String, ByVal strStringToRemove As String) As String
        Dim strOutputString As String = ""
        Dim strPatternInputString As String = ""
        Dim i As Integer, intMatchCount As Integer = 0
        For i = 1 To strInputString.Length
            strPatternInputString = Mid(strInputString, i, strStringToRemove.Length)
            ' Only the first case-insensitive match is skipped, because intMatchCount stops any later match.
            ' For example, removing "band" from "Band - Band Song" gives " - Band Song". The other
            ' characters keep their case and spacing.
            If LCase(strPatternInputString) = LCase(strStringToRemove) And intMatchCount = 0 Then
                ' Adding Length - 1 here, plus the loop's own step of 1, moves i just past the
                ' matched text.
                i = i + (strStringToRemove.Length - 1)
                intMatchCount = intMatchCount + 1
            Else
                ' Near the end the window is shorter than the search text and can't match, so the
                ' remaining tail is appended at once. For example, scanning "Song Band" for "xyz"
                ' appends "nd" at position 8 and stops.
                If Len(strPatternInputString) < strStringToRemove.Length Then
                    strOutputString = strOutputString & strPatternInputString
                    Exit For
                Else
                    If Len(strPatternInputString) = strStringToRemove.Length Then
                        strOutputString = strOutputString & Mid(strInputString, i, 1)
                    End If
                End If
            End If
        Next i
        Return strOutputString
    End Function

    '---Strips leading digits and separators from the Tag artist\album\title or mp3 file name; with booTrimAll removes every digit and separator---
    Private Function TrimExtra(ByVal strInputText As String, _
                               ByVal booTrimAll As Boolean) As String
        ' With booTrimAll the result is returned directly and may be empty, which the callers use
        ' to test whether anything but digits and separators is left. Braces count as separators
        ' only in that mode.
        Dim i As Integer, strTrimmed As String = ""
        '---Find the first char after we pass everything comming beofre it ---
        If booTrimAll Then
            For i = 1 To Len(strInputText)
                If (Asc(Mid(strInputText, i, 1)) > 47 And Asc(Mid(strInputText, i, 1)) < 58) Or _
                    (Mid(strInputText, i, 1) = "-") Or _
                    (Mid(strInputText, i, 1) = "_") Or _
                    (Mid(strInputText, i, 1) = ".") Or _
                    (Mid(strInputText, i, 1) = "{") Or _
                    (Mid(strInputText, i, 1) = "}") Or _
                    (Mid(strInputText, i, 1) = " ") Then
                Else
                    strTrimmed = strTrimmed & Mid(strInputText, i, 1)
                End If
            Next i
            Return Trim(strTrimmed)
        Else
            ' Without booTrimAll only the leading run of digits and the separators right after it
            ' are removed: "07_-_Song Name" becomes "Song Name", and digits later in the text
            ' stay.
            For i = 1 To Len(strInputText)
                If Asc(Mid(strInputText, i, 1)) > 47 And Asc(Mid(strInputText, i, 1)) < 58 Then
                Else
                    ' If everything after the digits is separators, no later assignment happens
                    ' and this tail is returned as it stands; for example, "03 - " gives " - ".
                    strTrimmed = Microsoft.VisualBasic.Right(strInputText, Len(strInputText) - (i - 1))
                    For j As Integer = 1 To Len(strTrimmed)
                        If (Mid(strTrimmed, j, 1) = "-" Or Mid(strTrimmed, j, 1) = "_" Or Mid(strTrimmed, j, 1) = "." Or Mid(strTrimmed, j, 1) = " ") Then
                        Else
                            strTrimmed = Trim(Microsoft.VisualBasic.Right(strTrimmed, Len(strTrimmed) - (j - 1)))
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
        End If
        ' This is reached only without booTrimAll. An empty result means the input was empty or
        ' all digits, and then the input is returned unchanged, so "2024" stays "2024".
        If Len(strTrimmed) = 0 Then
            Return strInputText
        Else
            Return strTrimmed
        End If
    End Function
#End Region

#End Region

#End Region

#End Region

End Class
