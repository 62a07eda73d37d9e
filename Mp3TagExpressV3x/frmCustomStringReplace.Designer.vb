<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCustomStringReplace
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
        Me.Label6 = New System.Windows.Forms.Label
        Me.chkReplaceInFileName = New System.Windows.Forms.CheckBox
        Me.chkReplaceInTitle = New System.Windows.Forms.CheckBox
        Me.chkReplaceInAlbum = New System.Windows.Forms.CheckBox
        Me.chkReplaceInArtist = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.btnReplace = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.txtValueToReplace = New System.Windows.Forms.TextBox
        Me.txtReplaceWith = New System.Windows.Forms.TextBox
        Me.btnReplaceWithPaste = New System.Windows.Forms.Button
        Me.tnReplaceValuePaste = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.pnlButtons.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(118, 10)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(126, 16)
        Me.Label6.TabIndex = 101
        Me.Label6.Text = "Replace in What:"
        '
        'chkReplaceInFileName
        '
        Me.chkReplaceInFileName.AutoSize = True
        Me.chkReplaceInFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReplaceInFileName.Location = New System.Drawing.Point(251, 57)
        Me.chkReplaceInFileName.Name = "chkReplaceInFileName"
        Me.chkReplaceInFileName.Size = New System.Drawing.Size(89, 20)
        Me.chkReplaceInFileName.TabIndex = 75
        Me.chkReplaceInFileName.Text = "File Name"
        Me.chkReplaceInFileName.UseVisualStyleBackColor = True
        '
        'chkReplaceInTitle
        '
        Me.chkReplaceInTitle.AutoSize = True
        Me.chkReplaceInTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReplaceInTitle.Location = New System.Drawing.Point(121, 57)
        Me.chkReplaceInTitle.Name = "chkReplaceInTitle"
        Me.chkReplaceInTitle.Size = New System.Drawing.Size(81, 20)
        Me.chkReplaceInTitle.TabIndex = 74
        Me.chkReplaceInTitle.Text = "Title Tag"
        Me.chkReplaceInTitle.UseVisualStyleBackColor = True
        '
        'chkReplaceInAlbum
        '
        Me.chkReplaceInAlbum.AutoSize = True
        Me.chkReplaceInAlbum.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReplaceInAlbum.Location = New System.Drawing.Point(251, 31)
        Me.chkReplaceInAlbum.Name = "chkReplaceInAlbum"
        Me.chkReplaceInAlbum.Size = New System.Drawing.Size(93, 20)
        Me.chkReplaceInAlbum.TabIndex = 73
        Me.chkReplaceInAlbum.Text = "Album Tag"
        Me.chkReplaceInAlbum.UseVisualStyleBackColor = True
        '
        'chkReplaceInArtist
        '
        Me.chkReplaceInArtist.AutoSize = True
        Me.chkReplaceInArtist.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReplaceInArtist.Location = New System.Drawing.Point(121, 31)
        Me.chkReplaceInArtist.Name = "chkReplaceInArtist"
        Me.chkReplaceInArtist.Size = New System.Drawing.Size(84, 20)
        Me.chkReplaceInArtist.TabIndex = 72
        Me.chkReplaceInArtist.Text = "Artist Tag"
        Me.chkReplaceInArtist.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(5, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 16)
        Me.Label2.TabIndex = 97
        Me.Label2.Text = "Replace:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(5, 66)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(42, 16)
        Me.Label1.TabIndex = 96
        Me.Label1.Text = "With:"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnReplace)
        Me.pnlButtons.Controls.Add(Me.btnCancel)
        Me.pnlButtons.Location = New System.Drawing.Point(136, 212)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(200, 31)
        Me.pnlButtons.TabIndex = 95
        '
        'btnReplace
        '
        Me.btnReplace.BackColor = System.Drawing.Color.Silver
        Me.btnReplace.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReplace.Location = New System.Drawing.Point(3, 3)
        Me.btnReplace.Name = "btnReplace"
        Me.btnReplace.Size = New System.Drawing.Size(88, 26)
        Me.btnReplace.TabIndex = 25
        Me.btnReplace.Tag = ""
        Me.btnReplace.Text = "Replace"
        Me.btnReplace.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.Silver
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(109, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 26)
        Me.btnCancel.TabIndex = 26
        Me.btnCancel.Tag = ""
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'txtValueToReplace
        '
        Me.txtValueToReplace.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValueToReplace.Location = New System.Drawing.Point(5, 35)
        Me.txtValueToReplace.Name = "txtValueToReplace"
        Me.txtValueToReplace.Size = New System.Drawing.Size(391, 22)
        Me.txtValueToReplace.TabIndex = 102
        '
        'txtReplaceWith
        '
        Me.txtReplaceWith.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReplaceWith.Location = New System.Drawing.Point(5, 85)
        Me.txtReplaceWith.Name = "txtReplaceWith"
        Me.txtReplaceWith.Size = New System.Drawing.Size(391, 22)
        Me.txtReplaceWith.TabIndex = 103
        Me.txtReplaceWith.Text = "Nothing"
        '
        'btnReplaceWithPaste
        '
        Me.btnReplaceWithPaste.BackColor = System.Drawing.Color.Silver
        Me.btnReplaceWithPaste.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReplaceWithPaste.Location = New System.Drawing.Point(399, 83)
        Me.btnReplaceWithPaste.Name = "btnReplaceWithPaste"
        Me.btnReplaceWithPaste.Size = New System.Drawing.Size(56, 26)
        Me.btnReplaceWithPaste.TabIndex = 104
        Me.btnReplaceWithPaste.Tag = ""
        Me.btnReplaceWithPaste.Text = "Paste"
        Me.btnReplaceWithPaste.UseVisualStyleBackColor = False
        '
        'tnReplaceValuePaste
        '
        Me.tnReplaceValuePaste.BackColor = System.Drawing.Color.Silver
        Me.tnReplaceValuePaste.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tnReplaceValuePaste.Location = New System.Drawing.Point(399, 33)
        Me.tnReplaceValuePaste.Name = "tnReplaceValuePaste"
        Me.tnReplaceValuePaste.Size = New System.Drawing.Size(56, 26)
        Me.tnReplaceValuePaste.TabIndex = 105
        Me.tnReplaceValuePaste.Tag = ""
        Me.tnReplaceValuePaste.Text = "Paste"
        Me.tnReplaceValuePaste.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.chkReplaceInArtist)
        Me.GroupBox1.Controls.Add(Me.chkReplaceInAlbum)
        Me.GroupBox1.Controls.Add(Me.chkReplaceInTitle)
        Me.GroupBox1.Controls.Add(Me.chkReplaceInFileName)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(465, 82)
        Me.GroupBox1.TabIndex = 106
        Me.GroupBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.tnReplaceValuePaste)
        Me.GroupBox2.Controls.Add(Me.txtValueToReplace)
        Me.GroupBox2.Controls.Add(Me.btnReplaceWithPaste)
        Me.GroupBox2.Controls.Add(Me.txtReplaceWith)
        Me.GroupBox2.Location = New System.Drawing.Point(5, 85)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(465, 118)
        Me.GroupBox2.TabIndex = 107
        Me.GroupBox2.TabStop = False
        '
        'frmCustomStringReplace
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(475, 251)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.pnlButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Name = "frmCustomStringReplace"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Custom Replace"
        Me.TopMost = True
        Me.pnlButtons.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkReplaceInFileName As System.Windows.Forms.CheckBox
    Friend WithEvents chkReplaceInTitle As System.Windows.Forms.CheckBox
    Friend WithEvents chkReplaceInAlbum As System.Windows.Forms.CheckBox
    Friend WithEvents chkReplaceInArtist As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnReplace As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtValueToReplace As System.Windows.Forms.TextBox
    Friend WithEvents txtReplaceWith As System.Windows.Forms.TextBox
    Friend WithEvents btnReplaceWithPaste As System.Windows.Forms.Button
    Friend WithEvents tnReplaceValuePaste As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
End Class
