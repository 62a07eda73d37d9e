' A yes/no confirmation dialog that returns OK or Cancel through DialogResult. On load, each
' button directly inside TableLayoutPanel1 gets a hover color that reverts to silver when the
' mouse leaves.
Option Explicit On
Option Strict On

Public Class dlgYesNoConfirm

    Private Sub frmdlgYesNoConfirm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        SetAlternateButtonMouseOverColors(Me.TableLayoutPanel1)

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Setting DialogResult before Close lets a caller that used ShowDialog read OK as the
        ' answer.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub SetAlternateButtonMouseOverColors(ByVal ctl As System.Windows.Forms.Control)

        ' Only the direct children of ctl are scanned, so buttons nested in a deeper container get
        ' no hover handlers.
        For Each ctlx As System.Windows.Forms.Control In ctl.Controls

            If TypeOf ctlx Is System.Windows.Forms.Button Then
                'this is a button so change color on mouse over and revert on mouse leave
                AddHandler ctlx.MouseEnter, AddressOf MouseEnterEvent
                AddHandler ctlx.MouseLeave, AddressOf MouseLeaveEvent
            End If

        Next

    End Sub

    Private Sub MouseEnterEvent(ByVal sender As Object, ByVal e As System.EventArgs)

        ' DirectCast succeeds because these handlers are attached only to Button controls.
        With DirectCast(sender, System.Windows.Forms.Control)
            .ForeColor = Color.Black
            .BackColor = GlbAppVars.clrBtnHoverColor
        End With

    End Sub


    Private Sub MouseLeaveEvent(ByVal sender As Object, ByVal e As System.EventArgs)

        With DirectCast(sender, System.Windows.Forms.Control)
            .ForeColor = Color.Black
            ' Silver is always restored here, whatever back color the button started with.
            .BackColor = Color.Silver
        End With

    End Sub

End Class
