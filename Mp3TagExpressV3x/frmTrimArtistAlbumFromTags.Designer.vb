<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTrimArtistAlbumFromTags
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
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.btnReplace = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.chkTrimAlbumFromArtist = New System.Windows.Forms.CheckBox
        Me.chkTrimArtistFromAlbum = New System.Windows.Forms.CheckBox
        Me.chkTrimAlbumFromTitle = New System.Windows.Forms.CheckBox
        Me.chkTrimArtistFromTitle = New System.Windows.Forms.CheckBox
        Me.chkTrimArtistFromFileName = New System.Windows.Forms.CheckBox
        Me.chkTrimAlbumFromFileName = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkTrimExtra = New System.Windows.Forms.CheckBox
        Me.pnlButtons.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(180, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(47, 16)
        Me.Label6.TabIndex = 113
        Me.Label6.Text = "From:"
        '
        'chkReplaceInFileName
        '
        Me.chkReplaceInFileName.AutoSize = True
        Me.chkReplaceInFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReplaceInFileName.Location = New System.Drawing.Point(183, 113)
        Me.chkReplaceInFileName.Name = "chkReplaceInFileName"
        Me.chkReplaceInFileName.Size = New System.Drawing.Size(118, 20)
        Me.chkReplaceInFileName.TabIndex = 109
        Me.chkReplaceInFileName.Text = "from File Name"
        Me.chkReplaceInFileName.UseVisualStyleBackColor = True
        '
        'chkReplaceInTitle
        '
        Me.chkReplaceInTitle.AutoSize = True
        Me.chkReplaceInTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReplaceInTitle.Location = New System.Drawing.Point(183, 87)
        Me.chkReplaceInTitle.Name = "chkReplaceInTitle"
        Me.chkReplaceInTitle.Size = New System.Drawing.Size(82, 20)
        Me.chkReplaceInTitle.TabIndex = 108
        Me.chkReplaceInTitle.Text = "from Title"
        Me.chkReplaceInTitle.UseVisualStyleBackColor = True
        '
        'chkReplaceInAlbum
        '
        Me.chkReplaceInAlbum.AutoSize = True
        Me.chkReplaceInAlbum.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReplaceInAlbum.Location = New System.Drawing.Point(183, 61)
        Me.chkReplaceInAlbum.Name = "chkReplaceInAlbum"
        Me.chkReplaceInAlbum.Size = New System.Drawing.Size(94, 20)
        Me.chkReplaceInAlbum.TabIndex = 107
        Me.chkReplaceInAlbum.Text = "from Album"
        Me.chkReplaceInAlbum.UseVisualStyleBackColor = True
        '
        'chkReplaceInArtist
        '
        Me.chkReplaceInArtist.AutoSize = True
        Me.chkReplaceInArtist.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReplaceInArtist.Location = New System.Drawing.Point(183, 35)
        Me.chkReplaceInArtist.Name = "chkReplaceInArtist"
        Me.chkReplaceInArtist.Size = New System.Drawing.Size(85, 20)
        Me.chkReplaceInArtist.TabIndex = 106
        Me.chkReplaceInArtist.Text = "from Artist"
        Me.chkReplaceInArtist.UseVisualStyleBackColor = True
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnReplace)
        Me.pnlButtons.Controls.Add(Me.btnCancel)
        Me.pnlButtons.Location = New System.Drawing.Point(56, 172)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(200, 31)
        Me.pnlButtons.TabIndex = 110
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
        'chkTrimAlbumFromArtist
        '
        Me.chkTrimAlbumFromArtist.AutoSize = True
        Me.chkTrimAlbumFromArtist.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTrimAlbumFromArtist.Location = New System.Drawing.Point(11, 35)
        Me.chkTrimAlbumFromArtist.Name = "chkTrimAlbumFromArtist"
        Me.chkTrimAlbumFromArtist.Size = New System.Drawing.Size(65, 20)
        Me.chkTrimAlbumFromArtist.TabIndex = 118
        Me.chkTrimAlbumFromArtist.Text = "Album"
        Me.chkTrimAlbumFromArtist.UseVisualStyleBackColor = True
        '
        'chkTrimArtistFromAlbum
        '
        Me.chkTrimArtistFromAlbum.AutoSize = True
        Me.chkTrimArtistFromAlbum.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTrimArtistFromAlbum.Location = New System.Drawing.Point(11, 61)
        Me.chkTrimArtistFromAlbum.Name = "chkTrimArtistFromAlbum"
        Me.chkTrimArtistFromAlbum.Size = New System.Drawing.Size(56, 20)
        Me.chkTrimArtistFromAlbum.TabIndex = 119
        Me.chkTrimArtistFromAlbum.Text = "Artist"
        Me.chkTrimArtistFromAlbum.UseVisualStyleBackColor = True
        '
        'chkTrimAlbumFromTitle
        '
        Me.chkTrimAlbumFromTitle.AutoSize = True
        Me.chkTrimAlbumFromTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTrimAlbumFromTitle.Location = New System.Drawing.Point(73, 87)
        Me.chkTrimAlbumFromTitle.Name = "chkTrimAlbumFromTitle"
        Me.chkTrimAlbumFromTitle.Size = New System.Drawing.Size(65, 20)
        Me.chkTrimAlbumFromTitle.TabIndex = 120
        Me.chkTrimAlbumFromTitle.Text = "Album"
        Me.chkTrimAlbumFromTitle.UseVisualStyleBackColor = True
        '
        'chkTrimArtistFromTitle
        '
        Me.chkTrimArtistFromTitle.AutoSize = True
        Me.chkTrimArtistFromTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTrimArtistFromTitle.Location = New System.Drawing.Point(11, 87)
        Me.chkTrimArtistFromTitle.Name = "chkTrimArtistFromTitle"
        Me.chkTrimArtistFromTitle.Size = New System.Drawing.Size(56, 20)
        Me.chkTrimArtistFromTitle.TabIndex = 121
        Me.chkTrimArtistFromTitle.Text = "Artist"
        Me.chkTrimArtistFromTitle.UseVisualStyleBackColor = True
        '
        'chkTrimArtistFromFileName
        '
        Me.chkTrimArtistFromFileName.AutoSize = True
        Me.chkTrimArtistFromFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTrimArtistFromFileName.Location = New System.Drawing.Point(11, 113)
        Me.chkTrimArtistFromFileName.Name = "chkTrimArtistFromFileName"
        Me.chkTrimArtistFromFileName.Size = New System.Drawing.Size(56, 20)
        Me.chkTrimArtistFromFileName.TabIndex = 123
        Me.chkTrimArtistFromFileName.Text = "Artist"
        Me.chkTrimArtistFromFileName.UseVisualStyleBackColor = True
        '
        'chkTrimAlbumFromFileName
        '
        Me.chkTrimAlbumFromFileName.AutoSize = True
        Me.chkTrimAlbumFromFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTrimAlbumFromFileName.Location = New System.Drawing.Point(73, 113)
        Me.chkTrimAlbumFromFileName.Name = "chkTrimAlbumFromFileName"
        Me.chkTrimAlbumFromFileName.Size = New System.Drawing.Size(65, 20)
        Me.chkTrimAlbumFromFileName.TabIndex = 122
        Me.chkTrimAlbumFromFileName.Text = "Album"
        Me.chkTrimAlbumFromFileName.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 16)
        Me.Label3.TabIndex = 124
        Me.Label3.Text = "Trim:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkTrimExtra)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.chkReplaceInArtist)
        Me.GroupBox1.Controls.Add(Me.chkTrimArtistFromFileName)
        Me.GroupBox1.Controls.Add(Me.chkReplaceInAlbum)
        Me.GroupBox1.Controls.Add(Me.chkTrimAlbumFromFileName)
        Me.GroupBox1.Controls.Add(Me.chkReplaceInTitle)
        Me.GroupBox1.Controls.Add(Me.chkTrimArtistFromTitle)
        Me.GroupBox1.Controls.Add(Me.chkReplaceInFileName)
        Me.GroupBox1.Controls.Add(Me.chkTrimAlbumFromTitle)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.chkTrimArtistFromAlbum)
        Me.GroupBox1.Controls.Add(Me.chkTrimAlbumFromArtist)
        Me.GroupBox1.Location = New System.Drawing.Point(4, 1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(306, 166)
        Me.GroupBox1.TabIndex = 125
        Me.GroupBox1.TabStop = False
        '
        'chkTrimExtra
        '
        Me.chkTrimExtra.AutoSize = True
        Me.chkTrimExtra.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTrimExtra.Location = New System.Drawing.Point(58, 138)
        Me.chkTrimExtra.Name = "chkTrimExtra"
        Me.chkTrimExtra.Size = New System.Drawing.Size(196, 20)
        Me.chkTrimExtra.TabIndex = 125
        Me.chkTrimExtra.Text = "Auto-trim residual characters"
        Me.chkTrimExtra.UseVisualStyleBackColor = True
        '
        'frmTrimArtistAlbumFromTags
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(314, 208)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.pnlButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Name = "frmTrimArtistAlbumFromTags"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Trim Artist/Album"
        Me.TopMost = True
        Me.pnlButtons.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkReplaceInFileName As System.Windows.Forms.CheckBox
    Friend WithEvents chkReplaceInTitle As System.Windows.Forms.CheckBox
    Friend WithEvents chkReplaceInAlbum As System.Windows.Forms.CheckBox
    Friend WithEvents chkReplaceInArtist As System.Windows.Forms.CheckBox
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnReplace As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents chkTrimAlbumFromArtist As System.Windows.Forms.CheckBox
    Friend WithEvents chkTrimArtistFromAlbum As System.Windows.Forms.CheckBox
    Friend WithEvents chkTrimAlbumFromTitle As System.Windows.Forms.CheckBox
    Friend WithEvents chkTrimArtistFromTitle As System.Windows.Forms.CheckBox
    Friend WithEvents chkTrimArtistFromFileName As System.Windows.Forms.CheckBox
    Friend WithEvents chkTrimAlbumFromFileName As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkTrimExtra As System.Windows.Forms.CheckBox
End Class
