''' <summary>
''' Edits the maximum undo levels preference. Load copies the shared preference into the spinner,
''' and Save writes the spinner's value back before closing. Cancel closes without changing it.
''' </summary>
Public Class frmSetMaxUndoLevels

    Private Sub frmSetMaxUndoLevels_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NumUpDnMaxUndoLevels.Value = GlbAppVars.structPreferences.iMaxUndoLevels
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        GlbAppVars.structPreferences.iMaxUndoLevels = Convert.ToInt32(NumUpDnMaxUndoLevels.Value)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
