' Loads a saved playlist into ListViewPlayList by reading a text file that holds one XML element
' per line. It reads the file with the VB file-number I/O functions and cuts each value out of its
' line by fixed tag lengths, not with an XML parser. The header is checked first, then come an
' optional block of column indexes and an item count, and each <FileList> record of nineteen
' fixed-order lines becomes one list row. Rows typed RelativePath become grey group headers, and
' other rows are file entries. Column order, progress bar, cursor and list update state change
' during the load and are restored in the Finally block.
Imports System.IO
Imports System.Web.HttpUtility

Imports VB = Microsoft.VisualBasic
Imports System.Security
Imports System.Security.Permissions

Imports System.Xml

Imports Un4seen.Bass
Imports Mp3TagExpressV3x.GlobalFunctions

Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

#Region " Form Procedures "

    ''' <summary>
    ''' Returns False when the file is missing, cannot be opened, is empty or has a bad header, in
    ''' each case before the list is touched. Returns True after a complete read. An exception
    ''' raised inside the main Try has no Catch, so it reaches the caller after the Finally cleanup
    ''' has run and True is not returned.
    ''' </summary>
    Private Function LoadFileList(ByVal strFileName As String) As Boolean
        ' Display positions the user currently sees for each column, captured before loading so
        ' the Finally block can put them back even if the load fails.
        Dim lngCurDispIndex_RelPathGroup As Integer
        Dim lngCurDispIndex_ItemType As Integer
        Dim lngCurDispIndex_FullFileName As Integer
        Dim lngCurDispIndex_Status As Integer
        Dim lngCurDispIndex_FileName As Integer
        Dim lngCurDispIndex_TagArtist As Integer
        Dim lngCurDispIndex_TagAlbum As Integer
        Dim lngCurDispIndex_TagTrackNum As Integer
        Dim lngCurDispIndex_TagTitle As Integer
        Dim lngCurDispIndex_Duration As Integer
        Dim lngCurDispIndex_TagYear As Integer
        Dim lngCurDispIndex_TagGenre As Integer
        Dim lngCurDispIndex_TagV2Genre As Integer
        Dim lngCurDispIndex_BitRate As Integer
        Dim lngCurDispIndex_Frequency As Integer
        Dim lngCurDispIndex_Mode As Integer
        Dim lngCurDispIndex_FileDate As Integer
        Dim lngCurDispIndex_FileSize As Integer
        Dim lngCurDispIndex_ID3TagVer As Integer

        ' One slot per list column, 0 to 18, filled in the columns' Index order. Slot 0 becomes
        ' the item text and slots 1 to 18 become subitems.
        Dim strData(18) As Object
        Dim strLine As String


        ' Per-record values. They are not cleared between records, so a line that fails its tag
        ' check leaves the previous record's value in place.
        Dim strCurItem_RelPathGroup As String = ""
        Dim strCurItem_ItemType As String = ""
        Dim strCurItem_FullFileName As String = ""
        Dim strCurItem_Status As String = ""
        Dim strCurItem_FileName As String = ""
        Dim strCurItem_TagArtist As String = ""
        Dim strCurItem_TagAlbum As String = ""
        Dim strCurItem_TagTrackNum As String = ""
        Dim strCurItem_TagTitle As String = ""
        Dim strCurItem_Duration As String = ""
        Dim strCurItem_TagYear As String = ""
        Dim strCurItem_TagGenre As String = ""
        Dim strCurItem_TagV2Genre As String = ""
        Dim strCurItem_BitRate As String = ""
        Dim strCurItem_Frequency As String = ""
        Dim strCurItem_Mode As String = ""
        Dim strCurItem_FileDate As String = ""
        Dim strCurItem_FileSize As String = ""
        Dim strCurItem_ID3TagVer As String = ""

        ' Values read from the optional <FileListColumnIndexes> block. In this method they are
        ' only parsed, and the column order applied below is the fixed 0 to 18 order.
        Dim strColIdx0 As String = ""
        Dim strColIdx1 As String = ""
        Dim strColIdx2 As String = ""
        Dim strColIdx3 As String = ""
        Dim strColIdx4 As String = ""
        Dim strColIdx5 As String = ""
        Dim strColIdx6 As String = ""
        Dim strColIdx7 As String = ""
        Dim strColIdx8 As String = ""
        Dim strColIdx9 As String = ""
        Dim strColIdx10 As String = ""
        Dim strColIdx11 As String = ""
        Dim strColIdx12 As String = ""
        Dim strColIdx13 As String = ""
        Dim strColIdx14 As String = ""
        Dim strColIdx15 As String = ""
        Dim strColIdx16 As String = ""
        Dim strColIdx17 As String = ""
        Dim strColIdx18 As String = ""

        Dim b As Integer = 0
        Dim bContinue As Boolean
        Dim lngItemCount As Integer
        Dim strItemCount As String
        Dim lngFileCount As Integer

        ' File number from FreeFile, shared by every LineInput, EOF and FileClose call below.
        Dim F As Integer
        ' Set only after BeginUpdate, so the Finally block calls EndUpdate only when a matching
        ' BeginUpdate happened.
        Dim bListUpdating As Boolean = False


        ' Saved in the same column order used for the restore in the Finally block.
        lngCurDispIndex_RelPathGroup = colRelPathGroup.DisplayIndex
        lngCurDispIndex_ItemType = colItemType.DisplayIndex
        lngCurDispIndex_FullFileName = colFullFileName.DisplayIndex
        lngCurDispIndex_Status = colStatus.DisplayIndex
        lngCurDispIndex_FileName = colFileName.DisplayIndex
        lngCurDispIndex_TagArtist = colTagArtist.DisplayIndex
        lngCurDispIndex_TagAlbum = colTagAlbum.DisplayIndex
        lngCurDispIndex_TagTrackNum = colTagTrackNum.DisplayIndex
        lngCurDispIndex_TagTitle = colTagTitle.DisplayIndex
        lngCurDispIndex_Duration = colDuration.DisplayIndex
        lngCurDispIndex_TagYear = colTagYear.DisplayIndex
        lngCurDispIndex_TagGenre = colTagGenre.DisplayIndex
        lngCurDispIndex_TagV2Genre = colTagV2Genre.DisplayIndex
        lngCurDispIndex_BitRate = colBitRate.DisplayIndex
        lngCurDispIndex_Frequency = colFrequency.DisplayIndex
        lngCurDispIndex_Mode = colMode.DisplayIndex
        lngCurDispIndex_FileDate = colFileDate.DisplayIndex
        lngCurDispIndex_FileSize = colFileSize.DisplayIndex
        lngCurDispIndex_ID3TagVer = colID3TagVer.DisplayIndex


        lngFileCount = 0
        lngItemCount = 0


        ' Dir returns an empty string when nothing matches the path, so a missing playlist is
        ' reported and rejected before any open is tried.
        If Len(Dir(strFileName)) = 0 Then
            MsgBox("File Not Found:" & strFileName)
            Return False
        End If


        Try
            ' FreeFile supplies an unused file number. Any open failure, such as a locked file or
            ' a denied path, is shown to the user and turns into a False result.
            F = FreeFile()
            FileOpen(F, strFileName, OpenMode.Input)
        Catch ex As Exception
            MsgBox("Can't open: " & strFileName & vbCrLf & ex.Message)
            Return False
        End Try

        ' An empty file counts as a playlist that was never written. It is reopened for Output,
        ' the declaration and dataset tags are written, and False is returned so nothing is loaded
        ' from it.
        If EOF(F) Then
            'File is empty, probably not yet created
            'Delete file and recreate as an empty file...
            FileClose(F)

            F = FreeFile()
            strLine = "<?xml version=""1.0"" standalone=""yes""?>"
            FileOpen(F, strFileName, OpenMode.Output)
            Print(F, strLine)
            Print(F, "<NewDataSet>")
            Print(F, "<NewDataSet />")
            FileClose(F)

            Return False
        End If

        ' The first line must equal the declaration string exactly. Any difference, even extra
        ' spaces or other attributes, rejects the file.
        strLine = LineInput(F)
        If strLine <> "<?xml version=""1.0"" standalone=""yes""?>" Then
            MsgBox("Invalid Playlist: " & strFileName)
            FileClose(F)
            Return False
        End If

        Try
            ' A file holding only the declaration line makes LineInput fail at end of file. The
            ' file is then closed and False is returned without a message.
            strLine = LineInput(F)
        Catch ex As Exception
            FileClose(F)
            Return False
        End Try

        ' Both the opening tag and the self-closed form pass this check.
        If strLine <> "<NewDataSet>" AndAlso strLine <> "<NewDataSet />" Then
            MsgBox("Invalid Playlist: " & strFileName)
            FileClose(F)
            Return False
        End If


        Try
        ' The column-index block is optional. If this line is not its opening tag, the same line
        ' is tested for <FileListInfo> below.
        strLine = Trim(LineInput(F))
        If Microsoft.VisualBasic.Left(strLine, 23) = "<FileListColumnIndexes>" Then
            bContinue = True
            ' Lines are read until the <ColIdx18> line is seen. Lines that match no tag are
            ' ignored, so the loop depends on that final tag being present.
            While bContinue = True
                strLine = Trim(LineInput(F))
                If Microsoft.VisualBasic.Left(strLine, 9) = "<ColIdx0>" Then
                    ' Each value is cut out by stripping the closing tag (one character longer
                    ' than the opening tag) from the right and the opening tag from the left. For
                    ' example "<ColIdx3>7</ColIdx3>" has length 20, Left 10 gives "<ColIdx3>7",
                    ' and Right 1 gives "7".
                    strColIdx0 = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 10)
                    strColIdx0 = Microsoft.VisualBasic.Right(strColIdx0, Len(strColIdx0) - 9)
                End If
                ' A 9-character prefix test cannot confuse <ColIdx1> with <ColIdx10> to
                ' <ColIdx18>, because their ninth character is a digit, not ">".
                If Microsoft.VisualBasic.Left(strLine, 9) = "<ColIdx1>" Then
                    strColIdx1 = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 10)
                    strColIdx1 = Microsoft.VisualBasic.Right(strColIdx1, Len(strColIdx1) - 9)
                End If
                If Microsoft.VisualBasic.Left(strLine, 9) = "<ColIdx2>" Then
                    strColIdx2 = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 10)
                    strColIdx2 = Microsoft.VisualBasic.Right(strColIdx2, Len(strColIdx2) - 9)
                End If
                If Microsoft.VisualBasic.Left(strLine, 9) = "<ColIdx3>" Then
                    strColIdx3 = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 10)
                    strColIdx3 = Microsoft.VisualBasic.Right(strColIdx3, Len(strColIdx3) - 9)
                End If
                If Microsoft.VisualBasic.Left(strLine, 9) = "<ColIdx4>" Then
                    strColIdx4 = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 10)
                    strColIdx4 = Microsoft.VisualBasic.Right(strColIdx4, Len(strColIdx4) - 9)
                End If
                If Microsoft.VisualBasic.Left(strLine, 9) = "<ColIdx5>" Then
                    strColIdx5 = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 10)
                    strColIdx5 = Microsoft.VisualBasic.Right(strColIdx5, Len(strColIdx5) - 9)
                End If
                If Microsoft.VisualBasic.Left(strLine, 9) = "<ColIdx6>" Then
                    strColIdx6 = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 10)
                    strColIdx6 = Microsoft.VisualBasic.Right(strColIdx6, Len(strColIdx6) - 9)
                End If
                If Microsoft.VisualBasic.Left(strLine, 9) = "<ColIdx7>" Then
                    strColIdx7 = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 10)
                    strColIdx7 = Microsoft.VisualBasic.Right(strColIdx7, Len(strColIdx7) - 9)
                End If
                If Microsoft.VisualBasic.Left(strLine, 9) = "<ColIdx8>" Then
                    strColIdx8 = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 10)
                    strColIdx8 = Microsoft.VisualBasic.Right(strColIdx8, Len(strColIdx8) - 9)
                End If
                If Microsoft.VisualBasic.Left(strLine, 9) = "<ColIdx9>" Then
                    strColIdx9 = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 10)
                    strColIdx9 = Microsoft.VisualBasic.Right(strColIdx9, Len(strColIdx9) - 9)
                End If
                ' Two-digit indexes use prefixes one character longer. For example
                ' "<ColIdx12>5</ColIdx12>" has length 22, Left 11 gives "<ColIdx12>5", and Right 1
                ' gives "5".
                If Microsoft.VisualBasic.Left(strLine, 10) = "<ColIdx10>" Then
                    strColIdx10 = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 11)
                    strColIdx10 = Microsoft.VisualBasic.Right(strColIdx10, Len(strColIdx10) - 10)
                End If
                If Microsoft.VisualBasic.Left(strLine, 10) = "<ColIdx11>" Then
                    strColIdx11 = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 11)
                    strColIdx11 = Microsoft.VisualBasic.Right(strColIdx11, Len(strColIdx11) - 10)
                End If
                If Microsoft.VisualBasic.Left(strLine, 10) = "<ColIdx12>" Then
                    strColIdx12 = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 11)
                    strColIdx12 = Microsoft.VisualBasic.Right(strColIdx12, Len(strColIdx12) - 10)
                End If
                If Microsoft.VisualBasic.Left(strLine, 10) = "<ColIdx13>" Then
                    strColIdx13 = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 11)
                    strColIdx13 = Microsoft.VisualBasic.Right(strColIdx13, Len(strColIdx13) - 10)
                End If
                If Microsoft.VisualBasic.Left(strLine, 10) = "<ColIdx14>" Then
                    strColIdx14 = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 11)
                    strColIdx14 = Microsoft.VisualBasic.Right(strColIdx14, Len(strColIdx14) - 10)
                End If
                If Microsoft.VisualBasic.Left(strLine, 10) = "<ColIdx15>" Then
                    strColIdx15 = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 11)
                    strColIdx15 = Microsoft.VisualBasic.Right(strColIdx15, Len(strColIdx15) - 10)
                End If
                If Microsoft.VisualBasic.Left(strLine, 10) = "<ColIdx16>" Then
                    strColIdx16 = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 11)
                    strColIdx16 = Microsoft.VisualBasic.Right(strColIdx16, Len(strColIdx16) - 10)
                End If
                If Microsoft.VisualBasic.Left(strLine, 10) = "<ColIdx17>" Then
                    strColIdx17 = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 11)
                    strColIdx17 = Microsoft.VisualBasic.Right(strColIdx17, Len(strColIdx17) - 10)
                End If
                If Microsoft.VisualBasic.Left(strLine, 10) = "<ColIdx18>" Then
                    strColIdx18 = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 11)
                    strColIdx18 = Microsoft.VisualBasic.Right(strColIdx18, Len(strColIdx18) - 10)
                    ' Only the last index ends the loop, so the block is expected to list all
                    ' nineteen entries with ColIdx18 last.
                    bContinue = False
                End If
            End While

            ' Columns are put in their natural 0 to 18 order for the rest of the load. The
            ' positions saved at the start are written back in the Finally block whether or not
            ' this block was present.
            colRelPathGroup.DisplayIndex = 0
            colItemType.DisplayIndex = 1
            colFullFileName.DisplayIndex = 2
            colStatus.DisplayIndex = 3
            colFileName.DisplayIndex = 4
            colTagArtist.DisplayIndex = 5
            colTagAlbum.DisplayIndex = 6
            colTagTrackNum.DisplayIndex = 7
            colTagTitle.DisplayIndex = 8
            colDuration.DisplayIndex = 9
            colTagYear.DisplayIndex = 10
            colTagGenre.DisplayIndex = 11
            colTagV2Genre.DisplayIndex = 12
            colBitRate.DisplayIndex = 13
            colFrequency.DisplayIndex = 14
            colMode.DisplayIndex = 15
            colFileDate.DisplayIndex = 16
            colFileSize.DisplayIndex = 17
            colID3TagVer.DisplayIndex = 18

            ' The first read consumes the closing tag of the column block. The second fetches the
            ' line that the <FileListInfo> test below examines.
            strLine = Trim(LineInput(F))
            strLine = Trim(LineInput(F))
        End If

        ' The item count is optional. Without it lngItemCount stays 0 and so does the progress bar
        ' maximum.
        If Microsoft.VisualBasic.Left(strLine, 14) = "<FileListInfo>" Then
            bContinue = True
            While bContinue = True
                strLine = Trim(LineInput(F))
                If Microsoft.VisualBasic.Left(strLine, 11) = "<ItemCount>" Then
                    strItemCount = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 12)
                    strItemCount = Microsoft.VisualBasic.Right(strItemCount, Len(strItemCount) - 11)
                    ' Val ignores trailing non-numeric text and yields 0 for none, so a malformed
                    ' count becomes 0 rather than an error. For example
                    ' "<ItemCount>42</ItemCount>" has length 25, Left 13 gives "<ItemCount>42",
                    ' and Right 2 gives "42".
                    lngItemCount = CInt(Val(strItemCount))
                    bContinue = False
                End If
            End While
        End If


        Me.statMainForm.Text = "Loading " & strFileName & "..."
        ' The progress bar's Value is later set to each running row count, so the file's ItemCount
        ' must not be smaller than the number of records actually read.
        ProgressBarMainForm.Maximum = lngItemCount
        Me.ProgressBarMainForm.Visible = True

        Me.Cursor = Cursors.WaitCursor
        ' Suspends list repainting while rows are added. It is paired with EndUpdate in the
        ' Finally block.
        ListViewPlayList.BeginUpdate()
        bListUpdating = True


        ' Lines that do not start with <FileList> are skipped, including closing tags and blank
        ' lines. The prefix "<FileListInfo>" does not match here, because its first 10 characters
        ' are "<FileListI".
        While Not EOF(F)
            strLine = LineInput(F)
            strLine = Trim(strLine)
            If Microsoft.VisualBasic.Left(strLine, 10) = "<FileList>" Then

                ' A record is read as exactly nineteen lines in a fixed order, and each line is
                ' checked only against the tag expected at that position. A reordered or missing
                ' field therefore misaligns the rest of the record.
                strLine = Trim(LineInput(F))
                If Microsoft.VisualBasic.Left(strLine, 14) = "<RelPathGroup>" Then
                    ' Same slicing as the column indexes: the closing tag's length (opening length
                    ' plus one) comes off the right, then the opening tag's length off the left.
                    ' The text between the tags is used verbatim, with no entity decoding.
                    strCurItem_RelPathGroup = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 15)
                    strCurItem_RelPathGroup = Microsoft.VisualBasic.Right(strCurItem_RelPathGroup, Len(strCurItem_RelPathGroup) - 14)
                End If

                strLine = Trim(LineInput(F))
                If Microsoft.VisualBasic.Left(strLine, 10) = "<ItemType>" Then
                    strCurItem_ItemType = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 11)
                    strCurItem_ItemType = Microsoft.VisualBasic.Right(strCurItem_ItemType, Len(strCurItem_ItemType) - 10)
                End If

                strLine = Trim(LineInput(F))
                If Microsoft.VisualBasic.Left(strLine, 14) = "<FullFileName>" Then
                    strCurItem_FullFileName = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 15)
                    strCurItem_FullFileName = Microsoft.VisualBasic.Right(strCurItem_FullFileName, Len(strCurItem_FullFileName) - 14)
                End If

                strLine = Trim(LineInput(F))
                If Microsoft.VisualBasic.Left(strLine, 8) = "<Status>" Then
                    strCurItem_Status = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 9)
                    strCurItem_Status = Microsoft.VisualBasic.Right(strCurItem_Status, Len(strCurItem_Status) - 8)
                End If

                strLine = Trim(LineInput(F))
                If Microsoft.VisualBasic.Left(strLine, 10) = "<FileName>" Then
                    strCurItem_FileName = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 11)
                    strCurItem_FileName = Microsoft.VisualBasic.Right(strCurItem_FileName, Len(strCurItem_FileName) - 10)
                End If

                strLine = Trim(LineInput(F))
                If Microsoft.VisualBasic.Left(strLine, 11) = "<TagArtist>" Then
                    strCurItem_TagArtist = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 12)
                    strCurItem_TagArtist = Microsoft.VisualBasic.Right(strCurItem_TagArtist, Len(strCurItem_TagArtist) - 11)
                End If

                strLine = Trim(LineInput(F))
                If Microsoft.VisualBasic.Left(strLine, 10) = "<TagAlbum>" Then
                    strCurItem_TagAlbum = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 11)
                    strCurItem_TagAlbum = Microsoft.VisualBasic.Right(strCurItem_TagAlbum, Len(strCurItem_TagAlbum) - 10)
                End If


                strLine = Trim(LineInput(F))
                If Microsoft.VisualBasic.Left(strLine, 13) = "<TagTrackNum>" Then
                    strCurItem_TagTrackNum = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 14)
                    strCurItem_TagTrackNum = Microsoft.VisualBasic.Right(strCurItem_TagTrackNum, Len(strCurItem_TagTrackNum) - 13)
                End If


                strLine = Trim(LineInput(F))
                If Microsoft.VisualBasic.Left(strLine, 10) = "<TagTitle>" Then
                    strCurItem_TagTitle = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 11)
                    strCurItem_TagTitle = Microsoft.VisualBasic.Right(strCurItem_TagTitle, Len(strCurItem_TagTitle) - 10)
                End If

                strLine = Trim(LineInput(F))
                If Microsoft.VisualBasic.Left(strLine, 10) = "<Duration>" Then
                    strCurItem_Duration = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 11)
                    strCurItem_Duration = Microsoft.VisualBasic.Right(strCurItem_Duration, Len(strCurItem_Duration) - 10)
                End If

                strLine = Trim(LineInput(F))
                If Microsoft.VisualBasic.Left(strLine, 9) = "<TagYear>" Then
                    strCurItem_TagYear = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 10)
                    strCurItem_TagYear = Microsoft.VisualBasic.Right(strCurItem_TagYear, Len(strCurItem_TagYear) - 9)
                End If


                strLine = Trim(LineInput(F))
                If Microsoft.VisualBasic.Left(strLine, 10) = "<TagGenre>" Then
                    strCurItem_TagGenre = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 11)
                    strCurItem_TagGenre = Microsoft.VisualBasic.Right(strCurItem_TagGenre, Len(strCurItem_TagGenre) - 10)
                End If

                strLine = Trim(LineInput(F))
                ' A self-closed element such as "<TagV2Genre />" fails the prefix test because its
                ' prefix ends in a space, not ">". The variable then keeps its earlier value.
                If Microsoft.VisualBasic.Left(strLine, 12) = "<TagV2Genre>" Then
                    strCurItem_TagV2Genre = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 13)
                    strCurItem_TagV2Genre = Microsoft.VisualBasic.Right(strCurItem_TagV2Genre, Len(strCurItem_TagV2Genre) - 12)
                End If


                strLine = Trim(LineInput(F))
                If Microsoft.VisualBasic.Left(strLine, 9) = "<BitRate>" Then
                    strCurItem_BitRate = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 10)
                    strCurItem_BitRate = Microsoft.VisualBasic.Right(strCurItem_BitRate, Len(strCurItem_BitRate) - 9)
                End If

                strLine = Trim(LineInput(F))
                If Microsoft.VisualBasic.Left(strLine, 11) = "<Frequency>" Then
                    strCurItem_Frequency = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 12)
                    strCurItem_Frequency = Microsoft.VisualBasic.Right(strCurItem_Frequency, Len(strCurItem_Frequency) - 11)
                End If


                strLine = Trim(LineInput(F))
                If Microsoft.VisualBasic.Left(strLine, 6) = "<Mode>" Then
                    strCurItem_Mode = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 7)
                    strCurItem_Mode = Microsoft.VisualBasic.Right(strCurItem_Mode, Len(strCurItem_Mode) - 6)
                End If

                strLine = Trim(LineInput(F))
                If Microsoft.VisualBasic.Left(strLine, 10) = "<FileDate>" Then
                    strCurItem_FileDate = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 11)
                    strCurItem_FileDate = Microsoft.VisualBasic.Right(strCurItem_FileDate, Len(strCurItem_FileDate) - 10)
                End If


                strLine = Trim(LineInput(F))
                If Microsoft.VisualBasic.Left(strLine, 10) = "<FileSize>" Then
                    strCurItem_FileSize = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 11)
                    strCurItem_FileSize = Microsoft.VisualBasic.Right(strCurItem_FileSize, Len(strCurItem_FileSize) - 10)
                End If

                strLine = Trim(LineInput(F))
                If Microsoft.VisualBasic.Left(strLine, 11) = "<ID3TagVer>" Then
                    strCurItem_ID3TagVer = Microsoft.VisualBasic.Left(strLine, Len(strLine) - 12)
                    strCurItem_ID3TagVer = Microsoft.VisualBasic.Right(strCurItem_ID3TagVer, Len(strCurItem_ID3TagVer) - 11)
                End If

                ' RelativePath records become group header rows. Every other ItemType value is
                ' treated as a file entry.
                If strCurItem_ItemType = "RelativePath" Then

                    strData(0) = strCurItem_RelPathGroup
                    strData(1) = "RelativePath"
                    strData(2) = strCurItem_FullFileName
                    ' Header rows show no status. The group name is placed in slot 4 as well, so
                    ' it appears in the file-name column.
                    strData(3) = ""
                    strData(4) = strCurItem_RelPathGroup
                    strData(5) = strCurItem_TagArtist
                    strData(6) = strCurItem_TagAlbum
                    strData(7) = strCurItem_TagTrackNum
                    strData(8) = strCurItem_TagTitle
                    strData(9) = strCurItem_Duration
                    strData(10) = strCurItem_TagYear
                    strData(11) = strCurItem_TagGenre
                    strData(12) = strCurItem_TagV2Genre
                    strData(13) = strCurItem_BitRate
                    strData(14) = strCurItem_Frequency
                    strData(15) = strCurItem_Mode
                    strData(16) = strCurItem_FileDate
                    strData(17) = strCurItem_FileSize
                    strData(18) = strCurItem_ID3TagVer


                    ''Add new ListViewItem
                    Dim litem As New ListViewItem

                    ''Add First Item
                    litem.Text = strData(colRelPathGroup.Index)
                    ''Add SubItems
                    litem.UseItemStyleForSubItems = False
                    ' Adds slots 1 to 18 as subitems in order. Each new subitem is the last in the
                    ' collection, which is why Count - 1 addresses it for the grey background.
                    For b = 1 To strData.Length - 1

                        litem.SubItems.Add(strData(b))
                        litem.SubItems(litem.SubItems.Count - 1).BackColor = Color.LightGray

                    Next
                    ' Uses the column's Index, its position in the Columns collection, to pick the
                    ' subitem holding the group name, and shows it in bold Verdana 10.
                    litem.SubItems(colFileName.Index).Font = New Font("Verdana", 10, FontStyle.Bold)


                    ''Add Item to List
                    ListViewPlayList.Items.Add(litem)
                    lngFileCount = lngFileCount + 1

                    ' Header rows count toward the progress value and the final loaded total just
                    ' like file rows.
                    ProgressBarMainForm.Value = lngFileCount

                Else

                    strData(0) = strCurItem_RelPathGroup
                    strData(1) = strCurItem_ItemType
                    strData(2) = strCurItem_FullFileName
                    strData(3) = strCurItem_Status
                    strData(4) = strCurItem_FileName
                    Dim bFileExists As Boolean = False
                    ' Existence is checked against the stored full path when the list loads. A
                    ' file absent now is shown as Missing, while an existing file keeps its saved
                    ' status.
                    Dim fx As FileInfo = New FileInfo(strCurItem_FullFileName)
                    bFileExists = fx.Exists
                    ''check to see if file exists
                    If bFileExists = False Then
                        strData(3) = "Missing"
                    Else
                        strData(3) = strCurItem_Status
                    End If

                    strData(5) = strCurItem_TagArtist
                    strData(6) = strCurItem_TagAlbum
                    strData(7) = strCurItem_TagTrackNum
                    strData(8) = strCurItem_TagTitle
                    strData(9) = strCurItem_Duration
                    strData(10) = strCurItem_TagYear
                    strData(11) = strCurItem_TagGenre
                    strData(12) = strCurItem_TagV2Genre
                    strData(13) = strCurItem_BitRate
                    strData(14) = strCurItem_Frequency
                    strData(15) = strCurItem_Mode
                    strData(16) = strCurItem_FileDate
                    strData(17) = strCurItem_FileSize
                    strData(18) = strCurItem_ID3TagVer

                    ' File rows go through the shared AddRowToListView helper with black text.
                    ' Header rows above are built directly.
                    GlobalFunctions.AddRowToListView(ListViewPlayList, strData, Color.Black)
                    ' Striping uses the total row count, including header rows. The row just added
                    ' gets a white background only at an even position (2, 4, 6…), and odd
                    ' positions keep whatever the helper set.
                    If ListViewPlayList.Items.Count Mod 2 = 0 Then
                        ListViewPlayList.Items.Item(ListViewPlayList.Items.Count - 1).BackColor = Color.White
                    End If
                    lngFileCount = lngFileCount + 1

                    ProgressBarMainForm.Value = lngFileCount

                End If
                ' Consumes the line after the ID3TagVer field, expected to be the record's closing
                ' tag, before the loop looks for the next <FileList>.
                strLine = Trim(LineInput(F))
            End If
            ' Runs once per line read, so the progress bar repaints and the window keeps handling
            ' input while a long list loads.
            Windows.Forms.Application.DoEvents()

        End While

        Finally
        ' Runs on both normal completion and exceptions. The file is closed first, then the user's
        ' column order, list updates, progress bar and cursor are restored.
        FileClose(F)

        colRelPathGroup.DisplayIndex = lngCurDispIndex_RelPathGroup
        colItemType.DisplayIndex = lngCurDispIndex_ItemType
        colFullFileName.DisplayIndex = lngCurDispIndex_FullFileName
        colStatus.DisplayIndex = lngCurDispIndex_Status
        colFileName.DisplayIndex = lngCurDispIndex_FileName
        colTagArtist.DisplayIndex = lngCurDispIndex_TagArtist
        colTagAlbum.DisplayIndex = lngCurDispIndex_TagAlbum
        colTagTrackNum.DisplayIndex = lngCurDispIndex_TagTrackNum
        colTagTitle.DisplayIndex = lngCurDispIndex_TagTitle
        colDuration.DisplayIndex = lngCurDispIndex_Duration
        colTagYear.DisplayIndex = lngCurDispIndex_TagYear
        colTagGenre.DisplayIndex = lngCurDispIndex_TagGenre
        colTagV2Genre.DisplayIndex = lngCurDispIndex_TagV2Genre
        colBitRate.DisplayIndex = lngCurDispIndex_BitRate
        colFrequency.DisplayIndex = lngCurDispIndex_Frequency
        colMode.DisplayIndex = lngCurDispIndex_Mode
        colFileDate.DisplayIndex = lngCurDispIndex_FileDate
        colFileSize.DisplayIndex = lngCurDispIndex_FileSize
        colID3TagVer.DisplayIndex = lngCurDispIndex_ID3TagVer

        ' Skipped when a failure happened before BeginUpdate, so EndUpdate is never called without
        ' a matching BeginUpdate.
        If bListUpdating Then ListViewPlayList.EndUpdate()
        ProgressBarMainForm.Value = 0
        ProgressBarMainForm.Visible = False
        Me.Cursor = Cursors.Arrow
        End Try
        ' Str puts a leading space before a non-negative number, so 12 becomes " 12". The message
        ' reports rows added, headers included, not the ItemCount read from the file.
        Me.statMainForm.Text = Str(lngFileCount) & " Items were loaded."


        ' Reached only when the whole file was read without an exception.
        Return True
    End Function

#End Region

End Class
