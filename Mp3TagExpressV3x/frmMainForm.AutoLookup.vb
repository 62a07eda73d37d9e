#Region " Imports "

Imports Un4seen.Bass
Imports System.IO

#End Region

Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region


#Region " Declarations "

    'Undo Stack

    'select all files in FileWindow flag

    ' MusicIP lookup flags and values


#End Region

#Region " Menu Code "

    ' Using the built in MusicIP Genpuid.exe command line utility

    Private Sub mnuAutoLookupTagsForList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoLookupTagsForList.Click

        ' Lookup online data based on Track contents using the MusicIP software
        ' http://musicip.com/library/c-genpuid.jsp.
        ' We parse that result only at this time

        Dim objItem As System.Object
        Dim strTrackName As String
        Dim strStatusMsg As String
        Dim intLoopIndex As Integer
        Dim booFoundTrack As Boolean
        Dim strStatus As String
        Dim strFilePath As String
        Dim strExtension As String
        Dim objCurrentSongInfo As Collection
        Dim exError As Exception
        Dim intProgressUpdateCount As Integer

        ' The colour is restored after the Try, so it is reset even when the lookup throws.
        Dim colOrigBackColor As Color

        If ListViewPlayList.Items.Count = 0 Then
            MsgBox("Add some files before using this feature.")
            Exit Sub
        End If

        ' When the advisory preference is off, the lookup starts without any prompt.
        If GlbAppVars.structPreferences.booAdviseMusicIP Then
            If AdviseMusicIPLookup(False) = False Then
                Exit Sub
            End If
        End If


        ' This stays True for the whole run, including the DoEvents calls, and is cleared only at
        ' the end.
        m_booIsMusicIPLookingUpTracks = True
        m_booCancelMusicIPLookingUpTracks = False

        intProgressUpdateCount = 0
        strFilePath = ""
        strTrackName = ""
        intLoopIndex = 0

        statMainForm.Text = "Looking up " & ListViewPlayList.Items.Count.ToString & " items, please wait..."
        Cursor = Cursors.WaitCursor

        ProgressBarMainForm.Maximum = ListViewPlayList.Items.Count
        ProgressBarMainForm.Value = 0
        ProgressBarMainForm.Visible = True

        Application.DoEvents()

        booFoundTrack = False

        ' objItem is declared as Object, so SubItems and BackColor are resolved at run time.
        For Each objItem In ListViewPlayList.Items

            booFoundTrack = False

            ' Only rows typed "File" are looked up. Other rows are skipped but still advance the
            ' progress bar.
            If objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text = "File" Then
                ' Get the Track Filename
                strFilePath = objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text

                ' Get the filepath
                strExtension = GetFilePath(objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text)

                ' Get the pure filename not including the extension
                strTrackName = objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text

                ' Save the original background color to restore each row after processing
                colOrigBackColor = objItem.BackColor

                ' This status is saved so it can be restored if the run is cancelled while this
                ' file is being looked up.
                strStatus = objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text

                Try
                    ' Cancel is only checked here, before this row's status and colour change, so
                    ' jumping to EndMusicIPLookup leaves this row and all later rows untouched.
                    If m_booCancelMusicIPLookingUpTracks Then GoTo EndMusicIPLookup
                    'Status Bar
                    statMainForm.Text = "Looking up: " & objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text & " ..."

                    objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Looking up..."

                    ' Highlight this files list entry to show it is being processed
                    objItem.BackColor = Color.PaleTurquoise

                    ' DoEvents repaints the highlighted row and lets queued input, such as the Esc
                    ' cancel, run before the tool blocks this loop.
                    Application.DoEvents()

                    'call instance of lookup function - Using the MusicIP Genpuid utility
                    ShellandWait(GlbVars.GlbAppExecutionPath & "\GenPUID\genpuid.exe", ("""" & strFilePath & """"))

                    ' This adds a fixed second per file on top of the tool's own run time, so it
                    ' counts directly in the time taken by long lists.
                    Threading.Thread.Sleep(1000)

                    ' Parse the MusicIP Genpuid result
                    objCurrentSongInfo = ReadTrackXML(strFilePath)

                    ' Was some data returned?
                    If Not objCurrentSongInfo Is Nothing Then

                        ' Len of an empty or Nothing value is 0, so a column is only overwritten
                        ' when the result has a value and existing tags are kept otherwise. Any
                        ' one filled column marks the row "Modified".
                        If Len(objCurrentSongInfo.Item(1)) > 0 Then
                            objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text = objCurrentSongInfo.Item(1)

                            booFoundTrack = True
                        End If
                        If Len(objCurrentSongInfo.Item(2)) > 0 Then
                            objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagArtist")).Text = objCurrentSongInfo.Item(2)

                            booFoundTrack = True
                        End If
                        If Len(objCurrentSongInfo.Item(3)) > 0 Then
                            objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagAlbum")).Text = objCurrentSongInfo.Item(3)

                            booFoundTrack = True
                        End If
                        If Len(objCurrentSongInfo.Item(4)) > 0 Then
                            objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTrackNum")).Text = objCurrentSongInfo.Item(4)

                            booFoundTrack = True
                        End If
                        If Len(objCurrentSongInfo.Item(5)) > 0 Then
                            objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagYear")).Text = objCurrentSongInfo.Item(5)

                            booFoundTrack = True
                        End If
                        If Len(objCurrentSongInfo.Item(6)) > 0 Then
                            objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagGenre")).Text = objCurrentSongInfo.Item(6)

                            booFoundTrack = True
                        End If
                        If booFoundTrack Then
                            objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Modified"

                        Else
                            objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Unchanged"
                        End If
                    Else
                        ' Nothing comes back when the XML file is missing or unreadable. An XML
                        ' with every field empty gives "Unchanged" instead.
                        objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Not Found"
                    End If
                Catch exError
                    If Not m_booCancelMusicIPLookingUpTracks Then
                        MsgBox("Error Getting Track Info: " & strTrackName & vbCrLf & exError.Message)
                        objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Error"
                    End If
                End Try

                ' Set the original backgroundcolor of the row
                objItem.BackColor = colOrigBackColor

                ' If lookup cancelled set the status text back to the original status
                If m_booCancelMusicIPLookingUpTracks Then
                    objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = strStatus
                End If

            End If ' Is this a file entry

            intLoopIndex += 1

            ' Non-file rows are counted too, so the value ends exactly at Maximum, which was set
            ' to Items.Count.
            ProgressBarMainForm.Value = intLoopIndex
            Application.DoEvents()
        Next

EndMusicIPLookup:
        ProgressBarMainForm.Visible = False

        If m_booCancelMusicIPLookingUpTracks Then
            statMainForm.Text = "Online Lookup cancelled."

            ' The flag is cleared here and again at the start of a run, so a cancel never carries
            ' over into the next lookup.
            m_booCancelMusicIPLookingUpTracks = False
        Else
            statMainForm.Text = "Finished looking up tags for files."
        End If

        Cursor = Cursors.Arrow

        Application.DoEvents()

        m_booIsMusicIPLookingUpTracks = False

    End Sub

    ' Execute the Musicip Genpuid.exe command line utility and wait for it to finish
    Public Sub ShellandWait(ByVal ProcessPath As String, ByVal strTrackName As String)
        Try
            objMusicIPProcess = New Process()
            objMusicIPProcess.StartInfo.FileName = ProcessPath

            ' Set -xml filename to the same filename as the audio file. This makes it easier to manage when reading the XML file results
            objMusicIPProcess.StartInfo.Arguments = GlbAppVars.structPreferences.strMusicIPKey & " -ext=mb " & _
            "-nopuid -threads=10 -xml=" & strTrackName & ".xml " & strTrackName

            objMusicIPProcess.StartInfo.UseShellExecute = True
            objMusicIPProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            objMusicIPProcess.Start()
            ' The tool is polled once a second while DoEvents keeps the form responsive. Each file
            ' can therefore wait up to one extra second after the tool exits.
            While Not objMusicIPProcess.HasExited
                Application.DoEvents()

                Threading.Thread.Sleep(1000)
            End While
        Catch ex As Exception
            ' Pass the error on so the caller can report it
            Throw
        Finally
            ' The field refers to the running tool only while this method runs and is Nothing
            ' afterwards.
            objMusicIPProcess.Close()
            objMusicIPProcess.Dispose()
            objMusicIPProcess = Nothing
        End Try
    End Sub

    ' Parse the XML result file into a Collection
    Private Function ReadTrackXML(ByVal strFileName As String) As Collection
        Dim colTrackData As New Collection
        Dim objDataSet As DataSet
        Dim stringTrackTitle As String
        Dim stringTrackYear As String
        Dim stringTrackTitleID As String
        Dim stringTrackArtist As String
        Dim stringTrackGenre As String
        Dim stringTrackNumber As String
        Dim stringTrackReleaseID As String
        Dim stringTrackAlbum As String = ""
        Dim strTrackArtistName As String = ""
        Dim exTrackID3 As Exception

        stringTrackGenre = ""
        stringTrackArtist = ""
        stringTrackTitleID = ""
        stringTrackTitle = ""
        stringTrackYear = ""
        stringTrackNumber = ""
        stringTrackReleaseID = ""


        ' LoadDataSetFromXML deletes the XML after a successful read, so each lookup only sees the
        ' result written for this run. On a read failure it returns Nothing and leaves the file in
        ' place.
        objDataSet = LoadDataSetFromXML(strFileName & ".xml")

        'There was an error with data set so don't continue
        If objDataSet Is Nothing Then
            Return Nothing
        End If

        'file get title
        Dim tblTrack As DataTable
        ' Each table is read in its own Try. A missing table makes Tables(name) return Nothing and
        ' an empty table has no Rows(0), so only that field ends up empty.
        Try
            tblTrack = objDataSet.Tables("track")

            ' Only the first row is used, and columns are read by position as the DataSet inferred
            ' them from the XML.
            stringTrackTitleID = tblTrack.Rows(0).Item(0)
            strTrackArtistName = tblTrack.Rows(0).Item(2)

            ' When column 2 equals the audio path it is blanked, and the title is taken from
            ' column 3 instead of column 4.
            If strTrackArtistName = strFileName Then
                strTrackArtistName = ""
                stringTrackTitle = tblTrack.Rows(0).Item(3)
            Else
                stringTrackTitle = tblTrack.Rows(0).Item(4)
            End If
        Catch
            stringTrackTitleID = ""
            strTrackArtistName = ""
            strFileName = ""
            stringTrackTitle = ""
        End Try


        ' Get the Track Artist Info
        Try
            Dim tblArtist As DataTable
            tblArtist = objDataSet.Tables("artist")

            stringTrackArtist = tblArtist.Rows(0).Item(0)
        Catch exTrackID3
            stringTrackArtist = ""
        End Try

        ' Get the Track Release Info - Album name and year
        Try
            Dim tblRelease As DataTable
            tblRelease = objDataSet.Tables("release")

            stringTrackReleaseID = tblRelease.Rows(0).Item(0)
            stringTrackAlbum = tblRelease.Rows(0).Item(1)
            stringTrackYear = tblRelease.Rows(0).Item(2)
        Catch exTrackID3
            stringTrackReleaseID = ""
            stringTrackAlbum = ""
            stringTrackYear = ""
        End Try

        ' Get the Track number - this may exist if the audio file was tagged by the EAC (Exact AudioCopy ripping tool)
        Dim tblTrackList As DataTable
        Dim strTrackNumberCheck As String

        ' Read the track number from the track-list table
        Try
            ' An absent track-list table is checked for here, so a missing table gives an empty
            ' track number without relying on the exception.
            If objDataSet.Tables("track-list") IsNot Nothing Then
                tblTrackList = objDataSet.Tables("track-list")
                strTrackNumberCheck = tblTrackList.Rows(0).Item(0)

                ' Make sure the track number field is not empty
                If Len(strTrackNumberCheck) > 0 Then
                    ' The stored value is one less than the track number shown, so "4" becomes
                    ' "5". A value that is not numeric makes CInt throw, and the Catch leaves the
                    ' track number empty.
                    stringTrackNumber = (CInt(tblTrackList.Rows(0).Item(0)) + 1).ToString
                Else
                    stringTrackNumber = ""
                End If
            Else
                stringTrackNumber = ""
            End If
        Catch exTrackID3
            stringTrackNumber = ""
        End Try

        Dim tblGenre As DataTable
        ' Read the genre from the genre table
        Try
            tblGenre = objDataSet.Tables("genre")
            stringTrackGenre = tblGenre.Rows(0).Item(0)
        Catch exTrackID3
            stringTrackGenre = ""
        End Try

        ' A "0" artist name is treated as no value, the same way as the track number below.
        If strTrackArtistName = "0" Then
            strTrackArtistName = ""
        End If

        ' The MusicIP database returns the track number field as 0 if no track number is available
        ' So we change this to empty string to mimic the other tags which have results or show as empty strings
        If stringTrackNumber = "0" Then
            stringTrackNumber = ""
        End If

        ' Add to the result Collection object
        colTrackData.Add(stringTrackTitle)
        colTrackData.Add(stringTrackArtist)
        colTrackData.Add(stringTrackAlbum)
        colTrackData.Add(stringTrackNumber)
        colTrackData.Add(stringTrackYear)
        colTrackData.Add(stringTrackGenre)

        Return colTrackData

    End Function

    ' Load a dataset from an XML file
    Public Function LoadDataSetFromXML(ByVal strXmlFile As String) As DataSet
        Dim objDataSet As DataSet
        Dim exError As Exception

        ' Check that the file exists first otherwise crashes
        If Len(Dir(strXmlFile)) <= 0 Then
            Return Nothing
        End If

        objDataSet = New DataSet

        Try
            objDataSet.ReadXml(strXmlFile, XmlReadMode.Auto)
        Catch exError
            Return Nothing
        End Try


        ' Wrap the delete in a try catch as sometimes
        ' file is locked by a virus program (such as AVG)
        ' then file is not deleted (would get locked
        ' process and crash entire program)
        Try
            ' A failed delete is ignored. The lookup still returns the data it read.
            Kill(strXmlFile)
        Catch exError

        End Try

        Return objDataSet

    End Function


    Private Function AdviseMusicIPLookup(ByVal booSupressDontShowAgain As Boolean) As Boolean
        ' Prompt the User Before enabling this feature as this lookup can take a considerable amount of time
        ' with large lists. This should not be run in normal circumstances

        Dim confirmDialog As New dlgYesNoConfirm
        Dim dialogReturnFile As DialogResult
        dialogReturnFile = Nothing

        AdviseMusicIPLookup = False

        ' With True the dialog still shows, but without the "Don't advise me again" option.
        If booSupressDontShowAgain Then
            confirmDialog.chkDontAskAgain.Visible = False
        End If

        confirmDialog.txtConfirmText.Text = _
"Online Track lookup can take a considerable amount of time with large lists. You may want to " & _
        "run this process overnight if you are processing a large quantity of files." & vbCrLf & vbCrLf & _
        "To cancel this process while it's running, press Esc." & vbCrLf & vbCrLf & _
        "Would you like to proceed?"

        confirmDialog.Text = "Online Track Lookup Advisory"
        confirmDialog.Cancel_Button.Text = "Cancel"
        confirmDialog.chkDontAskAgain.Text = "Don't advise me again"

        confirmDialog.ShowDialog()

        If confirmDialog.DialogResult = System.Windows.Forms.DialogResult.OK Then
            AdviseMusicIPLookup = True

            ' The preference is only turned off when the user confirms with OK. Cancelling never
            ' changes it.
            If confirmDialog.chkDontAskAgain.Checked Then
                GlbAppVars.structPreferences.booAdviseMusicIP = False
            End If
        Else
            AdviseMusicIPLookup = False
        End If

    End Function
    
#End Region 'Menu Code

#Region " Options supt routines "

    Private Sub mnuFileListAppendTrackNumberToTrackTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileListAppendTrackNumberToTrackTitle.Click
        ' Append selected tracknumber to selected track title in the playlist

        FileListAppendTrackNumberToTrackTitle()
    End Sub

    'context menu
    Private Sub mnuContextAppendTrackNumberToTrackTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuContextAppendTrackNumberToTrackTitle.Click
        FileListAppendTrackNumberToTrackTitle()
    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        'selects all tracks in the playlist window
        If ListViewPlayList.Items.Count = 0 Then
            MsgBox("The filelist is empty, there is nothing to select.")
            Exit Sub
        End If

        ' Ignore SelectIndexChanged Events as they occur - otherwise UI too slow
        booIsSelectingAllItems = True

        ' Select all items by Index in rage (Select all)
        SelectAllFilesInFileList()

        'force focus on the PlayListFile box so it's highlighted
        ListViewPlayList.Focus()

        ' Do not ignore SelectIndexChanged Events
        booIsSelectingAllItems = False

    End Sub

#End Region

#Region " Buttons At Bottom Of Form "

    'Donate Button
    Private Sub mnuItmHelpDonate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItmHelpDonate.Click
        'launch a browser...
        System.Diagnostics.Process.Start(GlbAppVars.structAppProductInfo.strProductSiteURL & "\donate.html")
    End Sub

    Private Sub mnuItmHelpVisitWebsite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItmHelpVisitWebsite.Click
        'launch a browser...
        System.Diagnostics.Process.Start(GlbAppVars.structAppProductInfo.strProductSiteURL)
    End Sub

    Private Sub lblTimePosition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTimePosition.Click
        'toggles time position display (time elapsed / time remaining)
        If Not booTimeModeRemaining Then
            booTimeModeRemaining = True
        Else
            booTimeModeRemaining = False
        End If
    End Sub

    Private Sub mnuItmEditUndoEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItmEditUndoEdit.Click
        ' Undo changes to the current File in the File list
        UndoItemChanges()
    End Sub

    ' Add changed file to the UndoItem Stack
    Private Sub AddUndoItem(ByVal objItem As System.Windows.Forms.ListViewItem)
        ' stackUndo is not created here and must already exist. The stack is last-in first-out, so
        ' the newest copy is undone first.
        Dim objUndoItem As New ListViewItem

        'Make Copy of the Original Item
        objUndoItem = CType(objItem.Clone(), System.Windows.Forms.ListViewItem)

        ' Keep the row itself so that it can be rolled back into the same row, wherever it has moved
        objUndoItem.Tag = objItem

        ' Add copy to the Undo stack
        stackUndo.Push(objUndoItem)
    End Sub

#End Region

End Class
