' Reads MP3 files into the main form's playlist ListView and edits tag cells there in bulk.
' AddFileToFileList calls GetMp3TagsFromFile, which fills the shared strucMp3TagInfo structure
' from TagLib, UltraID3 and Mp3Class, and then copies those values into a column-indexed row
' array. The same method also builds gray folder header rows. ChangeArtist, ChangeAlbum and
' ReNumberTracks change only the grid cells of selected "File" rows, marking them "Modified",
' calling AddUndoItem for each row before it changes, and then PushUndoElementsQty. UpdateHintBar
' shows the current tip from the hint text table.
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports Mp3TagExpressV3x.Components
Imports Mp3TagExpressV3x.GlobalVars
Imports Mp3TagExpressV3x.GlobalConstants
Imports Mp3TagExpressV3x.GlobalFunctions

Imports TagLib
Imports HundredMilesSoftware.UltraID3Lib
Imports Un4seen.Bass
Imports FolderBrowserFilter
Imports CustomFileDialogs
Imports System.Web.HttpUtility


Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows tip iHintBarHelpHintPtr of the current hint group and counts how many tips the group
    ''' has. The count is the run of non-Nothing entries starting at index 1, up to a maximum of 10.
    ''' </summary>
    Private Sub UpdateHintBar()
        Dim i As Integer = 0

        ' The loop stops at the first empty slot, so i - 1 is the tip count. For example, if slot
        ' 4 is Nothing, i stays 4 and the button reads "of 3". If all ten slots are filled, the
        ' loop finishes with i at 11 and the button reads "of 10".
        For i = 1 To 10
            If arrStrHintBarHelpText(iHintBarHelpPtr, i) Is Nothing Then
                Exit For
            End If
        Next
        txtTipBar.Text = arrStrHintBarHelpText(iHintBarHelpPtr, iHintBarHelpHintPtr)
        btnHelpNextTip.Text = "Tip " & iHintBarHelpHintPtr & " of " & i - 1
        ' DoEvents repaints the text box and button right away, without waiting for the caller to
        ' return to the message loop.
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Adds one file row, or one folder header row, to ListViewPlayList and returns whether a row
    ''' was added. It returns False when reading the tags fails with an error message, or when
    ''' tagged files are being skipped and this file has tags. Header rows still read the file's
    ''' tags first, so an unreadable file prevents its header from being added.
    ''' </summary>
    Private Function AddFileToFileList(ByVal booIsRowHeader As Boolean, ByVal strShortPath As String, ByVal strFullFileName As String, ByVal booSkipTracksWithtags As Boolean) As Boolean

        ' Each slot is addressed by a column's Index, so the array holds 19 entries, one per grid
        ' column.
        Dim arrStrNewFileToFileList(18) As Object
        Dim booFileHasNoTags As Boolean = False
        Dim booModifiedTrackFlag As Boolean = False

        arrStrNewFileToFileList(colRelPathGroup.Index) = strShortPath
        arrStrNewFileToFileList(colItemType.Index) = "File"
        arrStrNewFileToFileList(colFullFileName.Index) = strFullFileName
        arrStrNewFileToFileList(colStatus.Index) = "Unchanged"
        arrStrNewFileToFileList(colFileName.Index) = GetFileName(strFullFileName)

        ' GetMp3TagsFromFile fills the shared strucMp3TagInfo. Everything below reads that
        ' structure rather than a local result, so no other file may be read in between.
        If GetMp3TagsFromFile(arrStrNewFileToFileList(colFullFileName.Index)) Then
            If strucMp3TagInfo.ID3V1TagExist Or strucMp3TagInfo.ID3V2TagExist Then
                ' The ID3v2 values take priority over ID3v1. The Genre column still gets the v1
                ' genre, while the v2 genre goes into its own column.
                If strucMp3TagInfo.ID3V2TagExist Then
                    arrStrNewFileToFileList(colTagArtist.Index) = strucMp3TagInfo.ID3V2Artist
                    arrStrNewFileToFileList(colTagAlbum.Index) = strucMp3TagInfo.ID3V2Album
                    arrStrNewFileToFileList(colTagTrackNum.Index) = strucMp3TagInfo.ID3V2TrackNum
                    arrStrNewFileToFileList(colTagTitle.Index) = strucMp3TagInfo.ID3V2Title
                    arrStrNewFileToFileList(colTagYear.Index) = strucMp3TagInfo.ID3V2Year
                    arrStrNewFileToFileList(colTagGenre.Index) = strucMp3TagInfo.ID3V1Genre
                    arrStrNewFileToFileList(colTagV2Genre.Index) = strucMp3TagInfo.ID3V2Genre
                Else
                    arrStrNewFileToFileList(colTagArtist.Index) = strucMp3TagInfo.ID3V1Artist
                    arrStrNewFileToFileList(colTagAlbum.Index) = strucMp3TagInfo.ID3V1Album
                    arrStrNewFileToFileList(colTagTrackNum.Index) = strucMp3TagInfo.ID3V1TrackNum
                    arrStrNewFileToFileList(colTagTitle.Index) = strucMp3TagInfo.ID3V1Title
                    arrStrNewFileToFileList(colTagYear.Index) = strucMp3TagInfo.ID3V1Year
                    arrStrNewFileToFileList(colTagGenre.Index) = strucMp3TagInfo.ID3V1Genre
                    arrStrNewFileToFileList(colTagV2Genre.Index) = ""
                End If
            Else 'File has no ID3 tags V1 or V2
                booFileHasNoTags = True
                arrStrNewFileToFileList(colStatus.Index) = "No Tags"
                arrStrNewFileToFileList(colTagArtist.Index) = ""
                arrStrNewFileToFileList(colTagAlbum.Index) = ""
                arrStrNewFileToFileList(colTagTrackNum.Index) = ""
                arrStrNewFileToFileList(colTagTitle.Index) = ""
                arrStrNewFileToFileList(colTagYear.Index) = ""
                arrStrNewFileToFileList(colTagGenre.Index) = ""
                arrStrNewFileToFileList(colTagV2Genre.Index) = ""
            End If
        Else  'Get tags from file failed
            ' A read failure that recorded a message drops the file. A False result with an empty
            ' message is treated as a file with no tags.
            If strucMp3TagInfo.strErrorInfo <> "" Then
                Return False
            End If
            booFileHasNoTags = True
            arrStrNewFileToFileList(colStatus.Index) = "No Tags"
            arrStrNewFileToFileList(colTagArtist.Index) = ""
            arrStrNewFileToFileList(colTagAlbum.Index) = ""
            arrStrNewFileToFileList(colTagTrackNum.Index) = ""
            arrStrNewFileToFileList(colTagTitle.Index) = ""
            arrStrNewFileToFileList(colTagYear.Index) = ""
            arrStrNewFileToFileList(colTagGenre.Index) = ""
            arrStrNewFileToFileList(colTagV2Genre.Index) = ""
        End If

        'Skip adding tracks with tags to list if skip tracks is enabled
        If booSkipTracksWithtags = True And (strucMp3TagInfo.ID3V1TagExist Or strucMp3TagInfo.ID3V2TagExist) Then
            'Do nothing
        Else
            ' The technical columns are filled only when this file can still be listed. A tagged
            ' file with skipping enabled is rejected further down anyway, unless it is a header
            ' row, which blanks these columns itself.
            arrStrNewFileToFileList(colDuration.Index) = strucMp3TagInfo.TrackDuration
            arrStrNewFileToFileList(colBitRate.Index) = strucMp3TagInfo.MpegFrameInfoBitrate.ToString
            arrStrNewFileToFileList(colFrequency.Index) = strucMp3TagInfo.MpegFrameInfoFrequency.ToString
            arrStrNewFileToFileList(colMode.Index) = strucMp3TagInfo.MpegFrameInfoMode
            arrStrNewFileToFileList(colFileDate.Index) = strucMp3TagInfo.FileCreationDate.ToString("MMM dd, yyyy")
            ' The FileSizeInBytes value is formatted with thousands separators, so 4521984 becomes
            ' "4,521,984".
            arrStrNewFileToFileList(colFileSize.Index) = String.Format("{0:###,###,###,###}", strucMp3TagInfo.FileSizeInBytes)

            If strucMp3TagInfo.ID3V1TagExist Then
                arrStrNewFileToFileList(colID3TagVer.Index) = "V1"
                If strucMp3TagInfo.ID3V2TagExist Then
                    arrStrNewFileToFileList(colID3TagVer.Index) = "V1 V2"
                End If
            Else
                If strucMp3TagInfo.ID3V2TagExist Then
                    arrStrNewFileToFileList(colID3TagVer.Index) = "V2"
                Else
                    If strucMp3TagInfo.ID3V1TagExist = False And strucMp3TagInfo.ID3V2TagExist = False Then
                        arrStrNewFileToFileList(colID3TagVer.Index) = ""
                    End If
                End If
            End If

        End If

        ' A header row reuses the file's relative path as its display name and stores the folder
        ' path in the full file name column. It blanks every tag and technical column, and its
        ' item type is "RelativePath", which the tag-changing methods use to skip it.
        If booIsRowHeader Then
            arrStrNewFileToFileList(colRelPathGroup.Index) = strShortPath
            arrStrNewFileToFileList(colItemType.Index) = "RelativePath"
            arrStrNewFileToFileList(colFullFileName.Index) = GetFilePath(strFullFileName)
            arrStrNewFileToFileList(colStatus.Index) = ""
            arrStrNewFileToFileList(colFileName.Index) = strShortPath
            arrStrNewFileToFileList(colTagArtist.Index) = ""
            arrStrNewFileToFileList(colTagAlbum.Index) = ""
            arrStrNewFileToFileList(colTagTrackNum.Index) = ""
            arrStrNewFileToFileList(colTagTitle.Index) = ""
            arrStrNewFileToFileList(colTagYear.Index) = ""
            arrStrNewFileToFileList(colTagGenre.Index) = ""
            arrStrNewFileToFileList(colTagV2Genre.Index) = ""
            arrStrNewFileToFileList(colDuration.Index) = ""
            arrStrNewFileToFileList(colBitRate.Index) = ""
            arrStrNewFileToFileList(colFrequency.Index) = ""
            arrStrNewFileToFileList(colMode.Index) = ""
            arrStrNewFileToFileList(colFileDate.Index) = ""
            arrStrNewFileToFileList(colFileSize.Index) = ""
            arrStrNewFileToFileList(colID3TagVer.Index) = ""

            Dim lvi As New ListViewItem
            ' Array slot 0 becomes the item text, and slots 1 to 18 become subitems in order. Each
            ' subitem gets a light gray background, which UseItemStyleForSubItems = False lets
            ' take effect.
            lvi.Text = arrStrNewFileToFileList(colRelPathGroup.Index)
            lvi.UseItemStyleForSubItems = False
            For loopCtr = 1 To arrStrNewFileToFileList.Length - 1
                lvi.SubItems.Add(arrStrNewFileToFileList(loopCtr))
                lvi.SubItems(lvi.SubItems.Count - 1).BackColor = Color.LightGray
            Next
            lvi.SubItems(colFileName.Index).Font = New Font("Verdana", 10, FontStyle.Bold)

            ListViewPlayList.Items.Add(lvi)

            ' Header rows return here, so they never get the alternating white background applied
            ' below.
            Return True

        Else
            ' With skipping enabled, only files with no tags are listed. A file whose read failed
            ' without an error message counts as having no tags.
            If booSkipTracksWithtags = True Then
                If booFileHasNoTags Then
                    'Track only had no tags add to list
                    AddRowToListView(ListViewPlayList, arrStrNewFileToFileList, Color.Black)
                Else
                    Return False
                End If
            Else
                AddRowToListView(ListViewPlayList, arrStrNewFileToFileList, Color.Black)
            End If
        End If

        ' Rows that bring the row count to an even number get a white background. For example, the
        ' 4th row added becomes white, while the 3rd keeps the color set by AddRowToListView.
        If ListViewPlayList.Items.Count Mod 2 = 0 Then
            ListViewPlayList.Items(ListViewPlayList.Items.Count - 1).BackColor = Color.White
        End If

        Return True
    End Function

    ''' <summary>
    ''' Reads one file into the form-wide strucMp3TagInfo and returns True on success. Any exception
    ''' stores its message in strErrorInfo and returns False. The result is assigned through the
    ''' function name.
    ''' </summary>
    Function GetMp3TagsFromFile(ByVal strFileName As String) As Boolean

        ' Clearing the tag flags, tag text and error text stops values from the previously read
        ' file from leaking into this one. This matters because the structure is shared and its
        ' fields are filled only when present.
        strucMp3TagInfo.strFileName = strFileName
        strucMp3TagInfo.ID3V1TagExist = False
        strucMp3TagInfo.ID3V1TagVer = ""
        strucMp3TagInfo.ID3V1TrackNum = ""
        strucMp3TagInfo.ID3V1Title = ""
        strucMp3TagInfo.ID3V1Artist = ""
        strucMp3TagInfo.ID3V1Album = ""
        strucMp3TagInfo.ID3V1Year = ""
        strucMp3TagInfo.ID3V1Genre = ""
        strucMp3TagInfo.ID3V1Comment = ""
        strucMp3TagInfo.ID3V2TagExist = False
        strucMp3TagInfo.ID3V2TagVer = ""
        strucMp3TagInfo.ID3V2TrackNum = ""
        strucMp3TagInfo.ID3V2Title = ""
        strucMp3TagInfo.ID3V2Artist = ""
        strucMp3TagInfo.ID3V2Album = ""
        strucMp3TagInfo.ID3V2Year = ""
        strucMp3TagInfo.ID3V2Genre = ""
        strucMp3TagInfo.ID3V2Comment = ""
        strucMp3TagInfo.strErrorInfo = ""

        Try

            Dim tagV1 As TagLib.Id3v1.Tag
            Dim tagV2 As TagLib.Id3v2.Tag

            ' An exception while opening the file with TagLib goes straight to the outer Catch.
            ' Failures after the file is open go to the inner Catch.
            Dim f As TagLib.File = TagLib.File.Create(strFileName)
            tagV1 = f.GetTag(TagTypes.Id3v1)
            tagV2 = f.GetTag(TagTypes.Id3v2)


            'Get file info
            Try
                ' The last write time is what gets stored as FileCreationDate. A failure here only
                ' shows a message box, and the read carries on.
                Dim theFile As New FileInfo(strFileName)
                strucMp3TagInfo.FileCreationDate = theFile.LastWriteTime
                strucMp3TagInfo.FileSizeInBytes = theFile.Length
                theFile = Nothing
            Catch ex As Exception
                MsgBox("Error: " & ex.Message)
            End Try

            'Obtain mpeg layer 3 frame info
            Try

                strucMp3TagInfo.MpegFrameInfoFrequency = f.Properties.AudioSampleRate

                Dim ultraID3 As New UltraID3()
                ultraID3.Read(strFileName)

                Dim Bitrate As Int16
                Dim Mode As String

                Bitrate = ultraID3.FirstMPEGFrameInfo.Bitrate
                Mode = ""
                ' Both joint stereo and plain stereo display as "Stereo". A mode not listed here
                ' leaves Mode as an empty string.
                Select Case ultraID3.FirstMPEGFrameInfo.Mode
                    Case ModeTypes.DualChannel
                        Mode = "Dual"

                    Case ModeTypes.JointStereo
                        Mode = "Stereo"

                    Case ModeTypes.SingleChannel
                        Mode = "Mono"

                    Case ModeTypes.Stereo
                        Mode = "Stereo"

                    Case ModeTypes.Unknown
                        Mode = "Unknown"

                End Select

                strucMp3TagInfo.MpegFrameInfoMode = Mode

                ' Any UltraID3 bitrate below 128, including zero, is recomputed through Mp3Class.
                ' That value is divided by 1000, so 192000 becomes 192, and the resulting integer
                ' is stored as the bitrate.
                If Bitrate = 0 Or Bitrate < 128 Then
                    Dim objMp3Class As New Mp3Class(strFileName)
                    Dim dblBitRateTmp As Double = objMp3Class.GetBitrate()
                    Dim intBitRateTmp As Integer
                    intBitRateTmp = dblBitRateTmp / 1000
                    strucMp3TagInfo.MpegFrameInfoBitrate = intBitRateTmp
                Else
                    strucMp3TagInfo.MpegFrameInfoBitrate = Bitrate
                End If


                Try
                    ' When the duration has a fractional part, TimeSpan text looks like
                    ' "00:03:45.1234567". Dropping the last 8 characters removes the ".1234567"
                    ' before leading zeros are trimmed. Any exception here sets the duration to
                    ' "Unknown" without failing the whole read.
                    Dim strDuration As String = f.Properties.Duration.ToString
                    strucMp3TagInfo.TrackDuration = RemoveLeadingZeroCharsFromTime(strDuration.Substring(0, strDuration.Length - 8))
                Catch
                    strucMp3TagInfo.TrackDuration = "Unknown"
                End Try


                ' A tag counts as present only when TagLib reports it as not empty. The presence
                ' flags decide which values AddFileToFileList uses.
                If tagV1.IsEmpty = False Then
                    strucMp3TagInfo.ID3V1TagExist = True
                Else
                    strucMp3TagInfo.ID3V1TagExist = False
                End If

                If strucMp3TagInfo.ID3V1TagExist Then

                    ' Numeric fields are copied only when greater than zero, and Trim turns them
                    ' into strings. A missing track number or year therefore stays an empty
                    ' string.
                    If tagV1.Track > 0 Then
                        strucMp3TagInfo.ID3V1TrackNum = Trim(tagV1.Track)
                    End If
                    If Not tagV1.Title Is Nothing Then strucMp3TagInfo.ID3V1Title = Trim(tagV1.Title)
                    ' The code checks FirstPerformer for Nothing, but the value it copies comes
                    ' from Performers(0).
                    If Not tagV1.FirstPerformer Is Nothing Then strucMp3TagInfo.ID3V1Artist = Trim(tagV1.Performers(0))
                    If Not tagV1.Album Is Nothing Then strucMp3TagInfo.ID3V1Album = Trim(tagV1.Album)
                    If tagV1.Year > 0 Then strucMp3TagInfo.ID3V1Year = tagV1.Year
                    If tagV1.Genres.Length > 0 Then strucMp3TagInfo.ID3V1Genre = Trim(tagV1.Genres(0))
                    If Not tagV1.Comment Is Nothing Then strucMp3TagInfo.ID3V1Comment = Trim(tagV1.Comment)

                End If


                If tagV2.IsEmpty = False Then
                    strucMp3TagInfo.ID3V2TagExist = True
                Else
                    strucMp3TagInfo.ID3V2TagExist = False
                End If

                If strucMp3TagInfo.ID3V2TagExist Then

                    If tagV2.Track > 0 Then
                        strucMp3TagInfo.ID3V2TrackNum = Trim(tagV2.Track)
                    End If

                    If Not tagV2.Title Is Nothing Then strucMp3TagInfo.ID3V2Title = Trim(tagV2.Title)
                    If tagV2.Performers.Length > 0 Then strucMp3TagInfo.ID3V2Artist = Trim(tagV2.Performers(0))
                    If Not tagV2.Album Is Nothing Then strucMp3TagInfo.ID3V2Album = Trim(tagV2.Album)
                    If tagV2.Year > 0 Then strucMp3TagInfo.ID3V2Year = Trim(tagV2.Year)
                    ' The first v2 genre is copied both to ID3V2Genre and to ID3V2CustomGenre.
                    If tagV2.Genres.Length > 0 Then
                        strucMp3TagInfo.ID3V2Genre = Trim(tagV2.Genres(0))
                        strucMp3TagInfo.ID3V2CustomGenre = Trim(tagV2.Genres(0))
                    End If
                    If Not tagV2.Comment Is Nothing Then strucMp3TagInfo.ID3V2Comment = Trim(tagV2.Comment)

                End If

                GetMp3TagsFromFile = True

            Catch Ex As Exception
                strucMp3TagInfo.strErrorInfo = Ex.Message
                GetMp3TagsFromFile = False
            End Try

        Catch Ex As Exception
            strucMp3TagInfo.strErrorInfo = Ex.Message
            GetMp3TagsFromFile = False
        End Try

    End Function

    ''' <summary>
    ''' Asks for a new artist in frmOverRideTags, prefilled from the first selected row. If the user
    ''' saves, it writes the trimmed value into the Artist cell of every selected "File" row. Only
    ''' the grid changes here, and the rows are marked "Modified".
    ''' </summary>
    Private Sub ChangeArtist()
        If ListViewPlayList.SelectedItems.Count = 0 Then
            MsgBox("Select some files before using this feature.")
            Exit Sub
        End If
        Dim intNumOfItemsProcessed As Integer = 0
        Dim colValidFiles As New Collection
        Dim lvi As Object
        Dim strErrorMsg As String = ""
        Dim frmOverRideTagsForm As New frmOverRideTags
        frmOverRideTagsForm.strTagType = "Artist"
        frmOverRideTagsForm.strOldTagValue = ListViewPlayList.SelectedItems(0).SubItems(GetListViewColIdx(ListViewPlayList, "colTagArtist")).Text
        ' ShowDialog blocks until the form closes. Its booActionSave and strNewTagValue fields are
        ' read after it returns.
        frmOverRideTagsForm.ShowDialog()
        If frmOverRideTagsForm.booActionSave = True Then
            Dim strFolderName As String = ""
            Dim iNumOfItemsChanged As Integer
            statMainForm.Text = "Please wait..."
            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            iNumOfItemsChanged = 0
            For Each lvi In ListViewPlayList.SelectedItems
                ' Header rows are skipped. An empty new value changes nothing, so the artist can't
                ' be cleared this way.
                If lvi.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" AndAlso frmOverRideTagsForm.strNewTagValue.Length > 0 Then
                    iNumOfItemsChanged = iNumOfItemsChanged + 1
                    ' AddUndoItem receives the row before its cells are overwritten.
                    AddUndoItem(lvi)
                    lvi.SubItems(GetListViewColIdx(ListViewPlayList, "colTagArtist")).Text = Trim(frmOverRideTagsForm.strNewTagValue)
                    lvi.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Modified"
                    booFileListDirtyFlag = True
                End If
                ' DoEvents runs on every pass so the form stays responsive during large
                ' selections.
                Application.DoEvents()
            Next
            ' PushUndoElementsQty receives the number of rows changed in this pass.
            If booFileListDirtyFlag Then
                PushUndoElementsQty(iNumOfItemsChanged)
            End If
            statMainForm.Text = ""
            Cursor = Cursors.Arrow
            System.Windows.Forms.Application.DoEvents()
        End If
        colValidFiles = Nothing
    End Sub

    ''' <summary>
    ''' Works like ChangeArtist but writes both album and year into every selected "File" row. The
    ''' dialog is prefilled from the first selected row's album and year.
    ''' </summary>
    Private Sub ChangeAlbum()
        If ListViewPlayList.SelectedItems.Count = 0 Then
            MsgBox("Select some files before using this feature.")
            Exit Sub
        End If
        Dim intNumOfItemsProcessed As Integer = 0
        Dim colValidFiles As New Collection
        Dim lvi As Object
        Dim strErrorMsg As String = ""
        Dim frmOverRideTagsForm As New frmOverRideTags
        frmOverRideTagsForm.strTagType = "Album"
        frmOverRideTagsForm.booShowYear = True
        frmOverRideTagsForm.strOldTagValue = Trim(ListViewPlayList.SelectedItems(0).SubItems(GetListViewColIdx(ListViewPlayList, "colTagAlbum")).Text)
        frmOverRideTagsForm.strOldYearValue = Trim(ListViewPlayList.SelectedItems(0).SubItems(GetListViewColIdx(ListViewPlayList, "colTagYear")).Text)
        frmOverRideTagsForm.ShowDialog()
        If frmOverRideTagsForm.booActionSave = True Then
            Dim strFolderName As String = ""
            Dim iNumOfItemsChanged As Integer
            statMainForm.Text = "Please wait..."
            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            iNumOfItemsChanged = 0
            For Each lvi In ListViewPlayList.SelectedItems
                ' Unlike the artist change, there is no empty-value check. An empty album or year
                ' from the dialog is written into the cells as is, and the album text is not
                ' trimmed.
                If lvi.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" Then
                    iNumOfItemsChanged = iNumOfItemsChanged + 1
                    AddUndoItem(lvi)
                    lvi.SubItems(GetListViewColIdx(ListViewPlayList, "colTagAlbum")).Text = frmOverRideTagsForm.strNewTagValue
                    lvi.SubItems(GetListViewColIdx(ListViewPlayList, "colTagYear")).Text = frmOverRideTagsForm.strNewYearValue
                    lvi.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Modified"
                    booFileListDirtyFlag = True
                End If
                Application.DoEvents()
            Next
            If booFileListDirtyFlag Then
                PushUndoElementsQty(iNumOfItemsChanged)
            End If
            statMainForm.Text = ""
            Cursor = Cursors.Arrow
            System.Windows.Forms.Application.DoEvents()
        End If
        colValidFiles = Nothing
    End Sub

    ''' <summary>
    ''' Renumbers the track cells of the selected "File" rows as 1, 2, 3 and so on, without a
    ''' dialog. Header rows are skipped and don't use up a number.
    ''' </summary>
    Private Sub ReNumberTracks()
        If ListViewPlayList.SelectedItems.Count = 0 Then
            MsgBox("Select some files before using this feature.")
            Exit Sub
        End If

        Dim intTrackNum As Integer = 0
        Dim iNumOfItemsChanged As Integer
        Dim lvi As Object
        Dim strTrackNum As String = ""
        statMainForm.Text = "Please wait..."
        Cursor = Cursors.WaitCursor
        Application.DoEvents()
        iNumOfItemsChanged = 0
        For Each lvi In ListViewPlayList.SelectedItems
            If lvi.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" Then
                iNumOfItemsChanged = iNumOfItemsChanged + 1
                AddUndoItem(lvi)
                intTrackNum = intTrackNum + 1
                ' Str reserves a leading space for the sign, so Str(5) is " 5", which already
                ' fills PadRight(2). Str(12) gives " 12".
                strTrackNum = Str(intTrackNum).PadRight(2)
                lvi.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTrackNum")).Text = strTrackNum
                lvi.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Modified"
                booFileListDirtyFlag = True
            End If
            Application.DoEvents()
        Next

        ' The count passed to PushUndoElementsQty matches the number of AddUndoItem calls made in
        ' this loop.
        If booFileListDirtyFlag Then
            PushUndoElementsQty(iNumOfItemsChanged)
        End If
        statMainForm.Text = ""
        Cursor = Cursors.Arrow
        System.Windows.Forms.Application.DoEvents()
    End Sub

End Class
