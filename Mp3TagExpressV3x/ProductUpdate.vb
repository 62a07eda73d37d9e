Imports System.IO
Imports System.Net
Imports System.Threading

''' <summary>
''' Update flow: UpdateProduct confirms with the user, CheckForProductUpdates fetches and parses the
''' remote control file, DownloadProductUpdate starts a background download, and the two Dlw event
''' handlers report progress. On completion the handlers launch Update.exe and end the application.
''' UpdateType, strDownloadFile and NewAppVersionMajorMinor are set early in this flow and read at
''' later steps, so the steps must run in this order.
''' </summary>
Module ProductUpdate
    ''' <summary>
    ''' 1 selects the regular update URL and destination folder, 2 the fixes ones. UpdateProduct
    ''' sets it only for those two values, so any other CheckForType keeps the value from the
    ''' previous call.
    ''' </summary>
    Public UpdateType As Integer
    ' a download worker
    Public WithEvents Dlw As DownloadWorker
    ''' <summary>
    ''' Thread running Dlw.DownloadFile. It is cleared together with Dlw when the download
    ''' completes, fails or is cancelled.
    ''' </summary>
    Private DlwThread As Thread
    ''' <summary>
    ''' File name from field 3 of the control file. It is appended to both the download URL and the
    ''' local destination folder.
    ''' </summary>
    Private strDownloadFile As String
    Private UpdateProgress As Form
    'build dates of current and new releases
    Private NewAppVersionMajorMinor As String
    Private NewSoftwareBuildShortDate As String
    Private dtNewSoftwareBuildShortDate As Date
    Private dtCurrentSoftwareBuildShortDate As Date
    ''' <summary>
    ''' Set when the site or control file cannot be reached. UpdateProduct then skips the "no new
    ''' updates" message, because the user has already been told (or the check is silent).
    ''' </summary>
    Private booCriticalUpdateFailure As Boolean
    Private strLastPath As String
    Private CountFiles As Long
    Private FileSearchProgressForm As Form
    Private strFoundFilePath As String

    ''' <summary>
    ''' booSilentCheck False means the user asked for the check, so the advisory, the in-progress
    ''' checks and the "no updates" message appear only then. In both modes a found update is
    ''' confirmed with a Yes/No prompt before DownloadProductUpdate runs.
    ''' </summary>
    Public Sub UpdateProduct(ByVal booSilentCheck As Boolean, ByVal CheckForType As Integer)
        If booSilentCheck = False And GlbAppVars.structPreferences.booUpdateAppRestartAdvisory = True Then
            Dim dlgConfirm As New dlgYesNoConfirm
            Dim ConfirmResult As DialogResult = Nothing
            dlgConfirm.txtConfirmText.Text = "Please ensure you have saved any changes to your files before proceeding with updates. The update process will shut-down " + GlbVars.GlbAppName + " after the update finishes downloading."
            dlgConfirm.Text = "Application Re-start Advisory"
            dlgConfirm.Cancel_Button.Text = "Cancel"
            dlgConfirm.chkDontAskAgain.Text = "Don't advise me again"
            dlgConfirm.ShowDialog()
            ' Ticking the box clears the preference, so later interactive checks skip this
            ' advisory.
            If dlgConfirm.chkDontAskAgain.Checked = True Then
                GlbAppVars.structPreferences.booUpdateAppRestartAdvisory = False
            End If
            ' Cancel returns before any network access takes place.
            If dlgConfirm.DialogResult = DialogResult.Cancel Then
                Exit Sub
            End If
        End If
        If CheckForType = 1 Then
            UpdateType = 1
        ElseIf CheckForType = 2 Then
            UpdateType = 2
        End If
        If booSilentCheck = False Then
            'check if there is an Upate or fix operation in progress, and if so - display its progress form if not visible
            If Not clsAppForms.ProgressForm Is Nothing Then
                clsAppForms.ProgressForm.Activate()
                Exit Sub
            ElseIf Not Dlw Is Nothing Then
                If Not clsAppForms.ProgressForm Is Nothing Then
                    clsAppForms.ProgressForm.WindowState = FormWindowState.Normal
                    clsAppForms.ProgressForm.BringToFront()
                End If
                Exit Sub
            ElseIf Not clsAppForms.ProgressForm Is Nothing Then
                If clsAppForms.ProgressForm.Visible = True Then
                    clsAppForms.ProgressForm.WindowState = FormWindowState.Normal
                    clsAppForms.ProgressForm.BringToFront()
                End If
            End If
        End If
        Dim booDoNotUpdate As Boolean
        Dim result As MsgBoxResult
        ' Reset before each check so that a failure from an earlier call cannot hide this call's
        ' "no updates" message.
        booCriticalUpdateFailure = False
        If CheckForProductUpdates(booSilentCheck) = True Then
            If booSilentCheck = False Then
                result = MsgBox("An update for this product exists, would you like to download it?", MsgBoxStyle.YesNo, "Confirm Update")
                If result = MsgBoxResult.No Then booDoNotUpdate = True
            Else
                ' Silent checks name the kind of update in the prompt. A CheckForType other than 1
                ' or 2 leaves the prefix empty.
                Dim strPrompt As String = ""
                If CheckForType = 1 Then
                    strPrompt = "An Update"
                ElseIf CheckForType = 2 Then
                    strPrompt = "A Critical Update"
                End If
                result = MsgBox(strPrompt + " for this product exists, would you like to download it?", MsgBoxStyle.YesNo, "Confirm Update")
                If result = MsgBoxResult.No Then booDoNotUpdate = True
            End If
            If booDoNotUpdate = True Then
                'cancel update - exit subroutine
                Exit Sub
            End If
            ' Shows the update instructions before downloading on platforms other than Win32NT.
            If Environment.OSVersion.Platform.ToString <> "Win32NT" Then
                AppFunctions.DisplayAppMessage(APP_UPDATE_INSTRUCTIONS, False, "Wheat")
            End If
            DownloadProductUpdate()
        Else
            ' Reached when the check found nothing newer, or failed without setting the critical
            ' flag.
            If booCriticalUpdateFailure = False And booSilentCheck = False Then MsgBox("No new updates are available at this time," + vbCrLf + "Please try again at a later date.")
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the control file's version differs from the running one or its build
    ''' date is later. Every failure path exits with the default False. Steps: probe the site URL,
    ''' download ProdCtrl.dat into the data store's destination folder, read its first line, delete
    ''' it, then parse the comma-separated fields by position.
    ''' </summary>
    Private Function CheckForProductUpdates(ByVal booSilentCheck As Boolean) As Boolean
        ' Starts as failed and is cleared only when a probe gets a response.
        Dim booCheckFailed As Boolean = True
        'Check for file existance 
        Try
            Dim request As WebRequest = Nothing
            If UpdateType = 1 Then
                request = WebRequest.Create(GlbAppVars.structAppProductInfo.strUpdateDownloadURL)
            ElseIf UpdateType = 2 Then
                request = WebRequest.Create(GlbAppVars.structAppProductInfo.strFixesDownloadURL)
            End If
            ' Silent checks wait 3 seconds for the probe and interactive checks wait 5.
            If booSilentCheck = True Then
                request.Timeout = 3000
            Else
                request.Timeout = 5000
            End If
            Dim response As WebResponse
            Try
                response = request.GetResponse()
                booCheckFailed = False
            Catch exP1 As Exception
                ' Interactive checks retry with a visible progress form. The loop runs up to 10
                ' attempts of 5 seconds each, stops early on success or when the form's Cancel
                ' flag is set, and returns the failure if all attempts fail.
                If booSilentCheck = False Then
                    clsAppForms.ProgressForm = New frmProgress()
                    clsAppForms.ProgressForm.Text = "Trying to get Internet connection"
                    clsAppForms.ProgressForm.lblProgressMessage.Text = ""
                    clsAppForms.ProgressForm.ProgressBarProgress.Visible = True
                    If clsAppForms.ProgressForm.Visible = False Then
                        clsAppForms.ProgressForm.Show()
                    Else
                        clsAppForms.ProgressForm.WindowState = Windows.Forms.FormWindowState.Normal
                        clsAppForms.ProgressForm.BringToFront()
                    End If
                    Dim intLoopCounter As Integer
                    While intLoopCounter < 10 And clsAppForms.ProgressForm.booProgressCancel = False And booCheckFailed = True
                        intLoopCounter = intLoopCounter + 1
                        clsAppForms.ProgressForm.lblProgressMessage.Text = "Connection attempt " + Trim(intLoopCounter.ToString) + " ..."
                        ' The bar advances 10 per attempt; for example, the third attempt shows
                        ' "Connection attempt 3 ..." and a value of 30.
                        clsAppForms.ProgressForm.ProgressBarProgress.Value = intLoopCounter * 10
                        clsAppForms.ProgressForm.BringToFront()
                        ' Pumping messages lets the form repaint and lets its Cancel button set
                        ' booProgressCancel between attempts.
                        Application.DoEvents()
                        Try
                            Dim request1 As WebRequest = WebRequest.Create(GlbAppVars.structAppProductInfo.strUpdateDownloadURL)
                            request1.Timeout = 5000
                            Dim response1 As WebResponse = request1.GetResponse()
                            booCheckFailed = False
                        Catch exP2 As Exception
                            Application.DoEvents()
                        End Try
                    End While
                    ' The form is closed and cleared so that UpdateProduct's in-progress check
                    ' does not block later runs.
                    clsAppForms.ProgressForm.Close()
                    clsAppForms.ProgressForm = Nothing
                End If
            End Try
            request.Abort()
            ' Unreachable site: report it, mark the failure as critical and return False.
            If booCheckFailed = True Then
                If booSilentCheck = False Then MsgBox("Could not access the " + GlbVars.GlbAppName + " Update site." + vbCrLf + "Please check your Internet connection and try again.")
                CheckForProductUpdates = False
                booCriticalUpdateFailure = True
                Exit Function
            End If

            Dim client As WebClient = New WebClient()
            'Download Product Control File
            If UpdateType = 1 Then
                ' The control file is saved as ProdCtrl.dat under the data store's update or fixes
                ' destination folder, matching UpdateType.
                client.DownloadFile(GlbAppVars.structAppProductInfo.strUpdateDownloadURL + "/ProdCtrl.dat", GlbVars.GlbApplicationDataStore + "\" + GlbAppVars.structAppProductInfo.strUpdateDestinationPath + "\ProdCtrl.dat")
            ElseIf UpdateType = 2 Then
                client.DownloadFile(GlbAppVars.structAppProductInfo.strFixesDownloadURL + "/ProdCtrl.dat", GlbVars.GlbApplicationDataStore + "\" + GlbAppVars.structAppProductInfo.strFixesDestinationPath + "\ProdCtrl.dat")
            End If
        Catch exD As Exception
            ' Failures are told apart by their exact English message text; any other text falls to
            ' the last branch. That branch shows the raw message and leaves the critical flag
            ' clear.
            If exD.Message.ToString = "The remote server returned an error: (404) Not Found." Then
                If booSilentCheck = False Then MsgBox("Could not access the Update Control File on the " + GlbVars.GlbAppName + " site." + vbCrLf + "Please check your Internet connection and try again, or Email Technical Support at: " + vbCrLf + GlbAppVars.structAppProductInfo.strSupportEmailAddress)
                CheckForProductUpdates = False
                booCriticalUpdateFailure = True
                Exit Function
                'Difficulty Downloading
            ElseIf exD.Message.ToString = "The underlying connection was closed: Unable to connect to the remote server." Then
                If booSilentCheck = False Then MsgBox("Could not access the " + GlbVars.GlbAppName + " site." + vbCrLf + "Please check your Internet connection and try again.")
                CheckForProductUpdates = False
                booCriticalUpdateFailure = True
                Exit Function
            Else
                If booSilentCheck = False Then MsgBox(exD.Message.ToString)
                Exit Function
            End If
        End Try
        'open control file for update file
        Dim intFileHandle As Integer = 1
        Dim strCtrlFilePath As String = ""
        If UpdateType = 1 Then
            strCtrlFilePath = GlbAppVars.structAppProductInfo.strUpdateDestinationPath
        ElseIf UpdateType = 2 Then
            strCtrlFilePath = GlbAppVars.structAppProductInfo.strFixesDestinationPath
        End If
        Try
            ' Only the first line is read. The file is closed and deleted straight away, so each
            ' check downloads a fresh copy.
            FileOpen(intFileHandle, GlbVars.GlbApplicationDataStore + "\" + strCtrlFilePath + "\ProdCtrl.dat", OpenMode.Input)
            'read versions control file and split elements
            Dim arrUpdateFileParams() As String = Nothing
            Dim delimiter As Char() = {CType(",", Char)}
            Dim Control_File_Record As String = LineInput(intFileHandle)
            FileClose(intFileHandle)
            Kill(GlbVars.GlbApplicationDataStore + "\" + strCtrlFilePath + "\ProdCtrl.dat")
            ' Field positions: 0 product name, 1 not used, 2 version, 3 download file name, 4
            ' build date. A line with fewer fields simply skips the missing cases.
            If Not Control_File_Record Is Nothing Then
                arrUpdateFileParams = Control_File_Record.Split(delimiter)
            End If
            If Not arrUpdateFileParams Is Nothing Then
                For intX As Integer = 0 To arrUpdateFileParams.GetUpperBound(0)
                    Select Case intX
                        Case 0
                            'Valid Product for this Ctrl file
                            If GlbAppVars.structAppProductInfo.strProductName <> Trim(arrUpdateFileParams(intX)) Then
                                If booSilentCheck = False Then
                                    MsgBox("Product names differ. Update cancelled.")
                                    CheckForProductUpdates = False
                                    Exit Function
                                End If
                            End If
                        Case 1
                            ' N/A for Ver 9 Ctrl file (Update/Upgrade)
                        Case 2
                            'Product's version
                            NewAppVersionMajorMinor = Trim(arrUpdateFileParams(intX))
                            ' Uses a plain string comparison, so any difference counts as an
                            ' update, not only a higher version. Once the result is set to True,
                            ' later fields cannot reset it.
                            If GlbAppVars.structAppProductInfo.strProductVersion <> NewAppVersionMajorMinor Then
                                CheckForProductUpdates = True
                            End If
                        Case 3
                            strDownloadFile = Trim(arrUpdateFileParams(intX))
                        Case 4
                            'Product's build date
                            NewSoftwareBuildShortDate = Trim(arrUpdateFileParams(intX))
                            ' Build dates are read by position: month from the first two
                            ' characters, day from characters 4 and 5, year from the last four.
                            ' Val turns non-numeric text into 0.
                            Dim intYear2 As Integer = CInt(Val(Microsoft.VisualBasic.Right(GlbAppVars.structAppProductInfo.strBuildDate, 4)))
                            Dim intMonth2 As Integer = CInt(Val(Microsoft.VisualBasic.Left(GlbAppVars.structAppProductInfo.strBuildDate, 2)))
                            Dim intDay2 As Integer = CInt(Val(Mid(GlbAppVars.structAppProductInfo.strBuildDate, 4, 2)))
                            dtCurrentSoftwareBuildShortDate = DateSerial(intYear2, intMonth2, intDay2)

                            Dim intYear1 As Integer = CInt(Val(Microsoft.VisualBasic.Right(NewSoftwareBuildShortDate, 4)))
                            Dim intMonth1 As Integer = CInt(Val(Microsoft.VisualBasic.Left(NewSoftwareBuildShortDate, 2)))
                            Dim intDay1 As Integer = CInt(Val(Mid(NewSoftwareBuildShortDate, 4, 2)))
                            dtNewSoftwareBuildShortDate = DateSerial(intYear1, intMonth1, intDay1)

                            ' A later build date alone also signals an update, even when the
                            ' versions match.
                            If dtCurrentSoftwareBuildShortDate < dtNewSoftwareBuildShortDate Then
                                CheckForProductUpdates = True
                            End If
                    End Select
                Next
            End If
        Catch exC As Exception
            ' A read or parse error returns False without setting the critical flag.
            MsgBox(exC.Message.ToString)
            CheckForProductUpdates = False
            Exit Function
        End Try
        'end parse of product update control file
    End Function

    ''' <summary>
    ''' Shows the progress window and downloads strDownloadFile from the update (or fixes) site into
    ''' its destination folder on a background thread, so the window stays usable and Cancel works.
    ''' </summary>
    Private Sub DownloadProductUpdate()
        ' Type 2 swaps both the URL and the destination folder for the fixes ones.
        Dim strURL As String = GlbAppVars.structAppProductInfo.strUpdateDownloadURL
        Dim strDestPath As String = GlbAppVars.structAppProductInfo.strUpdateDestinationPath
        If UpdateType = 2 Then
            strURL = GlbAppVars.structAppProductInfo.strFixesDownloadURL
            strDestPath = GlbAppVars.structAppProductInfo.strFixesDestinationPath
        End If
        clsAppForms.ProgressForm = New frmProgress()
        clsAppForms.ProgressForm.Text = GlbVars.GlbAppName + " Update"
        clsAppForms.ProgressForm.lblProgressMessage.Text = ""
        clsAppForms.ProgressForm.ProgressBarProgress.Visible = True
        clsAppForms.ProgressForm.Show()
        Dlw = New DownloadWorker(strURL + "/" + strDownloadFile, GlbVars.GlbApplicationDataStore + "\" + strDestPath + "\" + strDownloadFile)
        ' ProgressChanged is wired here, while StatusChanged is wired through the WithEvents
        ' declaration on Dlw.
        AddHandler Dlw.ProgressChanged, AddressOf dlw_ProgressChanged
        DlwThread = New Thread(AddressOf Dlw.DownloadFile)
        ' A background thread does not keep the process alive if the application exits.
        DlwThread.IsBackground = True
        DlwThread.Start()
    End Sub

    ''' <summary>
    ''' Progress is treated as a fraction: the "0 %" format and the *100 both scale it, so 0.42
    ''' shows "42 %" and a bar value of 42. Cancel is only noticed when this event fires, and a
    ''' cancel aborts the worker, clears both references and closes the form.
    ''' </summary>
    Private Sub dlw_ProgressChanged(ByRef sender As DownloadWorker)
        clsAppForms.ProgressForm.Text = GlbVars.GlbAppName + " Update " + Format(sender.Progress, "0 %")
        clsAppForms.ProgressForm.ProgressBarProgress.Value = CInt(sender.Progress * 100)
        clsAppForms.ProgressForm.lblProgressMessage.Text = "Downloaded: " & sender.Downloaded & " of " & sender.Size & " bytes (" & Format(sender.Progress, "0 %" & ")")
        If clsAppForms.ProgressForm.booProgressCancel = True Then
            Dlw.Abort()
            DlwThread = Nothing
            Dlw = Nothing
            ' The cancellation message box is shown only on Win32NT.
            If Environment.OSVersion.Platform.ToString = "Win32NT" Then
                MsgBox(GlbVars.GlbAppName + " Update Cancelled.")
            End If
            clsAppForms.ProgressForm.Close()
            clsAppForms.ProgressForm = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Completed writes the new version to Update.txt, starts Update.exe and ends the application.
    ''' ErrorOccured shows the worker's error text, aborts the worker and clears it. The other
    ''' statuses only update the label.
    ''' </summary>
    Private Sub dlw_StatusChanged(ByRef sender As DownloadWorker, ByVal OldStatus As DownloadWorker.DownLoadStatus, ByVal NewStatus As DownloadWorker.DownLoadStatus) Handles Dlw.StatusChanged
        Select Case NewStatus
            Case DownloadWorker.DownLoadStatus.Completed
                DlwThread = Nothing
                Dlw = Nothing
                If UpdateType = 1 Then
                    clsAppForms.ProgressForm.lblProgressMessage.Text = "Download to: " & GlbVars.GlbApplicationDataStore & "\" & GlbAppVars.structAppProductInfo.strUpdateDestinationPath & " Completed."
                ElseIf UpdateType = 2 Then
                    clsAppForms.ProgressForm.lblProgressMessage.Text = "Download to: " & GlbVars.GlbApplicationDataStore & "\" & GlbAppVars.structAppProductInfo.strFixesDestinationPath & " Completed."
                End If
                Try
                    clsAppForms.ProgressForm.Text = "Download Complete"
                    'mark version control file and comment that a new version has been downloaded
                    Dim Update_Ctrl_File_Number As Integer = FreeFile()
                    ' Update.txt holds the new version number, and it is always written to the
                    ' update destination folder.
                    FileOpen(Update_Ctrl_File_Number, GlbVars.GlbApplicationDataStore + "\" + GlbAppVars.structAppProductInfo.strUpdateDestinationPath + "\Update.txt", OpenMode.Output)
                    Print(Update_Ctrl_File_Number, NewAppVersionMajorMinor + vbCrLf)
                    FileClose(Update_Ctrl_File_Number)
                    'Start sub-Process Update.exe with Version number for comparison in Update.exe
                    Dim updatePSI As New ProcessStartInfo
                    Dim updateProcess As Process
                    Dim strUpdateFile As String = ""
                    Dim strUpdateArgs As String = ""
                    If UpdateType = 1 Then
                        strUpdateFile = GlbVars.GlbApplicationDataStore + "\" + GlbAppVars.structAppProductInfo.strUpdateDestinationPath + "\Update.exe"
                        ' Type 1 passes four pipe-separated values: download folder, application
                        ' path, current version and new version. Type 2 passes only the
                        ' application path.
                        strUpdateArgs = GlbVars.GlbApplicationDataStore + "\" + GlbAppVars.structAppProductInfo.strUpdateDestinationPath + "|" + GlbVars.GlbAppExecutionPath + "|" + GlbAppVars.structAppProductInfo.strProductVersion + "|" + NewAppVersionMajorMinor
                    ElseIf UpdateType = 2 Then
                        strUpdateFile = GlbVars.GlbApplicationDataStore + "\" + GlbAppVars.structAppProductInfo.strFixesDestinationPath + "\Update.exe"
                        strUpdateArgs = GlbVars.GlbAppExecutionPath
                    End If
                    updatePSI.FileName = strUpdateFile
                    updatePSI.Arguments = strUpdateArgs
                    ' Major version 6 and above requests elevation through the runas verb, which
                    ' works only with UseShellExecute set to True.
                    If System.Environment.OSVersion.Version.Major >= 6 Then ' Windows Vista or higher
                        updatePSI.UseShellExecute = True
                        updatePSI.Verb = "runas"
                    Else ' No need to prompt for elevation
                        updatePSI.UseShellExecute = True
                    End If
                    ' Preferences are saved first because End stops the application at once,
                    ' without the usual shutdown.
                    Preferences.SavePreferences()
                    updateProcess = System.Diagnostics.Process.Start(updatePSI)
                    End
                Catch exO As Exception
                    ' Even when Update.exe cannot start, preferences are saved and the application
                    ' still ends.
                    MsgBox("Error starting sub-process Update.exe: " + vbCrLf + exO.Message.ToString)
                    Preferences.SavePreferences()
                    End
                End Try
            Case DownloadWorker.DownLoadStatus.Connected
                clsAppForms.ProgressForm.lblProgressMessage.Text = "Connected"
            Case DownloadWorker.DownLoadStatus.Connecting
                clsAppForms.ProgressForm.lblProgressMessage.Text = "Connecting"
            Case DownloadWorker.DownLoadStatus.Downloading
                clsAppForms.ProgressForm.lblProgressMessage.Text = "Downloading"
            Case DownloadWorker.DownLoadStatus.ErrorOccured
                Try
                    clsAppForms.ProgressForm.lblProgressMessage.Text = sender.ErrorDescription
                Catch exr1 As Exception
                    MsgBox("Thread Error: " + exr1.Message)
                End Try
                ' The worker is aborted and both references are cleared, so UpdateProduct no
                ' longer treats a download as running.
                Dlw.Abort()
                DlwThread = Nothing
                Dlw = Nothing
            Case DownloadWorker.DownLoadStatus.Idle
                clsAppForms.ProgressForm.lblProgressMessage.Text = "Idle"
            Case DownloadWorker.DownLoadStatus.Cancelled
                clsAppForms.ProgressForm.lblProgressMessage.Text = "Cancelled"
        End Select
    End Sub
End Module
