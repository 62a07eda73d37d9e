' Shows a dialog that lets the user choose which fields to edit (artist, album, title, file name),
' which artist or album text to trim from each, and whether to trim extra characters. On load, it
' restores the checkbox states and the window position from the global preferences. Clicking
' Replace, or pressing Enter, turns the checkboxes into the public arrays and flags, saves the
' checkbox states back to the preferences, sets booProceedWithReplace and closes the form. The
' public fields are this form's result: Replace overwrites them, while Cancel only sets
' booProceedWithReplace to False.
Imports System.ComponentModel.ListChangedEventArgs

Public Class frmTrimArtistAlbumFromTags

    ''' <summary>
    ''' These three arrays run in parallel with four slots each (0 to 3): slot 0 is artist, 1 is
    ''' album, 2 is title and 3 is file name, as btnReplace_Click fills them. This form never
    ''' assigns arrReplaceArtist(0) or arrReplaceAlbum(1), so no field is marked for trimming its
    ''' own text.
    ''' </summary>
    Public arrReplaceInEnabled(3) As Boolean
    Public arrReplaceArtist(3) As Boolean
    Public arrReplaceAlbum(3) As Boolean
    Public booTrimExtra As Boolean
    ''' <summary>
    ''' It starts False, so closing the window any way other than Replace reads as a cancel.
    ''' </summary>
    Public booProceedWithReplace As Boolean = False
    Private Sub frmTrimArtistAlbumFromTags_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GetPreferences()
        SetAlternateButtonMouseOverColors(pnlButtons)

    End Sub

    ''' <summary>
    ''' Closing runs for Cancel, Replace and the window's close box alike, so the position is saved
    ''' every time the form closes.
    ''' </summary>
    Private Sub frmTrimArtistAlbumFromTags_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        GlbAppVars.structAppWindowPreferences.ifrmTrimArtistAlbumFromTagsLeft = Me.Left
        GlbAppVars.structAppWindowPreferences.ifrmTrimArtistAlbumFromTagsTop = Me.Top

    End Sub
    Private Sub MyBase_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then ' enter key was pressed
            ' Enter runs the same path as clicking Replace, including saving the preferences and
            ' closing the form; the handler ignores its arguments, so placeholder objects are
            ' enough.
            btnReplace_Click(New Object, New EventArgs)
            e.Handled = True

        End If
    End Sub

    Private Sub StorePreferences()

        With GlbAppVars.structPreferences

            .booFrmTrimArtistAlbum_ReplaceInArtist = chkReplaceInArtist.Checked
            .booFrmTrimArtistAlbum_ReplaceInAlbum = chkReplaceInAlbum.Checked
            .booFrmTrimArtistAlbum_ReplaceInTitle = chkReplaceInTitle.Checked
            .booFrmTrimArtistAlbum_ReplaceInFilename = chkReplaceInFileName.Checked

            .booFrmTrimArtistAlbum_TrimAlbumFromArtist = chkTrimAlbumFromArtist.Checked
            .booFrmTrimArtistAlbum_TrimArtistFromAlbum = chkTrimArtistFromAlbum.Checked
            .booFrmTrimArtistAlbum_TrimArtistFromTitle = chkTrimArtistFromTitle.Checked
            .booFrmTrimArtistAlbum_TrimAlbumFromTitle = chkTrimAlbumFromTitle.Checked
            .booFrmTrimArtistAlbum_TrimArtistFromFilename = chkTrimArtistFromFileName.Checked
            .booFrmTrimArtistAlbum_TrimAlbumFromFileName = chkTrimAlbumFromFileName.Checked
            .booFrmTrimArtistAlbum_TrimExtraChars = chkTrimExtra.Checked

        End With
    End Sub

    Private Sub GetPreferences()

        ' Both coordinates being zero is taken to mean no saved position, so the form is centred.
        ' A window that was really closed at 0,0 will therefore open centred next time.
        If GlbAppVars.structAppWindowPreferences.ifrmTrimArtistAlbumFromTagsLeft = 0 And _
            GlbAppVars.structAppWindowPreferences.ifrmTrimArtistAlbumFromTagsTop = 0 Then
            Me.StartPosition = FormStartPosition.CenterScreen
        Else
            Me.Left = GlbAppVars.structAppWindowPreferences.ifrmTrimArtistAlbumFromTagsLeft
            Me.Top = GlbAppVars.structAppWindowPreferences.ifrmTrimArtistAlbumFromTagsTop
        End If

        chkReplaceInArtist.Checked = GlbAppVars.structPreferences.booFrmTrimArtistAlbum_ReplaceInArtist
        chkReplaceInAlbum.Checked = GlbAppVars.structPreferences.booFrmTrimArtistAlbum_ReplaceInAlbum
        chkReplaceInTitle.Checked = GlbAppVars.structPreferences.booFrmTrimArtistAlbum_ReplaceInTitle
        chkReplaceInFileName.Checked = GlbAppVars.structPreferences.booFrmTrimArtistAlbum_ReplaceInFilename

        chkTrimAlbumFromArtist.Checked = GlbAppVars.structPreferences.booFrmTrimArtistAlbum_TrimAlbumFromArtist
        chkTrimArtistFromAlbum.Checked = GlbAppVars.structPreferences.booFrmTrimArtistAlbum_TrimArtistFromAlbum
        chkTrimArtistFromTitle.Checked = GlbAppVars.structPreferences.booFrmTrimArtistAlbum_TrimArtistFromTitle
        chkTrimAlbumFromTitle.Checked = GlbAppVars.structPreferences.booFrmTrimArtistAlbum_TrimAlbumFromTitle
        chkTrimArtistFromFileName.Checked = GlbAppVars.structPreferences.booFrmTrimArtistAlbum_TrimArtistFromFilename
        chkTrimAlbumFromFileName.Checked = GlbAppVars.structPreferences.booFrmTrimArtistAlbum_TrimAlbumFromFileName
        chkTrimExtra.Checked = GlbAppVars.structPreferences.booFrmTrimArtistAlbum_TrimExtraChars

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        booProceedWithReplace = False
        Me.Close()
    End Sub

    Private Sub btnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.Click

        ' Whenever a field's enabled slot is False, its trim flags are set to False as well, so a
        ' trim flag can only be True when its field is enabled.
        If chkReplaceInArtist.Checked Then
            arrReplaceInEnabled(0) = True
            If chkTrimAlbumFromArtist.Checked Then
                arrReplaceAlbum(0) = True
            Else
                arrReplaceAlbum(0) = False
            End If
        Else
            arrReplaceInEnabled(0) = False
            arrReplaceAlbum(0) = False
        End If
        If chkReplaceInAlbum.Checked Then
            arrReplaceInEnabled(1) = True
            If chkTrimArtistFromAlbum.Checked = True Then
                arrReplaceArtist(1) = True
            Else
                arrReplaceArtist(1) = False
            End If
        Else
            arrReplaceInEnabled(1) = False
            arrReplaceArtist(1) = False
        End If

        ' Title and file name each accept two trims, both artist and album, so both of their flags
        ' are set separately.
        If chkReplaceInTitle.Checked Then
            arrReplaceInEnabled(2) = True
            If chkTrimArtistFromTitle.Checked = True Then
                arrReplaceArtist(2) = True
            Else
                ' for titles, this doesn't happen unless user checks a box
                arrReplaceArtist(2) = False
            End If
            If chkTrimAlbumFromTitle.Checked = True Then
                arrReplaceAlbum(2) = True
            Else
                ' for titles, this doesn't happen unless user checks a box
                arrReplaceAlbum(2) = False
            End If
        Else
            arrReplaceInEnabled(2) = False
            arrReplaceArtist(2) = False
            arrReplaceAlbum(2) = False
        End If

        If chkReplaceInFileName.Checked Then
            arrReplaceInEnabled(3) = True
            If chkTrimArtistFromFileName.Checked = True Then
                arrReplaceArtist(3) = True
            Else
                ' for filenames, this doesn't happen unless user checks a box
                arrReplaceArtist(3) = False
            End If
            If chkTrimAlbumFromFileName.Checked Then
                arrReplaceAlbum(3) = True
            Else
                ' for filenames, this doesn't happen unless user checks a box
                arrReplaceAlbum(3) = False
            End If
        Else
            arrReplaceInEnabled(3) = False
            arrReplaceArtist(3) = False
            arrReplaceAlbum(3) = False
        End If
        ' Preferences are stored only here, so changes made to the checkboxes before a Cancel are
        ' not remembered next time the form opens.
        booTrimExtra = chkTrimExtra.Checked
        StorePreferences()
        ' This is set before Close so that the flag is already final by the time the form finishes
        ' closing.
        booProceedWithReplace = True
        Me.Close()

    End Sub

    ' these subroutines will make buttons highlight on mouse-over
    '------------------------------------------------------------------------------------------------------------------
    Private Sub SetAlternateButtonMouseOverColors(ByVal ctl As Control)

        Dim ctlButton As Control

        ' Only the direct children of ctl are checked; a button inside a nested container within
        ' the panel gets no hover handlers.
        For Each ctlButton In ctl.Controls
            If TypeOf ctlButton Is Button Then
                AddHandler ctlButton.MouseEnter, AddressOf MouseEnterEvent
                AddHandler ctlButton.MouseLeave, AddressOf MouseLeaveEvent
            End If
        Next

    End Sub
    '------------------------------------------------------------------------------------------------------------------
    Private Sub MouseEnterEvent(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim ctlButton As Control

        ctlButton = sender
        ctlButton.ForeColor = Color.Black
        ' The hover color comes from the global application settings, so every form using it
        ' highlights buttons the same way.
        ctlButton.BackColor = GlbAppVars.clrBtnHoverColor
        ctlButton = Nothing

    End Sub
    '------------------------------------------------------------------------------------------------------------------
    Private Sub MouseLeaveEvent(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim ctlButton As Control

        ctlButton = sender
        ctlButton.ForeColor = Color.Black
        ' Leaving the button always restores Silver, whatever background color the button had at
        ' design time.
        ctlButton.BackColor = Color.Silver
        ctlButton = Nothing
    End Sub

End Class
