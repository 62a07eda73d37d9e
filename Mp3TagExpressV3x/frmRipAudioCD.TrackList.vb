' Writes a text track list for the read disc to TrackList.txt and opens it in Notepad. The file
' goes in the target folder, or in the application folder if that folder is missing or its path is
' invalid. The header gives artist, title, optional year, genre and total time, and a numbered
' line follows for each list view row.
Option Explicit On 

Imports System

Partial Public Class frmRipAudioCD
    Inherits System.Windows.Forms.Form

#Region "Manual Code"
    ''' <summary>
    ''' Builds the track list and opens it in Notepad for printing
    ''' </summary>
    Private Sub btnGenerateTrackList_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles btnGenerateTrackList.Click
        ' An enabled rip button is taken to mean the disc contents were loaded.
        If btnRipDisc.Enabled = False Then
            MsgBox("The disc has not yet been read or is unavailable.")
            Exit Sub
        End If
        Dim strFileDirectory As String = ""
        Try
            Dim diFolder As New System.IO.DirectoryInfo(txtTargetPath.Text)
            If diFolder.Exists Then
                strFileDirectory = txtTargetPath.Text
            Else
                strFileDirectory = GlbAppExecutionPath
            End If
        Catch exOuter As Exception
            strFileDirectory = GlbAppExecutionPath
        End Try
        Dim intFH As Integer
        Try
            intFH = FreeFile()
            FileOpen(intFH, strFileDirectory & "\" & "TrackList.txt", OpenMode.Output, OpenAccess.Write)
            ' Total time is right-aligned to end at column 60: with year "1999" and genre "Rock",
            ' "1999, Rock" is 10 characters and the width is 50; without a year, the width gains 2
            ' to replace the missing separator.
            Print(intFH, txtCDArtist.Text & ", " & txtCDTitle.Text & vbCrLf & _
                  IIf(txtCDYear.Text.Length > 0, txtCDYear.Text & ", ", "") & _
                  cboCDGenre.Text & RSet(txtTotalTime.Text, 58 - (txtCDYear.Text.Length + cboCDGenre.Text.Length) _
                  + IIf(txtCDYear.Text.Length > 0, 0, 2)) & vbCrLf & _
                  "------------------------------------------------------------" & vbCrLf)
            For X As Integer = 0 To lvDiscContents.Items.Count - 1
                ' Number plus title fill exactly 50 characters (for "10. " the title gets 46, cut
                ' or padded), then the duration fills 10, giving 60-character rows under the
                ' dashes.
                Print(intFH, (X + 1).ToString & ". " & LSet(lvDiscContents.Items(X).SubItems(1).Text, _
                      50 - ((X + 1).ToString & ". ").Length))
                Print(intFH, RSet(lvDiscContents.Items(X).SubItems(2).Text, 10) & vbCrLf)
            Next X
            Print(intFH, vbCrLf)
            FileClose(intFH)
            Call LaunchWindowsNotePad(strFileDirectory & "\" & "TrackList.txt")
        Catch ex As Exception
            ' A nonzero handle means FreeFile succeeded, so it is closed before the error is
            ' shown.
            If intFH > 0 Then FileClose(intFH)
            MsgBox("Error generating Track List," & vbCrLf & ex.Message)
        End Try
    End Sub
#End Region

End Class
