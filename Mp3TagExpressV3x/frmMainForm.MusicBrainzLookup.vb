' Two menu handlers on the main form look up music metadata online. The first takes a folder from
' the user and uses its last path element as an artist name. It asks the MusicBrainz helper for
' that artist's albums and their tracks, and writes them as tagged text blocks to Albums.txt in
' the startup folder, pausing a second between requests. The second runs genpuid.exe on each
' selected list view file, reads the tags back with ReadTrackXML and writes non-empty values into
' the row's columns. The second handler polls a form-level cancel flag between items and uses
' DoEvents so the form keeps repainting.
Option Explicit On 

Imports System
Imports System.IO
Imports System.Threading
Imports System.Collections.ObjectModel
Imports System.Collections.Generic
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Web.HttpUtility
Imports Mp3TagExpressV3x.MusicExplorer

Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

    Private Sub mnuTestMusicBrainz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTestMusicBrainz.Click

        Dim objFolderBrowser As WinTester.FolderShell.FolderBrowser = New WinTester.FolderShell.FolderBrowser
        Dim objResult As DialogResult

        ' Set Default Path
        If Len(structPreferences.strIoLastAddItemsPath) > 0 Then
            ' This is to prevent an InvalidArgument exception for the root drive '\'
            If Len(structPreferences.strIoLastAddItemsPath) = 2 Then
                ' A two-character path such as "D:" gets a trailing backslash so it names the
                ' drive root.
                structPreferences.strIoLastAddItemsPath = structPreferences.strIoLastAddItemsPath & "\"
            End If
            ' If the remembered folder no longer exists, the dialog starts at C:\ instead.
            If Directory.Exists(structPreferences.strIoLastAddItemsPath) = False Then
                objFolderBrowser.InitialPath = "C:\"
            Else
                objFolderBrowser.InitialPath = structPreferences.strIoLastAddItemsPath
            End If
        Else
            objFolderBrowser.InitialPath = "C:\"
        End If

        objFolderBrowser.Title = "Select a Folder to Return Albums"

        objResult = objFolderBrowser.ShowDialog()
        ' Exit routine if user pressed CANCEL
        If objResult <> DialogResult.OK Then
            Exit Sub
        End If

        ' The selected folder's last element becomes the artist name for both the web search and
        ' the file header.
        Dim artistFolderName As String = GetLastFolderElementFromPath(objFolderBrowser.SelectedPath)

        statMainForm.Text = "Looking up albums for Artist: '" & artistFolderName & "'"
        Me.Cursor = Cursors.WaitCursor
        ' DoEvents lets the status text and wait cursor repaint before the blocking web calls
        ' start.
        System.Windows.Forms.Application.DoEvents()

        Dim artistId As String = MusicBrainz.FindArtistId(artistFolderName)

        Dim webAlbums As List(Of Album) = MusicBrainz.FindAlbums(artistId, artistFolderName)

        ' With no album list, the cursor is restored and the method returns before Albums.txt is
        ' opened, so the file is left untouched.
        If webAlbums Is Nothing Then
            Me.Cursor = Cursors.Arrow
            Exit Sub
        End If

        ' Grab the next available file
        Dim intFileNum As Integer = FreeFile()
        ' OpenMode.Output replaces any earlier Albums.txt on each run.
        FileOpen(intFileNum, Application.StartupPath & "\Albums.txt", OpenMode.Output, OpenAccess.Write)

        ' The file opens with a [BEGINARTIST] marker, the artist name and a blank line, followed
        ' by one block per album.
        Print(intFileNum, "[BEGINARTIST]" & vbCrLf)
        Print(intFileNum, artistFolderName & vbCrLf)
        Print(intFileNum, vbCrLf)

        For Each objAlbum As Album In webAlbums

            ' Albums without an ASIN are left out of the file.
            If objAlbum.Asin Is Nothing Then
                Continue For
            End If

            ' Albums are deduplicated by Id through albumIds. This method never clears that
            ' dictionary, so an album already added in an earlier run is skipped in later runs
            ' too.
            If albumIds.ContainsKey(objAlbum.Id) Then
                Continue For
            End If

            albumIds.Add(objAlbum.Id, objAlbum)

            ' The heading is year, dash and title, for example "1969 - Title". A Date equal to
            ' Nothing gives " - Title".
            Dim sYear As String = CStr(IIf(objAlbum.Date = Nothing, String.Empty, objAlbum.Date.Year.ToString()))

            Print(intFileNum, "[BEGINALBUM]" & vbCrLf)
            Print(intFileNum, sYear & " - " & objAlbum.Title & vbCrLf)

            ' Web requests are spaced one second apart.
            System.Threading.Thread.Sleep(1000)

            statMainForm.Text = "Looking up tracks for album: '" & objAlbum.Title & "'"

            ' FindTracks fills the album's Tracks from a separate request keyed by album Id.
            objAlbum.Tracks = MusicBrainz.FindTracks(objAlbum.Id)

            Dim tracksWasPrinted As Boolean = False

            For Each objTrack As Track In objAlbum.Tracks
                ' [BEGINTRACKS] is written only before the first track. An album with no tracks
                ' still gets [ENDTRACKS].
                If tracksWasPrinted = False Then
                    tracksWasPrinted = True
                    Print(intFileNum, "[BEGINTRACKS]" & vbCrLf)
                End If
                Dim sDuration As String = String.Empty
                ' Durations are written as minutes and zero-padded seconds, so 3 minutes 5 seconds
                ' becomes "3:05". A duration equal to Nothing leaves the field empty.
                If objTrack.duration <> Nothing Then sDuration = String.Format("{0}:{1:00}", objTrack.duration.Minutes, objTrack.duration.Seconds)
                ' Each track line is "duration|title", for example "3:05|Title" or "|Title".
                Print(intFileNum, sDuration & "|" & objTrack.Title & vbCrLf)

            Next

            Print(intFileNum, "[ENDTRACKS]" & vbCrLf)

            System.Windows.Forms.Application.DoEvents()

            Print(intFileNum, vbCrLf)

            System.Threading.Thread.Sleep(1000)


        Next

        ' Close files
        FileClose(intFileNum)

        ' The cursor and status are reset only after the loop finishes.
        Me.Cursor = Cursors.Arrow
        statMainForm.Text = "Finished looking up tracks for '" & artistFolderName & "'"

    End Sub ' mnuTestMusicBrainz_Click

    ''' <summary>
    ''' Runs an external fingerprint tool per selected file and copies the returned tags into the
    ''' list view row. A flag marks that a lookup is running, and a cancel flag is checked before
    ''' each file.
    ''' </summary>
    Private Sub mnuAutoLookupTagsForSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoLookupTagsForSelected.Click

        Dim strFullFilePath As String
        Dim strFilePath As String
        Dim strFileName As String
        Dim strStatus As String
        Dim colBgColor As Color
        Dim lngProgressCounter As Integer
        Dim lngProgressValue As Integer
        Dim objItem As Object

        ' Returns from calls to other Subs
        Dim colReturnTags As Collection

        ' Make sure at least one track is selected
        If ListViewPlayList.SelectedItems.Count = 0 Then
            ' Nothing is selected, so there is nothing to look up.
            MsgBox("Select some files before using this feature.")
            Exit Sub
        End If

        If structPreferences.booAdviseMusicIP = True Then
            ' When the advisory preference is on, a False answer from AdviseMusicIPLookup cancels
            ' the whole lookup.
            If AdviseMusicIPLookup(False) = False Then
                Exit Sub
            End If
        End If

        lngProgressValue = 0

        strFullFilePath = ""
        strFilePath = ""
        lngProgressCounter = 0
        ' The busy flag stays True until the final line. The cancel flag is cleared so a cancel
        ' left over from earlier does not stop this run.
        m_booIsMusicIPLookingUpTracks = True
        m_booCancelMusicIPLookingUpTracks = False

        statMainForm.Text = "Looking up " & Me.ListViewPlayList.SelectedItems.Count.ToString & " items, please wait..."
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' The progress bar counts every selected row, including folder rows that are skipped.
        ProgressBarMainForm.Maximum = ListViewPlayList.SelectedItems.Count
        ProgressBarMainForm.Value = 0
        ProgressBarMainForm.Visible = True
        System.Windows.Forms.Application.DoEvents()

        Dim booUpdateThisTrack As Boolean = False

        ' objItem is declared as Object, so SubItems and BackColor are resolved late bound.
        For Each objItem In ListViewPlayList.SelectedItems

            booUpdateThisTrack = False

            'If we are looking at a Folder Item, Skip it
            Select Case objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colItemType")).Text
                Case "File"
                    strFullFilePath = objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text
                    strFilePath = GetFilePath(objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFullFileName")).Text)
                    strFileName = objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text
                    ' The original colour and status are saved so the row can be restored after
                    ' processing or on cancel.
                    colBgColor = objItem.BackColor
                    strStatus = objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text

                    Try
                        ' A cancel leaves the loop before this row is changed, so its colour and
                        ' status need no restoring.
                        If m_booCancelMusicIPLookingUpTracks = True Then
                            Exit For
                        End If

                        statMainForm.Text = "Looking up: " & objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colFileName")).Text & " ..."
                        objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Looking up..."
                        ' The row is highlighted while its file is being processed.
                        objItem.BackColor = Color.PaleTurquoise
                        ' Call MusicIP window app or command line app to lat the tags
                        System.Windows.Forms.Application.DoEvents()

                        ' The file path is wrapped in quotes so a path containing spaces reaches
                        ' genpuid.exe as one argument.
                        ShellandWait(GlbVars.GlbAppExecutionPath & "\GenPUID\genpuid.exe", vbQuote & strFullFilePath & vbQuote)

                        ' Waits one second before reading the tool's XML result.
                        Thread.Sleep(1000)

                        ' Read the output XML File for this track and Update the ListBox with the tags
                        colReturnTags = ReadTrackXML(strFullFilePath)

                        If colReturnTags Is Nothing = False Then
                            ' Items 1 to 6 of the returned collection fill title, artist, album,
                            ' track number, year and genre. An empty entry leaves that column's
                            ' existing text unchanged.
                            If Len(colReturnTags.Item(1)) > 0 Then
                                objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTitle")).Text = colReturnTags.Item(1)
                                booUpdateThisTrack = True
                            End If
                            If Len(colReturnTags.Item(2)) > 0 Then
                                objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagArtist")).Text = colReturnTags.Item(2)
                                booUpdateThisTrack = True
                            End If
                            If Len(colReturnTags.Item(3)) > 0 Then
                                objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagAlbum")).Text = colReturnTags.Item(3)
                                booUpdateThisTrack = True
                            End If
                            If Len(colReturnTags.Item(4)) > 0 Then
                                objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagTrackNum")).Text = colReturnTags.Item(4)
                                booUpdateThisTrack = True
                            End If
                            If Len(colReturnTags.Item(5)) > 0 Then
                                objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagYear")).Text = colReturnTags.Item(5)
                                booUpdateThisTrack = True
                            End If
                            If Len(colReturnTags.Item(6)) > 0 Then
                                objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colTagGenre")).Text = colReturnTags.Item(6)
                                booUpdateThisTrack = True
                            End If
                            ' Update Status Column to show they were modified if any tags Filled
                            If booUpdateThisTrack = True Then
                                objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Modified"
                            Else
                                objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Unchanged"
                            End If
                        Else
                            ' A Nothing result from ReadTrackXML is reported as "Not Found".
                            objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Not Found"
                        End If

                    Catch ErrExc As Exception
                        ' Errors are shown only when not cancelling, so a cancel does not produce
                        ' a message box.
                        If m_booCancelMusicIPLookingUpTracks = False Then
                            MsgBox("Error Getting Track Info: " & strFileName & vbCrLf & ErrExc.Message)
                            objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = "Error"
                        End If
                    End Try

                    ' The row's original colour is restored whether the lookup succeeded or
                    ' failed.
                    objItem.BackColor = colBgColor

                    If m_booCancelMusicIPLookingUpTracks Then
                        ' If a cancel arrives during this row, its status reverts to the saved
                        ' text, even if tag columns were already updated.
                        objItem.SubItems(GetListViewColIdx(ListViewPlayList, "colStatus")).Text = strStatus
                    End If
            End Select

            ' The progress bar advances once per selected row, so it matches the Maximum set
            ' earlier unless the loop is cancelled.
            lngProgressValue += 1
            ProgressBarMainForm.Value = lngProgressValue
            System.Windows.Forms.Application.DoEvents()

        Next ' objItem in ListViewPlayList.SelectItems

        ProgressBarMainForm.Visible = False

        If m_booCancelMusicIPLookingUpTracks = True Then
            statMainForm.Text = "Online Lookup cancelled."
            ' The cancel flag is cleared here so the next lookup starts clean.
            m_booCancelMusicIPLookingUpTracks = False
        Else
            statMainForm.Text = "Finished looking up tags for files."
        End If

        Me.Cursor = Cursors.Arrow

        System.Windows.Forms.Application.DoEvents()

        ' The busy flag is cleared last, after the UI has been restored.
        m_booIsMusicIPLookingUpTracks = False

    End Sub

End Class ' frmMainForm
'	End of File
