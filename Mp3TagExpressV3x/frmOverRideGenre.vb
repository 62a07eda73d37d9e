''' <summary>
''' A dialog that edits a genre for the V1 and V2 tag fields and hands the results back through its
''' public fields. The caller sets strOldTagValue and strOldV2TagValue before showing it. On load,
''' the form fills the combo box from the global genre arrays and restores its last position from
''' the shared window preferences. Save, by button or the Enter key, copies both texts into
''' strNewTagValue and strNewV2TagValue, stores the copy preference, sets booActionSave and closes.
''' Cancel just closes, leaving booActionSave False. Every close writes the window position back to
''' the global preferences.
''' </summary>
Public Class frmOverRideGenre
    Public strOldTagValue As String = ""
    Public strNewTagValue As String = ""
    Public strOldV2TagValue As String = ""
    Public strNewV2TagValue As String = ""
    ''' <summary>
    ''' Only btnSave_Click sets this to True, so after the form closes the caller can tell Save from
    ''' Cancel or the window close box.
    ''' </summary>
    Public booActionSave As Boolean = False

    Private Sub frmOverRideTags_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetAlternateButtonMouseOverColors(pnlButtons)
        GetPreferences()
        Me.Text = "Change Genre"
        Me.ActiveControl = cboOverRideGenre
        Dim i As Integer
        ' The test reads arrGenres at index i but adds the arrGenresSorted entry at that same
        ' index, so both arrays must line up by position.
        For i = 0 To GlbAppVars.arrGenres.Length - 1
            If GlbAppVars.arrGenres(i) <> Nothing Then
                Me.cboOverRideGenre.Items.Add(GlbAppVars.arrGenresSorted(i))
            End If
        Next i
        ' Setting Text raises TextChanged, so the combo's change handler runs here as well.
        cboOverRideGenre.Text = strOldTagValue
        txtV2Genre.Text = strOldV2TagValue
    End Sub

    Private Sub frmOverRideGenre_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' This runs on every close, Save or not, so GetPreferences can restore the position next
        ' time.
        GlbAppVars.structAppWindowPreferences.ifrmOverRideGenreLeft = Me.Left
        GlbAppVars.structAppWindowPreferences.ifrmOverRideGenreTop = Me.Top
    End Sub

    Private Sub MyBase_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If e.KeyChar = Chr(Keys.Enter) Then
            btnSave_Click(New Object(), New System.EventArgs())
            e.Handled = True
        End If
    End Sub

    Private Sub GetPreferences()
        ' An unset Integer equals Nothing (0), so the form is centered when both saved coordinates
        ' are 0, including a real saved position of (0, 0).
        If GlbAppVars.structAppWindowPreferences.ifrmOverRideGenreLeft = Nothing And _
           GlbAppVars.structAppWindowPreferences.ifrmOverRideGenreTop = Nothing Then
            Me.StartPosition = FormStartPosition.CenterScreen
        Else
            Me.Left = GlbAppVars.structAppWindowPreferences.ifrmOverRideGenreLeft
            Me.Top = GlbAppVars.structAppWindowPreferences.ifrmOverRideGenreTop
        End If
        chkCopyV1GenreToV2Genre.Checked = GlbAppVars.structPreferences.booCopyV1GenreToV2Genre
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        strNewTagValue = cboOverRideGenre.Text
        ' The checkbox state becomes the global preference only here; Cancel discards any change
        ' to it.
        GlbAppVars.structPreferences.booCopyV1GenreToV2Genre = chkCopyV1GenreToV2Genre.Checked
        If GlbAppVars.structPreferences.booCopyV1GenreToV2Genre = True Then
            ' V2 is filled only when it is empty and V1 is not, so a V2 value typed or copied
            ' earlier is kept.
            If txtV2Genre.Text = "" And Not cboOverRideGenre.Text = "" Then txtV2Genre.Text = cboOverRideGenre.Text
        End If
        strNewV2TagValue = txtV2Genre.Text
        booActionSave = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Unlike Save, this overwrites V2 unconditionally while the box is checked, even with an empty
    ''' V1.
    ''' </summary>
    Private Sub cboOverRideGenre_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOverRideGenre.Leave
        ' This follows the checkbox's current state; the stored preference changes only on Save.
        If chkCopyV1GenreToV2Genre.Checked = True Then txtV2Genre.Text = cboOverRideGenre.Text
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        txtV2Genre.Text = cboOverRideGenre.Text
    End Sub

    Private Sub cboOverrideGenre_CtlDataChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOverRideGenre.TextChanged
        ' Changes made while the control is disabled are ignored and leave Tag unmarked.
        If Not sender.Enabled Then Exit Sub
        '/// To track changes in control data we mark each control whose data was changed
        '/// by setting its "Tag" property to True.
        If sender.GetType.Name = "ComboBox" Then GlobalFunctions.ComboBoxAutoComplete(sender)
        sender.Tag = True
    End Sub

    Private Sub MouseEnterEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ctl As Control = CType(sender, Control)
        ctl.ForeColor = Color.Black
        ctl.BackColor = GlbAppVars.clrBtnHoverColor
        ctl = Nothing
    End Sub

    Private Sub MouseLeaveEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ctl As Control = CType(sender, Control)
        ' On leaving, a Save or Apply button whose Tag reads True turns MediumSeaGreen; a Tag that
        ' cannot be read as a Boolean throws and sets it to Silver.
        If sender.Text = "Save" Or sender.Text = "Apply" Then
            ctl.ForeColor = Color.FromKnownColor(KnownColor.ControlText)
            Try
                If sender.Tag Then
                    ctl.BackColor = Color.MediumSeaGreen
                End If
            Catch ex As Exception
                ctl.BackColor = Color.Silver
            End Try

        ElseIf sender.Text = "Cancel" Then
            Try
                ' For Cancel, True gives Tomato, any other Boolean gives Silver, and an
                ' unconvertible Tag falls to the Catch branch.
                If sender.Tag = True Then
                    ctl.BackColor = Color.Tomato
                Else
                    ctl.BackColor = Color.Silver
                End If
            Catch ex As Exception
                ctl.ForeColor = Color.FromKnownColor(KnownColor.ControlText)
                ctl.BackColor = Color.Silver
            End Try
        Else
            ctl.BackColor = Color.Silver
        End If
        ctl = Nothing
    End Sub

    Private Sub SetAlternateButtonMouseOverColors(ByVal ctl As Control)
        '/// Sets the mouse over colors for the buttons inside the given container
        Dim ctls As Control
        ' Only direct children of the container are scanned, so buttons inside nested panels get
        ' no hover handlers.
        For Each ctls In ctl.Controls
            If TypeOf ctls Is Button Then
                AddHandler ctls.MouseEnter, AddressOf MouseEnterEvent
                AddHandler ctls.MouseLeave, AddressOf MouseLeaveEvent
            End If
        Next
    End Sub

    Private Sub chkCopyV1GenreToV2Genre_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCopyV1GenreToV2Genre.CheckedChanged
        If chkCopyV1GenreToV2Genre.CheckState = System.Windows.Forms.CheckState.Checked Then
            txtV2Genre.Text = cboOverRideGenre.Text
        Else
            ' Unchecking restores the V2 value the caller passed in, discarding any copy from V1.
            txtV2Genre.Text = strOldV2TagValue
        End If
    End Sub
End Class
