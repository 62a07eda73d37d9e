Partial Class frmAppMessage
	Inherits System.Windows.Forms.Form
    Friend WithEvents btnAppMessageClose As System.Windows.Forms.Button
    Friend WithEvents chkAppMessageDiscard As System.Windows.Forms.CheckBox
    Friend WithEvents rtbAppMessage As System.Windows.Forms.RichTextBox
    Friend WithEvents btnAppMessagePrint As System.Windows.Forms.Button
    Friend WithEvents PrintDialogAppMessage As System.Windows.Forms.PrintDialog
    Friend WithEvents PageSetupDialogAppMessage As System.Windows.Forms.PageSetupDialog
    Friend WithEvents PrintDocumentAppMessage As System.Drawing.Printing.PrintDocument

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAppMessage))
        Me.rtbAppMessage = New System.Windows.Forms.RichTextBox
        Me.btnAppMessageClose = New System.Windows.Forms.Button
        Me.chkAppMessageDiscard = New System.Windows.Forms.CheckBox
        Me.btnAppMessagePrint = New System.Windows.Forms.Button
        Me.PrintDialogAppMessage = New System.Windows.Forms.PrintDialog
        Me.PageSetupDialogAppMessage = New System.Windows.Forms.PageSetupDialog
        Me.PrintDocumentAppMessage = New System.Drawing.Printing.PrintDocument
        Me.SuspendLayout()
        '
        'rtbAppMessage
        '
        Me.rtbAppMessage.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.rtbAppMessage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbAppMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbAppMessage.Location = New System.Drawing.Point(2, 2)
        Me.rtbAppMessage.Name = "rtbAppMessage"
        Me.rtbAppMessage.ReadOnly = True
        Me.rtbAppMessage.Size = New System.Drawing.Size(460, 246)
        Me.rtbAppMessage.TabIndex = 2
        Me.rtbAppMessage.Text = ""
        '
        'btnAppMessageClose
        '
        Me.btnAppMessageClose.BackColor = System.Drawing.Color.Silver
        Me.btnAppMessageClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAppMessageClose.Location = New System.Drawing.Point(8, 256)
        Me.btnAppMessageClose.Name = "btnAppMessageClose"
        Me.btnAppMessageClose.Size = New System.Drawing.Size(79, 24)
        Me.btnAppMessageClose.TabIndex = 3
        Me.btnAppMessageClose.Tag = ""
        Me.btnAppMessageClose.Text = "Close"
        Me.btnAppMessageClose.UseVisualStyleBackColor = False
        '
        'chkAppMessageDiscard
        '
        Me.chkAppMessageDiscard.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAppMessageDiscard.Location = New System.Drawing.Point(240, 256)
        Me.chkAppMessageDiscard.Name = "chkAppMessageDiscard"
        Me.chkAppMessageDiscard.Size = New System.Drawing.Size(216, 24)
        Me.chkAppMessageDiscard.TabIndex = 5
        Me.chkAppMessageDiscard.Text = "Don't show this message again"
        Me.chkAppMessageDiscard.Visible = False
        '
        'btnAppMessagePrint
        '
        Me.btnAppMessagePrint.BackColor = System.Drawing.Color.Silver
        Me.btnAppMessagePrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAppMessagePrint.Location = New System.Drawing.Point(104, 256)
        Me.btnAppMessagePrint.Name = "btnAppMessagePrint"
        Me.btnAppMessagePrint.Size = New System.Drawing.Size(79, 24)
        Me.btnAppMessagePrint.TabIndex = 4
        Me.btnAppMessagePrint.Tag = ""
        Me.btnAppMessagePrint.Text = "Print"
        Me.btnAppMessagePrint.UseVisualStyleBackColor = False
        Me.btnAppMessagePrint.Visible = False
        '
        'frmAppMessage
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(464, 285)
        Me.Controls.Add(Me.btnAppMessagePrint)
        Me.Controls.Add(Me.chkAppMessageDiscard)
        Me.Controls.Add(Me.btnAppMessageClose)
        Me.Controls.Add(Me.rtbAppMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAppMessage"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmAppMessage"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
End Class
