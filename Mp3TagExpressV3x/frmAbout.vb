' Fills the About dialog from the global product and licence values, and gives its buttons a hover
' colour. Its link labels and buttons hand URLs and mailto addresses to the shell, start a product
' update, or show the licence text. There is also a file-dialog helper for the unlock file and a
' recursive folder search. The search reads the shared fields strLastPath, CountFiles and
' booDropOut, and it can be stopped by setting booDropOut from outside the form.
#Region " Imports "

Imports System
Imports System.Drawing
Imports System.IO
Imports System.IO.Directory
Imports System.Diagnostics
Imports FolderBrowserFilter.FolderBrowserDialog
Imports System.Threading.Thread


#End Region 'End Imports

Partial Public Class frmAbout

    ''' <summary>
    ''' Holds the folder the recursive search is currently scanning; it is updated only when the
    ''' folder changes.
    ''' </summary>
    Private strLastPath As String
    ''' <summary>
    ''' Goes up before each descent into a subfolder and down after it, so during a search it holds
    ''' the current recursion depth.
    ''' </summary>
    Private CountFiles As Long
    ''' <summary>
    ''' Public so other code can stop a running search: the search checks it on entry and after each
    ''' subfolder.
    ''' </summary>
    Public booDropOut As Boolean
    Private FileSearchProgressForm As Form
    Private strFoundFilePath As String

