Option Explicit On
Imports System.ComponentModel
Public Class frmOverRideTags

    ''' <summary>
    ''' Built into the title and labels. For example, "Artist" gives "Change Artist Tag" and "Old
    ''' Artist Name".
    ''' </summary>
    Public strTagType As String = ""            '--> names of tags, Ex: Artist Name, Album Name etc...
    Public booShowYear As Boolean = False       '--> Show year in form
    Public strOldTagValue As String = ""        '--> Old tag name
    Public strNewTagValue As String = ""        '--> New tag name
    Public strOldYearValue As String = ""       '--> Old year value
    Public strNewYearValue As String = ""       '--> New year value
    ''' <summary>
    ''' Set only after a save that passes the checks. Callers should read strNewTagValue and
    ''' strNewYearValue only when this is True; on Cancel they stay empty.
    ''' </summary>
    Public booActionSave As Boolean = False     '--> Did user save/apply changes

    Private Sub frmOverRideTags_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '--> Add Hover color for Buttons
        SetAlternateButtonMouseOverColors(pnlButtons)
        SetAlternateButtonMouseOverColors(Me.Panel1)

        '--> Get user window preferences
        GetPreferences()

        '--> Show Form Title
        Me.Text = "Change " & strTagType & " Tag"

        '--> Show Old / New Tag labels
        Me.lblOldTagValue.Text = "Old " & strTagType & " Name"
        Me.lblNewTagValue.Text = "New " & strTagType & " Name"

        '--> Set Old Tag Value
        Me.txtOldTagValue.Text = strOldTagValue
        ' The new box starts with the old value, so saving without an edit keeps it.
        Me.txtNewTagValue.Text = strOldTagValue

        '--> Show Year Value (if required and available)
        If booShowYear Then
            Me.txtYearValue.Text = strOldYearValue          '--> Show Old Year
            Me.lblYearValue.Visible = True                  '--> Show Year label
            Me.txtYearValue.Visible = True                  '--> Shows Year textbox
        End If

        '--> Set Focus to new Tag textbox
        Me.ActiveControl = Me.btnSave
        Me.ActiveControl = Me.txtNewTagValue

    End Sub

    ''' <summary>
    ''' This runs on Save and on Cancel alike, so the position is kept either way.
    ''' </summary>
    Private Sub frmOverRideTags_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        '--> Save left and top user preference
        GlbAppVars.structAppWindowPreferences.ifrmOverRideTagsLeft = Me.Left    '--> Set form object
        GlbAppVars.structAppWindowPreferences.ifrmOverRideTagsTop = Me.Top      '--> Set form object

    End Sub

    ''' <summary>
    ''' KeyPreview is on, so Enter in any box runs Save. Marking it handled stops the key from
    ''' reaching the focused control.
    ''' </summary>
    Private Sub MyBase_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress

        '--> Key = ENTER
        If Asc(e.KeyChar) = 13 Then

            '--> Save changes
            btnSave_Click(New Object, New System.EventArgs)

            '--> Tag keypress as handled
            e.Handled = True

        End If

    End Sub

    ''' <summary>
    ''' The year rules apply only when an old year exists, even if the year box is hidden. A failed
    ''' check restores the old year and leaves the dialog open with booActionSave still False. Only
    ''' the length is checked, so exactly four characters are required.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        '--> Make sure Old Year is not blank
        If strOldYearValue.Length > 0 And txtYearValue.Text.Length = 0 Then

            '--> Year cannot be blank
            MsgBox("Year cannot be blank")

            '--> Set New year value to old year value
            txtYearValue.Text = strOldYearValue

            Exit Sub

        ElseIf strOldYearValue.Length > 0 And Not txtYearValue.Text.Length = 4 Then

            '--> Year must be 4 digits
            MsgBox("Year must be 4 digits in size")

            '--> Set New year value to old year value
            txtYearValue.Text = strOldYearValue

            Exit Sub

        End If

        '--> Set New Tag Value
        strNewTagValue = txtNewTagValue.Text

        '--> Set New Year value
        strNewYearValue = txtYearValue.Text

        '--> Set form object
        booActionSave = True

        '--> Save and leave
        Me.Close()

    End Sub

    ''' <summary>
    ''' A stored Left and Top of 0 and 0 mean "never saved". A window really placed at the top-left
    ''' corner is centred again next time.
    ''' </summary>
    Private Sub GetPreferences()

        '--> Are User preference values for this window set to their defualts
        If GlbAppVars.structAppWindowPreferences.ifrmOverRideTagsLeft = 0 And _
           GlbAppVars.structAppWindowPreferences.ifrmOverRideTagsTop = 0 Then

            '--> Centre screen
            Me.StartPosition = FormStartPosition.CenterScreen

        Else

            '--> Set last default/last used user settings
            Me.Left = GlbAppVars.structAppWindowPreferences.ifrmOverRideTagsLeft
            Me.Top = GlbAppVars.structAppWindowPreferences.ifrmOverRideTagsTop

        End If


    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click

        Clipboard.SetDataObject(Me.txtOldTagValue.Text)

    End Sub

    Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaste.Click

        ' When the clipboard holds no text, GetData returns Nothing and the new value box is
        ' cleared.
        Me.txtNewTagValue.Text = Clipboard.GetData("Text")

    End Sub

    Private Sub MouseEnterEvent(ByVal sender As Object, ByVal e As System.EventArgs)

        '--> Declare control variable
        Dim ctl As Control = sender

        '--> Set object for button
        ctl.ForeColor = Color.Black
        ctl.BackColor = GlbAppVars.clrBtnHoverColor

        '--> Set Object to nothing
        ctl = Nothing

    End Sub

    ''' <summary>
    ''' Leave colours are chosen by the button's Text. All buttons have an empty Tag, which cannot
    ''' convert to Boolean, so the Catch sets Silver.
    ''' </summary>
    Private Sub MouseLeaveEvent(ByVal sender As Object, ByVal e As System.EventArgs)

        '--> Declare control variable
        Dim ctl As Control = sender

        '--> Is this a Save or Apply button
        If sender.Text = "Save" Or sender.Text = "Apply" Then

            '--> Default color
            ctl.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ControlText)
            Try
                '--> Unsaved data, make button a specific color
                If sender.Tag Then
                    ctl.BackColor = Color.MediumSeaGreen
                End If

            Catch ex As Exception
                '--> Set color
                ctl.BackColor = Color.Silver
            End Try

        ElseIf sender.Text = "Cancel" Then

            Try

                If sender.Tag = True Then

                    ctl.BackColor = Color.Tomato

                Else

                    '--> Set color
                    ctl.BackColor = Color.Silver

                End If

            Catch ex As Exception

                '--> Default color
                ctl.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ControlText)

                '--> Set background color
                ctl.BackColor = Color.Silver

            End Try

        Else

            '--> Set color
            ctl.BackColor = Color.Silver
        End If

        '--> Set Object to nothing
        ctl = Nothing

    End Sub
    ''' <summary>
    ''' Only direct child buttons of the panel get the hover handlers.
    ''' </summary>
    Private Sub SetAlternateButtonMouseOverColors(ByVal ctl As Control)

        '--> Declare Control variable
        Dim ctlControl As Control

        '--> Loop thru all child controls
        For Each ctlControl In ctl.Controls

            '--> Are we dealing with a command Button 
            If TypeOf ctlControl Is Button Then

                '--> Add Mouse Over Effect
                AddHandler ctlControl.MouseEnter, AddressOf MouseEnterEvent
                AddHandler ctlControl.MouseLeave, AddressOf MouseLeaveEvent
            End If
        Next

    End Sub

End Class
