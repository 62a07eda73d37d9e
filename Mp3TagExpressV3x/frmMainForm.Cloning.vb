' Fills the tag columns of the play-list ListView from each selected row's path or file name:
' artist, album and title from folder structure, artist and title from an "Artist - Title" file
' name, or album from the relative folder group. Each Clone routine stops with a message when
' nothing is selected, shows a wait cursor and status text, and wraps row edits in
' BeginUpdate/EndUpdate. Each Clone routine only edits rows whose item-type column reads "File".
' Before a row changes it is copied with AddUndoItem, and after the loop PushUndoElementsQty
' receives the count of rows copied, while the form-level booFileListDirtyFlag marks the list as
' modified. StringCapitalize raises the first letter of names taken from file names.
Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region


    ''' <summary>
    ''' Derives tags from the last three path segments. For "C:\Artist\Album\Song.mp3" the split
    ''' gives four parts, so the artist is part 1, the album part 2, and the title "Song" comes from
    ''' part 3 with its extension stripped; each flag chooses whether that tag is overwritten.
    ''' </summary>
    Private Sub CloneFileStructureToTags(ByVal booCloneArtist As Boolean, ByVal booCloneAlbum As Boolean, _
                ByVal booCloneTitle As Boolean)
        Dim objItem As Object
        Dim strFileStructure() As String

        If ListViewPlayList.SelectedItems.Count = 0 Then
            MsgBox("Select some files before using this feature.", MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        statMainForm.Text = "Cloning Folder/File structure to Tags..."
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        Dim strArtist As String
        Dim strAlbum As String
        Dim strTitle As String

        Dim intActionCount As Integer

        intActionCount = 0

        ' Because operating on the ListView control during regroup and perform status
        ' changes causes excessive screen refresh runs, wrap this with Begin/End update
        ' calls
        ListViewPlayList.BeginUpdate()

        For Each objItem In ListViewPlayList.SelectedItems
            If objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" Then
                ' Both backslash and forward slash count as separators, so mixed-style paths split
                ' the same way.
                strFileStructure = objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text.Split("\"c, "/"c)
                ' At least four segments are required so that the Length - 3 index stays in range;
                ' shorter paths are marked Un-Clonable with their tags untouched, and non-File
                ' rows get no status at all.
                If strFileStructure.Length >= 4 Then
                    ' The count must match the number of AddUndoItem calls, because it is passed
                    ' to PushUndoElementsQty after the loop.
                    intActionCount += 1

                    ' Clone the current item status into the local UndoRedo cache
                    AddUndoItem(objItem)

                    If booCloneArtist = True Then
                        strArtist = strFileStructure(strFileStructure.Length - 3)
                        objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagArtist")).Text = strArtist
                    End If

                    If booCloneAlbum = True Then
                        strAlbum = strFileStructure(strFileStructure.Length - 2)
                        objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagAlbum")).Text = strAlbum
                    End If

                    If booCloneTitle = True Then
                        strTitle = GlobalFunctions.StripFileExt(strFileStructure(strFileStructure.Length - 1))
                        objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text = strTitle
                    End If

                    objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = _
                        "Cloned"
                    booFileListDirtyFlag = True
                Else
                    objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = _
                        "Un-Clonable"
                End If
            End If
            ' DoEvents on every row keeps the window responsive while long selections are
            ' processed.
            Application.DoEvents()
        Next

        ListViewPlayList.EndUpdate()

        ' The undo push happens only when the form-level dirty flag is set; this loop sets it for
        ' each cloned row.
        If booFileListDirtyFlag = True Then
            PushUndoElementsQty(intActionCount)
        End If

        ' Status text and cursor are restored only here, after the loop has finished.
        statMainForm.Text = ""
        Me.Cursor = Cursors.Arrow

    End Sub

    ''' <summary>
    ''' Parses names of the form "Artist - Title.ext" or "Artist_-_Title.ext" into the artist and
    ''' title tags; rows without either separator keep their tags and status.
    ''' </summary>
    Private Sub CloneFileNameToTags()

        Dim objItem As Object
        Dim strFullFileName As String
        Dim strShortFileName As String
        Dim strArtist As String
        Dim strTitle As String
        Dim LenShortFileName As Integer
        Dim CountChr As Integer
        Dim booPatternFound As Boolean

        If ListViewPlayList.SelectedItems.Count = 0 Then
            MsgBox("Select some files before using this feature.", MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        statMainForm.Text = "Cloning File Name(s) to Tags..."
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        Dim intActionCount As Integer

        intActionCount = 0

        ' Because operating on the ListView control during regroup and perform status
        ' changes causes excessive screen refresh runs, wrap this with Begin/End update
        ' calls
        ListViewPlayList.BeginUpdate()

        For Each objItem In ListViewPlayList.SelectedItems
            If objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" Then
                strFullFileName = CStr(objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text)
                strShortFileName = GetFileName(CStr(objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text))
                strArtist = CStr(objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagArtist")).Text)
                strTitle = ""
                booPatternFound = False
                ' Mid is 1-based, and the scan stops at the first separator found, so any later
                ' dashes stay part of the title.
                For CountChr = 1 To Len(strShortFileName)
                    If Mid(strShortFileName, CountChr, 3) = " - " Or Mid(strShortFileName, CountChr, 3) = "_-_" Then
                        ' A name starting with two digits (ASCII 48 to 57), such as "01 -
                        ' Song.mp3", is read as a track number plus title. The existing artist tag
                        ' is kept, or set to "< Manually Assign >" when it is blank.
                        If Asc(Strings.Left(strShortFileName, 1)) >= 48 And Asc(Strings.Left(strShortFileName, 1)) <= 57 And _
                          (Asc(Mid(strShortFileName, 2, 1)) >= 48 And Asc(Mid(strShortFileName, 2, 1)) <= 57) Then
                            If Trim(strArtist) = "" Then
                                strArtist = "< Manually Assign >"
                            End If
                        Else
                            ' CountChr is the position of the separator's first character. For
                            ' "Artist - Song.mp3", CountChr is 7, so Left gives "Artist".
                            strArtist = Trim(Strings.Left(strShortFileName, CountChr - 1))
                        End If
                        ' Keeps everything after the three-character separator. For "Artist -
                        ' Song.mp3" (17 chars, CountChr 7), Right keeps 17 - 9 = 8 chars, giving
                        ' "Song.mp3"; the next line drops four characters, which removes a dot
                        ' plus a three-letter extension.
                        strTitle = Trim(Strings.Right(strShortFileName, Len(strShortFileName) - (CountChr + 2)))
                        strTitle = Strings.Left(strTitle, Len(strTitle) - 4)

                        ' Only the first letter of each value is raised; the rest keeps its
                        ' original case.
                        strArtist = StringCapitalize(strArtist)
                        strTitle = StringCapitalize(strTitle)

                        booPatternFound = True
                        Exit For
                    End If
                Next

                ' Rows without a separator are left as they were, with no undo entry and no status
                ' change.
                If booPatternFound = True Then
                    intActionCount += 1

                    ' Clone the current item status into the local UndoRedo cache
                    AddUndoItem(objItem)

                    objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagArtist")).Text = strArtist
                    objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text = strTitle
                    objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = _
                        "Cloned"
                    booFileListDirtyFlag = True
                End If
            End If
            Application.DoEvents()
        Next

        ListViewPlayList.EndUpdate()

        If booFileListDirtyFlag = True Then
            PushUndoElementsQty(intActionCount)
        End If

        statMainForm.Text = ""
        Me.Cursor = Cursors.Arrow

    End Sub

    ''' <summary>
    ''' Writes the last segment of each selected file's relative-path group text into its album tag;
    ''' for example, "Rock\Live Album" gives "Live Album".
    ''' </summary>
    Private Sub CloneCurrentFolderToAlbumTag()

        Dim objItem As Object
        Dim strCurrentShortName As String
        Dim strPreviousShortName As String
        Dim colItems As Collection
        Dim strAlbum As String
        Dim strPath() As String

        If ListViewPlayList.SelectedItems.Count = 0 Then
            MsgBox("Select some files before using this feature.", MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        statMainForm.Text = "Cloning Current Folder Name to Album Tag(s)..."
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        Dim intActionCount As Integer

        strPreviousShortName = ""
        intActionCount = 0

        ' Because operating on the ListView control during regroup and perform status
        ' changes causes excessive screen refresh runs, wrap this with Begin/End update
        ' calls
        ListViewPlayList.BeginUpdate()

        For Each objItem In ListViewPlayList.SelectedItems
            If objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" Then
                strCurrentShortName = objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text
                ' A row whose file-name column equals that of the previous processed row is
                ' skipped entirely, with no undo entry and no status.
                If strPreviousShortName = strCurrentShortName Then
                Else
                    strPreviousShortName = strCurrentShortName
                    strAlbum = ""

                    colItems = New Collection
                    ' GroupListViewItems returns a VB Collection, which is indexed from 1. The
                    ' album is written only when the first entry of that collection is a
                    ' RelativePath row.
                    colItems = GlobalFunctions.GroupListViewItems(ListViewPlayList, _
                            objItem.SubItems(GetListViewColIdx(ListViewPlayList, _
                            "colRelPathGroup")).Text, True, False)

                    If colItems(1).SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "RelativePath" Then
                        ' The split uses the current row's group text, not the collection entry,
                        ' so each file takes its own folder's last segment.
                        strPath = CStr(objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colRelPathGroup")).Text).Split("\"c, "/"c)
                        strAlbum = strPath(strPath.Length - 1)

                        intActionCount += 1

                        ' Clone the current item status into the local UndoRedo cache
                        AddUndoItem(objItem)

                        objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagAlbum")).Text = strAlbum
                        objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = _
                            "Cloned"
                        booFileListDirtyFlag = True
                    End If
                End If
            End If
            Application.DoEvents()
        Next

        ListViewPlayList.EndUpdate()

        If booFileListDirtyFlag = True Then
            PushUndoElementsQty(intActionCount)
        End If

        statMainForm.Text = ""
        Me.Cursor = Cursors.Arrow

    End Sub


    ''' <summary>
    ''' Upper-cases the first character and appends the rest unchanged, so "song title" becomes
    ''' "Song title". An empty input returns "", and so does Nothing, because Len treats Nothing as
    ''' length 0.
    ''' </summary>
    Public Function StringCapitalize(ByVal strInputString As String) As String
        If Len(strInputString) = 0 Then
            StringCapitalize = ""
            Exit Function
        End If
        StringCapitalize = Strings.Left(strInputString, 1).ToUpper & Strings.Right(strInputString, strInputString.Length - 1)
    End Function

End Class
