Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports Mp3TagExpressV3x

''' <summary>
''' Help menu, product update, About, EULA, the error dialog and the exit advisory. Programs these
''' machines lack are reached through the stand-ins in stubs/bin, which log to STUB_HOST_LOG.
''' </summary>
Public Class HelpTests

    ''' <summary>
    ''' Resolved once from the test binaries' folder by climbing five levels; the update-download
    ''' test serves its site folder from stubs/updatesite under this root.
    ''' </summary>
    Private Shared ReadOnly RepoRoot As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", ".."))

    ' ---- helpers ------------------------------------------------------------------------------

    Private Shared Function FreePort() As Integer
        ' Binding to port 0 lets the system pick an unused loopback port; the listener is stopped
        ' right away, so the number is only known to have been free at that moment.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return port
    End Function

    ''' <summary>Serves folder with python3 -m http.server on a free port of 127.0.0.1.</summary>
    Private Shared Function StartSite(ByVal folder As String, ByRef port As Integer) As Process
        port = FreePort()
        Dim p As Process = Process.Start(New ProcessStartInfo("python3", "-m http.server " & port & " --bind 127.0.0.1 --directory """ & folder & """") With {.UseShellExecute = False, .RedirectStandardError = True, .RedirectStandardOutput = True})
        ' Both output streams are redirected, so they are drained asynchronously; otherwise the
        ' server could stall once a pipe buffer fills.
        p.BeginErrorReadLine() : p.BeginOutputReadLine()
        ' The server takes a moment to start listening, so readiness is probed by connecting every
        ' 50 ms for up to 15 seconds; after that the last SocketException is rethrown and the test
        ' fails.
        Dim until As Date = Now.AddSeconds(15)
        Do
            Try
                ' A connection that opens and closes at once is enough proof that the server
                ' accepts requests.
                Using c As New TcpClient("127.0.0.1", port)
                End Using
                Return p
            Catch ex As SocketException
                If Now > until Then Throw
                Threading.Thread.Sleep(50)
            End Try
        Loop
    End Function

    Private Shared Sub StopSite(ByVal p As Process)
        ' The server is killed only if still running, then given up to five seconds to exit so the
        ' port and process are released before the next test.
        If Not p.HasExited Then p.Kill()
        p.WaitForExit(5000)
    End Sub

    ''' <summary>
    ''' A slow update site on a free port: ProdCtrl.dat names Big.bin, which is sent 4 KB every
    ''' 100 ms, so a download is still running when the user cancels it.
    ''' </summary>
    Private Shared Function StartSlowSite(ByRef port As Integer) As TcpListener
        ' Unlike FreePort, the listener is kept open, so the port stays held for as long as the
        ' test runs.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        port = CType(l.LocalEndpoint, IPEndPoint).Port
        ' The accept loop runs on its own thread; when the caller calls Stop on the returned
        ' listener, AcceptTcpClient throws and the empty Catch ends the loop.
        Dim t As New Threading.Thread(Sub()
                                          Try
                                              Do
                                                  Dim c As TcpClient = l.AcceptTcpClient()
                                                  ' Each connection is served on the thread pool so
                                                  ' the control-file request and the slow download can
                                                  ' overlap.
                                                  Threading.ThreadPool.QueueUserWorkItem(Sub() ServeSlow(c))
                                              Loop
                                          Catch ex As Exception
                                          End Try
                                      End Sub)
        ' A background thread cannot keep the test process alive if the listener is never stopped.
        t.IsBackground = True
        t.Start()
        Return l
    End Function

    ''' <summary>
    ''' Serves one HTTP/1.0 request: any path naming Big.bin gets a 1 MB body of zero bytes trickled
    ''' out slowly; every other path gets a one-line control file announcing version 3.5.0 with
    ''' Big.bin as the download.
    ''' </summary>
    Private Shared Sub ServeSlow(ByVal c As TcpClient)
        Try
            Using s As NetworkStream = c.GetStream(), r As New StreamReader(s)
                ' The first line is the request line, which carries the path checked for Big.bin
                ' below.
                Dim request As String = r.ReadLine()
                ' Headers are skipped up to the blank line; in Visual Basic a Nothing string
                ' compares equal to "", so the loop also stops if the client closes before sending
                ' one.
                Do While r.ReadLine() <> ""
                Loop
                Dim big As Boolean = request.Contains("Big.bin")
                Dim body() As Byte = Text.Encoding.ASCII.GetBytes("MP3 Tag Express,Update,3.5.0,Big.bin,06/01/2011" & vbCrLf)
                ' Content-Length must match what is actually written: 1,048,576 bytes for Big.bin,
                ' otherwise the byte length of the control line.
                Dim size As Integer = If(big, 1024 * 1024, body.Length)
                Dim head() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Length: " & size & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                s.Write(head, 0, head.Length)
                If Not big Then
                    s.Write(body, 0, body.Length)
                Else
                    ' A 4096-byte array, written as is, so the download body is all zeros.
                    Dim chunk(4095) As Byte
                    ' Stepping 0 to 1,048,575 by 4096 writes 256 chunks; with 100 ms after each,
                    ' the whole file takes about 25.6 seconds, long enough for the cancel test to
                    ' act mid-download.
                    For sent As Integer = 0 To size - 1 Step chunk.Length
                        s.Write(chunk, 0, chunk.Length)
                        Threading.Thread.Sleep(100)
                    Next
                End If
            End Using
        Catch ex As IOException
        Finally
            ' The client is closed on every path, including exceptions other than IOException.
            c.Close()
        End Try
    End Sub

    Private Shared Sub PointUpdateSite(ByVal port As Integer)
        ' Redirects the program's global update address to the local server's /updates folder,
        ' where the control file and downloads are looked up.
        GlbAppVars.structAppProductInfo.strUpdateDownloadURL = "http://127.0.0.1:" & port & "/updates"
    End Sub

    ''' <summary>Runs a job of this class in a program process of its own (JobRunner.exe) with HOME and TMPDIR at folder.</summary>
    Private Shared Function RunJob(ByVal folder As String, ByVal job As String, ParamArray args() As String) As String
        ' JobRunner.exe is expected beside the test assembly, and the runner is started from that
        ' folder so the program's startup path is this folder.
        Dim bin As String = AppDomain.CurrentDomain.BaseDirectory
        ' The runner gets the test assembly path, this class's full name, the job method name and
        ' its arguments, which it uses to call that Shared job method in a new Mono process.
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(bin, "JobRunner.exe") & """ """ & GetType(HelpTests).Assembly.Location & """ " & GetType(HelpTests).FullName & " " & job & " " & String.Join(" ", args)) With {.UseShellExecute = False, .RedirectStandardError = True, .RedirectStandardOutput = True, .WorkingDirectory = bin}
        ' Pointing HOME and TMPDIR at folder keeps the job's program data inside the test folder,
        ' where JobStore and host.log are later found.
        psi.EnvironmentVariables("HOME") = folder
        psi.EnvironmentVariables("TMPDIR") = folder
        psi.EnvironmentVariables("STUB_HOST_LOG") = Path.Combine(folder, "host.log")
        ' MONO_IOMAP=all makes Mono resolve the program's backslash paths and case mismatches on
        ' this file system.
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("UI_TIMEOUT") = "90"
        Using p As Process = Process.Start(psi)
            ' Standard error is read asynchronously while standard output is read to its end, so
            ' neither pipe can fill up and deadlock the child.
            Dim err As Threading.Tasks.Task(Of String) = p.StandardError.ReadToEndAsync()
            Dim out As String = p.StandardOutput.ReadToEnd()
            ' The job gets two minutes; the assertion fails the test if the process is still
            ' running after that.
            Assert.True(p.WaitForExit(120000), "job did not end")
            ' Error output is appended after standard output, so assertions see exception text as
            ' well as the job's own lines.
            Return out & err.Result
        End Using
    End Function

    ''' <summary>The data store of the one program run in folder.</summary>
    Private Shared Function JobStore(ByVal folder As String) As String
        ' Single throws unless exactly one mp3te-* folder exists, so this only works after one run
        ' of the program in folder.
        Return Path.Combine(Directory.GetDirectories(folder, "mp3te-*").Single(), "Mp3 Tag Express")
    End Function

    ''' <summary>An exception in a program handler, reported as the message loop reports it.</summary>
    Private Shared Sub FailInHandler(ByVal f As frmMainForm)
        ' The handler is called directly, so its exception would otherwise surface to the test
        ' instead of to the program's error handling.
        Try
            ' Revision History with no History.txt: FileOpen throws and nothing catches it
            CallPrivate(f, "mnuItmHelpRevisionHistory_Click", f, EventArgs.Empty)
        Catch ex As Exception
            ' Application.OnThreadException is the route the message loop takes for an unhandled
            ' handler exception, so the program's error dialog appears just as in real use.
            Application.OnThreadException(ex)
        End Try
    End Sub

    ' ---- jobs run in a process of their own -------------------------------------------------

    Public Shared Sub UpdateJob(ByVal port As String)
        ' Ends only if the program exits the process after launching the updater; if Pump returns
        ' after 60 seconds, the exception's "did not end" text appears in the output the test
        ' checks.
        Ui.Run(Sub()
                   TestEnv.Fresh()
                   Dim answers As New DialogAnswerer()
                   ' Both advisories are pre-answered: restart acknowledged and the update
                   ' confirmed, so the download starts without a person.
                   answers.Press("Application Re-start Advisory", "Ok").Press("Confirm Update", "Yes")
                   Dim f As frmMainForm = TestEnv.OpenMainForm(answers)
                   PointUpdateSite(CInt(port))
                   CallPrivate(f, "mnuItmHelpCheckForUpdates_Click", f, EventArgs.Empty)
                   ' The progress form must exist right after the click for its title and messages
                   ' to be logged.
                   Dim progress As frmProgress = clsAppForms.ProgressForm
                   Console.WriteLine("progress: " & progress.Text)
                   ' Each change of the progress message is printed, so the test can find the
                   ' completion message in the output.
                   AddHandler progress.lblProgressMessage.TextChanged, Sub() Console.WriteLine("message: " & progress.lblProgressMessage.Text)
                   Pump(60000)
                   Throw New TimeoutException("the program did not end")
               End Sub)
    End Sub

    Public Shared Sub CancelJob(ByVal port As String)
        Ui.Run(Sub()
                   TestEnv.Fresh()
                   Dim answers As New DialogAnswerer()
                   ' Pressing Cancel on the progress form asks for confirmation; "Yes" lets the
                   ' cancel go through.
                   answers.Press("Application Re-start Advisory", "Ok").Press("Confirm Update", "Yes").Press("Cancel the current process", "Yes")
                   Dim f As frmMainForm = TestEnv.OpenMainForm(answers)
                   PointUpdateSite(CInt(port))
                   CallPrivate(f, "mnuItmHelpCheckForUpdates_Click", f, EventArgs.Empty)
                   Dim progress As frmProgress = clsAppForms.ProgressForm
                   ' A percent sign in the title means the download is under way; there is no
                   ' deadline here, so RunJob's two-minute wait is what bounds it.
                   Do Until progress.Text.Contains("%")
                       Pump(20)
                   Loop
                   FindButton(progress, "Cancel").PerformClick()
                   Dim until As Date = Now.AddSeconds(10)
                   ' Cancelling is not instant, so the job waits up to ten seconds for the form to
                   ' go and the partial Big.bin to be deleted before asserting.
                   Do Until (clsAppForms.ProgressForm Is Nothing AndAlso Not File.Exists(GlbVars.GlbApplicationDataStore & "\Updates\Big.bin")) OrElse Now > until
                       Pump(50)
                   Loop
                   Assert.Null(clsAppForms.ProgressForm)
                   ' After a cancel the downloader and progress form are both released, and
                   ' neither the partial download nor the version marker file is left behind.
                   Assert.Null(ProductUpdate.Dlw)
                   Assert.False(progress.Visible)
                   Assert.False(File.Exists(GlbVars.GlbApplicationDataStore & "\Updates\Big.bin"))
                   Assert.False(File.Exists(GlbVars.GlbApplicationDataStore & "\Updates\Update.txt"))
               End Sub)
        ' Printed only when every assertion inside Ui.Run has passed, which is what the calling
        ' test looks for.
        Console.WriteLine("JOB OK")
    End Sub

    Public Shared Sub AbortJob()
        Ui.Run(Sub()
                   TestEnv.Fresh()
                   Dim answers As New DialogAnswerer()
                   Dim f As frmMainForm = TestEnv.OpenMainForm(answers)
                   ' The Abort answer is registered only after the main form has opened, so no
                   ' startup dialog can take it.
                   answers.Press("Unexpected Error", "Abort")
                   Console.WriteLine("failing")
                   FailInHandler(f)
                   ' Reached only if Abort did not end the process; the message then shows in the
                   ' output the test checks for "did not end".
                   Throw New InvalidOperationException("Abort did not end the program")
               End Sub)
    End Sub

    ' ---- one test per job ---------------------------------------------------------------------

    <Fact>
    Public Sub CheckForUpdatesDownloadsStartsUpdaterAndEnds()
        ' The fresh folder becomes the job's HOME, so the program's data store is created inside
        ' it.
        Dim folder As String = TestEnv.Fresh()
        Dim port As Integer
        Dim site As Process = StartSite(Path.Combine(RepoRoot, "stubs", "updatesite"), port)
        Try
            Dim output As String = RunJob(folder, "UpdateJob", port.ToString())
            Assert.Contains("progress: MP3 Tag Express Update", output)
            Assert.DoesNotContain("did not end", output)
            Dim store As String = JobStore(folder)
            ' The program builds paths with backslashes, so the expected message joins the store's
            ' parent folder to a backslash path rather than using Path.Combine.
            Assert.True(output.Contains("message: Download to: " & Path.GetDirectoryName(store) & "\Mp3 Tag Express\Updates Completed."), output)
            ' A completed update leaves the downloaded Update.exe, a Update.txt holding the new
            ' version 3.5.0, and the user settings file in the store.
            Assert.True(File.Exists(Path.Combine(store, "Updates", "Update.exe")), output)
            Assert.Equal("3.5.0", File.ReadAllText(Path.Combine(store, "Updates", "Update.txt")).Trim())
            Assert.True(File.Exists(Path.Combine(store, "Settings", "UserPref.ini")))
            Dim log As String = Path.Combine(folder, "host.log")
            Dim until As Date = Now.AddSeconds(20)
            ' The updater is launched as the program ends, so its entry in host.log may lag; the
            ' log is polled every 100 ms for up to 20 seconds.
            Do While Not (File.Exists(log) AndAlso File.ReadAllText(log).Contains("Update.exe")) AndAlso Now < until
                Threading.Thread.Sleep(100)
            Loop
            ' <store>\Updates|<program folder>|<version>|<new version>; Mono's argument parsing drops the "\"
            Assert.Contains("Update.exe " & store.Replace("/", "") & "Updates|", File.ReadAllText(log).Replace("/", ""))
            ' The rest of the logged command line is the program folder without its trailing
            ' slash, the current version 3.4.0 and the new version 3.5.0, ending in a line feed.
            Assert.Contains("|" & AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c) & "|3.4.0|3.5.0" & vbLf, File.ReadAllText(log))
        Finally
            StopSite(site)
        End Try
    End Sub

    <Fact>
    Public Sub UpdateDownloadStopsOnCancel()
        Dim port As Integer
        ' The slow site keeps Big.bin downloading for about 25 seconds, ample time for the job to
        ' cancel.
        Dim site As TcpListener = StartSlowSite(port)
        Try
            Dim output As String = RunJob(TestEnv.Fresh(), "CancelJob", port.ToString())
            Assert.True(output.Contains("JOB OK"), output)
        Finally
            ' Stopping the listener also ends its accept thread.
            site.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub CheckForUpdatesSaysNoneForTheSameVersion()
        Dim folder As String = TestEnv.Fresh()
        Directory.CreateDirectory(Path.Combine(folder, "site", "updates"))
        ' The control file names the same version and build date as the program (3.4.0,
        ' 02/22/2010), which the program must treat as no update.
        File.WriteAllText(Path.Combine(folder, "site", "updates", "ProdCtrl.dat"), "MP3 Tag Express,Update,3.4.0,Update.exe,02/22/2010" & vbCrLf)
        Dim port As Integer
        Dim site As Process = StartSite(Path.Combine(folder, "site"), port)
        Try
            Ui.Run(Sub()
                       Dim f As frmMainForm = TestEnv.OpenMainForm()
                       Try
                           PointUpdateSite(port)
                           Using answers As New DialogAnswerer()
                               ' Two dialogs are expected in order: the restart advisory first, so
                               ' the no-updates message is Seen(1).
                               answers.Press("Application Re-start Advisory", "Ok").Press("No new updates", "OK")
                               CallPrivate(f, "mnuItmHelpCheckForUpdates_Click", f, EventArgs.Empty)
                               Assert.Equal(2, answers.Seen.Count)
                               Assert.Contains("No new updates are available", answers.Seen(1))
                           End Using
                       Finally
                           TestEnv.CloseMainForm(f)
                       End Try
                   End Sub)
        Finally
            StopSite(site)
        End Try
    End Sub

    ''' <summary>Revision.txt is read from Application.StartupPath: the runner's folder, beside the program.</summary>
    Public Shared Sub ChangeLogJob()
        TestEnv.Fresh()
        ' Update.txt must exist before the main form opens; its presence at startup is what makes
        ' the program show the change log for that version.
        Directory.CreateDirectory(GlbVars.GlbApplicationDataStore & "\Updates")
        File.WriteAllText(GlbVars.GlbApplicationDataStore & "\Updates\Update.txt", "3.4.0" & vbCrLf)
        Ui.Run(Sub()
                   Dim shown As String = ""
                   Dim answers As New DialogAnswerer()
                   ' The change log dialog is answered by copying its text and pressing Continue,
                   ' which records the notes in History.txt.
                   answers.Answer("Change Log for Version 3.4.0", Sub(d)
                                                                      shown = CType(GetField(d, "txtRevisionText"), TextBox).Text
                                                                      FindButton(d, "Continue").PerformClick()
                                                                  End Sub)
                   Dim f As frmMainForm = TestEnv.OpenMainForm(answers)
                   ' The answerer is disposed once startup is done so it cannot answer later
                   ' dialogs.
                   answers.Dispose()
                   Try
                       Assert.Contains("MP3 Tag Express 3.4.0", shown)
                       Dim history As String = File.ReadAllText(GlbVars.GlbApplicationDataStore & "\Updates\History.txt")
                       ' Line endings are normalised on both sides so the comparison only checks
                       ' content: History.txt must hold the text of Revision.txt beside the
                       ' runner.
                       Assert.Equal(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Revision.txt")).Replace(vbCrLf, vbLf).Trim(), history.Replace(vbCrLf, vbLf).Trim())
                       ' Continue after an update removes the marker file, so the change log does
                       ' not show again at the next start.
                       Assert.False(File.Exists(GlbVars.GlbApplicationDataStore & "\Updates\Update.txt"))
                       Assert.True(f.mnuItmHelpRevisionHistory.Enabled)
                       Dim historyShown As String = ""
                       Using more As New DialogAnswerer()
                           more.Answer("Revision History", Sub(d)
                                                               historyShown = CType(GetField(d, "txtRevisionText"), TextBox).Text
                                                               FindButton(d, "Close").PerformClick()
                                                           End Sub)
                           ' Once History.txt exists, the menu item can open the revision history,
                           ' answered by reading its text and pressing Close.
                           CallPrivate(f, "mnuItmHelpRevisionHistory_Click", f, EventArgs.Empty)
                       End Using
                       Assert.Contains("Auto-Lookup Tags", historyShown)
                   Finally
                       TestEnv.CloseMainForm(f)
                   End Try
               End Sub)
        Console.WriteLine("JOB OK")
    End Sub

    <Fact>
    Public Sub ChangeLogAfterAnUpdateAndRevisionHistory()
        Dim output As String = RunJob(TestEnv.Fresh(), "ChangeLogJob")
        Assert.True(output.Contains("JOB OK"), output)
    End Sub

    <Fact>
    Public Sub AboutShowsProductAndReadOnlyEula()
        TestEnv.Fresh()
        Ui.Run(Sub()
                   Dim f As frmMainForm = TestEnv.OpenMainForm()
                   Try
                       Dim labels As String = ""
                       Dim eulaReadOnly As Boolean
                       ' The inner answerer handles the licence dialog that the About dialog's
                       ' EULA button opens while About is still showing.
                       Using answers As New DialogAnswerer(), inner As New DialogAnswerer()
                           inner.Answer("End User Licence Agreement", Sub(d)
                                                                         ' The licence is shown for reading only: the text
                                                                         ' box is read-only and the agree button is hidden.
                                                                         eulaReadOnly = CType(GetField(d, "rtbEULA"), RichTextBox).ReadOnly AndAlso Not CType(GetField(d, "btnAppMessageClose"), Button).Visible
                                                                         FindButton(d, "Close").PerformClick()
                                                                     End Sub)
                           answers.Answer("About MP3 Tag Express Standard Edition", Sub(d)
                                                                                       ' Each label's text is appended with a trailing "|",
                                                                                       ' giving the single string compared below.
                                                                                       For Each n As String In {"lblProductName", "lblProductEdition", "lblProductVersion", "lblBuildDate", "lblLicensedTo"}
                                                                                           labels &= CType(GetField(d, n), Label).Text & "|"
                                                                                       Next
                                                                                       FindButton(d, "EULA").PerformClick()
                                                                                       FindButton(d, "Close").PerformClick()
                                                                                   End Sub)
                           CallPrivate(f, "mnuItmHelpAbout_Click", f, EventArgs.Empty)
                       End Using
                       Assert.Equal("MP3 Tag Express|Standard Edition|Version 3.4.0|Build Date: 02/22/2010|Free Version|", labels)
                       Assert.True(eulaReadOnly)
                   Finally
                       TestEnv.CloseMainForm(f)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub FirstRunEulaShowsAtEveryStartUntilAgreed()
        TestEnv.Fresh()
        Ui.Run(Sub()
                   ' Three starts in turn: the licence closed without agreeing, then agreed, then
                   ' one more start to check it stays away.
                   For Each agree As Boolean In {False, True, False}
                       Dim seen As Boolean = False
                       Dim answers As New DialogAnswerer()
                       answers.Answer("End User Licence Agreement", Sub(d)
                                                                        seen = True
                                                                        ' Only the agree button clears the flag; closing the
                                                                        ' dialog leaves it set.
                                                                        If agree Then CType(GetField(d, "btnAppMessageClose"), Button).PerformClick() Else d.Close()
                                                                    End Sub)
                       answers.Press("Regional Settings", "OK").Press("Quanrantine", "Skip").Press("Online Help Advise", "Ok")
                       ' The My.Forms default instance is recreated after the previous one was
                       ' closed and disposed, so each pass starts a fresh main form.
                       Dim f As frmMainForm = Mp3TagExpressV3x.My.MyProject.Forms.frmMainForm
                       f.Show()
                       ' Startup dialogs appear from the message loop, so it is pumped for 1.5
                       ' seconds before the answerers are dropped.
                       Pump(1500)
                       answers.Dispose()
                       TestEnv.CloseMainForm(f)
                       ' shown on the first two starts (closed, then agreed), not after "I Agree"
                       Assert.Equal(agree OrElse GlbAppVars.structPreferences.booDisplayEULA, seen)
                   Next
                   Assert.False(GlbAppVars.structPreferences.booDisplayEULA)
               End Sub)
    End Sub

    <Fact>
    Public Sub ErrorDialogShowsReportCopiesItAndIgnoreCarriesOn()
        TestEnv.Fresh()
        Ui.Run(Sub()
                   Dim f As frmMainForm = TestEnv.OpenMainForm()
                   Try
                       Dim report As String = ""
                       Using answers As New DialogAnswerer(), inner As New DialogAnswerer()
                           ' Pressing Report to Support raises a confirmation titled "Error
                           ' Reporting", answered Yes by the inner answerer.
                           inner.Press("Error Reporting", "Yes")
                           answers.Answer("Unexpected Error", Sub(d)
                                                                  report = CType(GetField(d, "txtMore"), TextBox).Text
                                                                  FindButton(d, "Report to Support").PerformClick()
                                                                  ' Ignore closes the error dialog and lets the
                                                                  ' program carry on instead of ending.
                                                                  FindButton(d, "Ignore").PerformClick()
                                                              End Sub)
                           FailInHandler(f)
                           Assert.Equal(1, answers.Seen.Count)
                           Assert.Equal(1, inner.Seen.Count)
                       End Using
                       ' The missing History.txt from FailInHandler's call appears in the report,
                       ' which also carries the stack trace.
                       Assert.Contains("History.txt", report)
                       Assert.Contains("Stack Trace:", report)
                       Assert.Contains("History.txt", GlbVars.structErrorHandler.strErrorMessage)
                       ' Report to Support copies the full report text to the clipboard.
                       Assert.Equal(report, Clipboard.GetText())
                       ' Ignore carries on
                       Assert.True(f.Visible AndAlso Not f.IsDisposed)
                   Finally
                       TestEnv.CloseMainForm(f)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub ErrorDialogAbortEndsTheProgram()
        Dim folder As String = TestEnv.Fresh()
        ' Abort must end the job's process, so this runs in a separate process rather than inside
        ' the test runner.
        Dim output As String = RunJob(folder, "AbortJob")
        Assert.Contains("failing", output)
        Assert.DoesNotContain("did not end", output)
    End Sub

    <Fact>
    Public Sub ExitAdvisoryShowsAtCloseAndQuits()
        TestEnv.Fresh()
        Ui.Run(Sub()
                   Dim f As frmMainForm = TestEnv.OpenMainForm()
                   Dim text As String = ""
                   Using answers As New DialogAnswerer()
                       ' Closing the main form first shows the Exit confirmation, then the
                       ' advisory whose label is read before Quit is pressed.
                       answers.Press("Exit", "Ok").Answer("Thank-you for your interest", Sub(d)
                                                                                          text = CType(GetField(d, "lblLFAText"), Label).Text
                                                                                          FindButton(d, "Quit").PerformClick()
                                                                                      End Sub)
                       f.Close()
                       ' The close and its dialogs run through the message loop, so it is pumped
                       ' briefly before checking.
                       Pump(300)
                       Assert.Contains("please donate", text)
                   End Using
                   Assert.True(f.IsDisposed OrElse Not f.Visible)
                   f.Dispose()
                   Dim ini As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & Preferences.strUserPrefIniFile)
                   ' Showing the advisory moves its next display date seven days ahead and writes
                   ' that to the user preferences file.
                   Assert.Equal(Today.AddDays(7), CDate(ini.GetString("Dialogs", "DonationAdvisoryDisplayDate", "")))
               End Sub)
    End Sub

    ' ---- rules --------------------------------------------------------------------------------

    <Fact>
    Public Sub ProdCtrlVersionAndDateDecideAnUpdateAndUnreachableSiteRetries()
        Dim folder As String = TestEnv.Fresh()
        Dim updates As String = Path.Combine(folder, "site", "updates")
        Directory.CreateDirectory(updates)
        Dim port As Integer
        Dim site As Process = StartSite(Path.Combine(folder, "site"), port)
        Try
            Ui.Run(Sub()
                       With GlbAppVars.structAppProductInfo
                           ' Product fields are set to the values the control-file lines are
                           ' compared against: name, version 3.4.0 and build date 02/22/2010.
                           .strProductName = "MP3 Tag Express" : .strProductVersion = "3.4.0" : .strBuildDate = "02/22/2010" : .strUpdateDestinationPath = "Updates"
                       End With
                       PointUpdateSite(port)
                       Directory.CreateDirectory(GlbVars.GlbApplicationDataStore & "\Updates")
                       ProductUpdate.UpdateType = 1
                       ' Turning the restart advisory off keeps it out of the dialog counts below.
                       GlbAppVars.structPreferences.booUpdateAppRestartAdvisory = False
                       ' The private Shared check is reached by reflection and returns whether the
                       ' control file offers an update.
                       Dim check As MethodInfo = GetType(ProductUpdate).GetMethod("CheckForProductUpdates", BindingFlags.NonPublic Or BindingFlags.Static)
                       ' Expected results: same version and date gives no update, a later date
                       ' gives one, an earlier date gives none, version 3.3.9 gives one, and
                       ' another product name gives none.
                       Dim cases As New Dictionary(Of String, Boolean) From {
                           {"MP3 Tag Express,Update,3.4.0,Update.exe,02/22/2010", False},
                           {"MP3 Tag Express,Update,3.4.0,Update.exe,02/23/2010", True},
                           {"MP3 Tag Express,Update,3.4.0,Update.exe,12/31/2009", False},
                           {"MP3 Tag Express,Update,3.3.9,Update.exe,01/01/2009", True},
                           {"Other Product,Update,3.5.0,Update.exe,02/22/2011", False}}
                       Using answers As New DialogAnswerer()
                           answers.Press("Product names differ", "OK").Press("(404)", "OK").Press("Update site", "OK")
                           For Each c In cases
                               File.WriteAllText(Path.Combine(updates, "ProdCtrl.dat"), c.Key & vbCrLf)
                               Assert.True(c.Value = CBool(check.Invoke(Nothing, {False})), c.Key)
                           Next
                           ' Of the five cases only the other product name raises a dialog, so
                           ' exactly one message has been seen here.
                           Assert.Equal(1, answers.Seen.Count)
                           ' no control file on the site: Mono words the 404 differently from the text the code
                           ' looks for, so its own message is shown as is
                           File.Delete(Path.Combine(updates, "ProdCtrl.dat"))
                           ' With the control file deleted the site answers 404, the check returns
                           ' False, and the second dialog carries the server's own 404 text.
                           Assert.False(CBool(check.Invoke(Nothing, {False})))
                           Assert.Contains("(404)", answers.Seen(1))
                           ' nothing listening: the connection attempts, then the no-connection message only
                           PointUpdateSite(FreePort())
                           ' An unreachable site ends with a single no-connection message and no
                           ' progress form left open.
                           ProductUpdate.UpdateProduct(False, 1)
                           Assert.Equal(3, answers.Seen.Count)
                           Assert.Contains("Update site." & vbCrLf & "Please check your Internet connection", answers.Seen(2))
                           Assert.Null(clsAppForms.ProgressForm)
                       End Using
                   End Sub)
        Finally
            StopSite(site)
        End Try
    End Sub

    <Fact>
    Public Sub ChangeLogContinuePrependsToHistoryOnlyAfterAnUpdate()
        TestEnv.Fresh()
        Ui.Run(Sub()
                   ' The destination folder name is set explicitly so the change log form works
                   ' with the Updates folder created here.
                   GlbAppVars.structAppProductInfo.strUpdateDestinationPath = "Updates"
                   Dim dir As String = GlbVars.GlbApplicationDataStore & "\Updates"
                   Directory.CreateDirectory(dir)
                   File.WriteAllText(dir & "\History.txt", "old notes" & vbCrLf)
                   ' Revision-history mode is tried first: Continue there must neither remove
                   ' Update.txt nor touch History.txt.
                   For Each historyMode As Boolean In {True, False}
                       File.WriteAllText(dir & "\Update.txt", "3.4.0" & vbCrLf)
                       Using log As New frmChangeLog()
                           log.booShowRevisionHistory = historyMode
                           log.txtRevisionText.Text = "new notes"
                           log.Show()
                           CallPrivate(log, "btnContinue_Click", log, EventArgs.Empty)
                       End Using
                       Assert.Equal(historyMode, File.Exists(dir & "\Update.txt"))
                   Next
                   ' Only the update-mode pass prepends, separated by a blank line: "new notes",
                   ' blank, then the old contents.
                   Assert.Equal("new notes" & vbCrLf & vbCrLf & "old notes" & vbCrLf, File.ReadAllText(dir & "\History.txt"))
               End Sub)
    End Sub

    <Fact>
    Public Sub ExitAdvisoryRules()
        TestEnv.Fresh()
        Ui.Run(Sub()
                   Using f As New frmMainForm()
                       With GlbAppVars.structPreferences
                           ' due today within the first 28 days: shown, next in 7 days
                           .strDonationAdvisoryInitDate = Today.AddDays(-27).ToShortDateString : .strDonationAdvisoryDisplayDate = Today.ToShortDateString
                           ' Worked through: first run 27 days ago and due today gives True and
                           ' moves the display date seven days on.
                           Assert.True(f.DetermineIfDisplayLfa())
                           Assert.Equal(Today.AddDays(7), CDate(.strDonationAdvisoryDisplayDate))
                           ' not yet due
                           Assert.False(f.DetermineIfDisplayLfa())
                           ' 28 days after the first run: never again
                           .strDonationAdvisoryInitDate = Today.AddDays(-28).ToShortDateString : .strDonationAdvisoryDisplayDate = Today.ToShortDateString
                           ' With the first run 28 days back the advisory is not shown, even
                           ' though it is due today.
                           Assert.False(f.DetermineIfDisplayLfa())
                       End With
                       ' no registry value turns it off on this machine
                       Assert.False(f.WindowsRegistryProductKeyExists())
                   End Using
               End Sub)
    End Sub

End Class
