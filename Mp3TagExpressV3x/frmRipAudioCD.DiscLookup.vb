' Looks up an inserted audio CD in Freedb, lists its tracks, and supports turning ripped audio
' into tagged MP3 files in a chosen folder. LoadCD drives the flow: it refreshes the drive, probes
' Freedb with GetSites, queries by disc id, and resolves several matches through a selection
' dialog. It then reads the entry into the artist, title, genre and year fields and calls
' GetCDTracks, which fills the list view through CreateListViewItem; if any lookup step fails, it
' still lists the tracks by number. AppendArtistTitlePaths rebuilds the target path from
' m_strBasePath whenever the folder options or the base path change. CdReadProgress, WriteWaveData
' and CompressFile report progress through ProgressBar1 and stop when m_CancelRipping is set.
Imports taglib
Imports Yeti.Mmedia.Mp3
Imports WaveLib
Imports System.Runtime.InteropServices
Imports System.IO
Imports Freedb
Imports Ripper


Partial Public Class frmRipAudioCD
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Generate and M3U playlist for a the converted folder.
    ''' </summary>
    ''' <param name="strFilePath"></param>
    ''' <param name="colM3uFiles"></param>
    ''' <remarks></remarks>
    Private Sub GenerateM3uPlaylist(ByVal strFilePath As String, ByVal colM3uFiles As Collection, ByVal strArtist As String, ByVal strAlbum As String)
        Dim strM3uFileName As String = ""

        ' The playlist name is built from whichever parts exist: artist "A" and album "B" give "A
        ' - B.m3u", only an album gives " - B.m3u", and neither gives ".m3u".
        If Len(strArtist) > 0 Then strM3uFileName = strArtist
        If Len(strAlbum) > 0 Then strM3uFileName &= " - " & strAlbum
        strM3uFileName &= ".m3u"

        Dim intFile As Integer

        intFile = FreeFile()
        ' OpenMode.Output creates the file or replaces an existing one of the same name in
        ' strFilePath.
        FileOpen(intFile, strFilePath & "\" & strM3uFileName, OpenMode.Output, OpenAccess.Write)

        Dim I As Integer
        ' Visual Basic Collection items are one-based, so the loop runs from 1 to Count, and each
        ' entry is written as one CRLF-terminated playlist line.
        For I = 1 To colM3uFiles.Count
            Print(intFile, colM3uFiles.Item(I) & vbCrLf)
        Next

        FileClose(intFile)
    End Sub
    ''' <summary>
    ''' Save the Mp3 tags to the track.
    ''' </summary>
    ''' <param name="strFileName">Destination File</param>
    ''' <param name="iTrackNum">Track Number for Tag purposes</param>
    ''' <param name="strTrackTitle">Trackk Title for Tag Purposes</param>
    ''' <returns>Error message</returns>
    ''' <remarks></remarks>
    Private Function SaveMp3TagsForTrack(ByVal strFileName As String, ByVal iTrackNum As Integer, ByVal strTrackTitle As String) As String
        ' Any failure while opening, tagging or saving is returned as an "Error: ..." string
        ' instead of being thrown, and an empty string means success, so callers must check the
        ' returned text.
        Try

            Dim tfFile As TagLib.File

            tfFile = TagLib.File.Create(strFileName)

            ' Passing True to GetTag creates the ID3v1 or ID3v2 tag if the file has none yet, so
            ' both casts receive a tag object to fill.
            Dim v1Tag As TagLib.Id3v1.Tag = CType(tfFile.GetTag(TagLib.TagTypes.Id3v1, True), TagLib.Id3v1.Tag)
            Dim v2Tag As TagLib.Id3v2.Tag = CType(tfFile.GetTag(TagLib.TagTypes.Id3v2, True), TagLib.Id3v2.Tag)

            'Set the Id3 V1 tags
            v1Tag.Performers = New String() {Trim(Microsoft.VisualBasic.Left(txtCDArtist.Text, 30))}
            ' ID3v1 text fields hold at most 30 characters, so the artist, album and title are cut
            ' with Left to 30 and then trimmed.
            v1Tag.Album = Trim(Microsoft.VisualBasic.Left(txtCDTitle.Text, 30))


            ' A track number of zero or less leaves the existing track field unchanged, in both
            ' tags.
            If iTrackNum > 0 Then v1Tag.Track = iTrackNum
            v1Tag.Title = Trim(Microsoft.VisualBasic.Left(strTrackTitle, 30))
            ' Val turns the year text into a number and yields 0 for text that does not start with
            ' digits.
            If txtCDYear.Text <> "" Then v1Tag.Year = Val(txtCDYear.Text)
            If cboCDGenre.Text <> "" Then
                ' Any error from assigning this genre to the ID3v1 tag is swallowed, so the ID3v1
                ' genre can stay unset while the rest of the tagging still goes ahead.
                Try
                    v1Tag.Genres = New String() {cboCDGenre.Text}
                Catch
                End Try
            End If

            'Set the Id3 V2 tags
            v2Tag.Performers = New String() {txtCDArtist.Text}
            ' The ID3v2 fields take the full, untruncated text from the form controls.
            v2Tag.Album = txtCDTitle.Text
            If iTrackNum > 0 Then v2Tag.Track = iTrackNum
            v2Tag.Title = strTrackTitle
            If txtCDYear.Text <> "" Then v2Tag.Year = Val(txtCDYear.Text)
            v2Tag.Genres = New String() {cboCDGenre.Text}

            ' Nothing reaches the disk until Save, so an exception before this point leaves the
            ' file as it was.
            tfFile.Save()

        Catch ex As Exception
            Dim strError As String = "Error: " & ex.Message
            Return strError
        End Try

        Return ""
    End Function
    ''' <summary>
    ''' Remove bad file name chars.
    ''' </summary>
    ''' <param name="p_strString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReplaceBadFileNameChars(ByVal p_strString As String) As String

        ' Path separators and the colon become "-", "?" and "*" are removed, and double quotes
        ' become single quotes; for example "AC/DC: Live?" becomes "AC-DC- Live".
        p_strString = p_strString.Replace("\", "-")
        p_strString = p_strString.Replace("/", "-")
        p_strString = p_strString.Replace(":", "-")
        p_strString = p_strString.Replace("?", "")
        p_strString = p_strString.Replace("*", "")
        p_strString = p_strString.Replace("""", "'")
        Return p_strString
    End Function

    ''' <summary>
    ''' Converts the drive's read progress into a percentage, shows it, and passes any user cancel
    ''' back to the reader through the event args.
    ''' </summary>
    Private Sub CdReadProgress(ByVal sender As System.Object, ByVal ea As Ripper.ReadProgressEventArgs)
        Dim iPercent As ULong
        ' For example, 250 of 1000 bytes read gives 250 * 100 / 1000 = 25; the result is stored in
        ' an unsigned long before it goes to the progress bar.
        iPercent = ea.BytesRead * 100 / ea.Bytes2Read
        ProgressBar1.Value = iPercent
        lblCurrentProcessPct.Text = "Copying: " & m_strCurrentCDTrack & " " & String.Format(" {0}%", ProgressBar1.Value)
        ' Processing pending messages here lets a Cancel click set m_CancelRipping while the read
        ' is still running.
        Application.DoEvents()
        'Retreive pending messages

        'set the cancel read to the status of the cancel button
        ea.CancelRead = ea.CancelRead Or m_CancelRipping
    End Sub

    ''' <summary>
    ''' Writes each block of audio data delivered by the drive to m_Writer; blocks that arrive while
    ''' no writer is set are dropped.
    ''' </summary>
    Public Sub WriteWaveData(ByVal sender As System.Object, ByVal ea As Ripper.DataReadEventArgs)
        'write the wave data


        If Not (m_Writer Is Nothing) Then m_Writer.Write(ea.Data, 0, ea.DataSize)

    End Sub

    ''' <summary>
    ''' Returns True only when a Freedb entry was read and the tracks were listed. On every earlier
    ''' failure it returns False, but where possible it still lists the tracks without titles and
    ''' enables the rip controls.
    ''' </summary>
    Private Function LoadCD() As Boolean

        Dim booFreedbReachable As Boolean = False
        Dim booNoErrors As Boolean = True
        UpdateEventLog(txtStatus, "")
        tsLblStatus.Text = "Refreshing disc in drive " & m_CurrentDrive

        UpdateEventLog(txtStatus, tsLblStatus.Text)
        Application.DoEvents()

        'Try refreshing the CD info again
        m_drive.LockCD()
        ' The drive is locked while it refreshes, so the disc cannot be ejected during the
        ' refresh, and is unlocked right after.
        m_drive.Refresh()
        m_drive.UnLockCD()

        tsLblStatus.Text = "Logging into Freedb..."
        UpdateEventLog(txtStatus, tsLblStatus.Text)
        Application.DoEvents()

        'Try to query for this CD - Query into Freedb
        m_freedb.UserName = "test"
        m_freedb.Hostname = "abc.company"
        m_freedb.ClientName = "FreedbDemo"
        m_freedb.Version = "1.0"

        Try
            Dim fdbSites As SiteCollection = Nothing
            ' GetSites is only used here as a reachability check; the returned site list is not
            ' used further.
            m_freedb.GetSites(fdbSites)
            booFreedbReachable = True
        Catch ex As Exception
            tsLblStatus.Text = "Error accessing Freedb,"
            UpdateEventLog(txtStatus, tsLblStatus.Text)
            ' This test compares the exact message text, so the inner exception detail is shown
            ' only for this specific GetSites failure.
            If ex.Message = "FreedbHelper.GetSites: Error retrieving Sites." Then
                tsLblStatus.Text = ex.InnerException.Message
                UpdateEventLog(txtStatus, tsLblStatus.Text)

                Dim currentDayTime As Date

                currentDayTime = Daytime.GetTime()

                ' The code treats a returned time of midnight as the sign of no Internet
                ' connection.
                If currentDayTime = #12:00:00 AM# Then
                    tsLblStatus.Text = "There appears to be no Internet connection."
                    UpdateEventLog(txtStatus, tsLblStatus.Text)
                End If
            Else
                tsLblStatus.Text = "error: " & ex.Message
                UpdateEventLog(txtStatus, tsLblStatus.Text)
            End If
        End Try

        ' When Freedb cannot be reached, passing Nothing as the entry makes the tracks show their
        ' file-based names.
        If booFreedbReachable = False Then

            Application.DoEvents()
            'If we get here, theree was an error accessing freedb. Get the CD contents, enable the buttons and controls
            If GetCDTracks(m_CurrentDrive & "\", Nothing, m_drive.GetNumTracks) = True Then
                If m_drive.IsCDReady = True Then
                    btnRipDisc.Enabled = True
                    btnNormalizeText.Enabled = True
                    btnGenerateTrackList.Enabled = True
                    pnlAudioCDPlayback.Enabled = True

                End If
            Else
                tsLblStatus.Text = "The disc appears to be unreadable."
                UpdateEventLog(txtStatus, tsLblStatus.Text)
            End If
            Application.DoEvents()

            Return False
        End If


        'If we get here, query freeDb
        Dim qr As QueryResult
        Dim qrc As QueryResultCollection
        Dim response As String

        'retrieve the CD info
        Dim cdEntry As CDEntry

        Dim query As String
        Try

            tsLblStatus.Text = "Getting info for disc..."
            UpdateEventLog(txtStatus, tsLblStatus.Text)
            Application.DoEvents()


            'calculate the disc id from the Read method
            query = m_drive.GetCDDBQuery()

        Catch ex As Exception
            tsLblStatus.Text = "CD Drive not ready or cannot be read."
            UpdateEventLog(txtStatus, tsLblStatus.Text)
            btnRipDisc.Enabled = False
            btnNormalizeText.Enabled = False
            btnGenerateTrackList.Enabled = False
            pnlAudioCDPlayback.Enabled = False

            Application.DoEvents()
            Return False
        End Try

        'start with a clean slate
        qr = Nothing
        qrc = Nothing
        response = String.Empty


        ' Try to query for an exact or almost exact match for this
        ' disc.
        Try
            ' Query fills qr for a single match or qrc for several, and returns the Freedb status
            ' code as text.
            response = m_freedb.Query(query, qr, qrc)
        Catch ex As Exception
            tsLblStatus.Text = "Unable to retrieve CD information: " & ex.Message
            UpdateEventLog(txtStatus, tsLblStatus.Text)
            Application.DoEvents()
            If GetCDTracks(m_CurrentDrive & "\", Nothing, m_drive.GetNumTracks) = True Then
                If m_drive.IsCDReady = True Then
                    btnRipDisc.Enabled = True
                    btnNormalizeText.Enabled = True
                    btnGenerateTrackList.Enabled = True
                    pnlAudioCDPlayback.Enabled = True
                End If
            Else
                tsLblStatus.Text = "The disc appears to be unreadable."
                UpdateEventLog(txtStatus, tsLblStatus.Text)
            End If
            Application.DoEvents()
            Return False
        End Try

        ' If we get a 211 response it means we've matched multiple 
        ' discs.  Choose one from the SelectQueryResult collection.
        If response = "210" OrElse response = "211" Then

            tsLblStatus.Text = "Multiple titles exist."
            UpdateEventLog(txtStatus, tsLblStatus.Text)
            Application.DoEvents()

            Dim qrd As New DLGSelectQueryResult(qrc)
            Dim result As DialogResult = qrd.ShowDialog

            ' Cancelling the dialog stops the lookup without listing any tracks; the user has to
            ' refresh to try again.
            If (result = DialogResult.Cancel) Then
                MessageBox.Show("You must select one of the entries. Click the Refresh button to try again.")
                tsLblStatus.Text = "You must select one of the entries. Click the Refresh button to try again."
                Return False
            Else
                qr = qrd.SelectedQueryResult
            End If
        ElseIf response <> "200" Then

            ' Otherwise no exact match was found.
            If response = "202" Then
                tsLblStatus.Text = "No match for this CD was found."
            ElseIf response = "401" Then
                tsLblStatus.Text = "No match for this CD was found."
            ElseIf response = "402" Then
                tsLblStatus.Text = "Retrieval failed due to a Server Error"
            ElseIf response = "403" Then
                tsLblStatus.Text = "The database entry is corrupt."
                'Occasionally, we need to warn the user that they need to submit the CD. This occurs when the database entry is corrupt. 
                If GlbAppVars.structPreferences.booAdviseFreeDbEntryMissing = True Then
                    ' Giving the advice here and clearing booNoErrors stops the same advice from
                    ' being shown a second time further down.
                    AdviseFreeDbEntryMissing(False)
                    booNoErrors = False
                End If
            ElseIf response = "500" Then
                tsLblStatus.Text = "Syntax error or command unimplemented."
            ElseIf response = "409" Then
                tsLblStatus.Text = "Retrieval failed. No Handshake."
            Else
                tsLblStatus.Text = "Retrieval failed, unspecified error: " & response
            End If
            UpdateEventLog(txtStatus, tsLblStatus.Text)
            Application.DoEvents()
            ' Every failed lookup still lists the disc's tracks, so the disc can be ripped without
            ' metadata.
            If GetCDTracks(m_CurrentDrive & "\", Nothing, m_drive.GetNumTracks) = True Then
                If m_drive.IsCDReady = True Then
                    btnRipDisc.Enabled = True
                    btnNormalizeText.Enabled = True
                    btnGenerateTrackList.Enabled = True
                    pnlAudioCDPlayback.Enabled = True
                End If
            Else
                tsLblStatus.Text = "The disc appears to be unreadable."
                UpdateEventLog(txtStatus, tsLblStatus.Text)
            End If
            Application.DoEvents()


            ' If the appropriate option has indicated we need to inform the user they need to fix the CDDB entry at freedb
            If GlbAppVars.structPreferences.booAdviseFreeDbEntryMissing = True Then
                If booNoErrors = True Then
                    AdviseFreeDbEntryMissing(False)
                End If
            End If

            Return False
        End If


        ' some match was found, read the record
        cdEntry = Nothing

        Try

            ' The code expects Read to return "210" when it succeeds; any other code is handled
            ' like a failed lookup.
            response = m_freedb.Read(qr, cdEntry)

        Catch ex As Exception
            ' This message reads ex.InnerException, so it relies on the Read failure carrying an
            ' inner exception.
            tsLblStatus.Text = "Server error: " & ex.InnerException.Message
            UpdateEventLog(txtStatus, tsLblStatus.Text)
            Return False
        End Try
        If response <> "210" Then

            tsLblStatus.Text = "Unable to retrieve CD entry, code: " & response
            UpdateEventLog(txtStatus, tsLblStatus.Text)
            Application.DoEvents()
            If GetCDTracks(m_CurrentDrive & "\", Nothing, m_drive.GetNumTracks) = True Then
                If m_drive.IsCDReady = True Then
                    btnRipDisc.Enabled = True
                    btnNormalizeText.Enabled = True
                    btnGenerateTrackList.Enabled = True
                    pnlAudioCDPlayback.Enabled = True
                End If
            Else
                tsLblStatus.Text = "The disc appears to be unreadable."
                UpdateEventLog(txtStatus, tsLblStatus.Text)
            End If
            Application.DoEvents()
            Return False
        End If

        booNoErrors = False

        tsLblStatus.Text = "Retrieved disc entry."
        UpdateEventLog(txtStatus, tsLblStatus.Text)
        Application.DoEvents()

        txtCDArtist.Text = cdEntry.Artist
        txtCDTitle.Text = cdEntry.Title
        cboCDGenre.Text = cdEntry.Genre
        txtCDYear.Text = cdEntry.Year

        ' Resetting to the base path before appending stops the artist and title folders from
        ' piling up when a disc is loaded again.
        txtTargetPath.Text = m_strBasePath

        AppendArtistTitlePaths(True, True)

        Application.DoEvents()

        If GetCDTracks(m_CurrentDrive & "\", cdEntry, m_drive.GetNumTracks) = True Then
            If m_drive.IsCDReady = True Then
                btnRipDisc.Enabled = True
                btnNormalizeText.Enabled = True
                btnGenerateTrackList.Enabled = True
                pnlAudioCDPlayback.Enabled = True
            End If
        Else
            tsLblStatus.Text = "The disc appears to be unreadable."
            UpdateEventLog(txtStatus, tsLblStatus.Text)
            Return False
        End If

        Application.DoEvents()
        Return True
    End Function

    ''' <summary>
    ''' Appends artist and title subfolders to txtTargetPath, so callers first reset it to
    ''' m_strBasePath. For example, base "C:\Music", artist "AC/DC", year "1980" and title "Back in
    ''' Black", with all options checked, give "C:\Music\AC-DC\1980 - Back in Black".
    ''' </summary>
    Private Sub AppendArtistTitlePaths(ByVal booArtist As Boolean, ByVal booTitle As Boolean)
        ' The boolean arguments and the matching checkbox must both be true for a folder to be
        ' added, and an empty artist or title adds nothing.
        If booArtist = True Then
            If chkCreateFolderForArtist.Checked = True Then
                If txtCDArtist.Text.Length > 0 Then
                    Dim strArtist As String
                    strArtist = txtCDArtist.Text
                    strArtist = ReplaceBadFileNameChars(strArtist)
                    txtTargetPath.Text &= "\" & strArtist
                End If
            End If
        End If

        If booTitle = True Then
            If chkCreateFolderForCDTitle.Checked = True Then
                If txtCDTitle.Text.Length > 0 Then
                    Dim strTitleFolder As String = ""
                    If chkPrefixTitleFolderWithYear.Checked = True AndAlso txtCDYear.Text.Length > 0 Then
                        Dim strYearPrefix As String = txtCDYear.Text & " - "
                        strYearPrefix = ReplaceBadFileNameChars(strYearPrefix)
                        strTitleFolder &= strYearPrefix
                    Else
                        ' With no year available, the year-prefix option is disabled, because
                        ' there is nothing to prefix.
                        If txtCDYear.Text.Length = 0 Then chkPrefixTitleFolderWithYear.Enabled = False
                    End If
                    strTitleFolder &= ReplaceBadFileNameChars(txtCDTitle.Text)

                    txtTargetPath.Text &= "\" & strTitleFolder
                End If
            End If
        End If
    End Sub


    Private Sub CDInserted_Event(ByVal strDrive As String)
        ' The drive is opened by its letter alone, taken as the first character of m_CurrentDrive.
        If m_drive.Open(Microsoft.VisualBasic.Left(m_CurrentDrive, 1)) = True Then
            tsLblStatus.Text = "Attempting to read disc in drive " & m_CurrentDrive & " ..."

            UpdateEventLog(txtStatus, tsLblStatus.Text)
            Application.DoEvents()
            If m_drive.LoadCD = False Then
                tsLblStatus.Text = "Unable to load CD Drive: " & m_CurrentDrive
            Else
                If m_drive.Open(Microsoft.VisualBasic.Left(m_CurrentDrive, 1)) = True Then
                    Try

                        If m_drive.Open(Microsoft.VisualBasic.Left(m_CurrentDrive, 1)) = True Then

                            ' LoadCD runs only when the disc is ready; an open tray only updates
                            ' the status text.
                            If m_drive.IsCDReady() Then
                                LoadCD()
                            Else
                                tsLblStatus.Text = "The disc tray is open or the disc cannot be read from at this time."
                            End If

                        End If

                    Catch ex As Exception
                        tsLblStatus.Text = "Unable to read disc in drive " & m_CurrentDrive & ": " & ex.Message
                        UpdateEventLog(txtStatus, tsLblStatus.Text)
                    End Try
                Else
                    tsLblStatus.Text = "Unable to access CD Drive: " & m_CurrentDrive
                End If
            End If
        Else
            tsLblStatus.Text = "Unable to access CD Drive: " & m_CurrentDrive
        End If

    End Sub

    ''' <summary>
    ''' Resets the form for an ejected disc: it clears the track list and disc fields, returns the
    ''' target path to the base path, disables ripping and playback, and releases the shared CD
    ''' device reference.
    ''' </summary>
    Private Sub CDRemoved_Event(ByVal strDrive As String)

        lvDiscContents.Items.Clear()
        txtCDArtist.Text = ""
        txtCDTitle.Text = ""
        txtCDYear.Text = ""
        txtTotalTime.Text = ""
        cboCDGenre.Text = ""
        txtTargetPath.Text = m_strBasePath

        btnRipDisc.Enabled = False
        btnNormalizeText.Enabled = False
        btnGenerateTrackList.Enabled = False
        pnlAudioCDPlayback.Enabled = False

        If Not GlbAppVars.dcCDDevice Is Nothing Then
            GlbAppVars.dcCDDevice = Nothing
        End If

        tsLblStatus.Text = "Disc ejected for drive " & m_CurrentDrive
        UpdateEventLog(txtStatus, tsLblStatus.Text)
        Application.DoEvents()

    End Sub

    Private Function GetCDTracks(ByVal path As String, ByVal cdEntry As Freedb.CDEntry, ByVal iNumRealTracks As Integer) As Boolean
        ' given the audio tracks of the disc, add them to the listview


        If Not m_drive.IsCDReady() Then Return False

        tsLblStatus.Text = "Retrieving tracks..."
        UpdateEventLog(txtStatus, tsLblStatus.Text)
        Application.DoEvents()

        Dim iTotalPlayTime As Integer = 0
        Dim I As Integer
        For I = 1 To iNumRealTracks
            ' Data tracks are skipped, so they add neither a list item nor play time.
            If m_drive.IsAudioTrack(I) Then
                Dim iTrackPlayTime As Integer = m_drive.GetTrackSeconds(I)
                iTotalPlayTime += iTrackPlayTime

                Dim strCDTrackTime As String = SecondsToTextTime(iTrackPlayTime, ":")

                ' The {00} placeholder is replaced by the track number I, so with path "D:\" track
                ' 3 gives "D:\Track3.cda".
                Dim lviThisTrack As ListViewItem = CreateListViewItem(String.Format(path & "Track{00}.cda", I), I - 1, cdEntry, strCDTrackTime)

                lvDiscContents.Items.Add(lviThisTrack)
            End If
        Next
        Dim strTotalPlayTime As String

        strTotalPlayTime = SecondsToTextTime(iTotalPlayTime, ":")
        ' A leading "0" is removed from the total time text, so the displayed total starts with
        ' its first non-zero digit.
        If Microsoft.VisualBasic.Left(strTotalPlayTime, 1) = "0" Then strTotalPlayTime = Microsoft.VisualBasic.Right(strTotalPlayTime, Len(strTotalPlayTime) - 1)
        txtTotalTime.Text = strTotalPlayTime

        tsLblStatus.Text = "Retrieved " & lvDiscContents.Items.Count.ToString & " tracks."
        UpdateEventLog(txtStatus, tsLblStatus.Text)
        Application.DoEvents()
        Return True
    End Function

    ''' <summary>
    ''' Builds a checked list item whose sub-items are, in order, the title, the play time and the
    ''' one-based track number.
    ''' </summary>
    Private Function CreateListViewItem(ByVal songPath As String, ByVal trackNumber As Integer, ByVal cdEntry As Freedb.CDEntry, ByVal p_strCDTrackTime As String) As ListViewItem


        Dim shortName As String = Path.GetFileName(songPath)
        Dim track As Freedb.Track
        Dim iTrackNo As Integer = trackNumber + 1
        Dim lvItem As New ListViewItem(songPath)

        lvItem.Checked = True

        If cdEntry Is Nothing Then

            ' Without an entry, the title is the path minus the three-character drive prefix and
            ' the four-character ".cda"; for example "D:\Track3.cda" (13 characters) gives
            ' Mid(..., 4, 6) = "Track3".
            Dim strTrackTitle As String = Mid(songPath, 4, Len(songPath) - 7)
            lvItem.SubItems.Add(strTrackTitle)
        Else
            ' The entry's tracks are indexed from zero, matching the trackNumber passed in by
            ' GetCDTracks.
            track = cdEntry.Tracks(trackNumber)
            lvItem.SubItems.Add(track.Title)
        End If

        lvItem.SubItems.Add(p_strCDTrackTime)
        lvItem.SubItems.Add(iTrackNo.ToString)
        Return lvItem
    End Function

    ''' <summary>
    ''' Sets m_Config from the format of the given wave file; the stream is closed in Finally
    ''' whether or not the config could be built, and an unreadable file only shows an error box.
    ''' </summary>
    Private Sub SetConfigInfo(ByVal strFileName As String)

        Try
            Dim waveStream As New WaveLib.WaveStream(strFileName)

            Try
                m_Config = New Mp3WriterConfig(waveStream.Format)

            Finally
                waveStream.Close()
            End Try

        Catch
            MessageBox.Show(Me, "Invalid wave file or format", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Encodes a wave file to MP3 with the current writer settings. It returns False when the user
    ''' declines to overwrite, when an exception occurs, or when ripping was cancelled.
    ''' </summary>
    Private Function CompressFile(ByVal strSrcFile As String, ByVal strDestFile As String) As Boolean

        If System.IO.File.Exists(strDestFile) = True Then
            If MessageBox.Show(Me, strDestFile & " already exists, " & vbCrLf & "Over-write the existing file?", _
                "File already exists", MessageBoxButtons.YesNo, MessageBoxIcon.Question) _
                <> Windows.Forms.DialogResult.Yes Then
                Return False
            End If
        End If


        Try
            ProgressBar1.Value = 0
            Me.Compressing = True

            Try

                Dim waveStream As New WaveLib.WaveStream(strSrcFile)

                Try
                    ' The encoder settings come from the EditMp3Writer1 control, so any edits made
                    ' there apply to this file.
                    m_Config = CType(Me.EditMp3Writer1.Config, Mp3WriterConfig)

                    Dim mp3Writer As New Mp3Writer(New FileStream(strDestFile, FileMode.Create), m_Config)

                    Try
                        ' The buffer is sized to the writer's OptimalBufferSize, so each Write
                        ' passes a whole buffer, except the last, shorter chunk.
                        Dim Buffer(0 To mp3Writer.OptimalBufferSize - 1) As Byte
                        Dim read As Integer = 0
                        Dim totalBytesRead As Integer = 0
                        Dim total As Long

                        total = waveStream.Length

                        ' InlineAssignHelper stores the byte count in read inside the loop
                        ' condition, and the loop ends when Read returns 0 at the end of the
                        ' stream.
                        Do While (InlineAssignHelper(read, waveStream.Read(Buffer, 0, Buffer.Length))) > 0
                            System.Windows.Forms.Application.DoEvents()
                            mp3Writer.Write(Buffer, 0, read)


                            totalBytesRead += read
                            ' Multiplying by 100L does the sum in Long, since a count such as
                            ' 30,000,000 bytes times 100 would overflow an Integer; for example
                            ' 5,000,000 of 20,000,000 bytes gives 25.
                            ProgressBar1.Value = CInt((totalBytesRead * 100L) / total)
                            lblCurrentProcessPct.Text = "Compressing: " & m_strCurrentMP3Track & " " & String.Format(" {0}%", ProgressBar1.Value)
                            Application.DoEvents()
                            If m_CancelRipping = True Then
                                Exit Do
                            End If
                        Loop

                    Finally
                        ' The nested Finally blocks close the MP3 writer, then the wave stream,
                        ' then reset the compressing state, in that order, even when an exception
                        ' occurs.
                        mp3Writer.Close()

                    End Try

                Finally
                    waveStream.Close()
                End Try

            Finally
                Me.Compressing = False
                ProgressBar1.Value = 0

                ' After a cancel, the partly written MP3 is deleted if Dir$ still finds it, so no
                ' truncated file is left behind.
                If m_CancelRipping = True Then
                    If Len(Dir$(strDestFile, vbNormal)) > 0 Then
                        Kill(strDestFile)
                    End If
                End If
            End Try

        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, "An exception has ocurred with the following message", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try


        If m_CancelRipping = True Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Assigns value to the ByRef target and returns it, so an assignment can be used inside an
    ''' expression such as a loop condition.
    ''' </summary>
    Private Shared Function InlineAssignHelper(Of T)(ByRef target As T, ByVal value As T) As T
        target = value
        Return value

    End Function


    ''' <summary>
    ''' Saving the preferences clears the unsaved-changes flag that the option checkboxes set.
    ''' </summary>
    Private Sub btnSaveOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveOptions.Click
        SaveRipperPreferences()
        m_booOptionsChanged = False
    End Sub

    Private Sub tmrPostFormLoadProcess_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrPostFormLoadProcess.Tick
        ' The timer disables itself first, so the first-load disc read runs only once per
        ' enabling.
        tmrPostFormLoadProcess.Enabled = False

        Try

            If m_drive.Open(Microsoft.VisualBasic.Left(m_CurrentDrive, 1)) = True Then

                If m_drive.IsCDReady() Then
                    LoadCD()
                Else
                    tsLblStatus.Text = "The disc tray is open or the disc cannot be read from at this time."
                End If

            End If

        Catch ex As Exception
            tsLblStatus.Text = "Unable to read disc in drive " & m_CurrentDrive & ": " & ex.Message
            UpdateEventLog(txtStatus, tsLblStatus.Text)
        End Try

    End Sub

    Private Sub btnSaveToPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveToPath.Click

        Dim result As New System.Windows.Forms.DialogResult
        Dim newFolderShell As New WinTester.FolderShell.FolderBrowser()

        ' The folder dialog starts at the base path only when one is set and differs from
        ' m_DefaultPath.
        If Len(m_strBasePath) > 0 AndAlso m_strBasePath <> m_DefaultPath Then
            newFolderShell.InitialPath = m_strBasePath
        End If

        newFolderShell.Title = "Select a Folder to Save the results to"

        result = newFolderShell.ShowDialog
        If result <> Windows.Forms.DialogResult.OK Then Return

        If Len(newFolderShell.SelectedPath) > 0 Then
            m_strBasePath = newFolderShell.SelectedPath
            txtTargetPath.Text = m_strBasePath
            ' A new base path is shown first and then extended with the artist and title folders.
            AppendArtistTitlePaths(True, True)
        End If

        ' While the target is still the default path, the folder options are disabled; otherwise
        ' each one is enabled only when its artist or title text exists.
        If txtTargetPath.Text = m_DefaultPath Then
            chkCreateFolderForArtist.Enabled = False
            chkCreateFolderForCDTitle.Enabled = False
        Else
            If txtCDArtist.Text.Length > 0 Then
                chkCreateFolderForArtist.Enabled = True
            End If

            If txtCDTitle.Text.Length > 0 Then
                chkCreateFolderForCDTitle.Enabled = True
            End If

        End If


    End Sub

    Private Sub chkCreateFolderForArtist_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCreateFolderForArtist.CheckedChanged
        ' The initialization guard stops the path rebuild and the options-changed flag from firing
        ' while the form is being set up.
        If booIsFormInitializing = True Then Return

        txtTargetPath.Text = m_strBasePath
        If chkCreateFolderForArtist.Checked = True Then
            AppendArtistTitlePaths(True, True)
        ElseIf chkCreateFolderForArtist.Checked = False Then
            ' Passing False for the artist rebuilds the path with only the title folder.
            AppendArtistTitlePaths(False, True)
        End If

        m_booOptionsChanged = True
    End Sub

    Private Sub chkCreateFolderForCDTitle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCreateFolderForCDTitle.CheckedChanged
        If booIsFormInitializing = True Then Return

        txtTargetPath.Text = m_strBasePath
        If chkCreateFolderForCDTitle.Checked = True Then
            ' The year prefix is only meaningful with a title folder, so it is enabled or disabled
            ' together with this option.
            chkPrefixTitleFolderWithYear.Enabled = True
            AppendArtistTitlePaths(True, True)
        ElseIf chkCreateFolderForCDTitle.Checked = False Then
            chkPrefixTitleFolderWithYear.Enabled = False
            AppendArtistTitlePaths(True, False)
        End If

        m_booOptionsChanged = True
    End Sub
    Private Sub chkPrefixTitleFolderWithYear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrefixTitleFolderWithYear.CheckedChanged
        If booIsFormInitializing = True Then Return

        txtTargetPath.Text = m_strBasePath
        ' The path is rebuilt from the base path using the current state of both folder options.
        AppendArtistTitlePaths(chkCreateFolderForArtist.Checked, chkCreateFolderForCDTitle.Checked)
        m_booOptionsChanged = True

    End Sub

    ''' <summary>
    ''' Only marks the options as changed; the auto-eject setting is read elsewhere.
    ''' </summary>
    Private Sub chkAutoEjectAfterRip_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoEjectAfterRip.CheckedChanged
        If booIsFormInitializing = True Then Return
        m_booOptionsChanged = True
    End Sub

    Private Sub btnAdvancedMp3Settings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdvancedMp3Settings.Click
        SetAdvancedMP3Settings()
    End Sub
End Class
