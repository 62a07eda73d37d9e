<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLFA
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblLFAText = New System.Windows.Forms.Label
        Me.btnDonate = New System.Windows.Forms.Button
        Me.btnQuit = New System.Windows.Forms.Button
        Me.btnSendFeedback = New System.Windows.Forms.Button
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.ToolTipLFA = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblLFAText
        '
        Me.lblLFAText.BackColor = System.Drawing.Color.LightSteelBlue
        Me.lblLFAText.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLFAText.Location = New System.Drawing.Point(4, 6)
        Me.lblLFAText.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLFAText.Name = "lblLFAText"
        Me.lblLFAText.Size = New System.Drawing.Size(536, 232)
        Me.lblLFAText.TabIndex = 0
        Me.lblLFAText.Text = "LFA Text"
        '
        'btnDonate
        '
        Me.btnDonate.BackColor = System.Drawing.Color.Silver
        Me.btnDonate.Location = New System.Drawing.Point(3, 3)
        Me.btnDonate.Name = "btnDonate"
        Me.btnDonate.Size = New System.Drawing.Size(96, 24)
        Me.btnDonate.TabIndex = 1
        Me.btnDonate.Text = "Donate"
        Me.btnDonate.UseVisualStyleBackColor = False
        '
        'btnQuit
        '
        Me.btnQuit.BackColor = System.Drawing.Color.Silver
        Me.btnQuit.Location = New System.Drawing.Point(251, 3)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(96, 24)
        Me.btnQuit.TabIndex = 2
        Me.btnQuit.Text = "Quit"
        Me.btnQuit.UseVisualStyleBackColor = False
        '
        'btnSendFeedback
        '
        Me.btnSendFeedback.BackColor = System.Drawing.Color.Silver
        Me.btnSendFeedback.Location = New System.Drawing.Point(112, 3)
        Me.btnSendFeedback.Name = "btnSendFeedback"
        Me.btnSendFeedback.Size = New System.Drawing.Size(126, 24)
        Me.btnSendFeedback.TabIndex = 3
        Me.btnSendFeedback.Text = "Send Feedback"
        Me.btnSendFeedback.UseVisualStyleBackColor = False
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnSendFeedback)
        Me.pnlButtons.Controls.Add(Me.btnDonate)
        Me.pnlButtons.Controls.Add(Me.btnQuit)
        Me.pnlButtons.Location = New System.Drawing.Point(97, 243)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(350, 30)
        Me.pnlButtons.TabIndex = 4
        '
        'frmLFA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(544, 275)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.lblLFAText)
        Me.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmLFA"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Limited Functionality Advisory"
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblLFAText As System.Windows.Forms.Label
    Friend WithEvents btnDonate As System.Windows.Forms.Button
    Friend WithEvents btnQuit As System.Windows.Forms.Button
    Friend WithEvents btnSendFeedback As System.Windows.Forms.Button
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents ToolTipLFA As System.Windows.Forms.ToolTip
End Class
