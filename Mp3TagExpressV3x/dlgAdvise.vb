' A plain OK/Cancel dialog whose load handler gives the buttons in TableLayoutPanel1 a hover
' effect. Mouse enter paints the hovered button with clrBtnHoverColor, and mouse leave sets it to
' silver. Both handlers keep the text black.
Imports UltraID3Lib
Imports Microsoft.VisualBasic

Public Class dlgAdvise

    Private Sub frmdlgAdvise_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        SetAlternateButtonMouseOverColors(TableLayoutPanel1)
    End Sub
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub SetAlternateButtonMouseOverColors(ByVal ctl As Control)
        Dim a As Control
        ' Only direct children of the panel are visited, so buttons inside nested containers get
        ' no hover handlers.
        For Each a In ctl.Controls

            If TypeOf a Is Button Then
                AddHandler a.MouseEnter, AddressOf MouseEnterEvent
                AddHandler a.MouseLeave, AddressOf MouseLeaveEvent
            End If

        Next

    End Sub

    Private Sub MouseEnterEvent(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The sender is cast to Control rather than Button, so these handlers work for any control
        ' they are attached to.
        With CType(sender, Control)
            .ForeColor = Color.Black
            .BackColor = clrBtnHoverColor
        End With
    End Sub

    Private Sub MouseLeaveEvent(ByVal sender As System.Object, ByVal e As System.EventArgs)
        With CType(sender, Control)
            .ForeColor = Color.Black
            ' Leaving always restores silver, whatever back color the button had before the hover.
            .BackColor = Color.Silver

        End With
    End Sub


End Class
