' Shows a form for an unexpected error that the user can answer with captioned buttons, expand to
' see error details, or report to support by clipboard and a mail link. Both Load handlers run
' when the form loads: one adds hover colours to the buttons in pnlButtons, and the other sets the
' heading text and centres the form. btnMore's caption (">>" or "<<") is the only record of
' whether the details area is expanded. Declining the mail report clears the shared
' GlbSignalAppExit flag.
Imports System.Drawing.Font
Imports System.Drawing.FontStyle
Imports System.Drawing.Color
Imports Mp3TagExpressV3x.GlbVars
Imports Mp3TagExpressV3x.GlbAppVars

Friend Class ExceptionDialog

    ''' <summary>
    ''' Pixel gap below lblMoreHeading when the details are expanded, and part of the collapsed form
    ''' height.
    ''' </summary>
    Private Const _intSpacing As Integer = 10

    Private Sub ExceptionDialog_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        SetAlternateButtonMouseOverColors(pnlButtons)
    End Sub

    ''' <summary>
    ''' Opens a URL through the shell. Only a SecurityException is caught, so a refused launch
    ''' leaves the dialog open.
    ''' </summary>
    Private Sub LaunchLink(ByVal strUrl As String)
        Try
            System.Diagnostics.Process.Start(strUrl)
        Catch e As System.Security.SecurityException

        End Try
    End Sub

    ''' <summary>
    ''' Sets the box height to the height its text needs at the box's current width, plus 5 pixels.
    ''' </summary>
    Private Sub SizeBox(ByVal ctl As RichTextBox)
        Dim gx As Graphics
        Dim SzF As SizeF

        Try
            gx = Graphics.FromHwnd(ctl.Handle)
            SzF = gx.MeasureString(ctl.Text, ctl.Font, New SizeF(ctl.Width, ctl.Height))
            gx.Dispose()
            ctl.Height = Convert.ToInt32(SzF.Height) + 5
        Catch e As Security.SecurityException
            'Get a Security exeption if the Chimney server doesn't start
            'and the code attempts to create a graphics object.
        Finally
            If Not gx Is Nothing Then
                gx.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Removes ampersand access-key markers and lowercases the caption, so "&amp;Retry" gives
    ''' DialogResult.Retry. An unmatched caption returns the unassigned local, whose value is
    ''' DialogResult.None (0).
    ''' </summary>
    Private Function DetermineDialogResult(ByVal strButtonText As String) As DialogResult
        Dim strTemp As String
        Dim ReturnResult As DialogResult

        strButtonText = strButtonText.Replace("&", "")
        strTemp = strButtonText.ToLower

        Select Case strTemp
            Case "abort"
                Return DialogResult.Abort
            Case "cancel"
                Return DialogResult.Cancel
            Case "ignore"
                Return DialogResult.Ignore
            Case "no"
                Return DialogResult.No
            Case "none"
                Return DialogResult.None
            Case "ok"
                Return DialogResult.OK
            Case "retry"
                Return DialogResult.Retry
            Case "yes"
                Return DialogResult.Yes
            Case Else
                Return ReturnResult
        End Select
    End Function
    ''' <summary>
    ''' The result comes from the button's caption, so renaming a button's caption in the designer
    ''' also changes what the dialog returns.
    ''' </summary>
    Private Sub btn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn1.Click
        Me.Close()
        Me.DialogResult = DetermineDialogResult(btn1.Text)
    End Sub

    Private Sub btn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn2.Click
        Me.Close()
        Me.DialogResult = DetermineDialogResult(btn2.Text)
    End Sub

    Private Sub btn3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn3.Click
        Me.Close()
        Me.DialogResult = DetermineDialogResult(btn3.Text)
    End Sub
    Private Sub UserErrorDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting TopMost on and then off brings the form to the front without keeping it above
        ' other windows.
        TopMost = True
        TopMost = False
        lblErrorHeading.Text = "An unexpected error has occurred. The details are shown below. " _
            & vbNewLine _
            & "You can report this problem to us by clicking the 'Report to Support' button." _
            & vbNewLine _
            & vbNewLine _
            & "Click 'Ignore' to continue, 'Abort' to termintate the program."
        ' With no anchors, txtMore does not stretch when the form is resized, so btnMore_Click
        ' places and sizes it by hand.
        txtMore.Anchor = AnchorStyles.None
        CenterToScreen()
    End Sub


    ''' <summary>
    ''' Only direct children of ctl get the handlers. Buttons inside nested containers are skipped.
    ''' </summary>
    Private Sub SetAlternateButtonMouseOverColors(ByVal ctl As Control)
        Dim elem As Control
        For Each elem In ctl.Controls
            If TypeOf elem Is Button Then
                AddHandler elem.MouseEnter, AddressOf MouseEnterEvent
                AddHandler elem.MouseLeave, AddressOf MouseLeaveEvent
            End If
        Next
    End Sub
    Private Sub MouseEnterEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        With CType(sender, Control)
            .ForeColor = Black
            .BackColor = clrBtnHoverColor
        End With
    End Sub
    ''' <summary>
    ''' Leaving always restores Silver, so a button that started in another colour becomes Silver
    ''' after the first hover.
    ''' </summary>
    Private Sub MouseLeaveEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        With CType(sender, Control)
            .ForeColor = Black
            .BackColor = Silver
        End With
    End Sub

    ''' <summary>
    ''' Expanding adds 300 pixels to the form height. It places txtMore _intSpacing below
    ''' lblMoreHeading, makes it 20 pixels narrower than the client area, and has it end 45 pixels
    ''' above the client bottom. For example, a heading at top 100 with height 20 puts the box top
    ''' at 130, and with a client height of 500 the box height is 325.
    ''' </summary>
    Private Sub btnMore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMore.Click
        If btnMore.Text = ">>" Then
            Dim intTxtBoxVertOffset As Integer
            Dim intTxtBoxHorOffset As Integer
            Dim intTxtBoxWidth As Integer

            Me.Height += 300
            With txtMore
                intTxtBoxHorOffset = lblMoreHeading.Left
                intTxtBoxVertOffset = lblMoreHeading.Top + lblMoreHeading.Height + _intSpacing
                .Location = New Point(intTxtBoxHorOffset, intTxtBoxVertOffset)
                intTxtBoxWidth = ClientSize.Width - 20
                .Height = ClientSize.Height - txtMore.Top - 45
                .Width = intTxtBoxWidth
            End With

            btn3.Focus()
            btnMore.Text = "<<"
        Else
            Me.SuspendLayout()
            btnMore.Text = ">>"
            ' Collapsing sets the form height to end 55 pixels (spacing plus 45) below btnMore.
            ' This cuts off txtMore, which sits lower.
            Me.Height = btnMore.Top + btnMore.Height + _intSpacing + 45
            Me.ResumeLayout()
        End If
    End Sub

    ''' <summary>
    ''' All three link-enabled text boxes pass their clicked link to LaunchLink.
    ''' </summary>
    Private Sub ErrorBox_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles ErrorBox.LinkClicked
        LaunchLink(e.LinkText)

    End Sub

    Private Sub ScopeBox_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles ScopeBox.LinkClicked
        LaunchLink(e.LinkText)
    End Sub

    Private Sub ActionBox_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles ActionBox.LinkClicked
        LaunchLink(e.LinkText)
    End Sub

    ''' <summary>
    ''' The details are copied to the clipboard before the question, so both answers leave them
    ''' ready to paste.
    ''' </summary>
    Private Sub btnReportToSupport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReportToSupport.Click
        Dim objProcess As System.Diagnostics.Process
        Dim psi As System.Diagnostics.ProcessStartInfo
        Dim Msg As String
        Dim EmailCommand As String

        Clipboard.SetDataObject(txtMore.Text)

        Msg = "The contents of the Error box were copied to the Windows ClipBoard." _
            & vbNewLine _
            & "If you wish to report this problem to our support department, click the" _
            & vbNewLine _
            & "'Yes' button and your default Email program will open automatically." _
            & vbNewLine _
            & vbNewLine _
            & "If you are using web-based mail, click the 'No' button." _
            & vbNewLine _
            & vbNewLine _
            & "You may then press Ctrl+V to paste the contents of this error report" _
            & vbNewLine _
            & "into the email message."

        Response = MsgBox(Msg, MsgBoxStyle.YesNo, GlbAppName & " Error Reporting")

        ' The No path copies the text again as plain text and returns without opening mail.
        If Response = vbNo Then
            My.Computer.Clipboard.SetText(txtMore.Text)
            GlbSignalAppExit = False
            Exit Sub
        End If

        psi = New System.Diagnostics.ProcessStartInfo

        ' Builds a mailto URI with a subject and a body that tells the user to paste. The details
        ' themselves are not put in the URI.
        EmailCommand = "mailto:" _
            & GlbAppVars.structAppProductInfo.strErrorReportEmailAddress _
            & "?Subject=" & GlbAppName _
            & " Error Report&body=[Press Ctrl+V to paste the contents of the Error Message into this message]" & vbNewLine

        psi.FileName = EmailCommand
        ' UseShellExecute hands the mailto URI to whatever program the system uses for mail. Any
        ' exception from the launch is swallowed.
        psi.UseShellExecute = True
        Try
            objProcess = System.Diagnostics.Process.Start(psi)
        Catch
        End Try
    End Sub

End Class
