Imports Mp3TagExpressV3x

''' <summary>
''' The Rip Audio CD window on a stand-in drive D holding a three-track disc (2 s, 3 s, 1 s) and an
''' empty drive E, with a local freedb database. The disc id 0d000603 of that layout is worked out
''' by hand (start seconds 2, 4, 7: digit sum 13; 8 - 2 = 6 s; 3 tracks), so a lookup that finds
''' the entry filed under it proves the id.
''' </summary>
Public Class RipTests

    ''' <summary>
    ''' Each database entry is written to a file with this name inside its category folder, as
    ''' MakeDisc does below.
    ''' </summary>
    Private Const DiscId As String = "0d000603"
    ''' <summary>
    ''' Per-test folder set by MakeDisc; tests use it to delete database entries and to inspect the
    ''' drive folder and host log.
    ''' </summary>
    Private root As String

    ''' <summary>Makes the drives and the database; entries are (category, artist, album).</summary>
    Private Sub MakeDisc(ByVal withDatabase As Boolean, ParamArray entries()() As String)
        ' All three environment variables point into the fresh folder, so every test gets its own
        ' drives, database and log.
        root = TestEnv.Fresh()
        Environment.SetEnvironmentVariable("CDDRIVES_DIR", Path.Combine(root, "cd"))
        Environment.SetEnvironmentVariable("FREEDB_DIR", Path.Combine(root, "freedb"))
        ' host.log collects the programs the window launches; the track-list test looks for
        ' notepad.exe in it.
        Environment.SetEnvironmentVariable("STUB_HOST_LOG", Path.Combine(root, "host.log"))
        ' Drive E gets a folder but no disc contents, so it is listed as a drive yet reports no
        ' readable disc.
        Directory.CreateDirectory(Path.Combine(root, "cd", "E"))
        Dim secs() As Double = {2, 3, 1}
        For i As Integer = 0 To 2
            ' Files are named 01.wav to 03.wav in disc order; the rip test later compares kept
            ' WAVs with these by size.
            TestMedia.MakeWav(Path.Combine(root, "cd", "D", "disc", String.Format("{0:00}.wav", i + 1)), secs(i), 300 + 200 * i)
        Next
        ' Without the flag the freedb folder is absent unless an entry below creates it, since
        ' CreateDirectory also makes missing parents.
        If withDatabase Then Directory.CreateDirectory(Path.Combine(root, "freedb"))
        For Each e() As String In entries
            Directory.CreateDirectory(Path.Combine(root, "freedb", e(0)))
            ' The entry uses freedb's text layout: DTITLE holds 'artist / album' and TTITLE
            ' numbers tracks from zero, so TTITLE0 is track 1.
            File.WriteAllText(Path.Combine(root, "freedb", e(0), DiscId),
                "DISCID=" & DiscId & vbLf & "DTITLE=" & e(1) & " / " & e(2) & vbLf & "DYEAR=2001" & vbLf & "DGENRE=Rock" & vbLf &
                "TTITLE0=first SONG" & vbLf & "TTITLE1=Second song" & vbLf & "TTITLE2=Third song" & vbLf)
        Next
    End Sub

    ''' <summary>Opens the window with the main window's "Rip Audio CD" button.</summary>
    Private Shared Function OpenRipper(ByVal main As frmMainForm) As frmRipAudioCD
        ' The click handler is private, so it is called by reflection; the pump lets the new
        ' window load and run its disc check.
        CallPrivate(main, "btnRipAudioDisc_Click", Nothing, EventArgs.Empty)
        Pump(300)
        ' The main window keeps the ripper in a private field, which lets a later open be shown to
        ' give a new instance.
        Return CType(GetField(main, "RipAudioCDForm"), frmRipAudioCD)
    End Function

    Private Shared Function Ctl(Of T)(ByVal f As Object, ByVal name As String) As T
        ' Reads a private control field by name; the cast fails if the field holds another type.
        Return CType(GetField(f, name), T)
    End Function

    Private Shared Function Txt(ByVal f As Object, ByVal name As String) As String
        Return Ctl(Of Control)(f, name).Text
    End Function

    Private Shared Function Chk(ByVal f As Object, ByVal name As String) As CheckBox
        Return Ctl(Of CheckBox)(f, name)
    End Function

    Private Shared Function Rows(ByVal r As frmRipAudioCD) As ListView
        Return Ctl(Of ListView)(r, "lvDiscContents")
    End Function

    Private Shared Function Column(ByVal r As frmRipAudioCD, ByVal index As Integer) As String()
        ' Subitem index 1 is the track title and 2 its length; index 0 is the track-file column.
        Return Rows(r).Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(index).Text).ToArray()
    End Function

    Private Shared Function Log(ByVal r As frmRipAudioCD) As String
        Return Ctl(Of TextBox)(r, "txtStatus").Text
    End Function

    Private Shared Sub Click(ByVal r As Object, ByVal handler As String)
        CallPrivate(r, handler, Nothing, EventArgs.Empty)
        ' The short pump lets messages the handler posted run before the test looks at the result.
        Pump(50)
    End Sub

    ''' <summary>Runs a test with the main window and the ripper open; closing answers No to saving.</summary>
    Private Sub WithRipper(ByVal body As Action(Of frmMainForm, frmRipAudioCD))
        Ui.Run(Sub()
                   Dim main As frmMainForm = TestEnv.OpenMainForm()
                   Dim r As frmRipAudioCD = Nothing
                   ' Finally closes both windows even when an assertion in body fails, so the next
                   ' test starts clean.
                   Try
               r = OpenRipper(main)
               body(main, r)
                   Finally
               ' The answerer must be in place before Close, because changed options make closing
               ' ask about saving; No leaves Ripper.ini untouched.
               Using answers As New DialogAnswerer()
                   answers.Press("save your current settings", "No")
                   ' A test may already have closed the ripper itself, so Close is skipped for a
                   ' disposed window.
                   If r IsNot Nothing AndAlso Not r.IsDisposed Then r.Close()
                   Pump(100)
               End Using
               TestEnv.CloseMainForm(main)
                   End Try
               End Sub)
    End Sub

    ''' <summary>Gets the CD info with the Refresh button, answering the dialogs as given.</summary>
    Private Shared Sub GetCDInfo(ByVal r As frmRipAudioCD, Optional ByVal answers As DialogAnswerer = Nothing)
        ' A caller that passes its own answerer can add answers and count what was seen; only an
        ' answerer made here is disposed here.
        Dim own As Boolean = answers Is Nothing
        If own Then answers = New DialogAnswerer()
        ' its one visible button is Cancel_Button, relabelled "Ok"
        answers.Answer("FreeDb music lookup Advisory", Sub(d) Ctl(Of Button)(d, "Cancel_Button").PerformClick())
        Click(r, "btnRefreshDiscTray_Click")
        If own Then answers.Dispose()
    End Sub

    ''' <summary>Chooses the destination through "Save to" and its folder browser.</summary>
    Private Shared Sub SaveTo(ByVal r As frmRipAudioCD, ByVal folder As String)
        ' The folder must exist before the browser can accept it.
        Directory.CreateDirectory(folder)
        Using answers As New DialogAnswerer()
            answers.Answer("Select a Folder", Sub(d)
                                          ' The path is typed into the browser's text box and
                                          ' confirmed, so no tree navigation is needed.
                                          d.Controls.Find("txtPath", True)(0).Text = folder
                                          FindButton(d, "OK").PerformClick()
                                      End Sub)
            Click(r, "btnSaveToPath_Click")
        End Using
    End Sub

    Private Shared Sub Rip(ByVal r As frmRipAudioCD)
        Using answers As New DialogAnswerer()
            ' An answer is registered under an empty title, and Seen must stay empty, so the rip
            ' must raise no dialog the answerer saw.
            answers.Answer("", Sub(d) d.Close())
            Click(r, "btnRipDisc_Click")
            Assert.Empty(answers.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub OpenListsDrivesChoosesLastOneAndChecksDisc()
        MakeDisc(True)
        ' The last drive is stored before the window opens, so the window must restore E: instead
        ' of taking the first drive.
        Dim ini As New IniFile(Path.Combine(GlbVars.GlbApplicationDataSettings, "Ripper.ini"))
        ini.WriteString("Paths", "CurrentDrive", "E:")
        WithRipper(Sub(main, r)
               Dim drives As ComboBox = Ctl(Of ComboBox)(r, "cboCDDrives")
               Assert.Equal({"D:", "E:"}, drives.Items.Cast(Of String)().ToArray())
               Assert.Equal("E:", drives.Text)
               ' E has no disc, so choosing it runs the disc check and logs the unreadable-tray
               ' message.
               Assert.Contains("The disc tray is open or the disc cannot be read from at this time.", Log(r))
                   End Sub)
    End Sub

    <Fact>
    Public Sub GetCDInfoListsTracksAndFillsTheOneMatch()
        MakeDisc(True, {"rock", "The Artist", "The Album"})
        WithRipper(Sub(main, r)
               ' Without a stored drive D is chosen, and its disc is found as soon as the window
               ' opens.
               Assert.Contains("A disc exists in the drive", Log(r))
               GetCDInfo(r)
               Dim lv As ListView = Rows(r)
               Assert.Equal({"first SONG", "Second song", "Third song"}, Column(r, 1))
               ' Lengths show as mm:ss; the total adds 2 + 3 + 1 = 6 s and is shown as m:ss.
               Assert.Equal({"00:02", "00:03", "00:01"}, Column(r, 2))
               Assert.Equal("0:06", Txt(r, "txtTotalTime"))
               Assert.Equal("The Artist", Txt(r, "txtCDArtist"))
               Assert.Equal("The Album", Txt(r, "txtCDTitle"))
               Assert.Equal("2001", Txt(r, "txtCDYear"))
               Assert.Equal("Rock", Ctl(Of ComboBox)(r, "cboCDGenre").Text)
               Assert.Contains("Retrieved disc entry.", Log(r))
               ' A successful lookup leaves ripping enabled.
               Assert.True(Ctl(Of Button)(r, "btnRipDisc").Enabled)
                   End Sub)
    End Sub

    <Fact>
    Public Sub GetCDInfoWithSeveralMatchesFillsTheChosenOne()
        ' Both entries sit under the same disc id in different categories, so the lookup finds two
        ' matches and asks which one to use.
        MakeDisc(True, {"blues", "First Artist", "First Album"}, {"rock", "Second Artist", "Second Album"})
        WithRipper(Sub(main, r)
               Using answers As New DialogAnswerer()
                   answers.Answer("Multiple Titles", Sub(d)
                                                         Dim lb As ListBox = d.Controls.Find("LBQueryResults", True).Cast(Of ListBox)().First()
                                                         Assert.Equal(2, lb.Items.Count)
                                                         ' Index 1 is the rock entry, whose artist and album
                                                         ' must then fill the form.
                                                         lb.SelectedIndex = 1
                                                         FindButton(d, "OK").PerformClick()
                                                     End Sub)
                   GetCDInfo(r, answers)
                   ' Only the choice dialog appears; the advisory is not shown when matches exist.
                   Assert.Single(answers.Seen)
               End Using
               Assert.Equal("Second Artist", Txt(r, "txtCDArtist"))
               Assert.Equal("Second Album", Txt(r, "txtCDTitle"))
               Assert.Equal(3, Rows(r).Items.Count)
                   End Sub)
    End Sub

    <Fact>
    Public Sub DiscNotInDatabaseOrNoDatabaseKeepsTrackFileNames()
        MakeDisc(True, {"rock", "The Artist", "The Album"})
        ' Deleting the file leaves an empty category folder, so the database exists but lacks this
        ' disc.
        File.Delete(Path.Combine(root, "freedb", "rock", DiscId))
        WithRipper(Sub(main, r)
               For Each withDatabase As Boolean In {True, False}
                   ' The second pass removes the whole database, which logs an access error
                   ' instead of a no-match.
                   If Not withDatabase Then Directory.Delete(Path.Combine(root, "freedb"), True)
                   Using answers As New DialogAnswerer()
                       GetCDInfo(r, answers)
                       ' the advisory comes only for a disc the reachable database lacks
                       Assert.Equal(If(withDatabase, 1, 0), answers.Seen.Count)
                   End Using
                   Assert.Contains(If(withDatabase, "No match for this CD was found.", "Error accessing Freedb,"), Log(r))
                   ' Without an entry the titles fall back to numbered names, and ripping is still
                   ' allowed.
                   Assert.Equal({"Track1", "Track2", "Track3"}, Column(r, 1))
                   Assert.Equal("", Txt(r, "txtCDArtist"))
                   Assert.True(Ctl(Of Button)(r, "btnRipDisc").Enabled)
               Next
                   End Sub)
    End Sub

    <Fact>
    Public Sub EditTitleInPlaceNormalizeAndUncheck()
        MakeDisc(True, {"rock", "the ARTIST", "an album"})
        WithRipper(Sub(main, r)
               GetCDInfo(r)
               Dim lv As ListView = Rows(r)
               Dim editor As RR.Windows.Forms.ListViewExEdit = Ctl(Of RR.Windows.Forms.ListViewExEdit)(r, "ListViewExEdit1")
               ' the track-file column is not editable, the title column is
               Assert.False(editor.BeginEdit(lv.Items(1), 0))
               Assert.True(editor.BeginEdit(lv.Items(1), 1))
               editor.TextBox.Text = "my OWN title"
               ' Calling the KeyDown handler with Enter commits the edited text into the subitem.
               CallPrivate(editor, "TextBox_KeyDown", editor.TextBox, New KeyEventArgs(Keys.Enter))
               Assert.Equal("my OWN title", lv.Items(1).SubItems(1).Text)
               ' a real click selects a row, the next click on its title edits it, and Enter commits
               Dim title As Drawing.Rectangle = lv.Items(0).SubItems(1).Bounds
               Dim point As Drawing.Point = lv.PointToScreen(New Drawing.Point(title.Left + 20, title.Top + title.Height \ 2))
               RealClick(point)
               ' Waiting one double-click time keeps the two clicks apart, so the second is a new
               ' click on a selected row, not a double-click.
               Pump(SystemInformation.DoubleClickTime)
               RealClick(point)
               Assert.Same(lv.Items(0), editor.EditItem)
               editor.TextBox.Text = "clicked TITLE"
               RealKey(&HFF0DUL)
               Assert.Equal("clicked TITLE", lv.Items(0).SubItems(1).Text)
               ' Normalizing capitalizes each word: 'the ARTIST' becomes 'The Artist' and 'my OWN
               ' title' becomes 'My Own Title'.
               Click(r, "btnNormalizeText_Click")
               Assert.Equal("The Artist", Txt(r, "txtCDArtist"))
               Assert.Equal("An Album", Txt(r, "txtCDTitle"))
               Assert.Equal({"Clicked Title", "My Own Title", "Third Song"}, Column(r, 1))
               ' Uncheck acts on the focused row, so only the third track is cleared.
               lv.Items(2).Focused = True
               Click(r, "btnAudioCDItemUnCheck_Click")
               Assert.Equal({True, True, False}, lv.Items.Cast(Of ListViewItem)().Select(Function(i) i.Checked).ToArray())
                   End Sub)
    End Sub

    <Fact>
    Public Sub SaveToAddsArtistAndYearTitleFolders()
        ' Both names hold characters a path cannot use: the slash in AC/DC becomes a dash and the
        ' question mark in Live? is dropped.
        MakeDisc(True, {"rock", "AC/DC", "Live?"})
        WithRipper(Sub(main, r)
               GetCDInfo(r)
               Dim music As String = Path.Combine(root, "Music")
               SaveTo(r, music)
               Assert.Equal(music, Txt(r, "txtTargetPath"))
               Chk(r, "chkCreateFolderForArtist").Checked = True
               Chk(r, "chkCreateFolderForCDTitle").Checked = True
               ' With all three boxes the path grows by the artist folder, then 'year - album'
               ' using the entry's DYEAR.
               Chk(r, "chkPrefixTitleFolderWithYear").Checked = True
               Assert.Equal(music & "\AC-DC\2001 - Live", Txt(r, "txtTargetPath"))
               ' Unchecking the artist box rebuilds the path from the base folder, leaving only
               ' the album level.
               Chk(r, "chkCreateFolderForArtist").Checked = False
               Assert.Equal(music & "\2001 - Live", Txt(r, "txtTargetPath"))
                   End Sub)
    End Sub

    ''' <summary>The MP3 decodes as MPEG audio of the given length; returns its tag.</summary>
    Private Shared Function CheckMp3(ByVal file As String, ByVal seconds As Double, ByVal bitRate As Integer) As TagLib.Tag
        ' The file name is the assertion message, so a missing file is named in the failure.
        Assert.True(IO.File.Exists(file), file)
        Using f As TagLib.File = TagLib.File.Create(file)
            Assert.IsType(Of TagLib.Mpeg.AudioHeader)(f.Properties.Codecs.First())
            ' The band is uneven, 0.1 s below and 0.15 s above the source length, so a slightly
            ' longer encoded file still passes.
            Assert.InRange(f.Properties.Duration.TotalSeconds, seconds - 0.1, seconds + 0.15)
            ' AudioBitrate is in kbit/s, the same unit as the rates chosen in the window.
            Assert.Equal(bitRate, f.Properties.AudioBitrate)
            Return f.Tag
        End Using
    End Function

    <Fact>
    Public Sub RipEncodesTagsKeepsWavesAndWritesPlaylist()
        MakeDisc(True, {"rock", "The Artist", "The Album"})
        WithRipper(Sub(main, r)
               GetCDInfo(r)
               Dim music As String = Path.Combine(root, "Music")
               SaveTo(r, music)
               ' Keeping WAVs, the playlist, auto-tagging and number prefixes are all switched on,
               ' so one rip checks every output.
               Chk(r, "chkKeepWaveFiles").Checked = True
               Chk(r, "chkCreateM3uPlaylist").Checked = True
               Chk(r, "ChkAutoTagTracks").Checked = True
               Chk(r, "ChkAutoPrefixWithTrackNum").Checked = True
               Rip(r)
               Assert.Contains("Finished Ripping Track(s).", Log(r))
               Dim titles() As String = {"first SONG", "Second song", "Third song"}
               Dim secs() As Double = {2, 3, 1}
               For i As Integer = 0 To 2
                   ' With the prefix option each name is the two-digit track number, a dash and
                   ' the title, for example '01-first SONG'.
                   Dim name As String = Path.Combine(music, String.Format("{0:00}-{1}", i + 1, titles(i)))
                   Dim tag As TagLib.Tag = CheckMp3(name & ".mp3", secs(i), 128)
                   Assert.Equal("The Artist", tag.FirstPerformer)
                   Assert.Equal("The Album", tag.Album)
                   Assert.Equal(titles(i), tag.Title)
                   Assert.Equal(CUInt(i + 1), tag.Track)
                   Assert.Equal(2001UI, tag.Year)
                   Assert.Equal("Rock", tag.FirstGenre)
                   ' A kept WAV must be the same size as the disc's source file.
                   Assert.Equal(New FileInfo(Path.Combine(root, "cd", "D", "disc", String.Format("{0:00}.wav", i + 1))).Length, New FileInfo(name & ".wav").Length)
               Next
               ' Blank lines are dropped so only the three entries are counted; the playlist is
               ' named 'artist - album.m3u'.
               Dim m3u() As String = File.ReadAllLines(Path.Combine(music, "The Artist - The Album.m3u")).Where(Function(l) l <> "").ToArray()
               Assert.Equal(3, m3u.Length)
               Assert.EndsWith("03-Third song.mp3", m3u(2))
                   End Sub)
    End Sub

    <Fact>
    Public Sub RipWithoutAutoTagLeavesTagsOffAndStopCancels()
        MakeDisc(True, {"rock", "The Artist", "The Album"})
        WithRipper(Sub(main, r)
               GetCDInfo(r)
               Dim music As String = Path.Combine(root, "Music")
               SaveTo(r, music)
               ' Only the first track stays checked and auto-tag is off, so the MP3 has no title
               ' tag and, without the prefix option, no number.
               Chk(r, "ChkAutoTagTracks").Checked = False
               Rows(r).Items(1).Checked = False
               Rows(r).Items(2).Checked = False
               Rip(r)
               Dim tag As TagLib.Tag = CheckMp3(Path.Combine(music, "first SONG.mp3"), 2, 128)
               Assert.Null(tag.Title)
               ' WAV keeping was not switched on, so no WAV remains beside the MP3.
               Assert.False(File.Exists(Path.Combine(music, "first SONG.wav")))
               ' Stop pressed while the first track is being compressed
               Rows(r).Items(0).Checked = False
               Rows(r).Items(1).Checked = True
               Dim status As TextBox = Ctl(Of TextBox)(r, "txtStatus")
               ' While ripping, the Rip button acts as Stop; pressing it as soon as the status
               ' reports compressing the second track stops the rip mid-track.
               Dim stopper As EventHandler = Sub(s, e)
                                                 If status.Text.EndsWith("Compressing: Second song ..." & vbCrLf) Then Ctl(Of Button)(r, "btnRipDisc").PerformClick()
                                             End Sub
               AddHandler status.TextChanged, stopper
               Rip(r)
               RemoveHandler status.TextChanged, stopper
               Assert.Contains("Stopping Rip...", Log(r))
               Assert.Contains("Rip Stopped.", Log(r))
               ' Only the earlier rip's file remains: the stopped track leaves neither an MP3 nor
               ' a WAV behind.
               Assert.Equal({"first SONG.mp3"}, Directory.GetFiles(music).Select(Function(p) Path.GetFileName(p)).ToArray())
               ' After stopping, the button returns to its start label.
               Assert.Equal("Let 'er Rip!", Ctl(Of Button)(r, "btnRipDisc").Text)
                   End Sub)
    End Sub

    <Fact>
    Public Sub RipOfATrackWithoutTitleNamesItByItsNumber()
        MakeDisc(True, {"rock", "The Artist", "The Album"})
        WithRipper(Sub(main, r)
               GetCDInfo(r)
               Dim music As String = Path.Combine(root, "Music")
               SaveTo(r, music)
               Chk(r, "chkKeepWaveFiles").Checked = True
               Rows(r).Items(0).SubItems(1).Text = ""
               Rows(r).Items(1).Checked = False
               Rows(r).Items(2).Checked = False
               Rip(r)
               Assert.Equal({"Track01.mp3", "Track01.wav"}, Directory.GetFiles(music).Select(Function(p) Path.GetFileName(p)).OrderBy(Function(n) n).ToArray())
                   End Sub)
    End Sub

    <Fact>
    Public Sub AdvancedSettingsAreUsedForTheNextRipAndKept()
        MakeDisc(True, {"rock", "The Artist", "The Album"})
        WithRipper(Sub(main, r)
               GetCDInfo(r)
               Dim music As String = Path.Combine(root, "Music")
               SaveTo(r, music)
               ' Ok without Apply keeps the change too
               Using answers As New DialogAnswerer()
                   answers.Answer("Mp3 Compression Settings", Sub(d)
                                                                  d.Controls.Find("comboBoxBitRate", True)(0).Text = "160"
                                                                  FindButton(d, "Ok").PerformClick()
                                                              End Sub)
                   Click(r, "btnAdvancedMp3Settings_Click")
               End Using
               ' The bit rate chosen in the dialog is copied back into the easy bit-rate box.
               Assert.Equal("160", Ctl(Of ComboBox)(r, "cboEasyBitRate").Text)
               Using answers As New DialogAnswerer()
                   answers.Answer("Mp3 Compression Settings", Sub(d)
                                                                  d.Controls.Find("comboBoxBitRate", True)(0).Text = "192"
                                                                  FindButton(d, "Apply").PerformClick()
                                                                  FindButton(d, "Ok").PerformClick()
                                                              End Sub)
                   Click(r, "btnAdvancedMp3Settings_Click")
                   ' Apply followed by Ok still shows the dialog only once.
                   Assert.Single(answers.Seen)
               End Using
               Assert.Equal("192", Ctl(Of ComboBox)(r, "cboEasyBitRate").Text)
               Rows(r).Items(0).Checked = False
               Rows(r).Items(1).Checked = False
               Chk(r, "chkAutoEjectAfterRip").Checked = True
               Rip(r)
               ' Only the third track is ripped, and at the rate set in the dialog.
               CheckMp3(Path.Combine(music, "Third song.mp3"), 1, 192)
               ' auto-eject after the rip
               Assert.True(File.Exists(Path.Combine(root, "cd", "D", "ejected")))
               ' Closing with changed options asks about saving; Yes writes the bit rate to
               ' Ripper.ini.
               Using answers As New DialogAnswerer()
                   answers.Press("save your current settings", "Yes")
                   r.Close()
                   Pump(100)
                   Assert.Single(answers.Seen)
               End Using
               Dim ini As New IniFile(Path.Combine(GlbVars.GlbApplicationDataSettings, "Ripper.ini"))
               Assert.Equal("192", ini.GetString("Options", "BitRate", ""))
                   End Sub)
    End Sub

    <Fact>
    Public Sub EjectAndLoadTheTray()
        MakeDisc(True, {"rock", "The Artist", "The Album"})
        WithRipper(Sub(main, r)
               ' The drive folder signals an ejected tray with this marker file.
               Dim marker As String = Path.Combine(root, "cd", "D", "ejected")
               ' Ejecting creates the marker and loading removes it; the loaded disc is checked
               ' again, so ripping is enabled afterwards.
               Click(r, "btnOpenDiscTray_Click")
               Assert.True(File.Exists(marker))
               Assert.Contains("Ejecting disc in drive D:", Log(r))
               Click(r, "btnCloseDiscTray_Click")
               Assert.False(File.Exists(marker))
               Assert.Contains("Disc loaded.", Log(r))
               Assert.True(Ctl(Of Button)(r, "btnRipDisc").Enabled)
                   End Sub)
    End Sub

    <Fact>
    Public Sub CDPlayerPlaysStepsSeeksAndHighlightsTheLastTrack()
        MakeDisc(True, {"rock", "The Artist", "The Album"})
        WithRipper(Sub(main, r)
               GetCDInfo(r)
               Dim lv As ListView = Rows(r)
               Dim dev As DeviceController.CDDevice = GlbAppVars.dcCDDevice
               ' Rows painted light blue mark the playing track; lit returns their indexes.
               Dim lit As Func(Of Integer()) = Function() Enumerable.Range(0, 3).Where(Function(i) lv.Items(i).BackColor = Drawing.Color.LightBlue).ToArray()
               ' before the first Play: Stop does nothing, Next plays on from track 1
               Click(r, "btnAudioCDStop_Click")
               Click(r, "btnAudioCDNext_Click")
               ' CurrentTrack is 1-based while row indexes are 0-based, so track 2 lights row 1.
               Assert.Equal(2, dev.CurrentTrack)
               Assert.Equal({1}, lit())
               Click(r, "btnAudioCDStop_Click")
               lv.Items(0).Focused = True
               ' Play starts at the focused row, row 0, which is track 1.
               Click(r, "btnAudioCDPlay_Click")
               Assert.Equal(DeviceController.CDDevice.PlayStatus.Playing, dev.Status)
               Assert.Equal(1, dev.CurrentTrack)
               Assert.Equal({0}, lit())
               Click(r, "btnAudioCDNext_Click")
               Assert.Equal(2, dev.CurrentTrack)
               Assert.Equal({1}, lit())
               Click(r, "btnAudioCDPrev_Click")
               Assert.Equal({0}, lit())
               Click(r, "btnAudioCDNext_Click")
               ' seek with the position bar: the end of track 2 moves play on to the last track
               Dim bar As TrackBar = Ctl(Of TrackBar)(r, "tbAudioProgress")
               ' A timer tick is needed for the bar to take up the current track; its maximum of 3
               ' matches the 3 s of track 2.
               CallPrivate(r, "tmrCDPlayerEvents_Tick", Nothing, EventArgs.Empty)
               Assert.Equal(3, bar.Maximum)
               bar.Value = 3
               ' The seek is applied on mouse up, and the next tick sees that track 2 has ended
               ' and moves on to track 3.
               CallPrivate(r, "tbAudioProgress_MouseUp", bar, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
               CallPrivate(r, "tmrCDPlayerEvents_Tick", Nothing, EventArgs.Empty)
               Assert.Equal(3, dev.CurrentTrack)
               Assert.Equal({2}, lit())
               Click(r, "btnAudioCDStop_Click")
               ' Stop leaves the device ready to play and clears every highlight.
               Assert.Equal(DeviceController.CDDevice.PlayStatus.ReadyToPlay, dev.Status)
               Assert.Empty(lit())
                   End Sub)
    End Sub

    <Fact>
    Public Sub OptionsAreKeptInRipperIniAndAskedAboutOnClose()
        MakeDisc(True)
        WithRipper(Sub(main, r)
               Using answers As New DialogAnswerer()
                   ' Checking two options makes them differ from the saved ones, so closing asks,
                   ' and Yes stores them.
                   answers.Press("save your current settings", "Yes")
                   Chk(r, "chkCreateM3uPlaylist").Checked = True
                   Chk(r, "chkKeepWaveFiles").Checked = True
                   r.Close()
                   Pump(100)
                   Assert.Single(answers.Seen)
               End Using
               Dim again As frmRipAudioCD = Nothing
               Using answers As New DialogAnswerer()
                   answers.Press("save your current settings", "No")
                   ' The new window reads the stored options from Ripper.ini; auto-eject was never
                   ' changed and stays off.
                   again = OpenRipper(main)
                   Assert.NotSame(r, again)
                   Assert.True(Chk(again, "chkCreateM3uPlaylist").Checked)
                   Assert.True(Chk(again, "chkKeepWaveFiles").Checked)
                   Assert.False(Chk(again, "chkAutoEjectAfterRip").Checked)
                   ' unchanged options close without the question
                   again.Close()
                   Pump(100)
                   Assert.Empty(answers.Seen)
               End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub TrackListToNotepadAndClipboardAndClearLog()
        MakeDisc(True, {"rock", "The Artist", "The Album"})
        WithRipper(Sub(main, r)
               GetCDInfo(r)
               Dim music As String = Path.Combine(root, "Music")
               SaveTo(r, music)
               ' The track list is written as TrackList.txt in the target folder and opened in
               ' Notepad, as host.log shows below.
               Click(r, "btnGenerateTrackList_Click")
               Dim list As String = File.ReadAllText(Path.Combine(music, "TrackList.txt"))
               ' Its header is 'artist, album' then 'year, genre', followed by numbered titles.
               Assert.StartsWith("The Artist, The Album" & vbCrLf & "2001, Rock", list)
               Assert.Contains("2. Second song", list)
               Click(r, "tsmCopyDiscInfoToClipboard_Click")
               ' Line endings and surrounding blanks are normalized so that only the text itself
               ' must match.
               Assert.Equal(list.Replace(vbCrLf, vbLf).Trim(), Clipboard.GetText().Replace(vbCrLf, vbLf).Trim())
               Click(r, "btnClearLog_Click")
               ' Clearing replaces the whole log with a single line.
               Assert.Equal("Log cleared." & vbCrLf, Log(r))
               ' The pump gives the launched program time to reach the host log.
               Pump(300)
               Dim host As String = File.ReadAllText(Path.Combine(root, "host.log"))
               Assert.Contains("notepad.exe", host)
               Assert.Contains("TrackList.txt", host)
                   End Sub)
    End Sub

End Class
