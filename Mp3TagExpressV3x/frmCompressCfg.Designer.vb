<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompressCfg
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents EditMp3Writer1 As Yeti.MMedia.Mp3.EditMp3Writer

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCompressCfg))
        Me.EditMp3Writer1 = New Yeti.MMedia.Mp3.EditMp3Writer()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.ssFormStatus = New System.Windows.Forms.StatusStrip()
        Me.tsLblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnDefaults = New System.Windows.Forms.Button()
        Me.ssFormStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'EditMp3Writer1
        '
        Me.EditMp3Writer1.Config = CType(resources.GetObject("EditMp3Writer1.Config"), Yeti.MMedia.AudioWriterConfig)
        Me.EditMp3Writer1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EditMp3Writer1.Location = New System.Drawing.Point(2, 3)
        Me.EditMp3Writer1.Name = "EditMp3Writer1"
        Me.EditMp3Writer1.Size = New System.Drawing.Size(316, 270)
        Me.EditMp3Writer1.TabIndex = 1
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(2, 279)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(77, 23)
        Me.btnApply.TabIndex = 2
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'ssFormStatus
        '
        Me.ssFormStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsLblStatus})
        Me.ssFormStatus.Location = New System.Drawing.Point(0, 307)
        Me.ssFormStatus.Name = "ssFormStatus"
        Me.ssFormStatus.Size = New System.Drawing.Size(318, 22)
        Me.ssFormStatus.TabIndex = 3
        Me.ssFormStatus.Text = "StatusStrip1"
        '
        'tsLblStatus
        '
        Me.tsLblStatus.Name = "tsLblStatus"
        Me.tsLblStatus.Size = New System.Drawing.Size(0, 17)
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(85, 279)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(77, 23)
        Me.btnOk.TabIndex = 4
        Me.btnOk.Text = "Ok"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnDefaults
        '
        Me.btnDefaults.Location = New System.Drawing.Point(241, 279)
        Me.btnDefaults.Name = "btnDefaults"
        Me.btnDefaults.Size = New System.Drawing.Size(77, 23)
        Me.btnDefaults.TabIndex = 5
        Me.btnDefaults.Text = "Defaults"
        Me.btnDefaults.UseVisualStyleBackColor = True
        '
        'frmCompressCfg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(318, 329)
        Me.Controls.Add(Me.btnDefaults)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.ssFormStatus)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.EditMp3Writer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCompressCfg"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Mp3 Compression Settings"
        Me.TopMost = True
        Me.ssFormStatus.ResumeLayout(False)
        Me.ssFormStatus.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents ssFormStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents tsLblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnDefaults As System.Windows.Forms.Button
End Class
