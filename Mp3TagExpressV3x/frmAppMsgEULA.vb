' Shows the end user licence agreement from an RTF file in the program's folder and can record
' that it need not be shown again. The caller sets booShowCloseButton before loading to choose
' which of two close buttons is visible. Closing with btnAppMessageClose clears the DisplayEULA
' preference in memory and in the user's INI file, while btnCloseEULA closes without changing it.
Option Strict Off
Option Explicit On
Public Class frmAppMsgEULA
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public booShowCloseButton As Boolean
    ''' <summary>
    ''' A file name, read from the program's folder (GlbAppExecutionPath).
    ''' </summary>
    Private strEULAFileName As String = "Eula.rtf"

    Private Sub frmAppMsgEULA_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim formEULA As System.Windows.Forms.Form = Me

        ' True hides the preference-saving button and shows the plain close button instead.
        If booShowCloseButton = True Then
            btnAppMessageClose.Visible = False
            btnCloseEULA.Visible = True
        End If

        formEULA.Text = GlbVars.GlbAppName & " - End User Licence Agreement"

        Try
            rtbEULA.LoadFile(GlbVars.GlbAppExecutionPath & "\" & strEULAFileName)
        Catch
            MsgBox("Missing RTF file: " & strEULAFileName)
            formEULA.Close()
            Exit Sub
        End Try

        rtbEULA.SelectionStart = 0
        rtbEULA.ScrollToCaret()

        SetAlternateButtonMouseOverColors(Me)
        Me.ActiveControl = rtbEULA
    End Sub
    Private Sub SetAlternateButtonMouseOverColors(ByVal ctl As Control)

        ' Only direct children are scanned, so buttons inside container controls get no hover
        ' handlers.
        For Each ctlButton As Control In ctl.Controls
            If TypeOf ctlButton Is Button Then
                AddHandler ctlButton.MouseEnter, AddressOf MouseEnterEvent
                AddHandler ctlButton.MouseLeave, AddressOf MouseLeaveEvent
            End If
        Next
    End Sub
    Private Sub MouseEnterEvent(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim btn As Control = CType(sender, Control)
        btn.ForeColor = Color.Black
        btn.BackColor = GlbAppVars.clrBtnHoverColor
        btn = Nothing

    End Sub
    Private Sub MouseLeaveEvent(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim btn As Control = CType(sender, Control)
        btn.ForeColor = Color.Black
        btn.BackColor = Color.Silver
        btn = Nothing

    End Sub
    Private Sub btnAppMessageClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnAppMessageClose.Click
        ' The preference is saved before closing, so this button always turns the EULA off for
        ' later runs.
        UpdateStatusEULA()
        Me.Close()
    End Sub
    Private Sub UpdateStatusEULA()
        Dim objIniFile As IniFile
        ' The in-memory flag is changed first, and that same value is written under section
        ' Dialogs, key DisplayEULA, of the INI file in the application data settings folder.
        GlbAppVars.structPreferences.booDisplayEULA = False
        objIniFile = New IniFile(GlbVars.GlbApplicationDataSettings & "\" & Preferences.strUserPrefIniFile)
        objIniFile.WriteBoolean("Dialogs", "DisplayEULA", GlbAppVars.structPreferences.booDisplayEULA)
        objIniFile = Nothing
    End Sub
    Private Sub btnCloseEULA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseEULA.Click
        Me.Close()
    End Sub
End Class
