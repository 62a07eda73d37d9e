<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOverRideTags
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
        Me.txtOldTagValue = New System.Windows.Forms.TextBox
        Me.txtNewTagValue = New System.Windows.Forms.TextBox
        Me.lblOldTagValue = New System.Windows.Forms.Label
        Me.lblNewTagValue = New System.Windows.Forms.Label
        Me.lblYearValue = New System.Windows.Forms.Label
        Me.txtYearValue = New System.Windows.Forms.TextBox
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.btnCopy = New System.Windows.Forms.Button
        Me.btnPaste = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pnlButtons.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtOldTagValue
        '
        Me.txtOldTagValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOldTagValue.Location = New System.Drawing.Point(123, 9)
        Me.txtOldTagValue.Name = "txtOldTagValue"
        Me.txtOldTagValue.ReadOnly = True
        Me.txtOldTagValue.Size = New System.Drawing.Size(391, 22)
        Me.txtOldTagValue.TabIndex = 0
        '
        'txtNewTagValue
        '
        Me.txtNewTagValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNewTagValue.Location = New System.Drawing.Point(123, 37)
        Me.txtNewTagValue.Name = "txtNewTagValue"
        Me.txtNewTagValue.Size = New System.Drawing.Size(391, 22)
        Me.txtNewTagValue.TabIndex = 1
        '
        'lblOldTagValue
        '
        Me.lblOldTagValue.AutoSize = True
        Me.lblOldTagValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOldTagValue.Location = New System.Drawing.Point(2, 12)
        Me.lblOldTagValue.Name = "lblOldTagValue"
        Me.lblOldTagValue.Size = New System.Drawing.Size(101, 16)
        Me.lblOldTagValue.TabIndex = 2
        Me.lblOldTagValue.Text = "Old Artist Name"
        '
        'lblNewTagValue
        '
        Me.lblNewTagValue.AutoSize = True
        Me.lblNewTagValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewTagValue.Location = New System.Drawing.Point(2, 40)
        Me.lblNewTagValue.Name = "lblNewTagValue"
        Me.lblNewTagValue.Size = New System.Drawing.Size(107, 16)
        Me.lblNewTagValue.TabIndex = 3
        Me.lblNewTagValue.Text = "New Artist Name"
        '
        'lblYearValue
        '
        Me.lblYearValue.AutoSize = True
        Me.lblYearValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblYearValue.Location = New System.Drawing.Point(80, 68)
        Me.lblYearValue.Name = "lblYearValue"
        Me.lblYearValue.Size = New System.Drawing.Size(37, 16)
        Me.lblYearValue.TabIndex = 6
        Me.lblYearValue.Text = "Year"
        Me.lblYearValue.Visible = False
        '
        'txtYearValue
        '
        Me.txtYearValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtYearValue.Location = New System.Drawing.Point(123, 65)
        Me.txtYearValue.Name = "txtYearValue"
        Me.txtYearValue.Size = New System.Drawing.Size(39, 22)
        Me.txtYearValue.TabIndex = 7
        Me.txtYearValue.Visible = False
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.Silver
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.Location = New System.Drawing.Point(3, 3)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(88, 26)
        Me.btnSave.TabIndex = 20
        Me.btnSave.Tag = ""
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.Silver
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(109, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 26)
        Me.btnCancel.TabIndex = 21
        Me.btnCancel.Tag = ""
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnSave)
        Me.pnlButtons.Controls.Add(Me.btnCancel)
        Me.pnlButtons.Location = New System.Drawing.Point(191, 65)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(200, 31)
        Me.pnlButtons.TabIndex = 22
        '
        'btnCopy
        '
        Me.btnCopy.BackColor = System.Drawing.Color.Silver
        Me.btnCopy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCopy.Location = New System.Drawing.Point(3, 3)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(57, 26)
        Me.btnCopy.TabIndex = 23
        Me.btnCopy.Tag = ""
        Me.btnCopy.Text = "Copy"
        Me.btnCopy.UseVisualStyleBackColor = False
        '
        'btnPaste
        '
        Me.btnPaste.BackColor = System.Drawing.Color.Silver
        Me.btnPaste.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPaste.Location = New System.Drawing.Point(4, 35)
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Size = New System.Drawing.Size(56, 26)
        Me.btnPaste.TabIndex = 26
        Me.btnPaste.Tag = ""
        Me.btnPaste.Text = "Paste"
        Me.btnPaste.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnCopy)
        Me.Panel1.Controls.Add(Me.btnPaste)
        Me.Panel1.Location = New System.Drawing.Point(519, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(63, 62)
        Me.Panel1.TabIndex = 27
        '
        'frmOverRideTags
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(585, 103)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.txtYearValue)
        Me.Controls.Add(Me.lblYearValue)
        Me.Controls.Add(Me.lblNewTagValue)
        Me.Controls.Add(Me.lblOldTagValue)
        Me.Controls.Add(Me.txtNewTagValue)
        Me.Controls.Add(Me.txtOldTagValue)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Name = "frmOverRideTags"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Change Tags"
        Me.TopMost = True
        Me.pnlButtons.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtOldTagValue As System.Windows.Forms.TextBox
    Friend WithEvents txtNewTagValue As System.Windows.Forms.TextBox
    Friend WithEvents lblOldTagValue As System.Windows.Forms.Label
    Friend WithEvents lblNewTagValue As System.Windows.Forms.Label
    Friend WithEvents lblYearValue As System.Windows.Forms.Label
    Friend WithEvents txtYearValue As System.Windows.Forms.TextBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents btnPaste As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
