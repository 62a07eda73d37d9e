' Shows a rich-text file in a fixed-size, screen-centred window with a close button, a print
' button and a discard check box. The caller sets the public fields before the form loads, and the
' Load handler reads them to choose the text background, the control box, the caption and the file
' to load. If the file cannot be loaded, the form closes itself during Load. Printing goes through
' the print dialog, fixes portrait orientation and then draws the box's plain text on a single
' page.
Option Strict Off
Option Explicit On
Public Class frmAppMessage
#Region "Public Variables"
    Public strWindowCaption As String
    Public strRtfHelpFile As String
    Public booHideDiscardCheckBox As Boolean
    ''' <summary>
    ''' Only True changes the control box; False leaves the designer settings as they are.
    ''' </summary>
    Public booShowControlBoxCloseButton As Boolean
    ''' <summary>
    ''' Colour name as text; only "Ivory", "Wheat" and "LightSteelBlue" are matched, and any other
    ''' value, Nothing included, gives a white background.
    ''' </summary>
    Public clrBgTextColor As String
#End Region

	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
    
#Region "Form Events"
    Private Sub frmAppMessage_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim formAppMessage As System.Windows.Forms.Form = Me
        Dim structAppMesSize As New Size()
        Select Case clrBgTextColor
            Case Is = "Ivory"
                rtbAppMessage.BackColor = System.Drawing.Color.Ivory
            Case Is = "Wheat"
                rtbAppMessage.BackColor = System.Drawing.Color.Wheat
            Case Is = "LightSteelBlue"
                rtbAppMessage.BackColor = System.Drawing.Color.LightSteelBlue
            Case Else
                rtbAppMessage.BackColor = System.Drawing.Color.White
        End Select

        If booShowControlBoxCloseButton Then
            formAppMessage.ControlBox = True
            formAppMessage.MaximizeBox = False
            formAppMessage.MinimizeBox = False
        End If
        structAppMesSize.Width = 700
        ' OS version 5.1 gets a window 10 pixels taller; every other version uses 500.
        If Environment.OSVersion.Version.Major = 5 And Environment.OSVersion.Version.Minor = 1 Then
            structAppMesSize.Height = 510
        Else
            structAppMesSize.Height = 500
        End If
        formAppMessage.Size = structAppMesSize
        ' With Option Strict Off the division yields a Double that is rounded into Left; for a
        ' 1366-wide screen, (1366 - 700) / 2 = 333.
        formAppMessage.Left = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - structAppMesSize.Width) / 2
        formAppMessage.Top = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - structAppMesSize.Height) / 2
        ' The text box fills the form less fixed margins, and the three bottom controls sit 5
        ' pixels below it, so this layout must follow the sizing above; a 500-high form gives a
        ' 436-high box.
        rtbAppMessage.Width = Me.Width - 10
        rtbAppMessage.Height = Me.Height - 64
        btnAppMessageClose.Top = rtbAppMessage.Location.Y + rtbAppMessage.Height + 5
        btnAppMessagePrint.Top = rtbAppMessage.Location.Y + rtbAppMessage.Height + 5
        chkAppMessageDiscard.Top = rtbAppMessage.Location.Y + rtbAppMessage.Height + 5
        ' The check box sits 230 pixels in from the form's right edge, at 470 for the 700-wide
        ' form.
        chkAppMessageDiscard.Left = Me.Width - 230
        formAppMessage.Text = strWindowCaption
        Try
            rtbAppMessage.LoadFile(strRtfHelpFile)
        Catch
            formAppMessage.Close()
            Exit Sub
        End Try
        btnAppMessagePrint.Visible = True
        ' Puts the caret at the start and scrolls there so the text opens at the top.
        rtbAppMessage.SelectionStart = 0
        rtbAppMessage.ScrollToCaret()
        SetAlternateButtonMouseOverColors(Me)
        Me.ActiveControl = rtbAppMessage
    End Sub
    Private Sub SetAlternateButtonMouseOverColors(ByVal ctl As Control)
        ' Only direct children of ctl are scanned, so buttons inside container controls get no
        ' hover handlers.
        For Each ctlButton As Control In ctl.Controls
            If TypeOf ctlButton Is Button Then
                AddHandler ctlButton.MouseEnter, AddressOf MouseEnterEvent
                AddHandler ctlButton.MouseLeave, AddressOf MouseLeaveEvent
            End If
        Next
    End Sub
#End Region
    
#Region "Button Mouse Enter and Leave Events"
    Private Sub MouseEnterEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim btn As Control = CType(sender, Control)
        btn.ForeColor = Color.Black
        btn.BackColor = GlbAppVars.clrBtnHoverColor
        btn = Nothing
    End Sub
    Private Sub MouseLeaveEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim btn As Control = CType(sender, Control)
        btn.ForeColor = Color.Black
        ' Leaving a button always sets Silver, whatever its colour was before the hover.
        btn.BackColor = Color.Silver
        btn = Nothing
    End Sub
#End Region
    
#Region "GUI Button Events"
	Private Sub btnAppMessageClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnAppMessageClose.Click
		Me.Close()
	End Sub
    Private Sub btnAppMessagePrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAppMessagePrint.Click
        Try
            With Me.PrintDialogAppMessage
                ' A fresh PrinterSettings each time means choices from an earlier print are not
                ' carried over.
                Me.PrintDocumentAppMessage.PrinterSettings = New System.Drawing.Printing.PrinterSettings
                .Document = Me.PrintDocumentAppMessage
                .AllowPrintToFile = True
                .AllowSelection = False
                .AllowSomePages = False
                ' Cancel ends here, before any page settings are touched or anything is printed.
                If .ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
            End With
            ' Page settings are copied from the document and forced to portrait; the page setup
            ' dialog itself is never shown.
            With Me.PageSetupDialogAppMessage
                .PageSettings = Me.PrintDocumentAppMessage.DefaultPageSettings
                .PageSettings.Landscape = False
                Me.PrintDocumentAppMessage.DefaultPageSettings = .PageSettings
            End With
            Me.PrintDocumentAppMessage.Print()
        Catch ex As Exception
            MsgBox("Print operation Failed: " & vbCrLf & ex.Message)
        End Try
    End Sub
    Private Sub PrintDocumentAppMessage_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocumentAppMessage.PrintPage
        Dim fontRegular As Font
        Dim font1 As Font
        Dim rect As RectangleF
        Dim x As Integer = 100
        Dim y As Integer = 60

        'Initialize font family variables
        font1 = New Font("Verdana", 10, FontStyle.Bold)
        fontRegular = New Font("Verdana", 10, GraphicsUnit.Point)

        rect = New RectangleF(e.PageBounds.Left + 20, e.PageBounds.Top + 20, e.PageBounds.Right - 60, e.PageBounds.Bottom - 20)
        ' Only the plain Text is drawn, so RTF formatting is lost; text that does not fit the
        ' rectangle is cut off, and since HasMorePages is never set, printing stops after this one
        ' page.
        e.Graphics.DrawString(rtbAppMessage.Text, fontRegular, Brushes.Black, rect)
        font1.Dispose()
        fontRegular.Dispose()
    End Sub
#End Region

End Class
