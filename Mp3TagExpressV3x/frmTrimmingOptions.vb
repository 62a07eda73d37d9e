''' <summary>
''' Collects the user's choices for stripping or replacing bracket pairs, '#', '%20', dashes,
''' underscores and spaces in the artist, album, title and file-name fields, and exposes them as
''' public arrays that the caller reads after the form closes. The four parallel arrays share one
''' index per search string, and arrReplaceInEnabled holds one flag per target field. On load the
''' controls are filled from GlbAppVars.structPreferences. btnReplace_Click converts the controls
''' into the arrays, writes the preferences back and sets booProceedWithReplace before closing,
''' while Cancel clears that flag. Each replacement box shows the literal text "Nothing" to mean
''' "replace with an empty string", and btnReplace_Click converts that word back to "".
''' </summary>
Public Class frmTrimmingOptions
    ''' <summary>
    ''' Search strings, indexed 0-1 square brackets, 2-3 round brackets, 4-5 curly braces, 6 '#', 7
    ''' '%20', 8 dash, 9 underscore, 10 space; every array below uses the same index, so any added
    ''' entry must go at the same position in all four.
    ''' </summary>
    Public arrReplaceTypes() As String = {"[", "]", "(", ")", "{", "}", "#", "%20", "-", "_", " "}
    Public arrReplaceValues() As String = {"", "", "", "", "", "", "", " ", "", "", ""}
    ''' <summary>
    ''' Repeat counts per search string; btnReplace_Click sets only indexes 8-10, from the length of
    ''' the matching quantity box, and the rest keep their starting value of 1.
    ''' </summary>
    Public arrReplaceQty() As Integer = {1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1}
    Public arrReplaceTypesEnabled() As Boolean = {False, False, False, False, False, False, False, False, False, False, False}
    ''' <summary>
    ''' Target fields in order: 0 artist, 1 album, 2 title, 3 file name.
    ''' </summary>
    Public arrReplaceInEnabled() As Boolean = {False, False, False, False}
    ''' <summary>
    ''' Read by the caller after the form closes: True only after btnReplace_Click finishes, and set
    ''' False by Cancel; closing the window any other way leaves the value it already had.
    ''' </summary>
    Public booProceedWithReplace As Boolean = False
    '------------------------------------------------------------------
    Private Sub frmTrimmingOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Preferences are applied first so the hover handlers are wired onto buttons whose state
        ' is already final; GetPreferences also decides whether the saved position or screen
        ' centring is used.
        GetPreferences()
        SetAlternateButtonMouseOverColors(pnlButtons)
    End Sub

    Private Sub frmTrimmingOptions_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' The saved position is read back by GetPreferences next time; a saved 0,0 is taken there
        ' to mean "never positioned" and centres the form instead.
        GlbAppVars.structAppWindowPreferences.ifrmTrimmingOptionsLeft = Me.Left
        GlbAppVars.structAppWindowPreferences.ifrmTrimmingOptionsTop = Me.Top
    End Sub

    Private Sub MyBase_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        'capture if <enter> key pressed and send to btnReplace_Click
        If e.KeyChar = Chr(13) Then
            btnReplace_Click(New System.Object, New System.EventArgs)
            e.Handled = True
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Clearing the flag tells the caller to skip the replace even if an earlier Replace click
        ' had set it.
        booProceedWithReplace = False
        Me.Close()
    End Sub

    Private Sub txtReplaceSquareBracketsWith_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReplaceSquareBracketsWith.Enter
        ' Entering the box always clears it, so the "Nothing" placeholder, or any earlier text, is
        ' gone and the user types the replacement from scratch.
        txtReplaceSquareBracketsWith.Text = ""
    End Sub

    Private Sub txtReplaceSquareBracketsWith_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReplaceSquareBracketsWith.Leave
        ' Leaving it empty puts the "Nothing" sentinel back; btnReplace_Click turns that word into
        ' an empty replacement. This box checks Text = "" while the others check Length = 0, which
        ' gives the same result for a text box.
        If txtReplaceSquareBracketsWith.Text = "" Then
            txtReplaceSquareBracketsWith.Text = "Nothing"
        End If
    End Sub

    Private Sub txtReplaceRoundBracketsWith_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReplaceRoundBracketsWith.Enter
        txtReplaceRoundBracketsWith.Text = ""
    End Sub

    Private Sub txtReplaceCurlyBracesWith_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReplaceCurlyBracesWith.Enter
        txtReplaceCurlyBracesWith.Text = ""
    End Sub

    Private Sub txtReplaceSharpCharWith_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReplaceSharpCharWith.Enter
        txtReplaceSharpCharWith.Text = ""
    End Sub

    Private Sub txtReplaceDashWith_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReplaceDashWith.Enter
        txtReplaceDashWith.Text = ""
    End Sub

    Private Sub txtReplaceUnderscoreWith_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReplaceUnderscoreWith.Enter
        txtReplaceUnderscoreWith.Text = ""
    End Sub

    Private Sub txtReplaceSpaceWith_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReplaceSpaceWith.Enter
        txtReplaceSpaceWith.Text = ""
    End Sub

    Private Sub txtReplaceRoundBracketsWith_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReplaceRoundBracketsWith.Leave
        ' Same sentinel rule as the square-bracket box: an empty box is shown as "Nothing" and
        ' later means "replace with nothing".
        If txtReplaceRoundBracketsWith.Text.Length = 0 Then
            txtReplaceRoundBracketsWith.Text = "Nothing"
        End If
    End Sub

    Private Sub txtReplaceCurlyBracesWith_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReplaceCurlyBracesWith.Leave
        If txtReplaceCurlyBracesWith.Text.Length = 0 Then
            txtReplaceCurlyBracesWith.Text = "Nothing"
        End If
    End Sub

    Private Sub txtReplaceSharpCharWith_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReplaceSharpCharWith.Leave
        If txtReplaceSharpCharWith.Text.Length = 0 Then
            txtReplaceSharpCharWith.Text = "Nothing"
        End If
    End Sub

    Private Sub txtReplaceDashWith_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReplaceDashWith.Leave
        If txtReplaceDashWith.Text.Length = 0 Then
            txtReplaceDashWith.Text = "Nothing"
        End If
    End Sub

    Private Sub txtReplaceUnderscoreWith_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReplaceUnderscoreWith.Leave
        If txtReplaceUnderscoreWith.Text.Length = 0 Then
            txtReplaceUnderscoreWith.Text = "Nothing"
        End If
    End Sub

    Private Sub txtReplaceSpaceWith_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReplaceSpaceWith.Leave
        If txtReplaceSpaceWith.Text.Length = 0 Then
            txtReplaceSpaceWith.Text = "Nothing"
        End If
    End Sub

    Private Sub txtReplaceDashQty_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReplaceDashQty.TextChanged
        ' The quantity is the length of this box's text, so it must never be empty: deleting the
        ' last dash puts one back and moves the caret after it, keeping the minimum at 1. Setting
        ' Text here raises TextChanged again, but the length is then 1, so it does not loop.
        If txtReplaceDashQty.Text.Length = 0 Then
            txtReplaceDashQty.Text = "-"
            txtReplaceDashQty.SelectionStart = 1
        End If

        ' The check box label shows the live count, for example "---" gives "3 Dashe(s)".
        chkReplaceDashes.Text = txtReplaceDashQty.Text.Length & " Dashe(s)"
    End Sub

    Private Sub txtReplaceUnderscoreQty_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReplaceUnderscoreQty.TextChanged
        ' Same minimum-of-one rule as the dash box, with '_' as the filler character.
        If txtReplaceUnderscoreQty.Text.Length = 0 Then
            txtReplaceUnderscoreQty.Text = "_"
            txtReplaceUnderscoreQty.SelectionStart = 1
        End If

        chkReplaceUnderscores.Text = txtReplaceUnderscoreQty.Text.Length & " Underscore(s)"
    End Sub

    Private Sub txtReplaceSpaceQty_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReplaceSpaceQty.TextChanged
        ' Same rule with a single space as filler; the count cannot be seen in the box itself, so
        ' the label is the only visible sign of the quantity.
        If txtReplaceSpaceQty.Text.Length = 0 Then
            txtReplaceSpaceQty.Text = " "
            txtReplaceSpaceQty.SelectionStart = 1
        End If

        chkReplaceSpaces.Text = txtReplaceSpaceQty.Text.Length & " Space(s)"
    End Sub

    Private Sub chkReplaceSquareBrackets_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReplaceSquareBrackets.CheckedChanged
        ' The replacement box is usable only while its check box is ticked; GetPreferences
        ' triggers these handlers when it restores the check states, so the enabled state matches
        ' on load.
        If chkReplaceSquareBrackets.Checked = True Then
            txtReplaceSquareBracketsWith.Enabled = True
        Else
            txtReplaceSquareBracketsWith.Enabled = False
        End If
    End Sub

    Private Sub chkReplaceRoundBrackets_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReplaceRoundBrackets.CheckedChanged
        If chkReplaceRoundBrackets.Checked = True Then
            txtReplaceRoundBracketsWith.Enabled = True
        Else
            txtReplaceRoundBracketsWith.Enabled = False
        End If
    End Sub

    Private Sub chkReplaceCurlyBraces_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReplaceCurlyBraces.CheckedChanged
        If chkReplaceCurlyBraces.Checked = True Then
            txtReplaceCurlyBracesWith.Enabled = True
        Else
            txtReplaceCurlyBracesWith.Enabled = False
        End If
    End Sub

    Private Sub chkReplaceSharpChar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReplaceSharpChar.CheckedChanged
        If chkReplaceSharpChar.Checked = True Then
            txtReplaceSharpCharWith.Enabled = True
        Else
            txtReplaceSharpCharWith.Enabled = False
        End If
    End Sub

    Private Sub chkReplacePercentTwenty_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReplacePercentTwenty.CheckedChanged
    End Sub

    Private Sub chkReplaceDashes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReplaceDashes.CheckedChanged
        ' Dashes have both a replacement box and a quantity box, and both follow the check box.
        If chkReplaceDashes.Checked = True Then
            txtReplaceDashWith.Enabled = True
            txtReplaceDashQty.Enabled = True
        Else
            txtReplaceDashWith.Enabled = False
            txtReplaceDashQty.Enabled = False
        End If
    End Sub

    Private Sub chkReplaceUnderscores_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReplaceUnderscores.CheckedChanged
        If chkReplaceUnderscores.Checked = True Then
            txtReplaceUnderscoreWith.Enabled = True
            txtReplaceUnderscoreQty.Enabled = True
        Else
            txtReplaceUnderscoreWith.Enabled = False
            txtReplaceUnderscoreQty.Enabled = False
        End If
    End Sub

    Private Sub chkReplaceSpaces_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReplaceSpaces.CheckedChanged
        If chkReplaceSpaces.Checked = True Then
            txtReplaceSpaceWith.Enabled = True
            txtReplaceSpaceQty.Enabled = True
        Else
            txtReplaceSpaceWith.Enabled = False
            txtReplaceSpaceQty.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Copies every control into the shared preference structure; the "Nothing" and "Space"
    ''' placeholder words are stored as typed, and the three quantities are stored as text lengths,
    ''' not as the text itself.
    ''' </summary>
    Private Sub StorePreferences()
        GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceInArtist = chkReplaceInArtist.Checked
        GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceInAlbum = chkReplaceInAlbum.Checked
        GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceInTitle = chkReplaceInTitle.Checked
        GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceInFilename = chkReplaceInFileName.Checked
        GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceSquareBrackets = chkReplaceSquareBrackets.Checked
        GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceRoundBrackets = chkReplaceRoundBrackets.Checked
        GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceCurlyBraces = chkReplaceCurlyBraces.Checked
        GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceSharpChar = chkReplaceSharpChar.Checked
        GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplacePercentTwenty = chkReplacePercentTwenty.Checked
        GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceDashes = chkReplaceDashes.Checked
        GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceUnderscores = chkReplaceUnderscores.Checked
        GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceSpaces = chkReplaceSpaces.Checked
        GlbAppVars.structPreferences.strFrmTrimmingOptions_ReplaceSquareBracketsWith = txtReplaceSquareBracketsWith.Text
        GlbAppVars.structPreferences.strFrmTrimmingOptions_ReplaceRoundBracketsWith = txtReplaceRoundBracketsWith.Text
        GlbAppVars.structPreferences.strFrmTrimmingOptions_ReplaceCurlyBracesWith = txtReplaceCurlyBracesWith.Text
        GlbAppVars.structPreferences.strFrmTrimmingOptions_ReplaceSharpCharWith = txtReplaceSharpCharWith.Text
        GlbAppVars.structPreferences.strFrmTrimmingOptions_ReplacePercentTwentyWith = txtReplacePercentTwentyWith.Text
        ' Length, not the text, is stored, so "---" is saved as 3 and rebuilt by FillString in
        ' GetPreferences.
        GlbAppVars.structPreferences.iFrmTrimmingOptions_ReplaceDashQty = txtReplaceDashQty.Text.Length
        GlbAppVars.structPreferences.iFrmTrimmingOptions_ReplaceUnderscoreQty = txtReplaceUnderscoreQty.Text.Length
        GlbAppVars.structPreferences.iFrmTrimmingOptions_ReplaceSpaceQty = txtReplaceSpaceQty.Text.Length
        GlbAppVars.structPreferences.strFrmTrimmingOptions_ReplaceDashesWith = txtReplaceDashWith.Text
        GlbAppVars.structPreferences.strFrmTrimmingOptions_ReplaceUnderscoresWith = txtReplaceUnderscoreWith.Text
        GlbAppVars.structPreferences.strFrmTrimmingOptions_ReplaceSpacesWith = txtReplaceSpaceWith.Text
    End Sub

    ''' <summary>
    ''' Restores the window position and every option from the preference structure. Check states
    ''' are set before the texts, so the CheckedChanged handlers have already enabled or disabled
    ''' each box by the time its text is filled.
    ''' </summary>
    Private Sub GetPreferences()
        'set window location
        If GlbAppVars.structAppWindowPreferences.ifrmTrimmingOptionsLeft = 0 And GlbAppVars.structAppWindowPreferences.ifrmTrimmingOptionsTop = 0 Then
            Me.StartPosition = FormStartPosition.CenterScreen
        Else
            Me.Left = GlbAppVars.structAppWindowPreferences.ifrmTrimmingOptionsLeft
            Me.Top = GlbAppVars.structAppWindowPreferences.ifrmTrimmingOptionsTop
        End If

        chkReplaceInArtist.Checked = GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceInArtist
        chkReplaceInAlbum.Checked = GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceInAlbum
        chkReplaceInTitle.Checked = GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceInTitle
        chkReplaceInFileName.Checked = GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceInFilename
        chkReplaceSquareBrackets.Checked = GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceSquareBrackets
        chkReplaceRoundBrackets.Checked = GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceRoundBrackets
        chkReplaceCurlyBraces.Checked = GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceCurlyBraces
        chkReplaceSharpChar.Checked = GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceSharpChar
        chkReplacePercentTwenty.Checked = GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplacePercentTwenty
        chkReplaceDashes.Checked = GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceDashes
        chkReplaceUnderscores.Checked = GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceUnderscores
        chkReplaceSpaces.Checked = GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceSpaces

        txtReplaceSquareBracketsWith.Text = GlbAppVars.structPreferences.strFrmTrimmingOptions_ReplaceSquareBracketsWith
        ' Empty saved values for the bracket and '#' boxes are shown as the "Nothing" sentinel so
        ' that the Leave and btnReplace_Click logic sees a consistent value.
        If txtReplaceSquareBracketsWith.Text.Length = 0 Then txtReplaceSquareBracketsWith.Text = "Nothing"
        txtReplaceRoundBracketsWith.Text = GlbAppVars.structPreferences.strFrmTrimmingOptions_ReplaceRoundBracketsWith
        If txtReplaceRoundBracketsWith.Text.Length = 0 Then txtReplaceRoundBracketsWith.Text = "Nothing"
        txtReplaceCurlyBracesWith.Text = GlbAppVars.structPreferences.strFrmTrimmingOptions_ReplaceCurlyBracesWith
        If txtReplaceCurlyBracesWith.Text.Length = 0 Then txtReplaceCurlyBracesWith.Text = "Nothing"
        txtReplaceSharpCharWith.Text = GlbAppVars.structPreferences.strFrmTrimmingOptions_ReplaceSharpCharWith
        If txtReplaceSharpCharWith.Text.Length = 0 Then txtReplaceSharpCharWith.Text = "Nothing"
        txtReplacePercentTwentyWith.Text = GlbAppVars.structPreferences.strFrmTrimmingOptions_ReplacePercentTwentyWith
        ' The '%20' box defaults to the word "Space", which btnReplace_Click turns into a real
        ' space character.
        If txtReplacePercentTwentyWith.Text.Length = 0 Then txtReplacePercentTwentyWith.Text = "Space"
        ' FillString rebuilds the quantity box from the saved count; assigning Text raises
        ' TextChanged, which updates the check box label and puts back one character if the result
        ' is empty.
        txtReplaceDashQty.Text = GlobalFunctions.FillString("-", GlbAppVars.structPreferences.iFrmTrimmingOptions_ReplaceDashQty)
        txtReplaceUnderscoreQty.Text = GlobalFunctions.FillString("_", GlbAppVars.structPreferences.iFrmTrimmingOptions_ReplaceUnderscoreQty)
        txtReplaceSpaceQty.Text = GlobalFunctions.FillString(" ", GlbAppVars.structPreferences.iFrmTrimmingOptions_ReplaceSpaceQty)
        txtReplaceDashWith.Text = GlbAppVars.structPreferences.strFrmTrimmingOptions_ReplaceDashesWith
        txtReplaceUnderscoreWith.Text = GlbAppVars.structPreferences.strFrmTrimmingOptions_ReplaceUnderscoresWith
        txtReplaceSpaceWith.Text = GlbAppVars.structPreferences.strFrmTrimmingOptions_ReplaceSpacesWith
    End Sub

    ''' <summary>
    ''' Turns the controls into the public arrays, saves the preferences and closes with
    ''' booProceedWithReplace set. Every index is written in both branches, so values left from an
    ''' earlier use of the form are overwritten.
    ''' </summary>
    Private Sub btnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.Click
        ' Each target flag is copied straight from its check box, in the artist, album, title,
        ' file name order of arrReplaceInEnabled.
        If chkReplaceInArtist.Checked = True Then arrReplaceInEnabled(0) = True Else arrReplaceInEnabled(0) = False
        If chkReplaceInAlbum.Checked = True Then arrReplaceInEnabled(1) = True Else arrReplaceInEnabled(1) = False
        If chkReplaceInTitle.Checked = True Then arrReplaceInEnabled(2) = True Else arrReplaceInEnabled(2) = False
        If chkReplaceInFileName.Checked = True Then arrReplaceInEnabled(3) = True Else arrReplaceInEnabled(3) = False

        ' One check box drives both halves of a pair, so '[' and ']' share the enabled flag and
        ' the replacement text at indexes 0 and 1.
        If chkReplaceSquareBrackets.Checked = True Then
            arrReplaceTypesEnabled(0) = True
            arrReplaceTypesEnabled(1) = True

            ' The sentinel word "Nothing" becomes an empty string; any other text, including a
            ' typed "Nothing" with different case, is used literally.
            If txtReplaceSquareBracketsWith.Text <> "Nothing" Then
                arrReplaceValues(0) = txtReplaceSquareBracketsWith.Text
                arrReplaceValues(1) = txtReplaceSquareBracketsWith.Text
            Else
                arrReplaceValues(0) = ""
                arrReplaceValues(1) = ""
            End If
        Else
            arrReplaceTypesEnabled(0) = False
            arrReplaceTypesEnabled(1) = False
            arrReplaceValues(0) = ""
            arrReplaceValues(1) = ""
        End If

        ' Round brackets fill indexes 2 and 3 in the same way as the square-bracket pair.
        If chkReplaceRoundBrackets.Checked = True Then
            arrReplaceTypesEnabled(2) = True
            arrReplaceTypesEnabled(3) = True

            If txtReplaceRoundBracketsWith.Text <> "Nothing" Then
                arrReplaceValues(2) = txtReplaceRoundBracketsWith.Text
                arrReplaceValues(3) = txtReplaceRoundBracketsWith.Text
            Else
                arrReplaceValues(2) = ""
                arrReplaceValues(3) = ""
            End If
        Else
            arrReplaceTypesEnabled(2) = False
            arrReplaceTypesEnabled(3) = False
            arrReplaceValues(2) = ""
            arrReplaceValues(3) = ""
        End If

        ' Curly braces fill indexes 4 and 5 in the same way.
        If chkReplaceCurlyBraces.Checked = True Then
            arrReplaceTypesEnabled(4) = True
            arrReplaceTypesEnabled(5) = True

            If txtReplaceCurlyBracesWith.Text <> "Nothing" Then
                arrReplaceValues(4) = txtReplaceCurlyBracesWith.Text
                arrReplaceValues(5) = txtReplaceCurlyBracesWith.Text
            Else
                arrReplaceValues(4) = ""
                arrReplaceValues(5) = ""
            End If
        Else
            arrReplaceTypesEnabled(4) = False
            arrReplaceTypesEnabled(5) = False
            arrReplaceValues(4) = ""
            arrReplaceValues(5) = ""
        End If

        ' '#' is a single character, so only index 6 is set.
        If chkReplaceSharpChar.Checked = True Then
            arrReplaceTypesEnabled(6) = True
            If txtReplaceSharpCharWith.Text <> "Nothing" Then
                arrReplaceValues(6) = txtReplaceSharpCharWith.Text
            Else
                arrReplaceValues(6) = ""
            End If
        Else
            arrReplaceTypesEnabled(6) = False
            arrReplaceValues(6) = ""
        End If

        If chkReplacePercentTwenty.Checked = True Then
            arrReplaceTypesEnabled(7) = True
            If txtReplacePercentTwentyWith.Text <> "Nothing" Then
                ' Every occurrence of the word "Space" becomes a real space, so "Space" gives " "
                ' and "SpaceSpace" gives two spaces; other text passes through unchanged.
                arrReplaceValues(7) = Replace(txtReplacePercentTwentyWith.Text, "Space", " ")
            Else
                arrReplaceValues(7) = ""
            End If
        Else
            arrReplaceTypesEnabled(7) = False
            arrReplaceValues(7) = ""
        End If

        ' The count comes from the length of the quantity box in both branches, for example "--"
        ' gives arrReplaceQty(8) = 2. When the option is off, the count goes back to 1.
        If chkReplaceDashes.Checked = True Then
            arrReplaceTypesEnabled(8) = True
            If txtReplaceDashWith.Text <> "Nothing" Then
                arrReplaceValues(8) = txtReplaceDashWith.Text
                arrReplaceQty(8) = txtReplaceDashQty.Text.Length
            Else
                arrReplaceValues(8) = ""
                arrReplaceQty(8) = txtReplaceDashQty.Text.Length
            End If
        Else
            arrReplaceTypesEnabled(8) = False
            arrReplaceValues(8) = ""
            arrReplaceQty(8) = 1
        End If

        ' Underscores follow the dash logic at index 9, with the count from
        ' txtReplaceUnderscoreQty.
        If chkReplaceUnderscores.Checked = True Then
            arrReplaceTypesEnabled(9) = True
            If txtReplaceUnderscoreWith.Text <> "Nothing" Then
                arrReplaceValues(9) = txtReplaceUnderscoreWith.Text
                arrReplaceQty(9) = txtReplaceUnderscoreQty.Text.Length
            Else
                arrReplaceValues(9) = ""
                arrReplaceQty(9) = txtReplaceUnderscoreQty.Text.Length
            End If
        Else
            arrReplaceTypesEnabled(9) = False
            arrReplaceValues(9) = ""
            arrReplaceQty(9) = 1
        End If

        ' Spaces follow the same logic at index 10, except that the count is set to 0, not 1, when
        ' the option is off.
        If chkReplaceSpaces.Checked = True Then
            arrReplaceTypesEnabled(10) = True
            If txtReplaceSpaceWith.Text <> "Nothing" Then
                arrReplaceValues(10) = txtReplaceSpaceWith.Text
                arrReplaceQty(10) = txtReplaceSpaceQty.Text.Length
            Else
                arrReplaceValues(10) = ""
                arrReplaceQty(10) = txtReplaceSpaceQty.Text.Length
            End If
        Else
            arrReplaceTypesEnabled(10) = False
            arrReplaceValues(10) = ""
            arrReplaceQty(10) = 0
        End If

        ' Preferences are saved before the flag is set and the form closes, so the next time the
        ' form opens it shows exactly what was applied.
        StorePreferences()
        booProceedWithReplace = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Wires hover colouring onto Button controls that are direct children of the given container;
    ''' buttons nested deeper inside it are not visited.
    ''' </summary>
    Private Sub SetAlternateButtonMouseOverColors(ByVal ctl As System.Windows.Forms.Control)
        Dim c As Control
        For Each c In ctl.Controls
            If TypeOf c Is Button Then
                AddHandler c.MouseEnter, AddressOf Me.MouseEnterEvent
                AddHandler c.MouseLeave, AddressOf Me.MouseLeaveEvent
            End If
        Next
    End Sub

    Private Sub MouseEnterEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim btn As Control = CType(sender, Control)
        ' Hover look: black text on the application-wide hover colour from GlbAppVars.
        btn.ForeColor = Color.Black
        btn.BackColor = GlbAppVars.clrBtnHoverColor
        btn = Nothing 'clean-up
    End Sub

    Private Sub MouseLeaveEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim btn As Control = CType(sender, Control)
        btn.ForeColor = Color.Black
        ' Back to black text on silver when the pointer leaves, whatever the button's colour was
        ' before it was hovered.
        btn.BackColor = Color.Silver
        btn = Nothing 'clean-up
    End Sub

End Class
