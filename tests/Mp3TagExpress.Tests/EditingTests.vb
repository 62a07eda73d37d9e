Imports Mp3TagExpressV3x

''' <summary>The main window's tag and file editing operations (Editing panel and file list menus).</summary>
Public Class EditingTests

    ''' <summary>Encodes tagged MP3s (name, artist, album, title, track) under folder/Music and lists them.</summary>
    Private Shared Function Load(ByVal f As frmMainForm, ByVal folder As String, ParamArray files()() As String) As ListView
        For Each d In files
            TestMedia.MakeMp3(Path.Combine(folder, "Music", d(0).Replace("\", "/")), 0.3, artist:=d(1), album:=d(2), title:=d(3),
                              track:=CInt(If(d.Length > 4, d(4), "0")), year:=2001, genre:="Rock")
            CallPrivate(f, "AddFileToFileList", False, "Music", folder & "\Music\" & d(0), False)
        Next
        Return CType(GetField(f, "ListViewPlayList"), ListView)
    End Function

    Private Shared Function Row(ByVal lv As ListView, ByVal name As String) As ListViewItem
        Return lv.Items.Cast(Of ListViewItem)().First(Function(i) Cell(i, "colFullFileName").EndsWith("\" & name))
    End Function

    Private Shared Function Cell(ByVal i As ListViewItem, ByVal col As String) As String
        Return i.SubItems(GetListViewColIdx(i.ListView, col)).Text
    End Function

    Private Shared Sub SelectRows(ByVal lv As ListView, ParamArray names() As String)
        lv.SelectedItems.Clear()
        For Each n In names
            Row(lv, n).Selected = True
        Next
    End Sub

    Private Shared Sub Fill(ByVal d As Form, ByVal ParamArray boxesAndTexts() As String)
        For i As Integer = 0 To boxesAndTexts.Length - 1 Step 2
            CType(GetField(d, boxesAndTexts(i)), Control).Text = boxesAndTexts(i + 1)
        Next
    End Sub

    ''' <summary>A dialog answer: fills the named boxes, then presses the button.</summary>
    Private Shared Function Fills(ByVal button As String, ByVal ParamArray boxesAndTexts() As String) As Action(Of Form)
        Return Sub(d)
                   Fill(d, boxesAndTexts)
                   FindButton(d, button).PerformClick()
               End Sub
    End Function

    Private Shared Sub Tick(ByVal d As Form, ByVal ParamArray boxes() As String)
        For Each b In boxes
            CType(GetField(d, b), CheckBox).Checked = True
        Next
    End Sub

    ''' <summary>Runs a test body with a fresh data folder and the main window open.</summary>
    Private Shared Sub WithMain(ByVal body As Action(Of frmMainForm, String))
        Ui.Run(Sub()
                   Dim folder As String = TestEnv.Fresh()
                   Dim f As frmMainForm = TestEnv.OpenMainForm()
                   Try
                       body(f, folder)
                   Finally
                       ' the edits are left unsaved on purpose: close without the unsaved-changes question
                       f.booFileListDirtyFlag = False
                       TestEnv.CloseMainForm(f)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub EditTagsChangesArtistAlbumYearTitleAndGenreOfSelectedRows()
        WithMain(Sub(f, folder)
                     Dim lv = Load(f, folder, {"a.mp3", "Old", "Alb", "T1"}, {"b.mp3", "Old", "Alb", "T2"}, {"c.mp3", "Keep", "Alb", "T3"})
                     SelectRows(lv, "a.mp3", "b.mp3")
                     Using answers As New DialogAnswerer()
                         answers.Answer("Change Artist Tag", Fills("Save", "txtNewTagValue", "New Artist"))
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
                         Assert.Equal({"New Artist", "New Album", "1999", "Same Title", "Jazz", "Jazz", "Modified"},
                                      {Cell(r, "colTagArtist"), Cell(r, "colTagAlbum"), Cell(r, "colTagYear"), Cell(r, "colTagTitle"), Cell(r, "colTagGenre"), Cell(r, "colTagV2Genre"), Cell(r, "colStatus")})
                     Next
                     Assert.Equal({"Keep", "T3", "Unchanged"}, {Cell(Row(lv, "c.mp3"), "colTagArtist"), Cell(Row(lv, "c.mp3"), "colTagTitle"), Cell(Row(lv, "c.mp3"), "colStatus")})
                 End Sub)
    End Sub

    <Fact>
    Public Sub EditTrackNumberSavesTheBoxIntoTheOneSelectedRow()
        WithMain(Sub(f, folder)
                     Dim lv = Load(f, folder, {"a.mp3", "A", "B", "T", "1"}, {"b.mp3", "A", "B", "T", "2"})
                     SelectRows(lv, "b.mp3")
                     Dim box = CType(GetField(f, "txtReNumberTrack"), TextBox)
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
                     CallPrivate(f, "mnuContextCopyFromArtistTag_Click", f, EventArgs.Empty)
                     Assert.Equal("Artist A", CStr(Clipboard.GetData("Text")))
                     SelectRows(lv, "Beta.mp3", "Gamma.mp3")
                     CallPrivate(f, "mnuContextPasteToArtistTag_Click", f, EventArgs.Empty)
                     Assert.Equal({"Artist A", "Artist A", "Modified"}, {Cell(Row(lv, "Beta.mp3"), "colTagArtist"), Cell(Row(lv, "Gamma.mp3"), "colTagArtist"), Cell(Row(lv, "Gamma.mp3"), "colStatus")})
                     ' file names, "|"-separated, one per row
                     SelectRows(lv, "Alpha.mp3", "Gamma.mp3")
                     CallPrivate(f, "mnuContextCopyFromFileName_Click", f, EventArgs.Empty)
                     Assert.Equal({"Alpha", "Gamma"}, CStr(Clipboard.GetData("Text")).Split("|"c).OrderBy(Function(s) s).ToArray())
                     CallPrivate(f, "mnuPlayListCopyToTitle_Click", f, EventArgs.Empty)
                     Assert.Equal({"Alpha", "T2", "Gamma"}, {Cell(Row(lv, "Alpha.mp3"), "colTagTitle"), Cell(Row(lv, "Beta.mp3"), "colTagTitle"), Cell(Row(lv, "Gamma.mp3"), "colTagTitle")})
                 End Sub)
    End Sub

    <Fact>
    Public Sub NormalizeTextProperCasesTagsAndRenamesFilesKeepingTheExtension()
        WithMain(Sub(f, folder)
                     Dim lv = Load(f, folder, {"my song.mp3", "the BEATLES", "abbey ROAD", "come TOGETHER"}, {"other one.mp3", "x", "y", "z"})
                     SelectRows(lv, "my song.mp3")
                     CallPrivate(f, "mnuNormalizeArtist_Click", f, EventArgs.Empty)
                     Assert.Equal({"The Beatles", "abbey ROAD"}, {Cell(Row(lv, "my song.mp3"), "colTagArtist"), Cell(Row(lv, "my song.mp3"), "colTagAlbum")})
                     CallPrivate(f, "mnuNormalizeFile_Click", f, EventArgs.Empty)
                     Assert.Equal("My Song.mp3", Cell(Row(lv, "My Song.mp3"), "colFileName"))
                     Assert.True(File.Exists(Path.Combine(folder, "Music", "My Song.mp3")))
                     ' "All" keeps the extension lower case too
                     SelectRows(lv, "other one.mp3")
                     CallPrivate(f, "mnuNormalizeAll_Click", f, EventArgs.Empty)
                     Dim r = Row(lv, "Other One.mp3")
                     Assert.Equal({"X", "Y", "Z", "Other One.mp3"}, {Cell(r, "colTagArtist"), Cell(r, "colTagAlbum"), Cell(r, "colTagTitle"), Cell(r, "colFileName")})
                     Assert.Equal({"My Song.mp3", "Other One.mp3"}, Directory.GetFiles(Path.Combine(folder, "Music")).Select(Function(p) Path.GetFileName(p)).OrderBy(Function(s) s).ToArray())
                 End Sub)
    End Sub

End Class
