Imports System.Threading

''' <summary>
''' Catches exceptions that no handler caught, fills GlbVars.structErrorHandler with the report and
''' shows it in the ExceptionDialog. Abort ends the program; Ignore carries on.
''' </summary>
Friend Module UnhandledExceptionManager

    Private booConsoleApp As Boolean

    ''' <summary>
    ''' Hooks the UI thread's and the application domain's unhandled exceptions. A console
    ''' application has no window to show the report in, so it is written to standard error.
    ''' </summary>
    Public Sub [AddHandler](ByVal blnConsoleApp As Boolean)
        booConsoleApp = blnConsoleApp
        RemoveHandler Application.ThreadException, AddressOf ThreadExceptionHandler
        AddHandler Application.ThreadException, AddressOf ThreadExceptionHandler
        RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledExceptionHandler
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledExceptionHandler
    End Sub

    Private Sub ThreadExceptionHandler(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
        HandleException(e.Exception)
    End Sub

    Private Sub UnhandledExceptionHandler(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        HandleException(TryCast(e.ExceptionObject, Exception))
    End Sub

    Private Sub HandleException(ByVal ex As Exception)
        If ex Is Nothing Then Exit Sub
        Dim strReport As String = BuildReport(ex)
        If booConsoleApp Then
            Console.Error.WriteLine(strReport)
            Exit Sub
        End If
        Dim dlg As New ExceptionDialog
        dlg.txtMore.Text = strReport
        If dlg.ShowDialog() = DialogResult.Abort Then
            End
        End If
    End Sub

    ''' <summary>
    ''' Fills GlbVars.structErrorHandler from the exception and returns it as report text.
    ''' </summary>
    Friend Function BuildReport(ByVal ex As Exception) As String
        Dim dtNow As Date = Now
        With GlbVars.structErrorHandler
            .strExeName = AppDomain.CurrentDomain.FriendlyName
            .strExeVersion = Application.ProductVersion
            .dtErrorDate = dtNow.Date
            .tmErrorTime = dtNow
            .strMachineName = Environment.MachineName
            .strMachineUserName = Environment.UserName
            .strErrorMessage = ex.Message
            .strErrorSource = ex.Source
            .strStackTrace = ex.ToString

            Return "Application: " & .strExeName & vbCrLf _
                & "Version: " & .strExeVersion & vbCrLf _
                & "Date: " & .dtErrorDate.ToString(GlbVars.GlbShortDateFormat) & vbCrLf _
                & "Time: " & .tmErrorTime.ToLongTimeString & vbCrLf _
                & "Machine: " & .strMachineName & vbCrLf _
                & "User: " & .strMachineUserName & vbCrLf _
                & "Message: " & .strErrorMessage & vbCrLf _
                & "Source: " & .strErrorSource & vbCrLf _
                & "Stack Trace:" & vbCrLf & .strStackTrace
        End With
    End Function

End Module
