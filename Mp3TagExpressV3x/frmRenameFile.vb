' Asks for a new filename, starting from strOldFilename, and returns the result through public
' fields. booActionSave becomes True and strNewFilename holds the trimmed text only when Save, or
' the Enter key, succeeds. strOldFilename must be set before the form loads, because Load copies
' it into the text box. The window position is read from and written to
' GlbAppVars.structAppWindowPreferences, so the form reopens where it was last closed. Buttons get
' hover colouring, and Save/Apply and Cancel restore a colour based on their Tag when the mouse
' leaves.
Option Explicit On
Public Class frmRenameFile
    Public strOldFilename As String = ""
    Public strNewFilename As String = ""
    ''' <summary>
    ''' Stays False when the form closes through Cancel or the window's close box, which lets the
    ''' caller tell a save from an abandon.
    ''' </summary>
    Public booActionSave As Boolean = False

    Private Sub frmRenameFile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call SetAlternateButtonMouseOverColors(Me.pnlButtons)
        Call SetAlternateButtonMouseOverColors(Me.Panel1)

        Call GetPreferences()
        txtNewFilename.Text = Me.strOldFilename
        Me.ActiveControl = btnSave
        Me.ActiveControl = txtNewFilename
    End Sub

    ''' <summary>
    ''' This runs on every close path, including Cancel, so the position is saved whether or not a
    ''' name was accepted.
    ''' </summary>
    Private Sub frmRenameFile_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        With GlbAppVars.structAppWindowPreferences
            .ifrmRenameFileLeft = Me.Left
            .ifrmRenameFileTop = Me.Top
        End With
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' A name made only of spaces trims to length 0 and is rejected, and the form stays open.
        If Trim(txtNewFilename.Text).Length = 0 Then
            MsgBox("You must enter a Filename")
            Exit Sub
        End If

        Me.strNewFilename = Trim(txtNewFilename.Text)
        Me.booActionSave = True
        Me.Close()
    End Sub

    Private Sub MyBase_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' Enter (character 13) goes through the same checks as clicking Save. Marking it handled
        ' stops further processing of the key.
        If e.KeyChar = ChrW(13) Then
            Call btnSave_Click(New System.Object, New System.EventArgs)
            e.Handled = True
        End If
    End Sub

#Region "Get/Save Preferences"

    Private Sub GetPreferences()
        With GlbAppVars.structAppWindowPreferences
            ' A saved position of (0,0) means "no position yet", so a window that really was
            ' closed at the screen's top-left corner is centred next time.
            If .ifrmRenameFileLeft = 0 And .ifrmRenameFileTop = 0 Then
                Me.StartPosition = Windows.Forms.FormStartPosition.CenterScreen
            Else
                Me.Left = .ifrmRenameFileLeft
                Me.Top = .ifrmRenameFileTop
            End If
        End With
    End Sub
#End Region

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPaste.Click
        Me.txtNewFilename.Text = CStr(Clipboard.GetData("Text"))
    End Sub

    Private Sub MouseEnterEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        With CType(sender, Control)
            .ForeColor = Color.Black
            .BackColor = GlbAppVars.clrBtnHoverColor
        End With
    End Sub

    Private Sub MouseLeaveEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        With CType(sender, Control)
            ' sender is an Object here, so reading .Text and .Tag relies on late binding, which
            ' works because this file does not turn on Option Strict.
            If sender.Text = "Save" Or sender.Text = "Apply" Then
                .ForeColor = Color.FromKnownColor(System.Drawing.KnownColor.ControlText)
                Try
                    ' Tag is converted to Boolean. If that conversion fails, the catch sets the
                    ' background to Silver.
                    If sender.Tag Then
                        .BackColor = Color.MediumSeaGreen
                    End If
                Catch ex As Exception
                    .BackColor = Color.Silver
                End Try
            ElseIf sender.Text = "Cancel" Then
                Try
                    ' A Tag of True turns Cancel Tomato and any other value that converts gives
                    ' Silver. A failed conversion also resets the text colour.
                    If sender.Tag = True Then
                        .BackColor = Color.Tomato
                    Else
                        .BackColor = Color.Silver
                    End If
                Catch ex As Exception
                    .ForeColor = Color.FromKnownColor(System.Drawing.KnownColor.ControlText)
                    .BackColor = Color.Silver
                End Try
            Else
                .BackColor = Color.Silver
            End If
        End With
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
End Class
