Imports Mp3TagExpressV3x

''' <summary>
''' Start-up tests; the first two run on the shared STA thread through Ui.Run, so each opens and
''' closes the real main window in turn.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub MainWindowStartsWithTitleFoldersAndPreferences()
        TestEnv.WithMainForm(Sub(f, folder)
                                 ' The caption must match this exact version text, here and in the
                                 ' second test.
                                 Assert.Equal("MP3 Tag Express 3.4.0", f.Text)
                                 ' Fresh creates only the temp root, so these folders exist only
                                 ' if start-up created them under the new store.
                                 Assert.True(Directory.Exists(GlbVars.GlbApplicationDataSettings))
                                 Assert.True(Directory.Exists(GlbVars.GlbApplicationDataLogs))
                                 ' "I Agree" on the first-run EULA is kept in the preferences
                                 Dim ini As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & Preferences.strUserPrefIniFile)
                                 ' The default is True, so a missing file or key fails here; only
                                 ' a stored False passes.
                                 Assert.False(ini.GetBoolean("Dialogs", "DisplayEULA", True))
                             End Sub)
    End Sub

    <Fact>
    Public Sub StartedFromAnotherFolderFindsProductInfoAndLicence()
        Ui.Run(Sub()
                   ' Fresh has just pointed the working directory at the build output; moving it
                   ' to an empty temp folder makes the program start away from Product.xml and
                   ' Eula.rtf.
                   Environment.CurrentDirectory = TestEnv.Fresh()
                   ' the application preference file names the user preference file
                   Dim app As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & Preferences.strAppPrefIniFile)
                   ' Written before the window opens so that start-up reads this name.
                   app.WriteString("Application", "UserPrefIni", "Mine.ini")
                   Using answers As New DialogAnswerer()
                       ' OpenMainForm appends the start-up rules after these, and the first
                       ' matching rule wins, so these two take precedence; any error box is
                       ' recorded in Seen instead of blocking.
                       answers.Press("Error:", "OK").Press("Missing RTF", "OK")
                       Dim f As frmMainForm = TestEnv.OpenMainForm(answers)
                       Try
                           Assert.Equal("MP3 Tag Express 3.4.0", f.Text)
                           ' Each Seen entry is the caption, a line feed, then the message text.
                           Assert.DoesNotContain(answers.Seen, Function(s) s.Contains("Error:") OrElse s.Contains("Missing RTF"))
                           Assert.Equal("Mine.ini", Preferences.strUserPrefIniFile)
                       Finally
                           ' Closing in Finally means a failed assertion still leaves no main
                           ' window for the next test.
                           TestEnv.CloseMainForm(f)
                       End Try
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub IniFileKeepsItsRules()
        ' No window is needed, so this test runs on the test thread without Ui.Run.
        Dim folder As String = TestEnv.Fresh()
        Dim ini As New IniFile(Path.Combine(folder, "Settings", "Test.ini"))
        ' missing file, section or key give the default
        Assert.Equal("dflt", ini.GetString("Paths", "Missing", "dflt"))
        ' Before this write the file does not exist, yet reads give defaults; a lone space must
        ' come back untrimmed.
        ini.WriteString("Trim", "Replace", " ")
        ini.WriteBoolean("Dialogs", "DisplayEULA", False)
        ini.WriteInteger("MainForm", "Width", 812)
        ini.WriteString("Main", "Bad", "x12")
        Dim again As New IniFile(Path.Combine(folder, "Settings", "Test.ini"))
        ' Section and key given in other case still match.
        Assert.Equal(" ", again.GetString("TRIM", "replace", "dflt"))
        Assert.False(again.GetBoolean("Dialogs", "DisplayEULA", True))
        Assert.Equal(812, again.GetInteger("MainForm", "Width", 0))
        ' "x12" is not an integer, so the default comes back.
        Assert.Equal(7, again.GetInteger("Main", "Bad", 7))
        ' Width exists only under MainForm, so keys are looked up per section.
        Assert.Equal("dflt", again.GetString("Nowhere", "Width", "dflt"))
        ' a path naming a folder gives the default
        Assert.Equal(3, New IniFile(folder).GetInteger("MainForm", "Width", 3))
    End Sub

End Class
