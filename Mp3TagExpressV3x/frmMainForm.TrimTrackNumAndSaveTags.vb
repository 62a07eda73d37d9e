' Strips leading track numbers from the selected playlist rows, either by renaming the files on
' disk or by editing only the title column. It also writes a row's tag columns into a file's ID3v1
' and ID3v2 tags with TagLib. The list view is the shared working store, and columns are found by
' name through GetListViewColIdx. Each trim routine records the rows it touches with AddUndoItem,
' sets the form-wide booFileListDirtyFlag, and finally passes its count to PushUndoElementsQty.
' SaveMp3TagsForLvItem reads those same columns back when it writes a file.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Xml.XPath
Imports System.IO
Imports UltraID3Lib
Imports Un4seen.Bass
Imports Un4seen.Bass.AddOn.Fx
Imports Un4seen.Bass.AddOn.Mix
Imports DeviceController
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports FolderBrowserFilter
Imports System.Runtime.InteropServices
Imports Mp3TagExpressV3x.Components
Imports System.Web
Imports TagLib.Mpeg4
Imports TagLib
Imports TagLib.Wma

Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

    Private d As Double

#Region "Windows Form Designer generated code "
#End Region

    ''' <summary>
    ''' Renames each selected "File" row on disk to its file name with leading digits removed and
    ''' then leading separators ("-", "_", ".", space) removed, keeping the same folder, and updates
    ''' the row's path, name and status. Rows of other types are skipped. Example: "03 - Intro.mp3"
    ''' is cut at the space in position 3, giving "- Intro.mp3", and dropping the dash and space
    ''' gives "Intro.mp3".
    ''' </summary>
    Private Sub TrimTrackNumFromFileName()

        If ListViewPlayList.SelectedItems.Count = 0 Then
            MsgBox("Select some files before using this feature.")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        Dim liSelectedListViewItem As Object
        Dim strOldFileName, strFullFileName, strNewFileName, strTrimmed, strTitle, strNewComment, strFilePath As String
        Dim i, z, intUndoCount As Integer

        strOldFileName = ""
        strFullFileName = ""
        strNewFileName = ""
        strTrimmed = ""
        strTitle = ""
        strNewComment = ""

        statMainForm.Text = "Please wait..."

        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        intUndoCount = 0
        For Each liSelectedListViewItem In ListViewPlayList.SelectedItems

            If liSelectedListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" Then

                strFullFileName = liSelectedListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text
                strOldFileName = liSelectedListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text
                strTitle = Trim(liSelectedListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text)

                'find the first non-numeric char in strOldFileName
                For i = 1 To Len(strOldFileName)

                    ' Asc codes 48 to 57 are "0" to "9". The first char outside that range ends
                    ' the scan and becomes the cut point, so a name that starts with a letter is
                    ' kept whole apart from the separator pass.
                    If (Asc(Mid(strOldFileName, i, 1)) > 47) And (Asc(Mid(strOldFileName, i, 1)) < 58) Then 'numeric
                    Else
                        strTrimmed = Trim(Microsoft.VisualBasic.Right(strOldFileName, Len(strOldFileName) - (i - 1)))

                        'trim away any leading separator chars
                        For z = 1 To Len(strTrimmed)

                            ' If strTrimmed holds only separators, no char reaches the Else branch and
                            ' strTrimmed keeps them.
                            If Mid(strTrimmed, z, 1) = "-" Or Mid(strTrimmed, z, 1) = "_" Or Mid(strTrimmed, z, 1) = "." Or Mid(strTrimmed, z, 1) = " " Then

                            Else
                                strTrimmed = Trim(Microsoft.VisualBasic.Right(strTrimmed, Len(strTrimmed) - (z - 1)))
                                GoTo leave0
                            End If

                        Next

leave0:
                        Exit For

                    End If
                Next

                Try

                    ' Counted just before AddUndoItem, so intUndoCount always equals the number of undo items
                    ' added, even when the move below fails. PushUndoElementsQty relies on that
                    ' count.
                    intUndoCount = intUndoCount + 1

                    AddUndoItem(liSelectedListViewItem)

                    strFilePath = GetFilePath(liSelectedListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text)

                    If strCurrPlayingFile = strFullFileName Then
                        PlayMp3FileStop()
                    End If

                    Dim xFile As FileInfo = New FileInfo(strFullFileName)
                    ' MoveTo uses the folder from GetFilePath. If it throws, for instance when a
                    ' file with the target name already exists, the row keeps its old texts and
                    ' the message is shown, but the undo item added above stays.
                    xFile.MoveTo(strFilePath & "\" & Trim(strTrimmed))
                    liSelectedListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text = strFilePath & "\" & Trim(strTrimmed)
                    liSelectedListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text = Trim(strTrimmed)
                    liSelectedListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Renamed"
                    booFileListDirtyFlag = True

                Catch ex As Exception
                    MsgBox("Error: " & ex.Message)
                End Try

            End If

            ' DoEvents after each row lets the status text and cursor repaint during long runs.
            Application.DoEvents()
        Next

        ' booFileListDirtyFlag is form-wide and may already be True from earlier edits, so in that
        ' case a count of zero is pushed too.
        If booFileListDirtyFlag OrElse intUndoCount > 0 Then
            PushUndoElementsQty(intUndoCount)
        End If
        statMainForm.Text = ""

        Me.Cursor = Cursors.Arrow
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Edits only the title column of each selected "File" row, and no file is written here. The
    ''' first pass cuts leading digits and then leading separators. The pass at leave cuts trailing
    ''' digits and then trailing separators. Every processed row is marked "Modified", even when its
    ''' title comes out unchanged.
    ''' </summary>
    Private Sub TrimTrackNumFromTitle()

        If ListViewPlayList.SelectedItems.Count = 0 Then
            MsgBox("Select some files before using this feature.")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        Dim liSelectedListViewItem As Object
        Dim strTrimmed, strTitle As String
        Dim i, j, z, intUndoCount As Integer

        strTrimmed = ""
        strTitle = ""

        statMainForm.Text = "Please wait..."
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        intUndoCount = 0
        For Each liSelectedListViewItem In ListViewPlayList.SelectedItems

            If liSelectedListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" Then

                ' The undo item is taken for every file row before any trimming, so the count
                ' always matches the rows processed.
                intUndoCount = intUndoCount + 1

                AddUndoItem(liSelectedListViewItem)

                strTitle = Trim(liSelectedListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text)
                strTrimmed = ""

                'find the first char in strTitle
                For i = 1 To Len(strTitle)

                    If (Asc(Mid(strTitle, i, 1)) > 47) And (Asc(Mid(strTitle, i, 1)) < 58) Then 'numeric
                    Else
                        ' Spaces right after the digits are not trimmed here, because the
                        ' separator loop that follows removes them, space being one of the
                        ' separators.
                        strTrimmed = Microsoft.VisualBasic.Right(strTitle, Len(strTitle) - (i - 1))
                        'trim away any leading separator chars
                        For z = 1 To Len(strTrimmed)

                            If Mid(strTrimmed, z, 1) = "-" Or Mid(strTrimmed, z, 1) = "_" Or Mid(strTrimmed, z, 1) = "." Or Mid(strTrimmed, z, 1) = " " Then

                            Else
                                strTrimmed = Trim(Microsoft.VisualBasic.Right(strTrimmed, Len(strTrimmed) - (z - 1)))
                                GoTo leave
                            End If

                        Next

                        ' Reached when the remainder holds only separators. For example, "07 -"
                        ' leaves " -"; the trailing pass finds "-" non-numeric, then finds only
                        ' separators, and the final Trim yields "-" as the title.
                        Exit For
                    End If
                Next

leave:
                ' Also reached by falling out of the loop above. An all-digit title leaves strTrimmed
                ' empty, so the title is cleared. This pass strips trailing digits and separators
                ' the same way, e.g. "01 - Song 2" gives "Song 2" and then "Song".
                For j = Len(strTrimmed) To 1 Step -1

                    If (Asc(Mid(strTrimmed, j, 1)) > 47) And (Asc(Mid(strTrimmed, j, 1)) < 58) Then 'numeric
                    Else
                        strTrimmed = Microsoft.VisualBasic.Left(strTrimmed, j)
                        'trim away any trailing non alphanum chars

                        For z = Len(strTrimmed) To 1 Step -1

                            If Mid(strTrimmed, z, 1) = "-" Or Mid(strTrimmed, z, 1) = "_" Or Mid(strTrimmed, z, 1) = "." Or Mid(strTrimmed, z, 1) = " " Then

                            Else

                                strTrimmed = Trim(Microsoft.VisualBasic.Left(strTrimmed, z))

                                GoTo leave1
                            End If
                        Next

                        Exit For
                    End If

                Next

leave1:
                liSelectedListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text = Trim(strTrimmed)
                liSelectedListViewItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Modified"

                booFileListDirtyFlag = True

            End If


            Application.DoEvents()
        Next

        ' Any processed file row sets the flag, so the count is pushed whenever at least one file
        ' row was handled, or when earlier edits left the flag set.
        If booFileListDirtyFlag Then
            PushUndoElementsQty(intUndoCount)
        End If

        statMainForm.Text = ""
        Me.Cursor = Cursors.Arrow
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Writes the row's artist, album, track, title, year and genre columns into both the ID3v1 and
    ''' ID3v2 tags of the file at colFullFileName, then saves once. Returns "" on success or "Error:
    ''' " plus the exception message, so callers check the string instead of catching.
    ''' </summary>
    Private Function SaveMp3TagsForLvItem(objLvItem As Object) As String

        Dim strFullFileName, strTagArtist, strTagAlbum, strTagTrackNum, strTagTitle, strTagYear, strMsg, strTagGenre, strTagV2Genre As String
        Dim arrTagV1Artist(), arrTagV2Artist(), arrTagV2Genre(), arrTagV1Genre() As String

        'save the tag to the file
        strFullFileName = objLvItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text

        strTagArtist = Trim(objLvItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagArtist")).Text)
        strTagAlbum = Trim(objLvItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagAlbum")).Text)
        strTagTrackNum = Trim(objLvItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTrackNum")).Text)
        strTagTitle = Trim(objLvItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text)
        strTagYear = Trim(objLvItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagYear")).Text)

        strTagGenre = Trim(objLvItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagGenre")).Text)
        strTagV2Genre = Trim(objLvItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagV2Genre")).Text)


        Try




            Dim tagFile As TagLib.File = TagLib.File.Create(strFullFileName)

            Dim V1Tag As TagLib.Id3v1.Tag = tagFile.GetTag(TagTypes.Id3v1)
            Dim V2Tag As TagLib.Id3v2.Tag = tagFile.GetTag(TagTypes.Id3v2)

            '------------------------------------------------------
            ' V1 Tags
            '------------------------------------------------------

            'V1 artist
            ReDim arrTagV1Artist(0)
            ' ID3v1 text fields hold 30 chars, so artist, album and title are cut to 30 before
            ' writing, while the ID3v2 copies below keep the full text.
            arrTagV1Artist(0) = Trim(Microsoft.VisualBasic.Left(strTagArtist, 30))
            V1Tag.Performers = arrTagV1Artist

            'V1 album
            V1Tag.Album = Trim(Microsoft.VisualBasic.Left(strTagAlbum, 30))

            'V1 track
            If Val(strTagTrackNum) > 0 Then V1Tag.Track = Val(strTagTrackNum)

            'V1 Title
            V1Tag.Title = Trim(Microsoft.VisualBasic.Left(strTagTitle, 30))

            'V1 Year
            If strTagYear <> "New Year" And strTagYear <> "" Then
                ' Val reads the leading number and stops at the first other char, so "1999-05"
                ' gives 1999. The track writes use the same rule, so "3/12" gives 3, and text with
                ' no leading digits gives 0, which skips the track write. The literal "New Year"
                ' and an empty column are not written.
                V1Tag.Year = Val(strTagYear)
            End If

            'V1 Genre
            If strTagGenre <> "New Genre" And strTagGenre <> "" Then
                ' Any exception from setting the ID3v1 genre is ignored, so a failure there does
                ' not stop the other fields or the save.
                Try
                    ReDim arrTagV1Genre(0)
                    arrTagV1Genre(0) = strTagGenre
                    V1Tag.Genres = arrTagV1Genre
                Catch

                End Try
            End If

            '------------------------------------------------------
            ' V2 Tags
            '------------------------------------------------------

            'V2 Artist
            ReDim arrTagV2Artist(0)
            arrTagV2Artist(0) = strTagArtist
            V2Tag.Performers = arrTagV2Artist

            'V2 album
            V2Tag.Album = strTagAlbum

            'V2 track
            If Val(strTagTrackNum) > 0 Then V2Tag.Track = Val(strTagTrackNum)

            'V2 Title
            V2Tag.Title = strTagTitle

            'V2 Year
            If strTagYear <> "New Year" And strTagYear <> "" Then
                V2Tag.Year = Val(strTagYear)
            End If

            'V2 Genre
            ReDim arrTagV2Genre(0)
            ' The ID3v2 genre comes from its own column and is written every time, with no
            ' placeholder check, so an empty column gives an empty genre entry.
            arrTagV2Genre(0) = strTagV2Genre
            V2Tag.Genres = arrTagV2Genre

            ' One Save writes both tags. An exception here or anywhere above skips the save and
            ' returns the error text.
            tagFile.Save()

        Catch ex As Exception
            strMsg = "Error: " & ex.Message
            GoTo leaveWithError0
        End Try

        Return ""

leaveWithError0:

        Return strMsg
    End Function

    ''' <summary>
    ''' No field is removed here: it only sets the ID3v2 tag version to 3 and saves the file. With
    ''' no Try, failures to open or save reach the caller.
    ''' </summary>
    Private Sub ClearTags(strFilename As String)

        Dim xTag As TagLib.Id3v2.Tag


        Dim tagFile As TagLib.File = TagLib.File.Create(strFilename)
        xTag = tagFile.GetTag(TagTypes.Id3v2)
        xTag.Version = 3
        tagFile.Save()

    End Sub

End Class
