Imports Mp3TagExpressV3x

''' <summary>The main window's tag and file editing operations (Editing panel and file list menus).</summary>
Public Class EditingTests

    ''' <summary>
    ''' Encodes tagged MP3s (name under folder/Music, artist, album, title, track, seconds) and lists them as
    ''' adding the folder Music does, with a header row for each folder.
    ''' </summary>
    Private Shared Function Load(ByVal f As frmMainForm, ByVal folder As String, ParamArray files()() As String) As ListView
        ' Holds the group of the last header row added. It starts empty, and "Music" & anything
        ' can never equal it, so the first file always gets a header row.
        Dim group As String = ""
        For Each d In files
            ' The file is written with "/" separators for the disk. A file with no sixth field
            ' lasts 0.3 s, one with no fifth field has track 0, and every file gets year 2001 and
            ' genre Rock.
            TestMedia.MakeMp3(Path.Combine(folder, "Music", d(0).Replace("\", "/")), CDbl(If(d.Length > 5, d(5), "0.3")), artist:=d(1), album:=d(2), title:=d(3),
                              track:=CInt(If(d.Length > 4, d(4), "0")), year:=2001, genre:="Rock")
            ' The path given to the list uses "\" separators, which Row relies on when it matches
            ' the end of the full file name.
            Dim full As String = folder & "\Music\" & d(0)
            ' the folder rows' paths are written with "/" here, as Add Folder writes them
            If group <> "Music" & GetFilePath("/" & d(0).Replace("\", "/")) Then
                group = "Music" & GetFilePath("/" & d(0).Replace("\", "/"))
                CallPrivate(f, "AddFileToFileList", True, group, full, False)
            End If
            CallPrivate(f, "AddFileToFileList", False, group, full, False)
        Next
        ' Returns the form's list control itself, so later changes to its rows show through this
        ' reference.
        Return CType(GetField(f, "ListViewPlayList"), ListView)
    End Function

    Private Shared Function Row(ByVal lv As ListView, ByVal name As String) As ListViewItem
        ' Matches the last path part after a "\", so "s.mp3" finds "...\Sub\s.mp3", and the "\"
        ' keeps "a.mp3" from matching a path ending in "Alpha.mp3". After a rename the row must be
        ' looked up by its new name; First throws when no row matches.
        Return lv.Items.Cast(Of ListViewItem)().First(Function(i) Cell(i, "colFullFileName").EndsWith("\" & name))
    End Function

    Private Shared Function Cell(ByVal i As ListViewItem, ByVal col As String) As String
        ' The column is found by name on each call, so the checks do not depend on where the
        ' column sits in the list.
        Return i.SubItems(GetListViewColIdx(i.ListView, col)).Text
    End Function

    Private Shared Sub SelectRows(ByVal lv As ListView, ParamArray names() As String)
        ' Clears the old selection first, so only the named rows end up selected; focus is left as
        ' it was.
        lv.SelectedItems.Clear()
        For Each n In names
            Row(lv, n).Selected = True
        Next
    End Sub

    Private Shared Sub Fill(ByVal d As Form, ByVal ParamArray boxesAndTexts() As String)
        ' Takes name, text pairs: "txtNewTagValue", "New Artist" sets that box's text. An odd
        ' count throws IndexOutOfRangeException at the last name.
        For i As Integer = 0 To boxesAndTexts.Length - 1 Step 2
            CType(GetField(d, boxesAndTexts(i)), Control).Text = boxesAndTexts(i + 1)
        Next
    End Sub

    ''' <summary>A dialog answer: fills the named boxes, then presses the button.</summary>
    Private Shared Function Fills(ByVal button As String, ByVal ParamArray boxesAndTexts() As String) As Action(Of Form)
        ' The boxes are filled before the button is pressed, so the dialog's handler sees the new
        ' texts.
        Return Sub(d)
                   Fill(d, boxesAndTexts)
                   FindButton(d, button).PerformClick()
               End Sub
    End Function

    Private Shared Sub Tick(ByVal d As Form, ByVal ParamArray boxes() As String)
        ' Ticks only the named boxes and leaves the others as they are, unlike Ticks below, which
        ' sets every check box in the dialog.
        For Each b In boxes
            CType(GetField(d, b), CheckBox).Checked = True
        Next
    End Sub

    ''' <summary>Runs a test body with a fresh data folder and the main window open.</summary>
    Private Shared Sub WithMain(ByVal body As Action(Of frmMainForm, String))
        TestEnv.WithMainForm(body)
    End Sub

    <Fact>
    Public Sub EditTagsChangesArtistAlbumYearTitleAndGenreOfSelectedRows()
        WithMain(Sub(f, folder)
                     ' Rows a and b share the artist "Old"; c stays unselected as the row that
                     ' must not change.
                     Dim lv = Load(f, folder, {"a.mp3", "Old", "Alb", "T1"}, {"b.mp3", "Old", "Alb", "T2"}, {"c.mp3", "Keep", "Alb", "T3"})
                     SelectRows(lv, "a.mp3", "b.mp3")
                     ' Each Answer pairs a dialog title with what to do in that dialog; the count
                     ' of 4 checked below matches the four menu calls, one dialog each.
                     Using answers As New DialogAnswerer()
                         answers.Answer("Change Artist Tag", Fills("Save", "txtNewTagValue", "New Artist"))
                         ' The album dialog also carries the year box, so one dialog sets both
                         ' album and year.
                         answers.Answer("Change Album Tag", Fills("Save", "txtNewTagValue", "New Album", "txtYearValue", "1999"))
                         answers.Answer("Change Title Tag", Fills("Save", "txtNewTagValue", "Same Title"))
                         ' the user ticks "copy V1 genre to V2", empties the V2 box and picks a V1 genre
                         answers.Answer("Change Genre", Sub(d)
                                                            Tick(d, "chkCopyV1GenreToV2Genre")
                                                            Fill(d, "txtV2Genre", "", "cboOverRideGenre", "Jazz")
                                                            FindButton(d, "Save").PerformClick()
                                                        End Sub)
                         CallPrivate(f, "mnuContextChangeArtistTag_Click", f, EventArgs.Empty)
                         CallPrivate(f, "mnuContextChangeAlbumYearTag_Click", f, EventArgs.Empty)
                         CallPrivate(f, "mnuContextChangeTitleTag_Click", f, EventArgs.Empty)
                         CallPrivate(f, "mnuContextChangeGenreTag_Click", f, EventArgs.Empty)
                         Assert.Equal(4, answers.Seen.Count)
                     End Using
                     For Each n In {"a.mp3", "b.mp3"}
                         Dim r = Row(lv, n)
                         ' The genre is expected as "Jazz" in both the V1 and V2 columns, because
                         ' copying was ticked and the V2 box emptied; edits made through dialogs
                         ' leave the status "Modified".
                         Assert.Equal({"New Artist", "New Album", "1999", "Same Title", "Jazz", "Jazz", "Modified"},
                                      {Cell(r, "colTagArtist"), Cell(r, "colTagAlbum"), Cell(r, "colTagYear"), Cell(r, "colTagTitle"), Cell(r, "colTagGenre"), Cell(r, "colTagV2Genre"), Cell(r, "colStatus")})
                     Next
                     Assert.Equal({"Keep", "T3", "Unchanged"}, {Cell(Row(lv, "c.mp3"), "colTagArtist"), Cell(Row(lv, "c.mp3"), "colTagTitle"), Cell(Row(lv, "c.mp3"), "colStatus")})
                     ' copying is now the saved choice; unticked in the dialog, leaving the genre box copies nothing
                     SelectRows(lv, "c.mp3")
                     ' Read before the dialog, so the last check can show that the V2 genre column
                     ' kept its value while the V1 genre became "Blues".
                     Dim oldV2 As String = Cell(Row(lv, "c.mp3"), "colTagV2Genre")
                     Using answers As New DialogAnswerer()
                         answers.Answer("Change Genre", Sub(d)
                                                            CType(GetField(d, "chkCopyV1GenreToV2Genre"), CheckBox).Checked = False
                                                            Fill(d, "cboOverRideGenre", "Blues")
                                                            d.ActiveControl = CType(GetField(d, "txtV2Genre"), Control)
                                                            FindButton(d, "Save").PerformClick()
                                                        End Sub)
                         CallPrivate(f, "mnuContextChangeGenreTag_Click", f, EventArgs.Empty)
                     End Using
                     Assert.Equal({"Blues", oldV2}, {Cell(Row(lv, "c.mp3"), "colTagGenre"), Cell(Row(lv, "c.mp3"), "colTagV2Genre")})
                 End Sub)
    End Sub

    <Fact>
    Public Sub EditTrackNumberSavesTheBoxIntoTheOneSelectedRow()
        WithMain(Sub(f, folder)
                     Dim lv = Load(f, folder, {"a.mp3", "A", "B", "T", "1"}, {"b.mp3", "A", "B", "T", "2"})
                     SelectRows(lv, "b.mp3")
                     Dim box = CType(GetField(f, "txtReNumberTrack"), TextBox)
                     ' The spaces around 7 are expected to be trimmed: the row gets "7", its
                     ' status becomes "Saved" rather than "Modified", and the box is emptied,
                     ' while row a keeps track "1".
                     box.Text = " 7 "
                     CallPrivate(f, "btnSaveTrackNum_Click", f, EventArgs.Empty)
                     Assert.Equal({"7", "Saved", ""}, {Cell(Row(lv, "b.mp3"), "colTagTrackNum"), Cell(Row(lv, "b.mp3"), "colStatus"), box.Text})
                     Assert.Equal("1", Cell(Row(lv, "a.mp3"), "colTagTrackNum"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub CopyAndPasteTagsAndFileNamesThroughTheClipboard()
        WithMain(Sub(f, folder)
                     Dim lv = Load(f, folder, {"Alpha.mp3", "Artist A", "X", "T1"}, {"Beta.mp3", "Artist B", "X", "T2"}, {"Gamma.mp3", "Artist C", "X", "T3"})
                     ' one value to every selected row
                     SelectRows(lv, "Alpha.mp3")
                     ' Copying from one row puts that row's artist on the clipboard as plain text;
                     ' pasting then sets it in each selected row.
                     CallPrivate(f, "mnuContextCopyFromArtistTag_Click", f, EventArgs.Empty)
                     Assert.Equal("Artist A", CStr(Clipboard.GetData("Text")))
                     SelectRows(lv, "Beta.mp3", "Gamma.mp3")
                     CallPrivate(f, "mnuContextPasteToArtistTag_Click", f, EventArgs.Empty)
                     Assert.Equal({"Artist A", "Artist A", "Modified"}, {Cell(Row(lv, "Beta.mp3"), "colTagArtist"), Cell(Row(lv, "Gamma.mp3"), "colTagArtist"), Cell(Row(lv, "Gamma.mp3"), "colStatus")})
                     ' file names, "|"-separated, one per row
                     SelectRows(lv, "Alpha.mp3", "Gamma.mp3")
                     ' File names go onto the clipboard without the extension, joined with "|".
                     ' The pieces are sorted before the check, so the order of the selected rows
                     ' is not part of it.
                     CallPrivate(f, "mnuContextCopyFromFileName_Click", f, EventArgs.Empty)
                     Assert.Equal({"Alpha", "Gamma"}, CStr(Clipboard.GetData("Text")).Split("|"c).OrderBy(Function(s) s).ToArray())
                     ' Only the selected rows Alpha and Gamma take their file names as titles;
                     ' Beta keeps "T2".
                     CallPrivate(f, "mnuPlayListCopyToTitle_Click", f, EventArgs.Empty)
                     Assert.Equal({"Alpha", "T2", "Gamma"}, {Cell(Row(lv, "Alpha.mp3"), "colTagTitle"), Cell(Row(lv, "Beta.mp3"), "colTagTitle"), Cell(Row(lv, "Gamma.mp3"), "colTagTitle")})
                     ' an empty clipboard pastes nothing; two pieces over three rows leave the third as it was
                     SelectRows(lv, "Alpha.mp3", "Beta.mp3", "Gamma.mp3")
                     Clipboard.Clear()
                     ' Had this empty paste cleared the titles, Gamma would end as an empty string
                     ' instead of the "Gamma" set above, so the last check covers this step too.
                     CallPrivate(f, "mnuContextPasteToTitleTag_Click", f, EventArgs.Empty)
                     Clipboard.SetDataObject("A|B")
                     CallPrivate(f, "mnuContextPasteToTitleTag_Click", f, EventArgs.Empty)
                     ' Alpha gets "A" and Beta gets "B"; Gamma has no third piece and keeps its
                     ' title.
                     Assert.Equal({"A", "B", "Gamma"}, {Cell(Row(lv, "Alpha.mp3"), "colTagTitle"), Cell(Row(lv, "Beta.mp3"), "colTagTitle"), Cell(Row(lv, "Gamma.mp3"), "colTagTitle")})
                 End Sub)
    End Sub

    <Fact>
    Public Sub NormalizeTextProperCasesTagsAndRenamesFilesKeepingTheExtension()
        WithMain(Sub(f, folder)
                     Dim lv = Load(f, folder, {"my song.mp3", "the BEATLES", "abbey ROAD", "come TOGETHER"}, {"other one.mp3", "x", "y", "z"})
                     SelectRows(lv, "my song.mp3")
                     ' Only the artist is proper-cased ("the BEATLES" becomes "The Beatles"); the
                     ' album keeps "abbey ROAD".
                     CallPrivate(f, "mnuNormalizeArtist_Click", f, EventArgs.Empty)
                     Assert.Equal({"The Beatles", "abbey ROAD"}, {Cell(Row(lv, "my song.mp3"), "colTagArtist"), Cell(Row(lv, "my song.mp3"), "colTagAlbum")})
                     ' The file is renamed both on disk and in the list, so the row is found from
                     ' here on as "My Song.mp3".
                     CallPrivate(f, "mnuNormalizeFile_Click", f, EventArgs.Empty)
                     Assert.Equal("My Song.mp3", Cell(Row(lv, "My Song.mp3"), "colFileName"))
                     Assert.True(File.Exists(Path.Combine(folder, "Music", "My Song.mp3")))
                     ' "All" keeps the extension lower case too
                     SelectRows(lv, "other one.mp3")
                     ' All changes the artist, album and title tags as well as the file name, as
                     ' the next check expects.
                     CallPrivate(f, "mnuNormalizeAll_Click", f, EventArgs.Empty)
                     Dim r = Row(lv, "Other One.mp3")
                     Assert.Equal({"X", "Y", "Z", "Other One.mp3"}, {Cell(r, "colTagArtist"), Cell(r, "colTagAlbum"), Cell(r, "colTagTitle"), Cell(r, "colFileName")})
                     ' Exactly two files must remain, so each rename must replace the old name; on
                     ' a case-sensitive file system, "my song.mp3" left beside "My Song.mp3" would
                     ' fail this.
                     Assert.Equal({"My Song.mp3", "Other One.mp3"}, Directory.GetFiles(Path.Combine(folder, "Music")).Select(Function(p) Path.GetFileName(p)).OrderBy(Function(s) s).ToArray())
                 End Sub)
    End Sub

    Private Shared Function Tags(ByVal lv As ListView, ByVal name As String, ParamArray cols() As String) As String()
        ' Returns one cell per column name, in the order given, so several tags can be compared at
        ' once.
        Return cols.Select(Function(c) Cell(Row(lv, name), c)).ToArray()
    End Function

    <Fact>
    Public Sub CloningFillsTagsFromFoldersFileNamesAndArtist()
        WithMain(Sub(f, folder)
                     ' "Queen\Jazz\Mustapha.mp3" sits two folders down with empty tags, so the
                     ' folder names are the only source for its artist and album.
                     Dim lv = Load(f, folder, {"Queen\Jazz\Mustapha.mp3", "", "", ""}, {"Abba - waterloo.mp3", "", "", ""},
                                   {"The_Band_-_the weight.mp3", "", "", ""}, {"nosep.mp3", "A", "B", "Title"})
                     SelectRows(lv, "Mustapha.mp3")
                     CallPrivate(f, "mnuContextCloneFileStructureToArtistAlbumTitleTags_Click", f, EventArgs.Empty)
                     ' The folder two levels up gives the artist, the folder above gives the album
                     ' and the file name without its extension gives the title; the status reads
                     ' "Cloned".
                     Assert.Equal({"Queen", "Jazz", "Mustapha", "Cloned"}, Tags(lv, "Mustapha.mp3", "colTagArtist", "colTagAlbum", "colTagTitle", "colStatus"))
                     ' The album is emptied in the list only, so the next command must fill it
                     ' again from the folder, giving "Jazz".
                     Row(lv, "Mustapha.mp3").SubItems(GetListViewColIdx(lv, "colTagAlbum")).Text = ""
                     CallPrivate(f, "mnuContextCloneCurrentFolderToAlbumTag_Click", f, EventArgs.Empty)
                     Assert.Equal("Jazz", Cell(Row(lv, "Mustapha.mp3"), "colTagAlbum"))
                     ' " - " and "_-_" both split artist from title; a name without either is left alone
                     SelectRows(lv, "Abba - waterloo.mp3", "The_Band_-_the weight.mp3", "nosep.mp3")
                     CallPrivate(f, "mnuContextCloneFileNameToTags_Click", f, EventArgs.Empty)
                     ' The title's first letter is capitalized ("waterloo" becomes "Waterloo",
                     ' "the weight" becomes "The weight"). The rest of the title is left alone,
                     ' and so is the artist ("The_Band", underscores kept).
                     Assert.Equal({"Abba", "Waterloo"}, Tags(lv, "Abba - waterloo.mp3", "colTagArtist", "colTagTitle"))
                     Assert.Equal({"The_Band", "The weight"}, Tags(lv, "The_Band_-_the weight.mp3", "colTagArtist", "colTagTitle"))
                     Assert.Equal({"A", "Title", "Unchanged"}, Tags(lv, "nosep.mp3", "colTagArtist", "colTagTitle", "colStatus"))
                     SelectRows(lv, "Abba - waterloo.mp3")
                     Row(lv, "Abba - waterloo.mp3").SubItems(GetListViewColIdx(lv, "colTagTitle")).Text = "03 Waterloo"
                     CallPrivate(f, "mnuPlayListInsertArtistTagIntoTitleTag_Click", f, EventArgs.Empty)
                     ' With the title "03 Waterloo", the artist goes in after the leading number,
                     ' each part joined by " - ": "03 - Abba - Waterloo".
                     Assert.Equal("03 - Abba - Waterloo", Cell(Row(lv, "Abba - waterloo.mp3"), "colTagTitle"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub TrackNumberingRenumbersPrefixesAppendsAndSorts()
        WithMain(Sub(f, folder)
                     Dim lv = Load(f, folder, {"x.mp3", "A", "B", "Ex", "2"}, {"y.mp3", "A", "B", "Why", "1"}, {"z.mp3", "A", "B", "Zed", "12"})
                     SelectRows(lv, "x.mp3", "y.mp3", "z.mp3")
                     CallPrivate(f, "mnuContextPrefixTitleTagWithTrackNumber_Click", f, EventArgs.Empty)
                     ' Tracks 2, 1 and 12 become two-digit prefixes followed by "-": "02-Ex",
                     ' "01-Why", "12-Zed".
                     Assert.Equal({"02-Ex", "01-Why", "12-Zed"}, {Cell(Row(lv, "x.mp3"), "colTagTitle"), Cell(Row(lv, "y.mp3"), "colTagTitle"), Cell(Row(lv, "z.mp3"), "colTagTitle")})
                     CallPrivate(f, "mnuContextPrefixFileNameWithTrackNumber_Click", f, EventArgs.Empty)
                     Assert.Equal({"01-y.mp3", "02-x.mp3", "12-z.mp3"}, Directory.GetFiles(Path.Combine(folder, "Music")).Select(Function(p) Path.GetFileName(p)).OrderBy(Function(n) n).ToArray())
                     ' The rows follow the renames, so from here on they are looked up by the new
                     ' names.
                     Assert.Equal("02-x.mp3", Cell(Row(lv, "02-x.mp3"), "colFileName"))
                     CallPrivate(f, "mnuContextSortByTrackNumber_Click", f, EventArgs.Empty)
                     ' Header rows are left out through the type column; "1", "2", "12" is number
                     ' order, where text order would put "12" before "2".
                     Assert.Equal({"1", "2", "12"}, lv.Items.Cast(Of ListViewItem)().Where(Function(i) Cell(i, "colItemType") = "File").Select(Function(i) Cell(i, "colTagTrackNum")).ToArray())
                     SelectRows(lv, "01-y.mp3", "02-x.mp3", "12-z.mp3")
                     CallPrivate(f, "mnuContextReNumberTracks_Click", f, EventArgs.Empty)
                     ' The selected rows are numbered from 1 in list order, and the test expects a
                     ' leading space: "12-z.mp3", which had track 12, becomes " 3".
                     Assert.Equal({" 1", " 2", " 3"}, {Cell(Row(lv, "01-y.mp3"), "colTagTrackNum"), Cell(Row(lv, "02-x.mp3"), "colTagTrackNum"), Cell(Row(lv, "12-z.mp3"), "colTagTrackNum")})
                     SelectRows(lv, "12-z.mp3")
                     CallPrivate(f, "mnuContextAppendTrackNumberToTrackTitle_Click", f, EventArgs.Empty)
                     ' The current track 3 is appended as two digits after a "-", so "12-Zed"
                     ' becomes "12-Zed-03".
                     Assert.Equal("12-Zed-03", Cell(Row(lv, "12-z.mp3"), "colTagTitle"))
                     ' sorted by Type, a file is the first row and still gets its number
                     CallPrivate(f, "ListViewPlayList_ColumnClick", lv, New ColumnClickEventArgs(GetListViewColIdx(lv, "colItemType")))
                     Dim first As ListViewItem = lv.Items(0)
                     SelectRows(lv, Cell(first, "colFileName"))
                     Dim title As String = Cell(first, "colTagTitle")
                     CallPrivate(f, "mnuContextAppendTrackNumberToTrackTitle_Click", f, EventArgs.Empty)
                     ' The expected "-0" holds because after renumbering each track is 1, 2 or 3,
                     ' a single digit once trimmed.
                     Assert.Equal(title & "-0" & Trim(Cell(first, "colTagTrackNum")), Cell(first, "colTagTitle"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub AutoLookupFillsTagsFromTheFingerprintTableAndReportsUnknownFiles()
        WithMain(Sub(f, folder)
                     Dim table As String = Path.Combine(folder, "genpuid.table")
                     Dim log As String = Path.Combine(folder, "host.log")
                     ' The table starts with one text line only; the first lookup is expected to
                     ' find nothing, and the entry for a.mp3 is added once its fingerprint is
                     ' known.
                     File.WriteAllText(table, "# test table" & vbLf)
                     Environment.SetEnvironmentVariable("GENPUID_TABLE", table)
                     Environment.SetEnvironmentVariable("STUB_HOST_LOG", log)
                     Try
                         ' b.mp3 lasts 0.5 s where the others last 0.3 s, and it is never given a
                         ' table entry.
                         Dim lv = Load(f, folder, {"a.mp3", "Tagged", "Wrong", "Wrong"}, {"b.mp3", "Other", "Other", "Other", "0", "0.5"})
                         SelectRows(lv, "a.mp3")
                         Using answers As New DialogAnswerer()
                             answers.Press("Online Track Lookup Advisory", "Ok")
                             ' unknown: no result file, the row says so
                             CallPrivate(f, "mnuAutoLookupTagsForSelected_Click", f, EventArgs.Empty)
                             Assert.Equal("Not Found", Cell(Row(lv, "a.mp3"), "colStatus"))
                             ' The fingerprint is taken from the last log line as the word before
                             ' its final space-separated word.
                             Dim fp As String = File.ReadAllLines(log).Last().Split(" "c).Reverse().Skip(1).First()
                             ' The fields after the fingerprint run title, artist, album, track,
                             ' year, genre, the same order as the columns checked below.
                             File.AppendAllText(table, fp & "|Bohemian Rhapsody|Queen|A Night at the Opera|11|1975|Rock" & vbLf)
                             ' The list lookup goes over both rows: a.mp3 now matches, and b.mp3
                             ' still has no entry.
                             CallPrivate(f, "mnuAutoLookupTagsForList_Click", f, EventArgs.Empty)
                         End Using
                         Assert.Equal({"Bohemian Rhapsody", "Queen", "A Night at the Opera", "11", "1975", "Rock", "Modified"},
                                      Tags(lv, "a.mp3", "colTagTitle", "colTagArtist", "colTagAlbum", "colTagTrackNum", "colTagYear", "colTagGenre", "colStatus"))
                         Assert.Equal({"Other", "Not Found"}, Tags(lv, "b.mp3", "colTagTitle", "colStatus"))
                         ' No "a.mp3.xml" may be left beside the file after the lookups.
                         Assert.False(File.Exists(Path.Combine(folder, "Music", "a.mp3.xml")))
                     Finally
                         ' Environment variables are process-wide, so they are cleared in Finally;
                         ' this keeps them from later tests even when a check fails.
                         Environment.SetEnvironmentVariable("GENPUID_TABLE", Nothing)
                         Environment.SetEnvironmentVariable("STUB_HOST_LOG", Nothing)
                     End Try
                 End Sub)
    End Sub

    <Fact>
    Public Sub AutoLookupStopsOnEsc()
        WithMain(Sub(f, folder)
                     Environment.SetEnvironmentVariable("STUB_HOST_LOG", Path.Combine(folder, "host.log"))
                     Try
                         Dim lv = Load(f, folder, {"a.mp3", "A", "A", "A"}, {"b.mp3", "B", "B", "B"}, {"c.mp3", "C", "C", "C"})
                         ' A Windows Forms timer ticks on the UI thread, so it can fire only while
                         ' the lookup lets messages be processed.
                         Using answers As New DialogAnswerer(), esc As New Timer With {.Interval = 20}
                             answers.Press("Online Track Lookup Advisory", "Ok")
                             AddHandler esc.Tick, Sub()
                                                      ' Waits until the form's lookup flag is set, then
                                                      ' stops itself before anything else, so Escape is
                                                      ' sent only once.
                                                      If CBool(GetField(f, "m_booIsMusicIPLookingUpTracks")) Then
                                                          esc.Stop()
                                                          CallPrivate(f, "frmMainForm_KeyDown", f, New KeyEventArgs(Keys.Escape))
                                                      End If
                                                  End Sub
                             esc.Start()
                             CallPrivate(f, "mnuAutoLookupTagsForList_Click", f, EventArgs.Empty)
                         End Using
                         ' the first file was being looked up; the others never were
                         Assert.Equal({"Unchanged", "Unchanged"}, {Cell(Row(lv, "b.mp3"), "colStatus"), Cell(Row(lv, "c.mp3"), "colStatus")})
                     Finally
                         Environment.SetEnvironmentVariable("STUB_HOST_LOG", Nothing)
                     End Try
                 End Sub)
    End Sub

    ''' <summary>
    ''' Runs a handler that asks for a folder and answers OK on the folder already selected (the
    ''' program preselects its last target). Mono shows the same dialog form each time, so each
    ''' call gets its own answerer.
    ''' </summary>
    Private Shared Sub InFolderDialog(ByVal f As frmMainForm, ByVal handler As String)
        Using answers As New DialogAnswerer()
            answers.Answer("Browse For Folder", Sub(d)
                                                    Pump(200)
                                                    FindButton(d, "OK").PerformClick()
                                                End Sub)
            CallPrivate(f, handler, f, EventArgs.Empty)
            ' Exactly one folder dialog must come up for each handler call.
            Assert.Equal(1, answers.Seen.Count)
        End Using
    End Sub

    Private Shared Function FilesUnder(ByVal dir As String) As String()
        ' Paths come back relative to dir, and the +1 drops the separator after it: dir "/t/x" and
        ' file "/t/x/Music/a.mp3" give "Music/a.mp3". The sort gives the fixed order in which the
        ' expected list is written.
        Return Directory.GetFiles(dir, "*", SearchOption.AllDirectories).Select(Function(p) p.Substring(dir.Length + 1)).OrderBy(Function(p) p).ToArray()
    End Function

    <Fact>
    Public Sub FileOperationsMoveCopyQuarantineAndRenameFilesOnDisk()
        WithMain(Sub(f, folder)
                     Dim target As String = Path.Combine(folder, "Target")
                     Directory.CreateDirectory(target)
                     ' The folder dialogs are answered with OK on what is preselected, so this
                     ' preference is where moved and copied files go.
                     GlbAppVars.structPreferences.strIoLastTargetPath = target
                     GlbAppVars.structPreferences.strIoItemQuarantinePath = Path.Combine(folder, "Quarantine")
                     Dim lv = Load(f, folder, {"a.mp3", "Art", "Alb", "Ta"}, {"b.mp3", "Art", "Alb", "Tb"}, {"c.mp3", "Art", "Cee", "Tc"},
                                   {"d.mp3", "Art", "Alb", "Td"}, {"e.mp3", "Eart", "Ealb", "Title E"}, {"Sub\s.mp3", "Art", "Alb", "Ts"})
                     Using answers As New DialogAnswerer()
                         ' Registered once for the whole block, it answers the rename of b.mp3;
                         ' after the copy, that file is still in Music, and it becomes "bee.mp3".
                         answers.Answer("Rename File", Fills("Save", "txtNewFilename", "bee.mp3"))
                         SelectRows(lv, "a.mp3")
                         InFolderDialog(f, "mnuContextMoveFiles_Click")
                         SelectRows(lv, "b.mp3")
                         InFolderDialog(f, "mnuContextCopyFiles_Click")
                         CallPrivate(f, "mnuContextRenameFile_Click", f, EventArgs.Empty)
                         SelectRows(lv, "c.mp3")
                         ' c.mp3 goes into a new folder named after its album, "Cee", inside
                         ' Music.
                         CallPrivate(f, "mnuContextMoveFilesToFolderNamedWithAlbumTag_Click", f, EventArgs.Empty)
                         SelectRows(lv, "d.mp3")
                         CallPrivate(f, "mnuContextQuarantineFiles_Click", f, EventArgs.Empty)
                         SelectRows(lv, "e.mp3")
                         InFolderDialog(f, "mnuContextCopyFilesToStructures_Click")
                         ' e.mp3 is copied to Target/Eart/Ealb by artist and album, and then the
                         ' file in Music is renamed to its title, "Title E.mp3".
                         CallPrivate(f, "mnuContextRenameFilesToTitleTag_Click", f, EventArgs.Empty)
                         SelectRows(lv, "s.mp3")
                         ' Moves the whole Sub folder, so s.mp3 ends up in Target/Sub.
                         InFolderDialog(f, "mnuContextMoveFolderContainingFiles_Click")
                     End Using
                     ' quarantine mirrors the file's whole folder path under the quarantine folder
                     Assert.Equal({"Music/bee.mp3", "Music/Cee/c.mp3", "Music/Title E.mp3", "Quarantine" & folder & "/Music/d.mp3", "Target/a.mp3", "Target/b.mp3", "Target/Eart/Ealb/e.mp3", "Target/Sub/s.mp3"},
                                  FilesUnder(folder).Where(Function(p) p.EndsWith(".mp3")).ToArray())
                     ' The expected list above is exact, so none of the original a, b, c, d, e or
                     ' s files may remain where they were. The renamed row's full file name must
                     ' also be updated, with "\" separators.
                     Assert.Equal(folder & "\Music\Title E.mp3", Cell(Row(lv, "Title E.mp3"), "colFullFileName"))
                     ' quarantining the folder row of a list holding only that folder empties the list
                     lv.Items.Clear()
                     ' After Clear, Load adds the "Q" header row first and then q.mp3, so Items(0)
                     ' is the header row. It returns the form's list, the same one lv refers to
                     ' and the check below reads.
                     Load(f, folder, {"Q\q.mp3", "Art", "Alb", "Tq"}).Items(0).Selected = True
                     CallPrivate(f, "mnuContextQuarantineFiles_Click", f, EventArgs.Empty)
                     ' Both the header row and its file row must be gone.
                     Assert.Equal(0, lv.Items.Count)
                 End Sub)
    End Sub

    <Fact>
    Public Sub LaunchFileManagerAtTheSelectedFile()
        WithMain(Sub(f, folder)
                     Dim log As String = Path.Combine(folder, "host.log")
                     Environment.SetEnvironmentVariable("STUB_HOST_LOG", log)
                     Try
                         Dim lv = Load(f, folder, {"song.mp3", "Art", "Alb", "Ta"})
                         SelectRows(lv, "song.mp3")
                         CallPrivate(f, "mnuContextLaunchExplorerInFolder_Click", f, EventArgs.Empty)
                         ' The log is read only after Pump(1000). Its whole trimmed text must be
                         ' the one command line, with the path in "\" form, so any extra launch or
                         ' output fails the check.
                         Pump(1000)
                         Assert.Equal("Explorer.exe /e, /select, " & folder & "\Music\song.mp3", File.ReadAllText(log).Trim())
                     Finally
                         Environment.SetEnvironmentVariable("STUB_HOST_LOG", Nothing)
                     End Try
                 End Sub)
    End Sub

    ''' <summary>A dialog answer: ticks exactly the named check boxes, fills boxes, presses Replace.</summary>
    Private Shared Function Ticks(ByVal boxes() As String, ByVal ParamArray boxesAndTexts() As String) As Action(Of Form)
        Return Sub(d)
                   ' A breadth-first walk: all grows while i runs over it, and the loop ends when
                   ' i passes the end. For example, the form comes first, then its group box, then
                   ' the group box's check boxes; Integer.MaxValue is only an upper bound.
                   Dim all As New List(Of Control) From {d}
                   For i As Integer = 0 To Integer.MaxValue
                       If i >= all.Count Then Exit For
                       all.AddRange(all(i).Controls.Cast(Of Control)())
                   Next
                   For Each c In all.OfType(Of CheckBox)()
                       ' Every check box is set, ticked only when its name is in boxes, so choices
                       ' saved from an earlier dialog do not carry over.
                       c.Checked = boxes.Contains(c.Name)
                   Next
                   ' The text boxes are filled and Replace pressed only after all check boxes are
                   ' set.
                   Fills("Replace", boxesAndTexts)(d)
               End Sub
    End Function

    <Fact>
    Public Sub TrimmingRemovesCharactersArtistAlbumCustomTextAndTrackNumbers()
        WithMain(Sub(f, folder)
                     Dim lv = Load(f, folder, {"a.mp3", "Beatles", "Beatles Abbey Road", "Come%20Together feat. X"},
                                   {"b.mp3", "Queen", "Queen Jazz", "03 - Mustapha"}, {"04 - tune.mp3", "A", "B", "A---B-C"})
                     SelectRows(lv, "a.mp3", "b.mp3", "04 - tune.mp3")
                     Using answers As New DialogAnswerer()
                         ' dashes only in runs of three ("---"), replaced with nothing
                         answers.Answer("Trim Character Options", Ticks({"chkReplacePercentTwenty", "chkReplaceDashes", "chkReplaceInTitle"}, "txtReplaceDashQty", "---", "txtReplaceDashWith", "Nothing"))
                         ' "Artist" and "Title" ticked without their sub-options leave each artist and title as it was
                         answers.Answer("Trim Artist/Album", Ticks({"chkReplaceInArtist", "chkReplaceInAlbum", "chkTrimArtistFromAlbum", "chkReplaceInTitle"}))
                         ' "feat." is replaced by "ft." in titles only.
                         answers.Answer("Custom Replace", Ticks({"chkReplaceInTitle"}, "txtValueToReplace", "feat.", "txtReplaceWith", "ft."))
                         CallPrivate(f, "mnuContextTrimSpecialCharacters_Click", f, EventArgs.Empty)
                         CallPrivate(f, "mnuContextTrimArtistAlbumFromTags_Click", f, EventArgs.Empty)
                         CallPrivate(f, "mnuContextTrimCustom_Click", f, EventArgs.Empty)
                         ' Three dialogs, one per trim command.
                         Assert.Equal(3, answers.Seen.Count)
                     End Using
                     ' The dash replacement box got the literal text "Nothing". The expected
                     ' titles show "%20" turned into a space ("Come Together"), and "A---B-C"
                     ' turned into "AB-C" with the single dash kept.
                     Assert.Equal({"Beatles", "Abbey Road", "Come Together ft. X"}, Tags(lv, "a.mp3", "colTagArtist", "colTagAlbum", "colTagTitle"))
                     ' The artist is removed from the front of the album, so "Queen Jazz" becomes
                     ' "Jazz", just as "Beatles Abbey Road" became "Abbey Road", while the artists
                     ' stay as they were.
                     Assert.Equal({"Queen", "Jazz"}, Tags(lv, "b.mp3", "colTagArtist", "colTagAlbum"))
                     Assert.Equal("AB-C", Cell(Row(lv, "04 - tune.mp3"), "colTagTitle"))
                     SelectRows(lv, "b.mp3")
                     CallPrivate(f, "mnuContextTrimTrackNumFromTitleTag_Click", f, EventArgs.Empty)
                     ' Both the number and the " - " after it are removed: "03 - Mustapha" becomes
                     ' "Mustapha".
                     Assert.Equal("Mustapha", Cell(Row(lv, "b.mp3"), "colTagTitle"))
                     SelectRows(lv, "04 - tune.mp3")
                     CallPrivate(f, "mnuContextTrimTrackNumFromFileName_Click", f, EventArgs.Empty)
                     ' "04 - tune.mp3" is renamed on disk to "tune.mp3", and the row follows the
                     ' new name.
                     Assert.True(File.Exists(Path.Combine(folder, "Music", "tune.mp3")))
                     Assert.Equal("tune.mp3", Cell(Row(lv, "tune.mp3"), "colFileName"))
                 End Sub)
    End Sub

End Class
