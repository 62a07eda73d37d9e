Imports Mp3TagExpressV3x
Imports Un4seen.Bass

''' <summary>The main window's audio panel, playing through the silent Bass stand-in.</summary>
Public Class AudioPanelTests

    ''' <summary>
    ''' Reads the form member of that name through GetField and casts it with CType, so asking for
    ''' the wrong control type fails the test with an InvalidCastException at the lookup rather than
    ''' later, where the control is used.
    ''' </summary>
    Private Shared Function Ctl(Of T)(ByVal f As Object, ByVal name As String) As T
        Return CType(GetField(f, name), T)
    End Function

    ''' <summary>
    ''' The looping menu item is a toggle: the first click shows the loop check box, the second
    ''' hides it and the third shows it again. That third state is what the INI check for
    ''' ShowAudioLoopingControls expects to find as True after the form closes.
    ''' </summary>
    <Fact>
    Public Sub ViewMenuShowsAudioPanelAndLoopControlsAndKeepsTheChoice()
        Ui.Run(Sub()
                   ' Only the clean settings are needed here; the folder path it returns is used
                   ' by the other test and ignored in this one.
                   TestEnv.Fresh()
                   Dim f As frmMainForm = TestEnv.OpenMainForm()
                   ' The form is closed in Finally, so a failed check still closes it; the INI
                   ' checks after the block run only when every check inside has passed.
                   Try
               CallPrivate(f, "mnuViewAudioPlayback_Click", Nothing, EventArgs.Empty)
               Assert.True(Ctl(Of Panel)(f, "pnlAudioPlayback").Visible)
               CallPrivate(f, "mnuViewAudioLooping_Click", Nothing, EventArgs.Empty)
               Assert.True(Ctl(Of CheckBox)(f, "chkLoopAudio").Visible)
               CallPrivate(f, "mnuViewAudioLooping_Click", Nothing, EventArgs.Empty)
               Assert.False(Ctl(Of CheckBox)(f, "chkLoopAudio").Visible)
               CallPrivate(f, "mnuViewAudioLooping_Click", Nothing, EventArgs.Empty)
               ' After the three looping clicks the audio panel preference is still True; only the
               ' Hide button below is expected to turn it off.
               Assert.True(GlbAppVars.structPreferences.booViewOptionShowAudioPanel)
               ' the panel's own Hide button hides it for the next start too
               CallPrivate(f, "btnAudioPlayBackHide_Click", Nothing, EventArgs.Empty)
               Assert.False(Ctl(Of Panel)(f, "pnlAudioPlayback").Visible)
               ' The Hide button must clear the menu's check mark as well as hide the panel, so
               ' that menu and panel stay in step.
               Assert.False(Ctl(Of MenuItem)(f, "mnuViewAudioPlayback").Checked)
                   Finally
               TestEnv.CloseMainForm(f)
                   End Try
                   ' Read only after CloseMainForm, so both view choices must be on disk once the
                   ' form is closed. The defaults passed (True here, False on the next line) are
                   ' the opposite of the expected values, so a missing key fails the check instead
                   ' of passing by default.
                   Dim ini As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & Preferences.strUserPrefIniFile)
                   Assert.False(ini.GetBoolean("ViewOptions", "ViewOptionShowAudioPanel", True))
                   Assert.True(ini.GetBoolean("ViewOptions", "ShowAudioLoopingControls", False))
               End Sub)
    End Sub

    <Fact>
    Public Sub PlayPauseSeekVolumeNextPreviousLoopAndStop()
        Ui.Run(Sub()
                   Dim folder As String = TestEnv.Fresh()
                   ' "\" separators, as the program's own path helpers expect (MONO_IOMAP maps them)
                   Dim files() As String = {folder & "\one.mp3", folder & "\two.mp3"}
                   ' Both files last 4 seconds; the slider Maximum of 4 at play start and the seek
                   ' to 2 s both rest on that length.
                   TestMedia.MakeMp3(files(0), 4, artist:="Artist A", album:="Album", title:="First", track:=1)
                   TestMedia.MakeMp3(files(1), 4, artist:="Artist B", album:="Album", title:="Second", track:=2)
                   Dim f As frmMainForm = TestEnv.OpenMainForm()
                   Try
               ' a folder header row, then the files, as "Add Files" adds them
               CallPrivate(f, "AddFileToFileList", True, folder, files(0), False)
               CallPrivate(f, "AddFileToFileList", False, folder, files(0), False)
               CallPrivate(f, "AddFileToFileList", False, folder, files(1), False)
               Dim lv As ListView = Ctl(Of ListView)(f, "ListViewPlayList")
               ' Finds the first row with any cell whose text equals the name, so rows are found
               ' here by their title tag ("First", "Second"). First throws
               ' InvalidOperationException when no row matches.
               Dim row As Func(Of String, ListViewItem) = Function(name) lv.Items.Cast(Of ListViewItem)().First(Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Any(Function(s) s.Text = name))
               Dim first As ListViewItem = row("First")
               first.Selected = True
               first.Focused = True
               Dim play As Button = Ctl(Of Button)(f, "btnPlayFile")
               ' A Func rather than a stored value, so each check reads the handle the form holds
               ' at that moment, including after next and previous have changed files.
               Dim stream As Func(Of Integer) = Function() CInt(GetField(f, "BassAudioStream"))
               ' Calls the timer handler directly, so position updates come from these calls and
               ' not from the timer firing.
               Dim tick As Action = Sub() CallPrivate(f, "TimerAudioTrack_Tick", Nothing, EventArgs.Empty)
               Dim slider As TrackBar = Ctl(Of TrackBar)(f, "tbPlayFileSlider")
               ' The same button cycles: the first click plays and shows "Pause", the second
               ' pauses and shows "Resume", the third resumes.
               CallPrivate(f, "btnPlayFile_Click", play, EventArgs.Empty)
               Assert.Equal("Pause", play.Text)
               Assert.Equal(BASSActive.BASS_ACTIVE_PLAYING, Bass.BASS_ChannelIsActive(stream()))
               Assert.Equal(4, slider.Maximum)
               ' pause and resume
               CallPrivate(f, "btnPlayFile_Click", play, EventArgs.Empty)
               Assert.Equal("Resume", play.Text)
               Assert.Equal(BASSActive.BASS_ACTIVE_PAUSED, Bass.BASS_ChannelIsActive(stream()))
               CallPrivate(f, "btnPlayFile_Click", play, EventArgs.Empty)
               Assert.Equal(BASSActive.BASS_ACTIVE_PLAYING, Bass.BASS_ChannelIsActive(stream()))
               ' seek with the position bar; the tick shows the position
               slider.Value = 2
               ' Setting Value alone does not seek; the seek is made by the mouse-up handler. One
               ' tick after it must leave the slider at 2 and show the position in mm:ss form as
               ' "00:02".
               CallPrivate(f, "tbPlayFileSlider_MouseUp", slider, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
               tick()
               Assert.Equal(2, slider.Value)
               Assert.Equal("00:02", Ctl(Of Label)(f, "lblTimePosition").Text)
               ' volume
               Ctl(Of TrackBar)(f, "tbVolume").Value = 40
               ' The new volume is expected in structAudioPlayback.iVolume once the mouse-up
               ' handler has run; a sender of Nothing is enough for it.
               CallPrivate(f, "tbVolume_MouseUp", Nothing, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
               Assert.Equal(40, GlbAppVars.structAudioPlayback.iVolume)
               ' next and previous file, with the "now playing" labels
               CallPrivate(f, "btnPlayFileNext_Click", Nothing, EventArgs.Empty)
               Assert.Same(row("Second"), lv.FocusedItem)
               Assert.Equal("Second", Ctl(Of Label)(f, "lblPlayFileTitle").Text)
               Assert.Equal("Artist B", Ctl(Of Label)(f, "lblPlayFileArtist").Text)
               CallPrivate(f, "btnPlayFileLast_Clck", Nothing, EventArgs.Empty)
               Assert.Same(first, lv.FocusedItem)
               Assert.Equal("First", Ctl(Of Label)(f, "lblPlayFileTitle").Text)
               ' a loop from 0 s to 1 s: at its end play goes back to its start
               CallPrivate(f, "mnuViewAudioLooping_Click", Nothing, EventArgs.Empty)
               slider.Value = 0
               ' Loop start is taken from the slider at 0, and loop end, two lines down, at 1, so
               ' the loop covers 0 s to 1 s.
               CallPrivate(f, "txtAudioPlayLoopStart_Click", Nothing, EventArgs.Empty)
               slider.Value = 1
               CallPrivate(f, "txtAudioPlayLoopEnd_Click", Nothing, EventArgs.Empty)
               Ctl(Of CheckBox)(f, "chkLoopAudio").Checked = True
               slider.Value = 1
               ' Seeking to 1 s puts play at the loop end; with the check box ticked, the tick
               ' that follows is expected to move it back to the loop start.
               CallPrivate(f, "tbPlayFileSlider_MouseUp", slider, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
               tick()
               Assert.Equal(BASSActive.BASS_ACTIVE_PLAYING, Bass.BASS_ChannelIsActive(stream()))
               ' The range 0 to 0.5 s accepts the loop start plus a little play; a position near 1
               ' s would mean the loop was not taken.
               Assert.InRange(Bass.BASS_ChannelBytes2Seconds(stream(), Bass.BASS_ChannelGetPosition(stream())), 0, 0.5)
               ' stop
               CallPrivate(f, "btnPlayFileStop_Click", Nothing, EventArgs.Empty)
               Assert.Equal("Play", play.Text)
               ' After stop the label reads "0:00:00" in h:mm:ss form, unlike the "00:02" shown
               ' while playing.
               Assert.Equal("0:00:00", Ctl(Of Label)(f, "lblTimePosition").Text)
               Assert.Equal(BASSActive.BASS_ACTIVE_STOPPED, Bass.BASS_ChannelIsActive(stream()))
                   Finally
               TestEnv.CloseMainForm(f)
                   End Try
               End Sub)
    End Sub

End Class
