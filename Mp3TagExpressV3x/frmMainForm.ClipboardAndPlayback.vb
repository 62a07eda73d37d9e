' Provides the main form's batch tag edits, clipboard copy and paste of tags, list clearing and
' selection, playlist export and BASS playback helpers. Each batch edit (title, genre, paste)
' follows the same path: check for a selection, show a wait cursor, walk the selected rows whose
' type is "File", snapshot each with AddUndoItem before changing its cells and marking it
' "Modified", then pass the batch size to PushUndoElementsQty when booFileListDirtyFlag is set and
' restore the cursor. These edits change only list view text and the dirty flag; nothing here
' writes tags to disk. Playback depends on GlbAppVars.GlbIsBassInitialized, which
' InitBassAudioLibrary sets and UnloadBassLibrary checks, and on the play button's caption as its
' play or pause state.
#Region " Imports "

Imports System.IO


Imports libDeviceController
Imports Un4seen.Bass
Imports TagLib
Imports TagLib.Id3v2


#End Region

Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form
#Region " Declarations "


#Region "Controls Declaration"

#End Region


#Region "Application Level variables"

#End Region


#End Region

#Region " Methods "

#Region " Change Title to lookup "

    ''' <summary>
    ''' Applies one title, typed in the override dialog, to the selected file rows. The dialog is
    ''' seeded with the first selected row's current title, and nothing changes unless the dialog
    ''' reports booActionSave.
    ''' </summary>
    Private Sub ChangeTitle()

    'Change the title of a song file based on the info located in a text file.

    'Check if any files are selected from the list for this.
    If ListViewPlayList.SelectedItems.Count = 0 Then
        MsgBox("Select some files before using this feature.")
        Exit Sub
    End If

    Dim colunknownnumber As New Collection
    Dim clistviewitem As Object
    Dim srttitle As String = ""

    'Display the frmOverRideTags to get some user options.
    Dim dlgOverRideTags As New frmOverRideTags()
    dlgOverRideTags.strTagType = "Title"
    dlgOverRideTags.strOldTagValue = ListViewPlayList.SelectedItems(0).SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text
    dlgOverRideTags.ShowDialog()

    If dlgOverRideTags.booActionSave Then

        Dim strFileList As String = ""

        ' DoEvents lets the status text and wait cursor show before the loop starts, and the
        ' DoEvents inside the loop keeps the form repainting during long selections.
        statMainForm.Text = "Please wait..."
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        Dim intItemIterator As Integer = 0

        For Each clistviewitem In ListViewPlayList.SelectedItems

            ' Rows whose type is not "File" are skipped, and so is every row when the new value is
            ' empty, so a blank entry changes nothing and takes no undo snapshot.
            If clistviewitem.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" AndAlso dlgOverRideTags.strNewTagValue.Length > 0 Then
                intItemIterator += 1
                ' The snapshot is taken before the cells change, so the row's previous values are
                ' what gets stored.
                AddUndoItem(clistviewitem)


                    ' Only the list view cell is updated, with the value trimmed; for example "
                    ' Intro " becomes "Intro".
                    clistviewitem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text() = (Trim(dlgOverRideTags.strNewTagValue))

                    clistviewitem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text() = "Modified"

                    booFileListDirtyFlag = True


            End If

            Application.DoEvents()

        Next clistviewitem

        ' intItemIterator counts the snapshots taken in this batch; three selected files plus one
        ' non-file row give 3, matching the AddUndoItem calls above.
        If booFileListDirtyFlag Then PushUndoElementsQty(intItemIterator)

        statMainForm.Text = ""
        Me.Cursor = Cursors.Arrow
        Application.DoEvents()


    End If

    colunknownnumber = Nothing

End Sub

#End Region

#Region " Change Genre to lookup "
    ''' <summary>
    ''' Edits the V1 genre column and the V2 genre column independently from the override genre
    ''' dialog, which is seeded with both genre values of the first selected row.
    ''' </summary>
    Private Sub ChangeGenre()

        'Change only the genre of a song file based on the info located in a text file.

        'Check if any files are selected from the list for this.
        If ListViewPlayList.SelectedItems.Count = 0 Then
            MsgBox("Select some files before using this feature.")
            Exit Sub
        End If

        Dim dlgOverRideGenre As New frmOverRideGenre()
        Dim listviewitem As Object
        Dim intItemIterator As Integer

        'Display the overridegenre form to get some user options.
        dlgOverRideGenre.strOldTagValue = ListViewPlayList.SelectedItems(0).SubItems(GetListViewColIdx(ListViewPlayList, "colTagGenre")).Text
        dlgOverRideGenre.strOldV2TagValue = ListViewPlayList.SelectedItems(0).SubItems(GetListViewColIdx(ListViewPlayList, "colTagV2Genre")).Text

        dlgOverRideGenre.ShowDialog()

        Application.DoEvents()

        If dlgOverRideGenre.booActionSave Then

            Dim strFileList As String = ""

            statMainForm.Text = "Please wait..."
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            intItemIterator = 0

            For Each listviewitem In ListViewPlayList.SelectedItems

                If listviewitem.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" Then

                    intItemIterator += 1
                    AddUndoItem(listviewitem)


                    ' An empty new value leaves that column as it was, but the row is still
                    ' snapshotted and marked Modified, so entering only a V2 genre keeps each
                    ' row's V1 genre.
                    If dlgOverRideGenre.strNewTagValue.Length > 0 Then _
                        listviewitem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagGenre")).Text() = (Trim(dlgOverRideGenre.strNewTagValue))

                    If dlgOverRideGenre.strNewV2TagValue.Length > 0 Then _
                        listviewitem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagV2Genre")).Text() = (Trim(dlgOverRideGenre.strNewV2TagValue))


                    listviewitem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text() = "Modified"

                    booFileListDirtyFlag = True

                End If

                Application.DoEvents()

            Next listviewitem

            If booFileListDirtyFlag Then PushUndoElementsQty(intItemIterator)

            statMainForm.Text = ""
            Me.Cursor = Cursors.Arrow
            Application.DoEvents()

        End If


    End Sub

#End Region

#Region " Clear File List "
    ''' <summary>
    ''' Empties the list view and returns undo history, the dirty flag and the hint bar to their
    ''' starting state.
    ''' </summary>
    Private Sub ClearFileList()

        'Clear Filelist and Listview to start from scratch.

        If ListViewPlayList.Items.Count = 0 Then

            MsgBox("The list is empty, there is nothing to clear.")

            Exit Sub

        End If

        statMainForm.Text = "Clearing list..."
        Cursor = Cursors.WaitCursor
        ' booIsRemovingItemsFromList stays True only while the rows are being removed.
        booIsRemovingItemsFromList = True

        ' BeginUpdate and EndUpdate suspend repainting around the removal loop.
        ListViewPlayList.BeginUpdate()


        'Remove all elements in a loop from the listview.
        For iIterator As Integer = 0 To ListViewPlayList.Items.Count - 1
            ListViewPlayList.Items(0).Remove()
            Application.DoEvents()
        Next iIterator

        ListViewPlayList.EndUpdate()

        ' With the rows gone, both undo stacks are emptied, the matching menu items are disabled
        ' and the dirty flag is reset.
        stackUndoElements.Clear()
        stackUndo.Clear()

        mnuItmEditUndoEdit.Enabled = False
        mnuItmOptionsClearUndoHistory.Enabled = False
        booFileListDirtyFlag = False

        booIsRemovingItemsFromList = False
        Cursor = Cursors.Arrow
        Application.DoEvents()

        ' Both hint pointers go back to 1 and the tip bar shows that entry of
        ' arrStrHintBarHelpText.
        iHintBarHelpPtr = 1
        iHintBarHelpHintPtr = 1
        txtTipBar.Text = arrStrHintBarHelpText(iHintBarHelpPtr, iHintBarHelpHintPtr)

        statMainForm.Text = ""
        Application.DoEvents()

    End Sub

#End Region

#Region " Select all files "
    ''' <summary>
    ''' Adds each "File" row to the selection; other rows keep whatever selection state they already
    ''' had.
    ''' </summary>
    Private Sub SelectAllFilesInFileList()

        statMainForm.Text = "Please wait..."
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        Dim litem As New ListViewItem


        If ListViewPlayList.Items.Count > 0 Then

            For Each litem In ListViewPlayList.Items


                ' Here the column index comes from colItemType.Index rather than from
                ' GetListViewColIdx.
                If litem.SubItems(colItemType.Index).Text = "File" Then

                    litem.Selected = True

                End If

                Application.DoEvents()

            Next litem

        End If

        Me.Cursor = Cursors.Arrow
        statMainForm.Text = ""
        Application.DoEvents()

    End Sub
#End Region

#Region " Copy / Paste functions "
    ''' <summary>
    ''' Copies one tag of the first selected row to the clipboard as trimmed text; strTagType picks
    ''' the column, with "V1Genre" and "V2Genre" choosing the two genre columns. Nothing is copied
    ''' if that row is not a file or the tag type matches no case.
    ''' </summary>
    Private Function CopyTagToClipBoard(ByVal strTagType As String) As Integer

        'Exit this sub if no files are loaded.
        If ListViewPlayList.SelectedItems.Count = 0 Then
            MsgBox("The list is empty, add some files.")
            Exit Function
        End If

        If ListViewPlayList.SelectedItems(0).SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text() <> "File" Then Exit Function


        Select Case strTagType
            Case "Artist"
                Clipboard.SetDataObject(Trim(ListViewPlayList.SelectedItems(0).SubItems(GetListViewColIdx(ListViewPlayList, "colTagArtist")).Text))
            Case "Album"
                Clipboard.SetDataObject(Trim(ListViewPlayList.SelectedItems(0).SubItems(GetListViewColIdx(ListViewPlayList, "colTagAlbum")).Text))
            Case "Title"
                Clipboard.SetDataObject(Trim(ListViewPlayList.SelectedItems(0).SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text))
            Case "Year"
                Clipboard.SetDataObject(Trim(ListViewPlayList.SelectedItems(0).SubItems(GetListViewColIdx(ListViewPlayList, "colTagYear")).Text))
            Case "V1Genre"
                Clipboard.SetDataObject(Trim(ListViewPlayList.SelectedItems(0).SubItems(GetListViewColIdx(ListViewPlayList, "colTagGenre")).Text))
            Case "V2Genre"
                Clipboard.SetDataObject(Trim(ListViewPlayList.SelectedItems(0).SubItems(GetListViewColIdx(ListViewPlayList, "colTagV2Genre")).Text))

        End Select

    End Function

    ''' <summary>
    ''' Pastes clipboard text into one tag column of the selected file rows and returns how many
    ''' rows it changed.
    ''' </summary>
    Private Function PasteClipBoardToTag(ByVal strTagType As String) As Integer

        'Exit this sub if no files are loaded.
        If ListViewPlayList.SelectedItems.Count = 0 Then
            MsgBox("The list is empty, add some files.")
            Exit Function
        End If


        Dim litem As Object
        Dim intItemsChangedCount As Integer = 0
        ' GetData("Text") gives Nothing when the clipboard holds no text, which ends the paste
        ' with 0 before the cursor changes.
        Dim strClipBoardData As String = CType(Clipboard.GetData("Text"), String)
        If strClipBoardData Is Nothing Then Return 0
        ' Text containing '|' becomes a list of values handed out one per file in selection order;
        ' text without it yields a one-element array whose value goes to each file.
        Dim strClipBoardArray() As String = strClipBoardData.Split("|"c)
        Dim istrClipBoardArrayPtr As Integer = 0
        Dim intItemIterator As Integer

        statMainForm.Text = "Please wait..."
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        intItemIterator = 0
        For Each litem In ListViewPlayList.SelectedItems
            ' With several values, rows after the last value are skipped: for "A|B" and three
            ' selected files, the first gets A, the second B, and the third is left unchanged and
            ' not snapshotted.
            If litem.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" AndAlso (strClipBoardArray.Length = 1 OrElse istrClipBoardArrayPtr < strClipBoardArray.Length) Then

                intItemIterator += 1
                AddUndoItem(litem)

                If strClipBoardArray.Length = 1 Then

                    strClipBoardData = strClipBoardArray(0)

                ElseIf strClipBoardArray.Length > 1 Then

                    strClipBoardData = strClipBoardArray(istrClipBoardArrayPtr)
                    istrClipBoardArrayPtr += 1

                End If

                ' Unlike copying, pasting uses a single "Genre" case that writes the same value to
                ' both the V1 and V2 genre columns.
                Select Case strTagType
                    Case "Artist"

                        litem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagArtist")).Text() = (Trim(strClipBoardData))

                    Case "Album"

                        litem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagAlbum")).Text() = (Trim(strClipBoardData))

                    Case "Title"

                        litem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text() = (Trim(strClipBoardData))

                    Case "Year"

                        litem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagYear")).Text() = (Trim(strClipBoardData))

                    Case "Genre"

                        litem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagGenre")).Text() = (Trim(strClipBoardData))
                        litem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagV2Genre")).Text() = (Trim(strClipBoardData))

                End Select

                litem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text() = "Modified"

                booFileListDirtyFlag = True
                intItemsChangedCount += 1

            End If

            Application.DoEvents()

        Next litem

        ' intItemIterator and intItemsChangedCount rise together, so the undo batch size equals
        ' the returned count.
        If booFileListDirtyFlag Then PushUndoElementsQty(intItemIterator)

        statMainForm.Text = ""
        Me.Cursor = Cursors.Arrow
        Application.DoEvents()

        Return intItemsChangedCount

    End Function


