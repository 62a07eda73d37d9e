''' <summary>
''' Shows a message passed in by the caller, with three buttons: one opens a mail draft to the
''' product's feedback address, one opens the product site's donation page, and one closes the form.
''' On load it copies the message into the label, sets the tooltips, and hooks hover-colour handlers
''' to the buttons inside the button panel.
''' </summary>
Public Class frmLFA
    ''' <summary>
    ''' Must be set before the form loads, because Load copies it into the label only once.
    ''' </summary>
    Public strLfaText As String = ""

    Private Sub frmLFA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'set the lfa label message
        lblLFAText.Text = strLfaText

        'set the tooltips
        ToolTipLFA.SetToolTip(btnDonate, "Takes you to the Donation page.")
        ToolTipLFA.SetToolTip(btnSendFeedback, "Takes you to my blog site.")
        ToolTipLFA.SetToolTip(btnQuit, "Quits " & GlbVars.GlbAppName)

        'set the alternate button mouseover colors for the buttons
        SetAlternateButtonMouseOverColors(pnlButtons)
    End Sub

    Private Sub btnContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendFeedback.Click
        Dim p As System.Diagnostics.Process
        Dim startInfo As New System.Diagnostics.ProcessStartInfo
        Dim strMessage As String = "mailto:" & GlbAppVars.structAppProductInfo.strFeedbackEmailAddress

        startInfo.FileName = strMessage 'shell to the product's email address...
        ' Shell execution lets the system's default mail client handle the mailto: scheme.
        startInfo.UseShellExecute = True

        p = System.Diagnostics.Process.Start(startInfo)
        ' Process.Start can return Nothing when the shell passes the request to an already running
        ' program, so dispose only when a process came back.
        If p IsNot Nothing Then p.Dispose()
    End Sub

    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuit.Click
        Me.Close()
    End Sub

    Private Sub btnPurchase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDonate.Click
        ' Appends "\donate.html" to the site URL and opens it through the shell.
        System.Diagnostics.Process.Start(GlbAppVars.structAppProductInfo.strProductSiteURL & "\donate.html")
    End Sub

    Private Sub SetAlternateButtonMouseOverColors(ByVal ctl As Control)
        ' Only direct children are scanned, so buttons nested deeper in the panel get no hover
        ' handlers.
        For Each childCtrl As Control In ctl.Controls
            ' Check whether button
            If TypeOf (childCtrl) Is System.Windows.Forms.Button Then
                ' is a button -- so set our event handlers
                AddHandler childCtrl.MouseEnter, AddressOf MouseEnterEvent
                AddHandler childCtrl.MouseLeave, AddressOf MouseLeaveEvent
            End If
        Next
    End Sub

    Private Sub MouseEnterEvent(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim CtlTmp As Control = CType(sender, Control)
        CtlTmp.ForeColor = Color.Black
        CtlTmp.BackColor = GlbAppVars.clrBtnHoverColor
        CtlTmp = Nothing
    End Sub

    Private Sub MouseLeaveEvent(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim CtlTmp As Control = CType(sender, Control)
        CtlTmp.ForeColor = Color.Black
        ' Restores Silver on leave, not whatever colour the button had before.
        CtlTmp.BackColor = Color.Silver
        CtlTmp = Nothing
    End Sub

End Class
