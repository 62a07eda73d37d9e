Imports Mp3TagExpressV3x

''' <summary>
''' A fresh data folder for each test, and the main window opened as the application framework
''' opens it, with its start-up dialogs answered.
''' </summary>
Public Module TestEnv

    ''' <summary>
    ''' Points the program's data store at a new empty folder and the working directory at the
    ''' build output (where Product.xml and Eula.rtf are); returns the new folder.
    ''' </summary>
    Public Function Fresh() As String
        Dim root As String = Path.Combine(Path.GetTempPath(), "mp3te-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(root)
        GlbVars.GlbApplicationDataStore = root & "\Mp3 Tag Express"
        GlbVars.GlbApplicationDataSettings = GlbVars.GlbApplicationDataStore & "\Settings"
        GlbVars.GlbApplicationDataLogs = GlbVars.GlbApplicationDataStore & "\Logs"
        Preferences.strUserPrefIniFile = ""
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Return root
    End Function

    ''' <summary>
    ''' Creates and shows the main window (constructor, Load, Shown) and answers the start-up
    ''' dialogs: the locale message, the EULA, the quarantine question and the first-use help.
    ''' </summary>
    Public Function OpenMainForm(Optional ByVal answers As DialogAnswerer = Nothing) As frmMainForm
        Dim own As Boolean = answers Is Nothing
        If own Then answers = New DialogAnswerer()
        StartupAnswers(answers)
        Dim f As frmMainForm = Mp3TagExpressV3x.My.MyProject.Forms.frmMainForm
        f.Show()
        Pump(1500)
        If own Then answers.Dispose()
        Return f
    End Function

    Public Sub StartupAnswers(ByVal answers As DialogAnswerer)
        answers.Answer("End User Licence Agreement", Sub(d) CType(GetField(d, "btnAppMessageClose"), Button).PerformClick())
        answers.Press("Regional Settings", "OK")
        answers.Press("Quanrantine", "Skip").Press("Online Help Advise", "Ok")
    End Sub

    ''' <summary>
    ''' On the UI thread: a fresh data folder, the main window open, the body, then the window
    ''' closed; the body gets the window and the folder.
    ''' </summary>
    Public Sub WithMainForm(ByVal body As Action(Of frmMainForm, String))
        Ui.Run(Sub()
                   Dim folder As String = Fresh()
                   Dim f As frmMainForm = OpenMainForm()
                   Try
                       body(f, folder)
                   Finally
                       CloseMainForm(f)
                   End Try
               End Sub)
    End Sub

    ''' <summary>
    ''' Closes the main window answering the exit questions (edits left unsaved are dropped), so
    ''' the next test starts anew.
    ''' </summary>
    Public Sub CloseMainForm(ByVal f As frmMainForm)
        Using answers As New DialogAnswerer()
            answers.Press("un-saved changes", "Yes").Press("Exit", "Ok").Press("Thank-you for your interest", "Quit")
            f.Close()
            Pump(300)
        End Using
        f.Dispose()
    End Sub

End Module
