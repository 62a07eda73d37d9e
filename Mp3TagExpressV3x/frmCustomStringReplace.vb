''' <summary>
''' A modal-style dialog that collects a text to find, a replacement text, and which of four targets
''' (artist, album, title, file name) the replacement applies to. It hands the results back through
''' its public fields, so the caller reads them after the form closes. The caller should check
''' booProceedWithReplace first, because the other fields are only filled when Replace passes
''' validation. The window position and checkbox states are loaded from the global preference
''' structures on load and written back to them on close or on a successful Replace. An empty
''' replacement is shown as the placeholder word "Nothing" and returned as an empty string.
''' </summary>
Public Class frmCustomStringReplace
    Public strValueToReplace As String = ""
    Public strReplaceValue As String = ""
    ''' <summary>
    ''' Slot 0 is artist, 1 is album, 2 is title and 3 is file name. The slots are overwritten from
    ''' the checkboxes on every Replace click, even when validation then fails.
    ''' </summary>
    Public arrReplaceInEnabled() As Boolean = {False, False, False, False}
    ''' <summary>
    ''' Only btnReplace_Click sets this to True, after its input checks pass. Cancel sets it back to
    ''' False.
    ''' </summary>
    Public booProceedWithReplace As Boolean = False
    Private Sub frmCustomStringReplace_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '==================================================================================
        GetPreferences()
        SetAlternateButtonMouseOverColors(pnlButtons)
        SetAlternateButtonMouseOverColors(GroupBox2)
        Me.ActiveControl = btnReplace
        ' Focus is assigned twice, and the last assignment wins, so the cursor starts in the find
        ' box.
        Me.ActiveControl = txtValueToReplace
    End Sub

    Private Sub frmCustomStringReplace_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        '==================================================================================
        '==================================================================================
        'Remember Where The Form Was Before Closing
        GlbAppVars.structAppWindowPreferences.ifrmCustomStringReplaceLeft = Me.Left
        GlbAppVars.structAppWindowPreferences.ifrmCustomStringReplaceTop = Me.Top
    End Sub

    Private Sub SetAlternateButtonMouseOverColors(ByVal ctl As Control)
        '==================================================================================
        '==================================================================================
        'Get All The Buttons In The Container
        Dim ctlControl As Control
        ' Only the container's direct children are checked, so a button inside a nested panel gets
        ' no hover handlers.
        For Each ctlControl In ctl.Controls
            If TypeOf (ctlControl) Is Button Then 'Is This Control A Button
                AddHandler ctlControl.MouseEnter, AddressOf Me.MouseEnterEvent 'Handle Mouse Hover
                AddHandler ctlControl.MouseLeave, AddressOf Me.MouseLeaveEvent 'Handle Mouse Hover
            End If
        Next
    End Sub

    Private Sub MouseEnterEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        '==================================================================================
        'Set MouseOver Mouse Colors
        Dim withBlock As Control = CType(sender, Control)
        withBlock.ForeColor = Color.Black
        ' Hover colour comes from the shared application setting, so every form using it matches.
        withBlock.BackColor = GlbAppVars.clrBtnHoverColor
        withBlock = Nothing
    End Sub

    Private Sub MouseLeaveEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        '==================================================================================
        'Set MouseOver Mouse Colors
        Dim withBlock As Control = CType(sender, Control)
        withBlock.ForeColor = Color.Black
        ' Silver is the resting colour the handler assumes the buttons normally have.
        withBlock.BackColor = Color.Silver
        withBlock = Nothing
    End Sub

    Private Sub GetPreferences()
        '==================================================================================
        If (GlbAppVars.structAppWindowPreferences.ifrmCustomStringReplaceLeft = 0 And GlbAppVars.structAppWindowPreferences.ifrmCustomStringReplaceTop = 0) Then
            StartPosition = FormStartPosition.CenterScreen 'Center On Screen
        Else
            Left = GlbAppVars.structAppWindowPreferences.ifrmCustomStringReplaceLeft 'Set Left Of Form
            Top = GlbAppVars.structAppWindowPreferences.ifrmCustomStringReplaceTop ' Set Top Of Form
        End If
        ' The checkbox states are kept in the TrimmingOptions preference fields. StorePreferences
        ' writes these same fields, so the two methods must stay in step.
        chkReplaceInArtist.Checked = GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceInArtist
        chkReplaceInAlbum.Checked = GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceInAlbum
        chkReplaceInTitle.Checked = GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceInTitle
        chkReplaceInFileName.Checked = GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceInFilename
    End Sub

    Private Sub StorePreferences()
        '==================================================================================
        GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceInArtist = chkReplaceInArtist.Checked
        GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceInAlbum = chkReplaceInAlbum.Checked
        GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceInTitle = chkReplaceInTitle.Checked
        GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceInFilename = chkReplaceInFileName.Checked
    End Sub

    Private Sub tnReplaceValuePaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tnReplaceValuePaste.Click
        '==================================================================================
        txtValueToReplace.Text = Clipboard.GetData("Text")
    End Sub

    Private Sub btnReplaceWithPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplaceWithPaste.Click
        '==================================================================================
        txtReplaceWith.Text = Clipboard.GetData("Text")
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        '==================================================================================
        booProceedWithReplace = False
        Me.Close()
    End Sub

    Private Sub txtReplaceWith_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReplaceWith.Enter
        '==================================================================================
        If txtReplaceWith.Text = "Nothing" Then txtReplaceWith.Text = ""
    End Sub

    Private Sub txtReplaceWith_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReplaceWith.Leave
        '==================================================================================
        If txtReplaceWith.Text = "" Then txtReplaceWith.Text = "Nothing"
    End Sub

    Private Sub btnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.Click
        '==================================================================================
        '==================================================================================
        'Sett What Metadata USER wants To replace 
        If chkReplaceInArtist.Checked = True Then
            arrReplaceInEnabled(0) = True
        Else
            arrReplaceInEnabled(0) = False
        End If

        If chkReplaceInAlbum.Checked = True Then
            arrReplaceInEnabled(1) = True
        Else
            arrReplaceInEnabled(1) = False
        End If

        If chkReplaceInTitle.Checked = True Then
            arrReplaceInEnabled(2) = True
        Else
            arrReplaceInEnabled(2) = False
        End If

        If chkReplaceInFileName.Checked = True Then
            arrReplaceInEnabled(3) = True
        Else
            arrReplaceInEnabled(3) = False
        End If
        '===============================================================================
        'Make Sure User Entered A Value
        If txtValueToReplace.Text.Length > 0 Then
            strValueToReplace = txtValueToReplace.Text
        Else
            MsgBox("You must specify what you want to replace.")
            Exit Sub
        End If
        ' Text exactly equal to "Nothing" is treated the same as an empty box. For example, typing
        ' Nothing as the replacement returns "".
        If txtReplaceWith.Text <> "Nothing" Then
            strReplaceValue = txtReplaceWith.Text
        Else
            strReplaceValue = ""
        End If
        ' Preferences are saved only after validation, so a rejected attempt leaves the stored
        ' checkbox states unchanged.
        StorePreferences()
        booProceedWithReplace = True
        Me.Close()
    End Sub

    Private Sub MyBase_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        '==================================================================================
        If e.KeyChar = ChrW(Keys.Enter) Then
            btnReplace_Click(New System.Object, New System.EventArgs)
            e.Handled = True
        End If
    End Sub
End Class
