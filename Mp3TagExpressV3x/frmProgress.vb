' Shows a progress dialog whose one button behaves according to its current caption: "Close" shuts
' the form, "Retry" asks whether to retry or abort, and any other caption asks the user to confirm
' cancelling. Confirmed choices are not acted on here. They only set the public booProgressCancel
' or booProgressRetry flag for other code to read. On load, buttons directly inside GrpProgress
' get hover colouring.
Option Strict On
Option Explicit On
Public Class frmProgress
    ''' <summary>
    ''' Set to True when the user aborts a retry or confirms a cancel. Nothing in this form resets
    ''' it.
    ''' </summary>
    Public booProgressCancel As Boolean
    Public booProgressRetry As Boolean

#Region "Form Events"
    Private Sub frmProgress_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Only the direct children of GrpProgress are scanned, because the loop does not recurse,
        ' so buttons nested in another container get no hover colours.
        Call SetAlternateButtonMouseOverColors(Me.GrpProgress)
        Me.ActiveControl = Me.GrpProgress
    End Sub

    Private Sub SetAlternateButtonMouseOverColors(ByVal ctl As Windows.Forms.Control)
        Dim c As Windows.Forms.Control

        For Each c In ctl.Controls
            If TypeOf c Is Button Then
                AddHandler c.MouseEnter, AddressOf MouseEnterEvent
                AddHandler c.MouseLeave, AddressOf MouseLeaveEvent
            End If
        Next
    End Sub
       
    Private Sub MouseEnterEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        With CType(sender, Control)
            .ForeColor = Color.Black
            .BackColor = GlbAppVars.clrBtnHoverColor
        End With
    End Sub

    Private Sub MouseLeaveEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        With CType(sender, Control)
            .ForeColor = Color.Black
            .BackColor = Color.Silver
        End With
    End Sub

    Private Sub btnProgressCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProgressCancel.Click
        Dim intResponse As MsgBoxResult

        ' The captions are compared exactly, so any text other than "Close" or "Retry" takes the
        ' cancel-confirmation branch.
        If btnProgressCancel.Text = "Close" Then
            Me.Close()
        ElseIf btnProgressCancel.Text = "Retry" Then
            intResponse = MsgBox("Click Yes to retry, No to abort.", MsgBoxStyle.YesNo, "Confirm Retry")

            If intResponse = MsgBoxResult.No Then
                Me.booProgressCancel = True
            Else
                Me.booProgressRetry = True
            End If
        Else
            intResponse = MsgBox("Are you sure you want to Cancel the current process?", MsgBoxStyle.YesNo, "Cancel process")

            If intResponse = MsgBoxResult.No Then
                ' Declining the confirmation returns without touching either flag, so the process
                ' goes on.
                Exit Sub
            End If
            Me.booProgressCancel = True
        End If
    End Sub

#End Region
End Class
