' Shows either the revision history or the change log for the current version, with a title built
' from GlbAppName and the product version. It also gives the buttons in pnlButtons a hover color.
' booShowRevisionHistory must be set before the form loads, because Load picks the title and
' button caption from it and the Continue click reads it again. Only in change-log mode does
' Continue put txtRevisionText at the top of History.txt in the update destination folder and then
' delete Update.txt beside it.
Imports Microsoft.VisualBasic.FileSystem

Public Class frmChangeLog

    ''' <summary>
    ''' Public so the opener can choose the mode before showing the form; False, the default, means
    ''' change-log mode with file updates on Continue.
    ''' </summary>
    Public booShowRevisionHistory As Boolean

    Private Sub frmChangeLog_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        If booShowRevisionHistory Then
            Me.Text = GlbAppName + " Revision History"
            btnContinue.Text = "Close"
        Else
            Me.Text = GlbAppName + " Change Log for Version " + GlbAppVars.structAppProductInfo.strProductVersion
            btnContinue.Text = "Continue"
        End If

        ' set button mouse over colors.
        SetAlternateButtonMouseOverColors(pnlButtons)
    End Sub

    ''' <summary>
    ''' Only the direct children of ctl are walked, so a button nested in another container inside
    ''' pnlButtons gets no hover handlers.
    ''' </summary>
    Private Sub SetAlternateButtonMouseOverColors(ByVal ctl As Control)

        Dim c As Control
        For Each c In ctl.Controls
            If TypeOf c Is Button Then
                AddHandler c.MouseEnter, AddressOf MouseEnterEvent
                AddHandler c.MouseLeave, AddressOf MouseLeaveEvent
            End If
        Next
    End Sub

    Private Sub MouseEnterEvent(ByVal sender As Object, ByVal e As EventArgs)
        Dim ctl As Control = CType(sender, Control)
        ctl.ForeColor = Color.Black
        ctl.BackColor = GlbAppVars.clrBtnHoverColor
        ctl = Nothing
    End Sub

    Private Sub MouseLeaveEvent(ByVal sender As Object, ByVal e As EventArgs)
        Dim ctl As Control = CType(sender, Control)
        ctl.ForeColor = Color.Black
        ' Leaving always resets the back color to Silver, whatever color the button had before the
        ' hover.
        ctl.BackColor = Color.Silver
        ctl = Nothing
    End Sub

    Private Sub btnContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinue.Click
        Dim intHandle As Integer
        Dim strFileContents As String = ""

        If Not booShowRevisionHistory Then
            ' bypass this if we are displaying the Revision History...

            ' insert file contents into old history file.
            intHandle = FreeFile()

            ' Dir returns an empty string when History.txt is absent, so the first run skips
            ' reading and strFileContents stays empty; LineInput strips line endings, which is why
            ' vbNewLine is added back after each line.
            If Len(Dir(GlbApplicationDataStore + "\" + GlbAppVars.structAppProductInfo.strUpdateDestinationPath + "\History.txt")) > 0 Then
                FileOpen(intHandle, GlbApplicationDataStore + "\" + GlbAppVars.structAppProductInfo.strUpdateDestinationPath + "\History.txt", OpenMode.Input)
                Do Until EOF(intHandle)
                    strFileContents += LineInput(intHandle) + vbNewLine
                Loop
                FileClose(intHandle)
            End If

            ' insert new stuff at begining of file then add file contents.
            intHandle = FreeFile()
            ' OpenMode.Output truncates the file, which is why the old contents were read into
            ' memory first; Print adds no line break of its own, so old history "A","B" becomes
            ' the new text, two line breaks, then "A" and "B" each ending in vbNewLine.
            FileOpen(intHandle, GlbApplicationDataStore + "\" + GlbAppVars.structAppProductInfo.strUpdateDestinationPath + "\History.txt", OpenMode.Output, OpenAccess.Write)
            Print(intHandle, txtRevisionText.Text)

            If Len(strFileContents) > 0 Then
                Print(intHandle, vbNewLine + vbNewLine)
                Print(intHandle, strFileContents)
            End If

            FileClose(intHandle)

            ' delete the Update file.
            Kill(GlbApplicationDataStore + "\" + GlbAppVars.structAppProductInfo.strUpdateDestinationPath + "\Update.txt")
        End If

        ' close the form
        Me.Close()
    End Sub
End Class