#End Region

    ''' <summary>
    ''' Only the first selected row is used; the loop exits right after reading its full file name.
    ''' </summary>
    Private Sub CallLaunchWindowsExplorer()

        'Exit this sub if no files are loaded.
        If ListViewPlayList.SelectedItems.Count = 0 Then
            MsgBox("Select a file first.")
            Exit Sub
        End If

        Dim objitem As Object
        Dim strFullfilename As String = ""
        For Each objitem In ListViewPlayList.SelectedItems
            strFullfilename = objitem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text
            Exit For
        Next objitem

        LaunchWindowsExplorer(strFullfilename)

    End Sub

    ''' <summary>
    ''' Writes the full path of each "File" row, one per line, to Mp3TagExpress.m3u in the user's
    ''' Personal folder, replacing any earlier copy because the file is opened for Output, then
    ''' opens it with the program Windows associates with that file type.
    ''' </summary>
    Private Sub GeneratePlaylistForDefaultPlayer()

        If ListViewPlayList.Items.Count = 0 Then
            MsgBox("The Filelist is empty. " & vbNewLine & "Please add some files before using this feature.")
            Exit Sub
        End If

        Dim intNextFreeFilePtr As Integer = FreeFile()
        Dim iListViewPtr As Integer

        'Create a New File.
        '-----------------
        FileOpen(intNextFreeFilePtr, System.Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\Mp3TagExpress.m3u", OpenMode.Output)

        statMainForm.Text = "Generating Playlist..."
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        For iListViewPtr = 0 To ListViewPlayList.Items.Count - 1
            ' The For bound is fixed when the loop starts, so this check ends the loop if the list
            ' has shrunk during a DoEvents call.
            If iListViewPtr >= ListViewPlayList.Items.Count Then Exit For
            If ListViewPlayList.Items(iListViewPtr).SubItems(colItemType.Index).Text = "File" Then
                Print(intNextFreeFilePtr, ListViewPlayList.Items(iListViewPtr).SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text & vbNewLine)
                Application.DoEvents()
            End If
        Next iListViewPtr


        ' The file is closed before Process.Start so the launched program reads the complete
        ' playlist.
        FileClose(intNextFreeFilePtr)

        statMainForm.Text = ""
        Me.Cursor = Cursors.Arrow
        Application.DoEvents()
        Try
            Process.Start(System.Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\Mp3TagExpress.m3u")
        Catch exPRog As Exception
            ' The no-association case gets its own message. Any other launch failure shows the
            ' exception text.
            If exPRog.Message = "No application is associated with the specified file for this operation" Then
                MsgBox("The file type is either invalid or Windows doesn't recognize it.")
                Exit Sub
            Else
                MsgBox(exPRog.Message)
            End If
        End Try
    End Sub

#Region " Play / pause / Next / and other basic audio files methods "

    ''' <summary>
    ''' Releases playback only when BASS was initialized: stops and frees the stream in
    ''' BassAudioStream, then stops output and frees the library.
    ''' </summary>
    Public Sub UnloadBassLibrary()

        If GlbAppVars.GlbIsBassInitialized Then

            Dim iStopResult As Integer = CInt(Bass.BASS_ChannelStop(BassAudioStream))

            Bass.BASS_StreamFree(BassAudioStream)

            Bass.BASS_Stop()

            Bass.BASS_Free()

        End If

    End Sub
    ''' <summary>
    ''' Stops the given channel and frees its stream handle; the library itself stays initialized.
    ''' </summary>
    Public Sub BassStreamStop(ByVal strmAudioStream As Integer)

        Dim iStopResult As Integer = CInt(Bass.BASS_ChannelStop(strmAudioStream))

        Bass.BASS_StreamFree(strmAudioStream)

    End Sub
    ''' <summary>
    ''' Maps a BASS error code to a message string; codes not listed, 0 among them, return an empty
    ''' string.
    ''' </summary>
    Public Function GetBassErrorCode(ByVal iErrorCode As Integer) As String

        'Get the Error code and display a corresponding message.
        'Error string copied verbatim from BASS.TXT

        Dim strErrorMessage As String = ""

        Select Case iErrorCode

            Case -1
                Return "Unknown error!"
            Case 1
                Return "Memory error!"
            Case 2
                Return "Can't open the file!"
            Case 3
                Return "Can't find a free sound driver!"
            Case 4
                Return "The sample buffer was lost!"
            Case 5
                Return "Invalid handle!"
            Case 6
                Return "Unsupported sample format!"
            Case 7
                Return "Invalid playback position!"
            Case 8
                Return "BASS_Init has not been successfully called!"
            Case 9
                Return "BASS_Start has not been successfully called!"
            Case 14
                Return "Already initialized/paused/whatever!"
            Case 16
                Return "Not paused!"
            Case 18
                Return "Can''t get a free channel!"
            Case 19
                Return "An illegal type was specified!"
            Case 20
                Return "An illegal parameter was specified!"
            Case 21
                Return "No 3D support!"
            Case 22
                Return "No EAX support!"
            Case 23
                Return "Illegal device number!"
            Case 24
                Return "Not playing!"
            Case 25
                Return "Illegal sample rate!"
            Case 27
                Return "The stream is not a file stream!"
            Case 29
                Return "No hardware voices available!"
            Case 31
                Return "The MOD music has no sequence data!"
            Case 32
                Return "No internet connection could be opened!"
            Case 33
                Return "Couldn''t create the file!"
            Case 34
                Return "Effects are not enabled!"
            Case 35
                Return "The channel is playing!"
            Case 37
                Return "Requested data is not available!"
            Case 38
                Return "The channel is a decoding channel!"
            Case 39
                Return "A sufficient DirectX version is not installed!"
            Case 40
                Return "Connection timedout!"
            Case 41
                Return "Unsupported file format!"
            Case 42
                Return "Unavailable speaker!"
            Case Else
                Return strErrorMessage
        End Select
    End Function
    ''' <summary>
    ''' Initializes BASS on device 1 at 44100 Hz with default flags; only on success is
    ''' GlbAppVars.GlbIsBassInitialized set, which UnloadBassLibrary and the play button's failure
    ''' message depend on.
    ''' </summary>
    Private Function InitBassAudioLibrary() As Boolean

        If Not Bass.BASS_Init(1, 44100, BASSInit.BASS_DEVICE_DEFAULT, 0, Nothing) Then

            Return False

        End If

        GlbAppVars.GlbIsBassInitialized = True
        Return True

    End Function
    ''' <summary>
    ''' The button caption doubles as playback state: any caption other than "Play" means a file is
    ''' playing, so the click pauses it instead.
    ''' </summary>
    Private Sub btnPlayFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPlayFile.Click

        If ListViewPlayList.Items.Count = 0 Then Exit Sub
        If btnPlayFile.Text <> "Play" Then
            PauseAudioFile()
            ListViewPlayList.Focus()
            Exit Sub
        End If

        ' Playback uses the focused row, not the selection, and starts only when that row is a
        ' file.
        If ListViewPlayList.FocusedItem Is Nothing Then Exit Sub

        If ListViewPlayList.FocusedItem.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" Then

            ' In loop mode playback starts at iPlayFileLoopStart and neither the result nor the
            ' caption is checked; otherwise it starts at 0 and the caption becomes "Pause" only on
            ' success.
            If chkLoopAudio.Checked Then

                PlayAudioFile(ListViewPlayList.FocusedItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text, iPlayFileLoopStart)
            Else
                If PlayAudioFile(ListViewPlayList.FocusedItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text, 0) Then
                    btnPlayFile.Text = "Pause"
                Else
                    ' A failure while BASS is initialized is reported with the file name;
                    ' otherwise the message points to the machine's audio setup.
                    If GlbAppVars.GlbIsBassInitialized Then
                        statMainForm.Text = "Problem Playing: " & ListViewPlayList.FocusedItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text
                    Else
                        statMainForm.Text = "Audio Playback could not be initialized on this machine. Check your Audio settings."
                    End If
                    btnPlayFile.Text = "Play"
                End If

            End If

        End If
        ListViewPlayList.Focus()

    End Sub

#End Region

#End Region

#Region " Events "

#End Region

End Class

'------------------------- END OF FILE -------------------------
