Imports System
Imports System.Threading.Thread
Imports System.Drawing
Imports System.IO.Directory
Imports FolderBrowserFilter.SpecialDirectories
Imports FolderBrowserFilter.FolderBrowserDialog

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnHelpAboutClose As System.Windows.Forms.Button
    Friend WithEvents GrpAbout As System.Windows.Forms.GroupBox
    Friend WithEvents LinkLabelVisitHomePage As System.Windows.Forms.LinkLabel
    Friend WithEvents lblProductVersion As System.Windows.Forms.Label
    Friend WithEvents lblCopyRight As System.Windows.Forms.Label
    Friend WithEvents lblProductEdition As System.Windows.Forms.Label
    Friend WithEvents lblProductName As System.Windows.Forms.Label
    Friend WithEvents lblLicensedTo As System.Windows.Forms.Label
    Friend WithEvents LinkLabelProductUpdate As System.Windows.Forms.LinkLabel
    Friend WithEvents lblBuildDate As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialogUnlockFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents LblEvaluationDaysRemaining As System.Windows.Forms.Label
    Friend WithEvents btnHelpAboutEULA As System.Windows.Forms.Button
    Friend WithEvents LinkLabelSendEmailToSupport As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelVisitCompanyPage As System.Windows.Forms.LinkLabel
    Friend WithEvents btnDonate As System.Windows.Forms.Button
    Friend WithEvents LinkLabelSendEmailComments As System.Windows.Forms.LinkLabel
    Friend WithEvents btnHelpAboutCredits As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
        Me.GrpAbout = New System.Windows.Forms.GroupBox()
        Me.btnDonate = New System.Windows.Forms.Button()
        Me.btnHelpAboutCredits = New System.Windows.Forms.Button()
        Me.LinkLabelVisitCompanyPage = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelSendEmailToSupport = New System.Windows.Forms.LinkLabel()
        Me.lblBuildDate = New System.Windows.Forms.Label()
        Me.LinkLabelProductUpdate = New System.Windows.Forms.LinkLabel()
        Me.btnHelpAboutEULA = New System.Windows.Forms.Button()
        Me.LinkLabelVisitHomePage = New System.Windows.Forms.LinkLabel()
        Me.btnHelpAboutClose = New System.Windows.Forms.Button()
        Me.lblProductVersion = New System.Windows.Forms.Label()
        Me.LblEvaluationDaysRemaining = New System.Windows.Forms.Label()
        Me.lblCopyRight = New System.Windows.Forms.Label()
        Me.lblProductEdition = New System.Windows.Forms.Label()
        Me.lblProductName = New System.Windows.Forms.Label()
        Me.lblLicensedTo = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.OpenFileDialogUnlockFile = New System.Windows.Forms.OpenFileDialog()
        Me.LinkLabelSendEmailComments = New System.Windows.Forms.LinkLabel()
        Me.GrpAbout.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GrpAbout
        '
        Me.GrpAbout.Controls.Add(Me.btnDonate)
        Me.GrpAbout.Controls.Add(Me.btnHelpAboutCredits)
        Me.GrpAbout.Controls.Add(Me.LinkLabelVisitCompanyPage)
        Me.GrpAbout.Controls.Add(Me.LinkLabelSendEmailToSupport)
        Me.GrpAbout.Controls.Add(Me.lblBuildDate)
        Me.GrpAbout.Controls.Add(Me.LinkLabelProductUpdate)
        Me.GrpAbout.Controls.Add(Me.btnHelpAboutEULA)
        Me.GrpAbout.Controls.Add(Me.LinkLabelSendEmailComments)
        Me.GrpAbout.Controls.Add(Me.LinkLabelVisitHomePage)
        Me.GrpAbout.Controls.Add(Me.btnHelpAboutClose)
        Me.GrpAbout.Controls.Add(Me.lblProductVersion)
        Me.GrpAbout.Controls.Add(Me.LblEvaluationDaysRemaining)
        Me.GrpAbout.Controls.Add(Me.lblCopyRight)
        Me.GrpAbout.Controls.Add(Me.lblProductEdition)
        Me.GrpAbout.Controls.Add(Me.lblProductName)
        Me.GrpAbout.Controls.Add(Me.lblLicensedTo)
        Me.GrpAbout.Controls.Add(Me.PictureBox1)
        Me.GrpAbout.Location = New System.Drawing.Point(6, 2)
        Me.GrpAbout.Name = "GrpAbout"
        Me.GrpAbout.Size = New System.Drawing.Size(392, 344)
        Me.GrpAbout.TabIndex = 1
        Me.GrpAbout.TabStop = False
        '
        'btnDonate
        '
        Me.btnDonate.BackColor = System.Drawing.Color.Silver
        Me.btnDonate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDonate.Location = New System.Drawing.Point(154, 302)
        Me.btnDonate.Name = "btnDonate"
        Me.btnDonate.Size = New System.Drawing.Size(79, 25)
        Me.btnDonate.TabIndex = 6
        Me.btnDonate.Tag = "Closes this dialog"
        Me.btnDonate.Text = "Donate"
        Me.btnDonate.UseVisualStyleBackColor = False
        '
        'btnHelpAboutCredits
        '
        Me.btnHelpAboutCredits.BackColor = System.Drawing.Color.LightBlue
        Me.btnHelpAboutCredits.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelpAboutCredits.Location = New System.Drawing.Point(231, 241)
        Me.btnHelpAboutCredits.Name = "btnHelpAboutCredits"
        Me.btnHelpAboutCredits.Size = New System.Drawing.Size(72, 25)
        Me.btnHelpAboutCredits.TabIndex = 5
        Me.btnHelpAboutCredits.Tag = "Closes this dialog"
        Me.btnHelpAboutCredits.Text = "Credits"
        Me.btnHelpAboutCredits.UseVisualStyleBackColor = False
        Me.btnHelpAboutCredits.Visible = False
        '
        'LinkLabelVisitCompanyPage
        '
        Me.LinkLabelVisitCompanyPage.Location = New System.Drawing.Point(16, 250)
        Me.LinkLabelVisitCompanyPage.Name = "LinkLabelVisitCompanyPage"
        Me.LinkLabelVisitCompanyPage.Size = New System.Drawing.Size(110, 16)
        Me.LinkLabelVisitCompanyPage.TabIndex = 4
        Me.LinkLabelVisitCompanyPage.TabStop = True
        Me.LinkLabelVisitCompanyPage.Tag = "ORG: Visit Company Website"
        Me.LinkLabelVisitCompanyPage.Text = "About the Developer"
        Me.LinkLabelVisitCompanyPage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LinkLabelVisitCompanyPage.Visible = False
        '
        'LinkLabelSendEmailToSupport
        '
        Me.LinkLabelSendEmailToSupport.Location = New System.Drawing.Point(186, 74)
        Me.LinkLabelSendEmailToSupport.Name = "LinkLabelSendEmailToSupport"
        Me.LinkLabelSendEmailToSupport.Size = New System.Drawing.Size(157, 16)
        Me.LinkLabelSendEmailToSupport.TabIndex = 1
        Me.LinkLabelSendEmailToSupport.TabStop = True
        Me.LinkLabelSendEmailToSupport.Text = "Click here to Report a Problem"
        Me.LinkLabelSendEmailToSupport.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBuildDate
        '
        Me.lblBuildDate.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBuildDate.Location = New System.Drawing.Point(158, 206)
        Me.lblBuildDate.Name = "lblBuildDate"
        Me.lblBuildDate.Size = New System.Drawing.Size(224, 16)
        Me.lblBuildDate.TabIndex = 16
        Me.lblBuildDate.Text = "Build Date:"
        Me.lblBuildDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LinkLabelProductUpdate
        '
        Me.LinkLabelProductUpdate.Location = New System.Drawing.Point(187, 102)
        Me.LinkLabelProductUpdate.Name = "LinkLabelProductUpdate"
        Me.LinkLabelProductUpdate.Size = New System.Drawing.Size(160, 16)
        Me.LinkLabelProductUpdate.TabIndex = 3
        Me.LinkLabelProductUpdate.TabStop = True
        Me.LinkLabelProductUpdate.Text = "Click here for Product Updates"
        Me.LinkLabelProductUpdate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnHelpAboutEULA
        '
        Me.btnHelpAboutEULA.BackColor = System.Drawing.Color.Silver
        Me.btnHelpAboutEULA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelpAboutEULA.Location = New System.Drawing.Point(243, 302)
        Me.btnHelpAboutEULA.Name = "btnHelpAboutEULA"
        Me.btnHelpAboutEULA.Size = New System.Drawing.Size(80, 25)
        Me.btnHelpAboutEULA.TabIndex = 7
        Me.btnHelpAboutEULA.Tag = "Read the Legal Disclaimer and End User License Agreement"
        Me.btnHelpAboutEULA.Text = "EULA"
        Me.btnHelpAboutEULA.UseVisualStyleBackColor = False
        '
        'LinkLabelVisitHomePage
        '
        Me.LinkLabelVisitHomePage.Location = New System.Drawing.Point(197, 155)
        Me.LinkLabelVisitHomePage.Name = "LinkLabelVisitHomePage"
        Me.LinkLabelVisitHomePage.Size = New System.Drawing.Size(139, 16)
        Me.LinkLabelVisitHomePage.TabIndex = 4
        Me.LinkLabelVisitHomePage.TabStop = True
        Me.LinkLabelVisitHomePage.Tag = "ORG LOCN: 148, 264"
        Me.LinkLabelVisitHomePage.Text = "Click here to Visit Website"
        Me.LinkLabelVisitHomePage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnHelpAboutClose
        '
        Me.btnHelpAboutClose.BackColor = System.Drawing.Color.Silver
        Me.btnHelpAboutClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelpAboutClose.Location = New System.Drawing.Point(65, 302)
        Me.btnHelpAboutClose.Name = "btnHelpAboutClose"
        Me.btnHelpAboutClose.Size = New System.Drawing.Size(79, 25)
        Me.btnHelpAboutClose.TabIndex = 5
        Me.btnHelpAboutClose.Tag = "Closes this dialog"
        Me.btnHelpAboutClose.Text = "Close"
        Me.btnHelpAboutClose.UseVisualStyleBackColor = False
        '
        'lblProductVersion
        '
        Me.lblProductVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductVersion.Location = New System.Drawing.Point(158, 185)
        Me.lblProductVersion.Name = "lblProductVersion"
        Me.lblProductVersion.Size = New System.Drawing.Size(224, 16)
        Me.lblProductVersion.TabIndex = 9
        Me.lblProductVersion.Text = "Version"
        Me.lblProductVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblEvaluationDaysRemaining
        '
        Me.LblEvaluationDaysRemaining.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblEvaluationDaysRemaining.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblEvaluationDaysRemaining.Location = New System.Drawing.Point(16, 272)
        Me.LblEvaluationDaysRemaining.Name = "LblEvaluationDaysRemaining"
        Me.LblEvaluationDaysRemaining.Size = New System.Drawing.Size(358, 16)
        Me.LblEvaluationDaysRemaining.TabIndex = 7
        Me.LblEvaluationDaysRemaining.Text = "This product is protected by International Copyright Laws"
        Me.LblEvaluationDaysRemaining.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblCopyRight
        '
        Me.lblCopyRight.Location = New System.Drawing.Point(6, 38)
        Me.lblCopyRight.Name = "lblCopyRight"
        Me.lblCopyRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyRight.Size = New System.Drawing.Size(378, 16)
        Me.lblCopyRight.TabIndex = 5
        Me.lblCopyRight.Text = "Copyright Date and Author"
        Me.lblCopyRight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblProductEdition
        '
        Me.lblProductEdition.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductEdition.Location = New System.Drawing.Point(7, 311)
        Me.lblProductEdition.Name = "lblProductEdition"
        Me.lblProductEdition.Size = New System.Drawing.Size(160, 24)
        Me.lblProductEdition.TabIndex = 4
        Me.lblProductEdition.Text = "Product Edition"
        Me.lblProductEdition.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblProductName
        '
        Me.lblProductName.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductName.Location = New System.Drawing.Point(5, 9)
        Me.lblProductName.Name = "lblProductName"
        Me.lblProductName.Size = New System.Drawing.Size(382, 28)
        Me.lblProductName.TabIndex = 3
        Me.lblProductName.Text = "Product Name"
        Me.lblProductName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLicensedTo
        '
        Me.lblLicensedTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicensedTo.Location = New System.Drawing.Point(8, 250)
        Me.lblLicensedTo.Name = "lblLicensedTo"
        Me.lblLicensedTo.Size = New System.Drawing.Size(374, 16)
        Me.lblLicensedTo.TabIndex = 1
        Me.lblLicensedTo.Text = "Registered To: "
        Me.lblLicensedTo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 63)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(144, 179)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'OpenFileDialogUnlockFile
        '
        Me.OpenFileDialogUnlockFile.Filter = "Unlock Files(Unlock.*)|Unlock.*"
        Me.OpenFileDialogUnlockFile.FilterIndex = 5
        '
        'LinkLabelSendEmailComments
        '
        Me.LinkLabelSendEmailComments.Location = New System.Drawing.Point(158, 129)
        Me.LinkLabelSendEmailComments.Name = "LinkLabelSendEmailComments"
        Me.LinkLabelSendEmailComments.Size = New System.Drawing.Size(216, 16)
        Me.LinkLabelSendEmailComments.TabIndex = 2
        Me.LinkLabelSendEmailComments.TabStop = True
        Me.LinkLabelSendEmailComments.Text = "Click here to Send Feedbck"
        Me.LinkLabelSendEmailComments.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmAbout
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(404, 352)
        Me.Controls.Add(Me.GrpAbout)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About"
        Me.GrpAbout.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
