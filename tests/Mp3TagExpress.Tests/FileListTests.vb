Imports Mp3TagExpressV3x

''' <summary>The main window's file list and tag jobs, run from its own handlers as a user runs them.</summary>
Public Class FileListTests

    ''' <summary>
    ''' Every helper and test reaches the main window's file list through this private field, so
    ''' renaming that control in the form breaks all of them at once.
    ''' </summary>
    Friend Shared Function List(ByVal f As frmMainForm) As ListView
        Return CType(GetField(f, "ListViewPlayList"), ListView)
    End Function

    ''' <summary>
    ''' The column is found by its name through GetListViewColIdx, so a test names a column rather
    ''' than a fixed position; row is the item's index in the list's current display order, which
    ''' changes after a sort or a removal.
    ''' </summary>
    Friend Shared Function Cell(ByVal f As frmMainForm, ByVal row As Integer, ByVal col As String) As String
        Return List(f).Items(row).SubItems(GlobalFunctions.GetListViewColIdx(List(f), col)).Text
    End Function

    ''' <summary>Rows as "type|file name|artist|title" lines.</summary>
    Friend Shared Function Rows(ByVal f As frmMainForm) As String()
        ' Each item gives one line in display order, and folder rows come out with empty artist
        ' and title, as in "RelativePath|music/a||"; comparing against Listed therefore checks
        ' both the content and the order of the rows.
        Return Enumerable.Range(0, List(f).Items.Count).Select(Function(i) Cell(f, i, "colItemType") & "|" & Cell(f, i, "colFileName") & "|" & Cell(f, i, "colTagArtist") & "|" & Cell(f, i, "colTagTitle")).ToArray()
    End Function

    ''' <summary>Calls a form's handler as its button or menu item would.</summary>
    Friend Shared Sub Click(ByVal f As Form, ByVal handler As String, Optional ByVal sender As Object = Nothing)
        ' Handlers get EventArgs.Empty and, unless a control is passed, a Nothing sender;
        ' AddFolder passes the button itself so the handler sees the same sender as a real press.
        CallPrivate(f, handler, sender, EventArgs.Empty)
    End Sub

    ''' <summary>Presses Add Folder and picks the folder in the folder chooser.</summary>
    Friend Shared Sub AddFolder(ByVal f As frmMainForm, ByVal folder As String, Optional ByVal answers As DialogAnswerer = Nothing)
        ' A private answerer is always created, but a caller's answerer takes its place when
        ' given, so the caller can register more answers (such as Read Tag Errors) on it and later
        ' inspect what it saw.
        Using own As New DialogAnswerer()
            ' The answer is registered before the click so it is in place when the folder chooser
            ' opens: it types the folder into txtPath and presses OK.
            Call If(answers, own).Answer("Select a Folder to Add", Sub(d)
                                                                  CType(d.Controls("txtPath"), TextBox).Text = folder
                                                                  FindButton(d, "OK").PerformClick()
                                                              End Sub)
            Click(f, "btnPlaylistAddFolder_Click", GetField(f, "btnPlaylistAddFolder"))
        End Using
    End Sub

    ''' <summary>Answers a file dialog by typing the name into its File name box and pressing the button.</summary>
    Friend Shared Function FileDialog(ByVal name As String, ByVal button As String) As Action(Of Form)
        Return Sub(d)
                   ' Only controls whose type is exactly ComboBox count, not derived types; the
                   ' last such direct child is taken as the File name box. The text may hold
                   ' several quoted paths, as the Add Files test uses.
                   d.Controls.OfType(Of ComboBox)().Last(Function(c) c.GetType() Is GetType(ComboBox)).Text = name
                   FindButton(d, button).PerformClick()
               End Sub
    End Function

    ''' <summary>Music folder: a/1.mp3 and a/2.mp3 tagged, b/3.mp3 untagged at 64 kbit/s.</summary>
    Friend Shared Function MakeMusic(ByVal root As String) As String
        ' The second argument matches the 0:02 duration and the third the bit rate that the first
        ' test expects; 3.mp3 is given no tag values, which shows as "No Tags".
        Dim music As String = Path.Combine(root, "music")
        MakeMp3(Path.Combine(music, "a", "1.mp3"), 2, 128, False, "Art One", "Alb A", "Title One", 1, 2001, "Rock")
        MakeMp3(Path.Combine(music, "a", "2.mp3"), 2, 128, False, "Art Two", "Alb A", "Title Two", 2, 2002, "Jazz")
        MakeMp3(Path.Combine(music, "b", "3.mp3"), 2, 64)
        Return music
    End Function

    ''' <summary>Fresh data folder and music, main window open with the music added; body runs, window closes.</summary>
    Friend Shared Sub WithMusicListed(ByVal body As Action(Of frmMainForm, String))
        ' The music is built inside the fresh folder that WithMainForm hands over and added before
        ' body runs, so every body starts from the five rows in Listed.
        TestEnv.WithMainForm(Sub(f, folder)
                                 Dim music As String = MakeMusic(folder)
                                 AddFolder(f, music)
                                 body(f, music)
                             End Sub)
    End Sub

    ''' <summary>
    ''' Each folder row holds the folder path relative to the added folder's parent, followed by its
    ''' files, so the file rows are at indexes 1, 2 and 4 and the folder rows at 0 and 3; later
    ''' tests lean on these positions.
    ''' </summary>
    Private Shared ReadOnly Listed As String() = {"RelativePath|music/a||", "File|1.mp3|Art One|Title One", "File|2.mp3|Art Two|Title Two", "RelativePath|music/b||", "File|3.mp3||"}

    <Fact>
    Public Sub AddFolderListsFolderRowsAndFilesWithTheirTags()
        WithMusicListed(Sub(f, music)
                            Assert.Equal(Listed, Rows(f))
                            ' Row 1 is 1.mp3: its genre appears in both the V1 and V2 genre
                            ' columns, and "V1 V2" shows that both tag versions were read.
                            Assert.Equal({"1", "2001", "Rock", "Rock", "128", "Stereo", "0:02", "V1 V2"}, {"colTagTrackNum", "colTagYear", "colTagGenre", "colTagV2Genre", "colBitRate", "colMode", "colDuration", "colID3TagVer"}.Select(Function(c) Cell(f, 1, c)))
                            ' under 128 kbit/s the bit rate is measured through Mp3Class
                            Assert.Equal({"No Tags", "64", ""}, {Cell(f, 4, "colStatus"), Cell(f, 4, "colBitRate"), Cell(f, 4, "colID3TagVer")})
                            ' The caption is back to "Add Folder" once adding ends; while adding
                            ' it reads "Stop!", as the stop test relies on.
                            Assert.Equal("Add Folder", CType(GetField(f, "btnPlaylistAddFolder"), Button).Text)
                        End Sub)
    End Sub

    <Fact>
    Public Sub AddFilesListsThePickedFilesUnderTheirFolder()
        Ui.Run(Sub()
                   Dim music As String = MakeMusic(TestEnv.Fresh())
                   Dim f As frmMainForm = TestEnv.OpenMainForm()
                   Try
                       Using answers As New DialogAnswerer()
                           ' Two quoted paths separated by a space are the multi-select form a
                           ' file dialog accepts in its name box.
                           answers.Answer("Add files to Playlist", FileDialog("""" & Path.Combine(music, "a", "1.mp3") & """ """ & Path.Combine(music, "a", "2.mp3") & """", "Open"))
                           Click(f, "btnPlaylistAddFiles_Click", GetField(f, "btnPlaylistAddFiles"))
                       End Using
                       ' Both picked files share one folder row, and music/b gets no row because
                       ' none of its files were picked.
                       Assert.Equal({"RelativePath", "File", "File"}, Enumerable.Range(0, 3).Select(Function(i) Cell(f, i, "colItemType")))
                       ' The order of the two file rows is not fixed, so they are sorted before
                       ' the comparison.
                       Assert.Equal({"1.mp3", "2.mp3"}, {Cell(f, 1, "colFileName"), Cell(f, 2, "colFileName")}.OrderBy(Function(s) s))
                       Assert.Equal(3, List(f).Items.Count)
                   Finally
                       TestEnv.CloseMainForm(f)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveListThenLoadListGivesTheSameRows()
        WithMusicListed(Sub(f, music)
                            ' The list file is saved inside the music folder, so it disappears
                            ' along with the test data.
                            Dim file As String = Path.Combine(music, "list.xml")
                            Using answers As New DialogAnswerer()
                                answers.Answer("Save", FileDialog(file, "Save"))
                                Click(f, "mnuItmFileSaveList_Click")
                            End Using
                            ' The list is saved as XML with a FileName element per file, so the
                            ' untagged 3.mp3 must appear too.
                            Assert.Contains("<FileName>3.mp3</FileName>", IO.File.ReadAllText(file))
                            Click(f, "btnClearList_Click")
                            Assert.Equal(0, List(f).Items.Count)
                            Using answers As New DialogAnswerer()
                                answers.Answer("Open", FileDialog(file, "Open"))
                                Click(f, "mnuItmFileLoadList_Click")
                                ' Seen records the text of every dialog the answerer met; if none
                                ' mentions "errors", the load reported no problems.
                                Assert.Empty(answers.Seen.Where(Function(s) s.Contains("errors")))
                            End Using
                            Assert.Equal(Listed, Rows(f))
                            ' a list without the column-index block loads the same rows
                            IO.File.WriteAllLines(file, IO.File.ReadAllLines(file).Where(Function(l) Not l.Contains("ColIdx") AndAlso Not l.Contains("FileListColumnIndexes")))
                            ' The list is cleared again so the reload of the trimmed file starts
                            ' from an empty list.
                            Click(f, "btnClearList_Click")
                            Using answers As New DialogAnswerer()
                                answers.Answer("Open", FileDialog(file, "Open"))
                                Click(f, "mnuItmFileLoadList_Click")
                            End Using
                            Assert.Equal(Listed, Rows(f))
                        End Sub)
    End Sub

    <Fact>
    Public Sub RefreshListReReadsTheFiles()
        WithMusicListed(Sub(f, music)
                            ' The title is changed through TagLib outside the application, so only
                            ' a real re-read of the file can show it.
                            Using t As TagLib.File = TagLib.File.Create(Path.Combine(music, "a", "2.mp3"))
                                t.GetTag(TagLib.TagTypes.Id3v2).Title = "Changed outside"
                                t.Save()
                            End Using
                            Click(f, "mnuViewRefresh_Click")
                            ' Only 2.mp3's title changes; the refresh keeps the rows in the same
                            ' order.
                            Assert.Equal(Listed.Select(Function(r) r.Replace("Title Two", "Changed outside")), Rows(f))
                        End Sub)
    End Sub

    <Fact>
    Public Sub SelectAllRemoveAndClearList()
        WithMusicListed(Sub(f, music)
                            Dim lv As ListView = List(f)
                            ' Select All takes only the file rows 1, 2 and 4, never the folder
                            ' rows.
                            Click(f, "btnSelectAll_Click")
                            Assert.Equal({1, 2, 4}, lv.SelectedIndices.Cast(Of Integer)().OrderBy(Function(i) i))
                            Using answers As New DialogAnswerer()
                                ' A "Select some files" prompt would be answered with OK; the
                                ' empty Seen at the end proves it never appeared.
                                answers.Press("Select some files", "OK")
                                ' list menu: the file rows go, once, without a complaint
                                lv.SelectedItems.Cast(Of ListViewItem).ToList().ForEach(Sub(i) i.Selected = i.Index = 2)
                                CType(GetField(f, "mnuFileListRemoveSelectedItems"), MenuItem).PerformClick()
                                ' Only Listed(2) goes, and the music/a folder row stays.
                                Assert.Equal({Listed(0), Listed(1), Listed(3), Listed(4)}, Rows(f))
                                ' the Delete key on the list
                                lv.Items(1).Selected = True
                                ' OnKeyUp is called directly with Delete; row 1 is now 1.mp3, and
                                ' its folder row stays even after its last file is removed.
                                CallPrivate(lv, "OnKeyUp", New KeyEventArgs(Keys.Delete))
                                Assert.Equal({Listed(0), Listed(3), Listed(4)}, Rows(f))
                                Assert.Empty(answers.Seen)
                            End Using
                            Click(f, "btnClearList_Click")
                            Assert.Equal(0, lv.Items.Count)
                        End Sub)
    End Sub

    <Fact>
    Public Sub ViewOptionsShowAndHideAndAreKept()
        WithMusicListed(Sub(f, music)
                            ' The preferences are read afresh on each call, so the asserts see
                            ' whatever the handlers wrote.
                            Dim prefs = Function() GlbAppVars.structPreferences
                            ' The width is kept so the restore after showing file names again can
                            ' be compared against it.
                            Dim fileNameWidth As Integer = CType(GetField(f, "colFileName"), ColumnHeader).Width
                            Click(f, "mnuViewShowFileNames_Click")
                            Click(f, "mnuViewShowExistingTags_Click")
                            Click(f, "mnuViewShowTipBar_Click")
                            Click(f, "mnuViewShowToolTips_Click")
                            ' Hiding file names sets colFileName to zero width, and hiding
                            ' existing tags does the same for tag columns such as artist and V2
                            ' genre.
                            Assert.Equal({0, 0, 0}, {"colFileName", "colTagArtist", "colTagV2Genre"}.Select(Function(c) CType(GetField(f, c), ColumnHeader).Width))
                            ' Turning the tip bar off also hides the find panel.
                            Assert.False(CType(GetField(f, "pnlFindTextInFileList"), Control).Visible)
                            Assert.False(CType(GetField(f, "ToolTipMainForm"), ToolTip).Active)
                            Assert.Equal({False, False, False, False}, {prefs().booViewOptionShowFileNames, prefs().booViewOptionShowFileTags, prefs().booViewOptionShowFileTipBar, prefs().booViewOptionShowToolTips})
                            ' A second click toggles an option back on; tags and tooltips are left
                            ' off.
                            Click(f, "mnuViewShowFileNames_Click")
                            Click(f, "mnuViewShowTipBar_Click")
                            ' Showing file names again restores the width the column had before it
                            ' was hidden, not a default.
                            Assert.Equal(fileNameWidth, CType(GetField(f, "colFileName"), ColumnHeader).Width)
                            Assert.True(CType(GetField(f, "pnlFindTextInFileList"), Control).Visible)
                            Assert.True(prefs().booViewOptionShowFileNames AndAlso prefs().booViewOptionShowFileTipBar)
                        End Sub)
    End Sub

    <Fact>
    Public Sub FindSelectsTheNextRowHoldingTheTextAndNextTipMoves()
        WithMusicListed(Sub(f, music)
                            Dim lv As ListView = List(f)
                            Dim status As Control = CType(GetField(f, "statMainForm"), Control)
                            ' "music/a" is only in row 0, the first folder row
                            CType(GetField(f, "txtFindTextInFileList"), TextBox).Text = "MUSIC/A"
                            Click(f, "btnFindTextInFileList_Click")
                            Assert.Equal({0}, lv.SelectedIndices.Cast(Of Integer)())
                            ' The second press searches past the current match; with nothing left,
                            ' the status bar reports it in the wording shown here.
                            Click(f, "btnFindTextInFileList_Click")
                            Assert.Equal("No more occurances of MUSIC/A found.", status.Text)
                            CType(GetField(f, "txtFindTextInFileList"), TextBox).Text = "title"
                            ' "title" is in both tagged rows, and two presses end on row 2, the
                            ' second Title row.
                            Click(f, "btnFindTextInFileList_Click")
                            Click(f, "btnFindTextInFileList_Click")
                            Assert.Equal({2}, lv.SelectedIndices.Cast(Of Integer)())
                            Dim tip As Control = CType(GetField(f, "txtTipBar"), Control)
                            Dim before As String = tip.Text
                            ' Starting at tip 1, Next Tip changes the tip text and the button
                            ' caption moves to "Tip 2 of ...".
                            Click(f, "btnHelpNextTip_Click")
                            Assert.NotEqual(before, tip.Text)
                            Assert.StartsWith("Tip 2 of ", CType(GetField(f, "btnHelpNextTip"), Button).Text)
                        End Sub)
    End Sub

    <Fact>
    Public Sub ColumnHeaderClickSortsAndAgainReverses()
        WithMusicListed(Sub(f, music)
                            ' Empty titles are dropped, so folder rows and the untagged 3.mp3
                            ' don't take part in the order check.
                            Dim titles = Function() Enumerable.Range(0, List(f).Items.Count).Select(Function(i) Cell(f, i, "colTagTitle")).Where(Function(s) s <> "")
                            ' The same column is clicked twice: the first click sorts ascending
                            ' and the second reverses the order.
                            Dim args As New ColumnClickEventArgs(GlobalFunctions.GetListViewColIdx(List(f), "colTagTitle"))
                            CallPrivate(f, "ListViewPlayList_ColumnClick", List(f), args)
                            Assert.Equal({"Title One", "Title Two"}, titles())
                            CallPrivate(f, "ListViewPlayList_ColumnClick", List(f), args)
                            Assert.Equal({"Title Two", "Title One"}, titles())
                            ' After the reverse sort, the 2.mp3 row is first in the whole list, so
                            ' folder rows do not stay above their files.
                            Assert.Equal("File|2.mp3|Art Two|Title Two", Rows(f)(0))
                        End Sub)
    End Sub

    ''' <summary>Selects only the given row and sets its track number through the track number box.</summary>
    Friend Shared Sub SetTrack(ByVal f As frmMainForm, ByVal row As Integer, ByVal track As String)
        ' Every other row is deselected first, so the track box applies to this row alone.
        List(f).SelectedItems.Cast(Of ListViewItem).ToList().ForEach(Sub(i) i.Selected = False)
        List(f).Items(row).Selected = True
        CType(GetField(f, "txtReNumberTrack"), TextBox).Text = track
        ' The number lands in the row's track cell and its undo history; writing it to the file is
        ' left to the Save Tags buttons, as the save test shows.
        Click(f, "btnSaveTrackNum_Click")
    End Sub

    <Fact>
    Public Sub SaveSelectedAndSaveAllWriteTagsAndLogFailures()
        WithMusicListed(Sub(f, music)
                            SetTrack(f, 1, "7")
                            ' Row 1 is still selected from SetTrack, so only 1.mp3 is saved.
                            Click(f, "btnSaveSelectedTags_Click")
                            Using t As TagLib.File = TagLib.File.Create(Path.Combine(music, "a", "1.mp3"))
                                ' Saving writes the track into both the ID3v1 and the ID3v2 tag.
                                Assert.Equal({7UI, 7UI}, {t.GetTag(TagLib.TagTypes.Id3v1).Track, t.GetTag(TagLib.TagTypes.Id3v2).Track})
                            End Using
                            ' Row 4 (3.mp3) gets track 9, and 2.mp3 is deleted so its save fails
                            ' during Save All.
                            SetTrack(f, 4, "9")
                            IO.File.Delete(Path.Combine(music, "a", "2.mp3"))
                            Using answers As New DialogAnswerer()
                                ' The error summary is answered "No"; Assert.Single shows it was
                                ' the only dialog.
                                answers.Press("Save Tag Errors", "No")
                                Click(f, "btnSaveAllTags_Click")
                                Assert.Single(answers.Seen)
                            End Using
                            Using t As TagLib.File = TagLib.File.Create(Path.Combine(music, "b", "3.mp3"))
                                ' 3.mp3 had no tags at all, so reading track 9 back proves Save
                                ' All created a tag for it.
                                Assert.Equal(9UI, t.Tag.Track)
                            End Using
                            ' Save All went over every file row: row 1 was saved again, row 2
                            ' failed and row 4 was saved.
                            Assert.Equal({"Saved", "Save Error", "Saved"}, {Cell(f, 1, "colStatus"), Cell(f, 2, "colStatus"), Cell(f, 4, "colStatus")})
                            ' The error log names only the file that failed to save.
                            Dim log As String = IO.File.ReadAllText(GlbVars.GlbApplicationDataLogs & "/SaveTagErrors.txt")
                            Assert.Contains("2.mp3", log)
                            Assert.DoesNotContain("3.mp3", log)
                        End Sub)
    End Sub

    <Fact>
    Public Sub UndoRestoresEditsAndTheHistoryCanBeCleared()
        WithMusicListed(Sub(f, music)
                            SetTrack(f, 1, "5")
                            SetTrack(f, 2, "6")
                            ' Ctrl+Z on the list, then Edit > Undo
                            List(f).Focus()
                            Pump(100)
                            ' Undo takes back the newest edit first, so row 2 returns to 2 while
                            ' row 1 keeps 5.
                            CallPrivate(f, "frmMainForm_KeyDown", f, New KeyEventArgs(Keys.Control Or Keys.Z))
                            Assert.Equal({"5", "2"}, {Cell(f, 1, "colTagTrackNum"), Cell(f, 2, "colTagTrackNum")})
                            ' The second undo takes back row 1's edit; with the history empty, the
                            ' Undo item is disabled.
                            Click(f, "mnuItmEditUndoEdit_Click")
                            Assert.Equal({"1", "2"}, {Cell(f, 1, "colTagTrackNum"), Cell(f, 2, "colTagTrackNum")})
                            Assert.False(CType(GetField(f, "mnuItmEditUndoEdit"), MenuItem).Enabled)
                            ' Clear Undo History, confirmed
                            SetTrack(f, 1, "8")
                            Using answers As New DialogAnswerer()
                                ' The confirmation is answered "Ok", and Single shows it was the
                                ' only dialog.
                                answers.Press("Clear Undo History", "Ok")
                                Click(f, "mnuItmOptionsClearUndoHistory_Click")
                                Assert.Single(answers.Seen)
                            End Using
                            ' After the history is cleared, undo has nothing to restore, so row 1
                            ' keeps 8.
                            Click(f, "mnuItmEditUndoEdit_Click")
                            Assert.Equal("8", Cell(f, 1, "colTagTrackNum"))
                            ' Undo after a sort restores the edited row where it now is, and no other
                            SetTrack(f, 1, "9")
                            ' Sorting by title moves the rows before the undo runs.
                            CallPrivate(f, "ListViewPlayList_ColumnClick", List(f), New ColumnClickEventArgs(GlobalFunctions.GetListViewColIdx(List(f), "colTagTitle")))
                            Using answers As New DialogAnswerer()
                                answers.Answer("", Sub(d) d.Close())
                                Click(f, "mnuItmEditUndoEdit_Click")
                                ' Seen stays empty, so the undo opened no dialog.
                                Assert.Empty(answers.Seen)
                            End Using
                            ' Compared as sets, the rows are unchanged: the undo touched no row
                            ' text, only the track.
                            Assert.Equal(Listed.OrderBy(Function(r) r), Rows(f).OrderBy(Function(r) r))
                            ' The 1.mp3 row is found by its text wherever the sort put it, and it
                            ' holds 8, the value it had before the undone 9.
                            Assert.Equal("8", Cell(f, Array.IndexOf(Rows(f), Listed(1)), "colTagTrackNum"))
                            ' Undo of a rename whose file cannot go back (a new file has the old name) leaves the row on the name on disk
                            Dim row As Integer = Array.IndexOf(Rows(f), Listed(1))
                            List(f).SelectedItems.Cast(Of ListViewItem).ToList().ForEach(Sub(i) i.Selected = False)
                            List(f).Items(row).Selected = True
                            Using answers As New DialogAnswerer()
                                answers.Answer("Rename File", Sub(d)
                                                                  ' The rename dialog's name box is reached through
                                                                  ' its private field and set to one.mp3 before Save
                                                                  ' is pressed.
                                                                  CType(GetField(d, "txtNewFilename"), TextBox).Text = "one.mp3"
                                                                  FindButton(d, "Save").PerformClick()
                                                              End Sub)
                                ' The undo's failure message "Error Renaming" is answered with OK.
                                answers.Press("Error Renaming", "OK")
                                Click(f, "mnuContextRenameFile_Click")
                                ' A new file is written at the old name after the rename, so the
                                ' undo cannot rename one.mp3 back.
                                IO.File.WriteAllText(Path.Combine(music, "a", "1.mp3"), "new")
                                Click(f, "mnuItmEditUndoEdit_Click")
                                ' Exactly two dialogs opened: the rename dialog and the error.
                                Assert.Equal(2, answers.Seen.Count)
                            End Using
                            Assert.True(IO.File.Exists(Path.Combine(music, "a", "one.mp3")))
                            ' Backslashes become slashes before GetFileName, so the full name is
                            ' read the same under either separator; both cells show the name that
                            ' is actually on disk.
                            Assert.Equal({"one.mp3", "one.mp3"}, {Path.GetFileName(Cell(f, row, "colFullFileName").Replace("\", "/")), Cell(f, row, "colFileName")})
                        End Sub)
    End Sub

    <Fact>
    Public Sub MaximumUndoLevelsLimitTheHistory()
        WithMusicListed(Sub(f, music)
                            Using answers As New DialogAnswerer()
                                answers.Answer("Set Maximum Undo Levels", Sub(d)
                                                                              ' Find searches nested controls too, because the
                                                                              ' up-down box may sit inside a container.
                                                                              CType(d.Controls.Find("NumUpDnMaxUndoLevels", True)(0), NumericUpDown).Value = 2
                                                                              FindButton(d, "Save").PerformClick()
                                                                          End Sub)
                                Click(f, "mnuItmOptionsSetMaxUndoLevels_Click")
                            End Using
                            Assert.Equal(2, GlbAppVars.structPreferences.iMaxUndoLevels)
                            ' With a limit of 2, the edits row1 1→5, row2 2→6 and row1 5→7 keep
                            ' only the last two, so the first is dropped.
                            SetTrack(f, 1, "5")
                            SetTrack(f, 2, "6")
                            SetTrack(f, 1, "7")
                            ' Two undos turn row 1 from 7 back to 5 and row 2 from 6 back to 2;
                            ' the 1→5 edit can no longer be undone.
                            Click(f, "mnuItmEditUndoEdit_Click")
                            Click(f, "mnuItmEditUndoEdit_Click")
                            ' only the last two edits are kept
                            Assert.Equal({"5", "2"}, {Cell(f, 1, "colTagTrackNum"), Cell(f, 2, "colTagTrackNum")})
                            Assert.False(CType(GetField(f, "mnuItmEditUndoEdit"), MenuItem).Enabled)
                            ' 0 keeps every edit
                            GlbAppVars.structPreferences.iMaxUndoLevels = 0
                            ' The edits row1 5→6, row2 2→7 and row1 6→8 are all kept, so three
                            ' undos bring the rows back to 5 and 2.
                            SetTrack(f, 1, "6")
                            SetTrack(f, 2, "7")
                            SetTrack(f, 1, "8")
                            For i As Integer = 1 To 3
                                Click(f, "mnuItmEditUndoEdit_Click")
                            Next
                            Assert.Equal({"5", "2"}, {Cell(f, 1, "colTagTrackNum"), Cell(f, 2, "colTagTrackNum")})
                        End Sub)
    End Sub

    <Fact>
    Public Sub WithNoTagsOnlyAddsTheUntaggedFiles()
        TestEnv.WithMainForm(Sub(f, folder)
                                 Dim music As String = MakeMusic(folder)
                                 ' A tagged file in a third folder, aa, puts three folders holding
                                 ' only tagged files ahead of b.
                                 MakeMp3(Path.Combine(music, "aa", "4.mp3"), 1, 128, False, "Art Four", "Alb AA", "Title Four", 4, 2004, "Pop")
                                 ' Only untagged files are added while this box is checked.
                                 CType(GetField(f, "chkSkipTracksWithTags"), CheckBox).Checked = True
                                 AddFolder(f, music)
                                 ' the two tagged folders in a row leave no empty folder row
                                 Assert.Equal({"RelativePath|music/b||", "File|3.mp3||"}, Rows(f))
                                 ' The refresh applies the same filter and brings back no tagged
                                 ' files.
                                 Click(f, "mnuViewRefresh_Click")
                                 Assert.Equal({"RelativePath|music/b||", "File|3.mp3||"}, Rows(f))
                             End Sub)
    End Sub

    <Fact>
    Public Sub AddFolderStopsWhenStopIsPressed()
        Ui.Run(Sub()
                   Dim music As String = Path.Combine(TestEnv.Fresh(), "many")
                   For i As Integer = 1 To 30
                       ' Thirty short files get two-digit names so they list in order; the add
                       ' takes long enough for the stop to land mid-way.
                       MakeMp3(Path.Combine(music, i.ToString("00") & ".mp3"), 0.2)
                   Next
                   Dim f As frmMainForm = TestEnv.OpenMainForm()
                   Try
                       Dim button As Button = CType(GetField(f, "btnPlaylistAddFolder"), Button)
                       ' The 1 ms timer can only tick while AddFolder is still running and pumping
                       ' messages. Once the caption reads "Stop!", it stops itself first, so it
                       ' fires once, and then presses the same handler, which stops the add.
                       Using stopper As New Timer With {.Interval = 1}
                           AddHandler stopper.Tick, Sub()
                                                        If button.Text = "Stop!" Then
                                                            stopper.Stop()
                                                            Click(f, "btnPlaylistAddFolder_Click", button)
                                                        End If
                                                    End Sub
                           stopper.Start()
                           AddFolder(f, music)
                       End Using
                       ' At least one file but not all 30 were listed, so the add neither failed
                       ' to start nor ran to the end.
                       Assert.InRange(Rows(f).Count(Function(r) r.StartsWith("File")), 1, 29)
                       ' After a stop, the caption goes back to "Add Folder".
                       Assert.Equal("Add Folder", button.Text)
                   Finally
                       TestEnv.CloseMainForm(f)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub LaunchListWritesThePlaylist()
        WithMusicListed(Sub(f, music)
                            ' a failed launch (on Mono, always) now says why in a message box
                            Using answers As New DialogAnswerer()
                                ' When the launch fails and a message box explains why, it is
                                ' pressed with OK; the pump lets it appear and close.
                                answers.Press("", "OK")
                                Click(f, "btnDefaultPlayer_Click")
                                Pump(300)
                            End Using
                            ' The playlist is written to the user's Personal folder; blank lines
                            ' are ignored and only file names are compared, in list order.
                            Dim m3u As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "/Mp3TagExpress.m3u"
                            Assert.Equal({"1.mp3", "2.mp3", "3.mp3"}, IO.File.ReadAllLines(m3u).Where(Function(l) l <> "").Select(Function(l) Path.GetFileName(l)))
                        End Sub)
    End Sub

    <Fact>
    Public Sub ExitConfirmsAndTheLayoutIsRestoredAtTheNextStart()
        Ui.Run(Sub()
                   TestEnv.Fresh()
                   Dim f As frmMainForm = TestEnv.OpenMainForm()
                   ' The size, place, a column width and the tooltip option are changed so each
                   ' can be checked after the restart.
                   f.Width = 1010
                   f.Location = New Drawing.Point(40, 30)
                   CType(GetField(f, "colTagArtist"), ColumnHeader).Width = 123
                   Click(f, "mnuViewShowToolTips_Click")
                   Using answers As New DialogAnswerer()
                       ' Press returns the answerer, so the Exit confirmation and the second
                       ' dialog are registered in one chain.
                       answers.Press("Exit", "Ok").Press("Thank-you for your interest", "Quit")
                       Click(f, "mnuItmFileExitApp_Click")
                       Pump(300)
                       ' The exit prompt's text starts with "Exit " and the application name.
                       Assert.Contains(answers.Seen, Function(s) s.StartsWith("Exit " & GlbVars.GlbAppName))
                   End Using
                   ' After exit is confirmed the form is hidden; it is disposed here before the
                   ' saved settings are read.
                   Assert.False(f.Visible)
                   f.Dispose()
                   Dim ini As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & Preferences.strUserPrefIniFile)
                   ' The column width of 123 has reached the user's preference file.
                   Assert.Contains("123", IO.File.ReadAllText(GlbVars.GlbApplicationDataSettings & "/" & Preferences.strUserPrefIniFile))
                   ' A new main window reads the saved layout back, including tooltips staying
                   ' off.
                   f = TestEnv.OpenMainForm()
                   Try
                       Assert.Equal(1010, f.Width)
                       Assert.Equal(New Drawing.Point(40, 30), f.Location)
                       Assert.Equal(123, CType(GetField(f, "colTagArtist"), ColumnHeader).Width)
                       Assert.False(CType(GetField(f, "mnuViewShowToolTips"), MenuItem).Checked)
                   Finally
                       TestEnv.CloseMainForm(f)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub PathHelpersTakeSlashAndBackslash()
        ' The helpers split on either separator, so Unix and Windows paths give the same file
        ' name.
        Assert.Equal({"a.mp3", "a.mp3"}, {GlobalFunctions.GetFileName("/home/u/a.mp3"), GlobalFunctions.GetFileName("C:\m\a.mp3")})
        ' GetFilePath leaves out the trailing separator.
        Assert.Equal({"/home/u", "C:\m"}, {GlobalFunctions.GetFilePath("/home/u/a.mp3"), GlobalFunctions.GetFilePath("C:\m\a.mp3")})
        Assert.Equal({"u", "m", "alerts"}, {GlobalFunctions.GetLastFolderElementFromPath("/home/u"), GlobalFunctions.GetFinalPathElement("C:\m"), GlobalFunctions.GetFinalPathElement("/jit/alerts")})
        ' The result starts at the root's last folder: "/x/music" and "/x/music/a/1.mp3" give
        ' "music/a/1.mp3".
        Assert.Equal("music/a/1.mp3", GlobalFunctions.TruncatePathAtFolder("/x/music", "/x/music/a/1.mp3"))
        ' A path that is already relative, starting at that folder, comes back unchanged.
        Assert.Equal("music\a\1.mp3", GlobalFunctions.TruncatePathAtFolder("C:\x\music", "music\a\1.mp3"))
        Dim root As String = TestEnv.Fresh()
        ' The leading slash of the sub path is dropped and its parts are joined with backslashes
        ' after the root, as the next line checks; the folders are created on disk.
        Dim made As String = GlobalFunctions.CreateFullPath(root & "/bak", "/music/a")
        Assert.Equal(root & "/bak\music\a", made)
        Assert.True(Directory.Exists(Path.Combine(root, "bak", "music", "a")))
    End Sub

    <Fact>
    Public Sub FolderRowsStayWithTheirFilesAndUnreadableFilesGoToTheLog()
        Ui.Run(Sub()
                   Dim root As String = TestEnv.Fresh()
                   Dim music As String = Path.Combine(root, "many")
                   For d As Integer = 1 To 4
                       For n As Integer = 1 To 3
                           ' Four folders of three one-second files each, with a non-audio bad.mp3
                           ' added to d2.
                           MakeMp3(Path.Combine(music, "d" & d, n & ".mp3"), 1)
                       Next
                   Next
                   IO.File.WriteAllText(Path.Combine(music, "d2", "bad.mp3"), New String("x"c, 3000))
                   Dim f As frmMainForm = TestEnv.OpenMainForm()
                   Try
                       Using answers As New DialogAnswerer()
                           answers.Press("Read Tag Errors", "No")
                           AddFolder(f, music, answers)
                           ' The unreadable file raises a Read Tag Errors prompt, which is
                           ' answered "No".
                           Assert.Contains(answers.Seen, Function(t) t.Contains("Read Tag Errors"))
                       End Using
                       Assert.Contains("bad.mp3", IO.File.ReadAllText(GlbVars.GlbApplicationDataLogs & "/ReadTagErrors.txt"))
                       Dim lv As ListView = List(f)
                       ' 16 rows are 4 folder rows plus 12 files; bad.mp3 is logged instead of
                       ' listed.
                       Assert.Equal(16, lv.Items.Count)
                       Dim group As String = ""
                       For i As Integer = 0 To lv.Items.Count - 1
                           ' Each file row must carry the same colRelPathGroup value as the folder
                           ' row above it.
                           If Cell(f, i, "colItemType") = "RelativePath" Then group = Cell(f, i, "colRelPathGroup") Else Assert.Equal(group, Cell(f, i, "colRelPathGroup"))
                           ' Each folder row is followed by its three files: i=0 gives "many/d1",
                           ' i=5 gives 5 Mod 4 = 1, so "1.mp3", and i=8 gives "many/d3".
                           Assert.Equal(If(i Mod 4 = 0, "many/d" & (i \ 4 + 1), (i Mod 4) & ".mp3"), Cell(f, i, "colFileName"))
                       Next
                   Finally
                       TestEnv.CloseMainForm(f)
                   End Try
               End Sub)
    End Sub

End Class
