Imports Mp3TagExpressV3x.GlbVars
Imports Mp3TagExpressV3x.GlbAppVars
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExceptionDialog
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
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lblErrorHeading = New System.Windows.Forms.Label
        Me.ErrorBox = New System.Windows.Forms.RichTextBox
        Me.lblScopeHeading = New System.Windows.Forms.Label
        Me.ScopeBox = New System.Windows.Forms.RichTextBox
        Me.lblActionHeading = New System.Windows.Forms.Label
        Me.ActionBox = New System.Windows.Forms.RichTextBox
        Me.lblMoreHeading = New System.Windows.Forms.Label
        Me.txtMore = New System.Windows.Forms.TextBox
        Me.btnMore = New System.Windows.Forms.Button
        Me.btn1 = New System.Windows.Forms.Button
        Me.btn2 = New System.Windows.Forms.Button
        Me.btn3 = New System.Windows.Forms.Button
        Me.btnReportToSupport = New System.Windows.Forms.Button
        Me.pnlButtons = New System.Windows.Forms.Panel
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(20, 22)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'lblErrorHeading
        '
        Me.lblErrorHeading.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblErrorHeading.Location = New System.Drawing.Point(71, 11)
        Me.lblErrorHeading.Name = "lblErrorHeading"
        Me.lblErrorHeading.Size = New System.Drawing.Size(485, 65)
        Me.lblErrorHeading.TabIndex = 1
        Me.lblErrorHeading.Text = "Error Message"
        '
        'ErrorBox
        '
        Me.ErrorBox.Location = New System.Drawing.Point(62, 29)
        Me.ErrorBox.Name = "ErrorBox"
        Me.ErrorBox.Size = New System.Drawing.Size(412, 43)
        Me.ErrorBox.TabIndex = 2
        Me.ErrorBox.Text = ""
        Me.ErrorBox.Visible = False
        '
        'lblScopeHeading
        '
        Me.lblScopeHeading.AutoSize = True
        Me.lblScopeHeading.Location = New System.Drawing.Point(59, 75)
        Me.lblScopeHeading.Name = "lblScopeHeading"
        Me.lblScopeHeading.Size = New System.Drawing.Size(39, 13)
        Me.lblScopeHeading.TabIndex = 3
        Me.lblScopeHeading.Text = "Label1"
        Me.lblScopeHeading.Visible = False
        '
        'ScopeBox
        '
        Me.ScopeBox.Location = New System.Drawing.Point(62, 91)
        Me.ScopeBox.Name = "ScopeBox"
        Me.ScopeBox.Size = New System.Drawing.Size(412, 50)
        Me.ScopeBox.TabIndex = 4
        Me.ScopeBox.Text = ""
        Me.ScopeBox.Visible = False
        '
        'lblActionHeading
        '
        Me.lblActionHeading.AutoSize = True
        Me.lblActionHeading.Location = New System.Drawing.Point(59, 151)
        Me.lblActionHeading.Name = "lblActionHeading"
        Me.lblActionHeading.Size = New System.Drawing.Size(39, 13)
        Me.lblActionHeading.TabIndex = 5
        Me.lblActionHeading.Text = "Label1"
        Me.lblActionHeading.Visible = False
        '
        'ActionBox
        '
        Me.ActionBox.Location = New System.Drawing.Point(62, 167)
        Me.ActionBox.Name = "ActionBox"
        Me.ActionBox.Size = New System.Drawing.Size(412, 55)
        Me.ActionBox.TabIndex = 6
        Me.ActionBox.Text = ""
        Me.ActionBox.Visible = False
        '
        'lblMoreHeading
        '
        Me.lblMoreHeading.AutoSize = True
        Me.lblMoreHeading.Location = New System.Drawing.Point(59, 237)
        Me.lblMoreHeading.Name = "lblMoreHeading"
        Me.lblMoreHeading.Size = New System.Drawing.Size(39, 13)
        Me.lblMoreHeading.TabIndex = 7
        Me.lblMoreHeading.Text = "Label1"
        Me.lblMoreHeading.Visible = False
        '
        'txtMore
        '
        Me.txtMore.Location = New System.Drawing.Point(12, 82)
        Me.txtMore.Multiline = True
        Me.txtMore.Name = "txtMore"
        Me.txtMore.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMore.Size = New System.Drawing.Size(544, 252)
        Me.txtMore.TabIndex = 8
        '
        'btnMore
        '
        Me.btnMore.Location = New System.Drawing.Point(399, 343)
        Me.btnMore.Name = "btnMore"
        Me.btnMore.Size = New System.Drawing.Size(75, 23)
        Me.btnMore.TabIndex = 9
        Me.btnMore.Text = ">>"
        Me.btnMore.UseVisualStyleBackColor = True
        Me.btnMore.Visible = False
        '
        'btn1
        '
        Me.btn1.BackColor = System.Drawing.Color.Silver
        Me.btn1.Location = New System.Drawing.Point(197, 3)
        Me.btn1.Name = "btn1"
        Me.btn1.Size = New System.Drawing.Size(75, 23)
        Me.btn1.TabIndex = 10
        Me.btn1.Text = "Abort"
        Me.btn1.UseVisualStyleBackColor = False
        '
        'btn2
        '
        Me.btn2.Location = New System.Drawing.Point(481, 343)
        Me.btn2.Name = "btn2"
        Me.btn2.Size = New System.Drawing.Size(75, 23)
        Me.btn2.TabIndex = 11
        Me.btn2.Text = "Button2"
        Me.btn2.UseVisualStyleBackColor = True
        Me.btn2.Visible = False
        '
        'btn3
        '
        Me.btn3.BackColor = System.Drawing.Color.Silver
        Me.btn3.Location = New System.Drawing.Point(300, 3)
        Me.btn3.Name = "btn3"
        Me.btn3.Size = New System.Drawing.Size(75, 23)
        Me.btn3.TabIndex = 12
        Me.btn3.Text = "Ignore"
        Me.btn3.UseVisualStyleBackColor = False
        '
        'btnReportToSupport
        '
        Me.btnReportToSupport.BackColor = System.Drawing.Color.Silver
        Me.btnReportToSupport.Location = New System.Drawing.Point(3, 3)
        Me.btnReportToSupport.Name = "btnReportToSupport"
        Me.btnReportToSupport.Size = New System.Drawing.Size(167, 23)
        Me.btnReportToSupport.TabIndex = 13
        Me.btnReportToSupport.Text = "Report to Support"
        Me.btnReportToSupport.UseVisualStyleBackColor = False
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btn1)
        Me.pnlButtons.Controls.Add(Me.btnReportToSupport)
        Me.pnlButtons.Controls.Add(Me.btn3)
        Me.pnlButtons.Location = New System.Drawing.Point(12, 340)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(378, 28)
        Me.pnlButtons.TabIndex = 14
        '
        'ExceptionDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(568, 376)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.btn2)
        Me.Controls.Add(Me.btnMore)
        Me.Controls.Add(Me.txtMore)
        Me.Controls.Add(Me.lblMoreHeading)
        Me.Controls.Add(Me.ActionBox)
        Me.Controls.Add(Me.lblActionHeading)
        Me.Controls.Add(Me.ScopeBox)
        Me.Controls.Add(Me.lblScopeHeading)
        Me.Controls.Add(Me.ErrorBox)
        Me.Controls.Add(Me.lblErrorHeading)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "ExceptionDialog"
        Me.Text = "Unexpected Error"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblErrorHeading As System.Windows.Forms.Label
    Friend WithEvents ErrorBox As System.Windows.Forms.RichTextBox
    Friend WithEvents lblScopeHeading As System.Windows.Forms.Label
    Friend WithEvents ScopeBox As System.Windows.Forms.RichTextBox
    Friend WithEvents lblActionHeading As System.Windows.Forms.Label
    Friend WithEvents ActionBox As System.Windows.Forms.RichTextBox
    Friend WithEvents lblMoreHeading As System.Windows.Forms.Label
    Friend WithEvents txtMore As System.Windows.Forms.TextBox
    Friend WithEvents btnMore As System.Windows.Forms.Button
    Friend WithEvents btn1 As System.Windows.Forms.Button
    Friend WithEvents btn2 As System.Windows.Forms.Button
    Friend WithEvents btn3 As System.Windows.Forms.Button
    Friend WithEvents btnReportToSupport As System.Windows.Forms.Button
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
End Class