#Region " Procedures and Functions "

    Private Sub frmAbout_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Text = "About " & GlbVars.GlbAppName & " " & GlbAppVars.structAppProductInfo.strProductEdition

        ' An evaluation status of 0 shows "Free Version"; any other value appends the registered
        ' name to the label's designer text.
        If GlbAppVars.GlbAppEvalStatus = 0 Then
            lblLicensedTo.Text = "Free Version"
        Else
            lblLicensedTo.Text = lblLicensedTo.Text & "" & GlbVars.GlbProductRegisteredTo
        End If

        lblProductName.Text = GlbVars.GlbAppName
        lblProductEdition.Text = GlbAppVars.structAppProductInfo.strProductEdition
        lblProductVersion.Text = "Version " & GlbAppVars.structAppProductInfo.strProductVersion
        lblBuildDate.Text = "Build Date: " & GlbAppVars.structAppProductInfo.strBuildDate

        ' Shows a start-current year range when the two years differ, and a single year when they
        ' match.
        If GlbVars.GlbCopyRightStartYear <> GlbVars.GlbCopyRightCurrentYear Then
            lblCopyRight.Text = "Copyright (C) " & GlbVars.GlbCopyRightStartYear & "-" & GlbVars.GlbCopyRightCurrentYear & " " & GlbVars.GlbCompanyName
        Else
            lblCopyRight.Text = "Copyright (C) " & GlbVars.GlbCopyRightCurrentYear & " " & GlbVars.GlbCompanyName
        End If

        ' Only the group box's direct children are scanned, so a button nested inside another
        ' container gets no hover handlers.
        Call SetAlternateButtonMouseOverColors(GrpAbout)

        Me.ActiveControl = GrpAbout

    End Sub

    ''' <summary>
    ''' Hooks MouseEnterEvent and MouseLeaveEvent onto each Button found, so the hover colour is
    ''' applied at runtime rather than in the designer.
    ''' </summary>
    Private Sub SetAlternateButtonMouseOverColors(ByVal ctl As Control)
        Dim childCtl As Control

        For Each childCtl In ctl.Controls
            If TypeOf (childCtl) Is Button Then
                AddHandler childCtl.MouseEnter, AddressOf MouseEnterEvent
                AddHandler childCtl.MouseLeave, AddressOf MouseLeaveEvent
            End If
        Next

    End Sub

    Private Sub frmAbout_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated

    End Sub

    Private Sub MouseEnterEvent(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ctl As Control

        ctl = CType(sender, Control)
        ctl.ForeColor = Color.Black
        ctl.BackColor = GlbAppVars.clrBtnHoverColor
        ctl = Nothing

    End Sub

    ''' <summary>
    ''' Returns the button to Silver on leave, undoing the hover colour set by MouseEnterEvent.
    ''' </summary>
    Private Sub MouseLeaveEvent(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ctl As Control

        ctl = CType(sender, Control)
        ctl.ForeColor = Color.Black
        ctl.BackColor = Color.Silver
        ctl = Nothing

    End Sub

    Private Sub btnHelpAboutEULA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelpAboutEULA.Click

        AppFunctions.DisplayAppEULA(True)

    End Sub

    Private Sub btnHelpAboutClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelpAboutClose.Click

        Me.Close()

    End Sub

    Private Sub LinkLabelVisitHomePage_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelVisitHomePage.LinkClicked
        Process.Start(GlbAppVars.structAppProductInfo.strProductSiteURL)

    End Sub

    Private Sub LinkLabelProductUpdate_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelProductUpdate.LinkClicked
        ' The wait cursor covers the update call, which runs on the UI thread; the arrow is
        ' restored once the call returns.
        Cursor = Cursors.WaitCursor
        Call ProductUpdate.UpdateProduct(False, 1)
        Cursor = Cursors.Arrow
    End Sub

    Private Sub LinkLabelSendEmailToSupport_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelSendEmailToSupport.LinkClicked
        Dim processhost As Process
        Dim pi As New ProcessStartInfo
        Dim strEmailTo As String

        strEmailTo = "mailto:" & GlbAppVars.structAppProductInfo.strSupportEmailAddress
        pi.FileName = strEmailTo
        ' Shell execution is needed so the mailto: address opens in the system's default mail
        ' handler instead of being run as a program.
        pi.UseShellExecute = True
        processhost = Process.Start(pi)

    End Sub

    Public Function LocateUnlockFile(ByVal strMode As String) As String
        Dim booResult As Boolean
        Dim strFNDPath As String = ""
        Dim strUnlockFileName As String = "Unlock.mmp"

        booResult = True

        ' Only the "OpenDialog" mode shows the dialog; any other mode string skips straight to the
        ' return.
        Select Case strMode

            Case "OpenDialog"
                ' Makes the dialog put the process's current directory back after it closes, so
                ' browsing cannot shift later relative paths.
                OpenFileDialogUnlockFile.RestoreDirectory = True

                OpenFileDialogUnlockFile.ShowDialog()

                If OpenFileDialogUnlockFile.FileName.Length > 0 Then
                    Dim strUnlockFilePath = OpenFileDialogUnlockFile.FileName

                End If

        End Select

        Return strFNDPath

    End Function


    ''' <summary>
    ''' Folder is late-bound and must expose Files, SubFolders and Name. The search returns the path
    ''' of a folder holding a file whose name starts with strFileSearchArg, or an empty string.
    ''' </summary>
    Private Function GetFilePathRecursive(ByVal Folder As Object, ByVal strCurrentPath As String, ByVal strFileSearchArg As String, ByVal booConfirm As Boolean) As String
        Dim File As Object
        Dim subFolder As Object

        GetFilePathRecursive = ""

        If booDropOut Then Exit Function
        ' Dir with a trailing wildcard acts as a quick test, so the file list is walked only when
        ' at least one name in the folder starts with the search text.
        If Dir(strCurrentPath & "\" & strFileSearchArg & "*") <> "" Then

            For Each File In Folder.Files

                If strCurrentPath <> strLastPath Then
                    strLastPath = strCurrentPath
                End If

                ' Pumps the message loop so the UI stays responsive and a click that sets
                ' booDropOut can be handled mid-search.
                Application.DoEvents()
                Dim strFileName As String = File.Name
                ' Compares prefixes case-insensitively: a search text of "Unlock" matches
                ' "unlock.mmp" because both sides are lowercased and cut to the search text's
                ' length.
                If Microsoft.VisualBasic.Left(LCase(strFileName), Len(strFileSearchArg)) = LCase(strFileSearchArg) Then
                    GetFilePathRecursive = strCurrentPath
                End If
            Next
        End If

        Application.DoEvents()

        Try
            If Not booDropOut Then
                For Each subFolder In Folder.SubFolders
                    CountFiles = CountFiles + 1
                    GetFilePathRecursive = GetFilePathRecursive(subFolder, strCurrentPath & "\" & subFolder.Name, strFileSearchArg, booConfirm)
                    CountFiles = CountFiles - 1
                    ' Jumps past the rest of the loop as soon as a stop is requested.
                    If booDropOut Then GoTo DropOut
                Next
            End If
' Any exception thrown while listing subfolders is swallowed, and the value found so far is
' returned.
DropOut:
        Catch ex As Exception
        End Try

    End Function


    Private Sub LinkLabelVisitCompanyPage_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelVisitCompanyPage.LinkClicked
        ' The page path is joined to the site URL with a backslash and opened through the shell.
        Process.Start(GlbAppVars.structAppProductInfo.strProductSiteURL & "\About.html")
    End Sub
#End Region 'End Procedures and Functions

    Private Sub btnHelpAboutCredits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelpAboutCredits.Click

    End Sub

    Private Sub btnDonate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDonate.Click
        Process.Start(GlbAppVars.structAppProductInfo.strProductSiteURL & "\donate.html")

    End Sub

    Private Sub LinkLabelSendEmailComments_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelSendEmailComments.LinkClicked
        Dim processhost As Process
        Dim pi As New ProcessStartInfo
        Dim strEmailTo As String

        strEmailTo = "mailto:" & GlbAppVars.structAppProductInfo.strFeedbackEmailAddress
        pi.FileName = strEmailTo
        pi.UseShellExecute = True
        processhost = Process.Start(pi)

    End Sub
End Class
