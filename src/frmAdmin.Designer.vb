<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdmin
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Workspace")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Send Error Logs")
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("About")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdmin))
        Me.pnlAdjust2 = New System.Windows.Forms.Panel()
        Me.pnlAdjust = New System.Windows.Forms.Panel()
        Me.pnlDefault = New System.Windows.Forms.Panel()
        Me.lblUnderConstruction = New System.Windows.Forms.Label()
        Me.tvwSettings = New System.Windows.Forms.TreeView()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.pnlWorkspace = New System.Windows.Forms.Panel()
        Me.grpClip = New System.Windows.Forms.GroupBox()
        Me.btnClipWorkspace = New System.Windows.Forms.Button()
        Me.txtClipWorkspace = New System.Windows.Forms.TextBox()
        Me.lblWorkspace = New System.Windows.Forms.Label()
        Me.grpMN = New System.Windows.Forms.GroupBox()
        Me.btnWorkspaceLocation = New System.Windows.Forms.Button()
        Me.txtMNWorkspace = New System.Windows.Forms.TextBox()
        Me.lblLandcov = New System.Windows.Forms.Label()
        Me.dlgWorkspace = New System.Windows.Forms.FolderBrowserDialog()
        Me.pnlAppAbout = New System.Windows.Forms.Panel()
        Me.grpAbout = New System.Windows.Forms.GroupBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblProjWorkspace = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.pnlEmail = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnFolderPath = New System.Windows.Forms.Button()
        Me.btnZip = New System.Windows.Forms.Button()
        Me.txtZipPath = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grpEmail = New System.Windows.Forms.GroupBox()
        Me.btnEmailLog = New System.Windows.Forms.Button()
        Me.txtFromEmail = New System.Windows.Forms.TextBox()
        Me.lblFromEmail = New System.Windows.Forms.Label()
        Me.dlgZipSpace = New System.Windows.Forms.FolderBrowserDialog()
        Me.pnlDefault.SuspendLayout()
        Me.pnlWorkspace.SuspendLayout()
        Me.grpClip.SuspendLayout()
        Me.grpMN.SuspendLayout()
        Me.pnlAppAbout.SuspendLayout()
        Me.grpAbout.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlEmail.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpEmail.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlAdjust2
        '
        Me.pnlAdjust2.Location = New System.Drawing.Point(627, 3)
        Me.pnlAdjust2.Name = "pnlAdjust2"
        Me.pnlAdjust2.Size = New System.Drawing.Size(4, 100)
        Me.pnlAdjust2.TabIndex = 62
        '
        'pnlAdjust
        '
        Me.pnlAdjust.Location = New System.Drawing.Point(349, 324)
        Me.pnlAdjust.Name = "pnlAdjust"
        Me.pnlAdjust.Size = New System.Drawing.Size(279, 6)
        Me.pnlAdjust.TabIndex = 61
        '
        'pnlDefault
        '
        Me.pnlDefault.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDefault.Controls.Add(Me.lblUnderConstruction)
        Me.pnlDefault.Location = New System.Drawing.Point(156, 3)
        Me.pnlDefault.Name = "pnlDefault"
        Me.pnlDefault.Size = New System.Drawing.Size(472, 284)
        Me.pnlDefault.TabIndex = 59
        '
        'lblUnderConstruction
        '
        Me.lblUnderConstruction.BackColor = System.Drawing.Color.White
        Me.lblUnderConstruction.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblUnderConstruction.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnderConstruction.ForeColor = System.Drawing.Color.Red
        Me.lblUnderConstruction.Location = New System.Drawing.Point(54, 137)
        Me.lblUnderConstruction.Name = "lblUnderConstruction"
        Me.lblUnderConstruction.Size = New System.Drawing.Size(321, 30)
        Me.lblUnderConstruction.TabIndex = 0
        Me.lblUnderConstruction.Text = "Template Panel"
        Me.lblUnderConstruction.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tvwSettings
        '
        Me.tvwSettings.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tvwSettings.HideSelection = False
        Me.tvwSettings.Location = New System.Drawing.Point(3, 3)
        Me.tvwSettings.Name = "tvwSettings"
        TreeNode1.Name = "tvnWorkspace"
        TreeNode1.Text = "Workspace"
        TreeNode2.Name = "tvnLogs"
        TreeNode2.Text = "Send Error Logs"
        TreeNode3.Name = "tvnAbout"
        TreeNode3.Text = "About"
        Me.tvwSettings.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2, TreeNode3})
        Me.tvwSettings.Size = New System.Drawing.Size(150, 284)
        Me.tvwSettings.TabIndex = 58
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(444, 293)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(89, 30)
        Me.btnApply.TabIndex = 56
        Me.btnApply.Text = "&Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(539, 293)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(89, 30)
        Me.btnCancel.TabIndex = 57
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(349, 293)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(89, 30)
        Me.btnOK.TabIndex = 55
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'pnlWorkspace
        '
        Me.pnlWorkspace.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlWorkspace.Controls.Add(Me.grpClip)
        Me.pnlWorkspace.Controls.Add(Me.grpMN)
        Me.pnlWorkspace.Location = New System.Drawing.Point(45, 387)
        Me.pnlWorkspace.Name = "pnlWorkspace"
        Me.pnlWorkspace.Size = New System.Drawing.Size(472, 284)
        Me.pnlWorkspace.TabIndex = 67
        '
        'grpClip
        '
        Me.grpClip.Controls.Add(Me.btnClipWorkspace)
        Me.grpClip.Controls.Add(Me.txtClipWorkspace)
        Me.grpClip.Controls.Add(Me.lblWorkspace)
        Me.grpClip.Location = New System.Drawing.Point(3, 71)
        Me.grpClip.Name = "grpClip"
        Me.grpClip.Size = New System.Drawing.Size(464, 60)
        Me.grpClip.TabIndex = 32
        Me.grpClip.TabStop = False
        Me.grpClip.Text = "Project Template Workspace"
        '
        'btnClipWorkspace
        '
        Me.btnClipWorkspace.Image = My.Resources.Resources.floppy
        Me.btnClipWorkspace.Location = New System.Drawing.Point(436, 21)
        Me.btnClipWorkspace.Name = "btnClipWorkspace"
        Me.btnClipWorkspace.Size = New System.Drawing.Size(22, 22)
        Me.btnClipWorkspace.TabIndex = 24
        Me.btnClipWorkspace.UseVisualStyleBackColor = True
        '
        'txtClipWorkspace
        '
        Me.txtClipWorkspace.BackColor = System.Drawing.SystemColors.Window
        Me.txtClipWorkspace.Location = New System.Drawing.Point(86, 22)
        Me.txtClipWorkspace.Name = "txtClipWorkspace"
        Me.txtClipWorkspace.ReadOnly = True
        Me.txtClipWorkspace.Size = New System.Drawing.Size(336, 20)
        Me.txtClipWorkspace.TabIndex = 23
        '
        'lblWorkspace
        '
        Me.lblWorkspace.AutoSize = True
        Me.lblWorkspace.Location = New System.Drawing.Point(6, 25)
        Me.lblWorkspace.Name = "lblWorkspace"
        Me.lblWorkspace.Size = New System.Drawing.Size(65, 13)
        Me.lblWorkspace.TabIndex = 22
        Me.lblWorkspace.Text = "Workspace:"
        '
        'grpMN
        '
        Me.grpMN.Controls.Add(Me.btnWorkspaceLocation)
        Me.grpMN.Controls.Add(Me.txtMNWorkspace)
        Me.grpMN.Controls.Add(Me.lblLandcov)
        Me.grpMN.Location = New System.Drawing.Point(3, 5)
        Me.grpMN.Name = "grpMN"
        Me.grpMN.Size = New System.Drawing.Size(464, 60)
        Me.grpMN.TabIndex = 31
        Me.grpMN.TabStop = False
        Me.grpMN.Text = "MN Statewide Base Data"
        '
        'btnWorkspaceLocation
        '
        Me.btnWorkspaceLocation.Image = My.Resources.Resources.floppy
        Me.btnWorkspaceLocation.Location = New System.Drawing.Point(436, 21)
        Me.btnWorkspaceLocation.Name = "btnWorkspaceLocation"
        Me.btnWorkspaceLocation.Size = New System.Drawing.Size(22, 22)
        Me.btnWorkspaceLocation.TabIndex = 24
        Me.btnWorkspaceLocation.UseVisualStyleBackColor = True
        '
        'txtMNWorkspace
        '
        Me.txtMNWorkspace.BackColor = System.Drawing.SystemColors.Window
        Me.txtMNWorkspace.Location = New System.Drawing.Point(86, 22)
        Me.txtMNWorkspace.Name = "txtMNWorkspace"
        Me.txtMNWorkspace.ReadOnly = True
        Me.txtMNWorkspace.Size = New System.Drawing.Size(336, 20)
        Me.txtMNWorkspace.TabIndex = 23
        '
        'lblLandcov
        '
        Me.lblLandcov.AutoSize = True
        Me.lblLandcov.Location = New System.Drawing.Point(6, 25)
        Me.lblLandcov.Name = "lblLandcov"
        Me.lblLandcov.Size = New System.Drawing.Size(74, 13)
        Me.lblLandcov.TabIndex = 22
        Me.lblLandcov.Text = "Geodatabase:"
        '
        'pnlAppAbout
        '
        Me.pnlAppAbout.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlAppAbout.Controls.Add(Me.grpAbout)
        Me.pnlAppAbout.Location = New System.Drawing.Point(10, 506)
        Me.pnlAppAbout.Name = "pnlAppAbout"
        Me.pnlAppAbout.Size = New System.Drawing.Size(472, 284)
        Me.pnlAppAbout.TabIndex = 74
        '
        'grpAbout
        '
        Me.grpAbout.Controls.Add(Me.PictureBox4)
        Me.grpAbout.Controls.Add(Me.PictureBox3)
        Me.grpAbout.Controls.Add(Me.PictureBox2)
        Me.grpAbout.Controls.Add(Me.PictureBox1)
        Me.grpAbout.Controls.Add(Me.lblProjWorkspace)
        Me.grpAbout.Location = New System.Drawing.Point(3, 3)
        Me.grpAbout.Name = "grpAbout"
        Me.grpAbout.Size = New System.Drawing.Size(462, 274)
        Me.grpAbout.TabIndex = 3
        Me.grpAbout.TabStop = False
        Me.grpAbout.Text = "About PTMApp"
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = My.Resources.Resources.ZENLELIN_smaller
        Me.PictureBox4.Location = New System.Drawing.Point(16, 64)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(225, 35)
        Me.PictureBox4.TabIndex = 28
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = My.Resources.Resources.MIREBEX_ShortHori
        Me.PictureBox3.Location = New System.Drawing.Point(31, 134)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(178, 72)
        Me.PictureBox3.TabIndex = 27
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.CleanWater
        Me.PictureBox2.Location = New System.Drawing.Point(362, 64)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(91, 171)
        Me.PictureBox2.TabIndex = 26
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.DORDELIN
        Me.PictureBox1.Location = New System.Drawing.Point(251, 64)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(101, 171)
        Me.PictureBox1.TabIndex = 25
        Me.PictureBox1.TabStop = False
        '
        'lblProjWorkspace
        '
        Me.lblProjWorkspace.AutoSize = True
        Me.lblProjWorkspace.Location = New System.Drawing.Point(22, 32)
        Me.lblProjWorkspace.Name = "lblProjWorkspace"
        Me.lblProjWorkspace.Size = New System.Drawing.Size(130, 13)
        Me.lblProjWorkspace.TabIndex = 13
        Me.lblProjWorkspace.Text = "PTMApp Project Partners:"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'pnlEmail
        '
        Me.pnlEmail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlEmail.Controls.Add(Me.GroupBox1)
        Me.pnlEmail.Controls.Add(Me.grpEmail)
        Me.pnlEmail.Location = New System.Drawing.Point(126, 354)
        Me.pnlEmail.Name = "pnlEmail"
        Me.pnlEmail.Size = New System.Drawing.Size(472, 284)
        Me.pnlEmail.TabIndex = 75
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnFolderPath)
        Me.GroupBox1.Controls.Add(Me.btnZip)
        Me.GroupBox1.Controls.Add(Me.txtZipPath)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 129)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(464, 116)
        Me.GroupBox1.TabIndex = 33
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Zip Log Files (if email is not available)"
        '
        'btnFolderPath
        '
        Me.btnFolderPath.Image = My.Resources.Resources.Folder16
        Me.btnFolderPath.Location = New System.Drawing.Point(417, 27)
        Me.btnFolderPath.Name = "btnFolderPath"
        Me.btnFolderPath.Size = New System.Drawing.Size(25, 25)
        Me.btnFolderPath.TabIndex = 57
        Me.btnFolderPath.UseVisualStyleBackColor = True
        '
        'btnZip
        '
        Me.btnZip.Location = New System.Drawing.Point(311, 68)
        Me.btnZip.Name = "btnZip"
        Me.btnZip.Size = New System.Drawing.Size(130, 30)
        Me.btnZip.TabIndex = 56
        Me.btnZip.Text = "Create &Zip File"
        Me.btnZip.UseVisualStyleBackColor = True
        '
        'txtZipPath
        '
        Me.txtZipPath.Location = New System.Drawing.Point(83, 30)
        Me.txtZipPath.Name = "txtZipPath"
        Me.txtZipPath.Size = New System.Drawing.Size(329, 20)
        Me.txtZipPath.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Folder Path:"
        '
        'grpEmail
        '
        Me.grpEmail.Controls.Add(Me.btnEmailLog)
        Me.grpEmail.Controls.Add(Me.txtFromEmail)
        Me.grpEmail.Controls.Add(Me.lblFromEmail)
        Me.grpEmail.Location = New System.Drawing.Point(3, 4)
        Me.grpEmail.Name = "grpEmail"
        Me.grpEmail.Size = New System.Drawing.Size(464, 116)
        Me.grpEmail.TabIndex = 32
        Me.grpEmail.TabStop = False
        Me.grpEmail.Text = "Email Log"
        '
        'btnEmailLog
        '
        Me.btnEmailLog.Location = New System.Drawing.Point(311, 68)
        Me.btnEmailLog.Name = "btnEmailLog"
        Me.btnEmailLog.Size = New System.Drawing.Size(130, 30)
        Me.btnEmailLog.TabIndex = 56
        Me.btnEmailLog.Text = "&Send"
        Me.btnEmailLog.UseVisualStyleBackColor = True
        '
        'txtFromEmail
        '
        Me.txtFromEmail.Location = New System.Drawing.Point(70, 30)
        Me.txtFromEmail.Name = "txtFromEmail"
        Me.txtFromEmail.Size = New System.Drawing.Size(371, 20)
        Me.txtFromEmail.TabIndex = 3
        '
        'lblFromEmail
        '
        Me.lblFromEmail.AutoSize = True
        Me.lblFromEmail.Location = New System.Drawing.Point(13, 33)
        Me.lblFromEmail.Name = "lblFromEmail"
        Me.lblFromEmail.Size = New System.Drawing.Size(51, 13)
        Me.lblFromEmail.TabIndex = 0
        Me.lblFromEmail.Text = "To Email:"
        '
        'frmAdmin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(633, 798)
        Me.Controls.Add(Me.pnlEmail)
        Me.Controls.Add(Me.pnlWorkspace)
        Me.Controls.Add(Me.pnlAppAbout)
        Me.Controls.Add(Me.pnlAdjust2)
        Me.Controls.Add(Me.pnlAdjust)
        Me.Controls.Add(Me.pnlDefault)
        Me.Controls.Add(Me.tvwSettings)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAdmin"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PTMApp - Settings"
        Me.pnlDefault.ResumeLayout(False)
        Me.pnlWorkspace.ResumeLayout(False)
        Me.grpClip.ResumeLayout(False)
        Me.grpClip.PerformLayout()
        Me.grpMN.ResumeLayout(False)
        Me.grpMN.PerformLayout()
        Me.pnlAppAbout.ResumeLayout(False)
        Me.grpAbout.ResumeLayout(False)
        Me.grpAbout.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlEmail.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpEmail.ResumeLayout(False)
        Me.grpEmail.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlAdjust2 As System.Windows.Forms.Panel
    Friend WithEvents pnlAdjust As System.Windows.Forms.Panel
    Friend WithEvents pnlDefault As System.Windows.Forms.Panel
    Friend WithEvents lblUnderConstruction As System.Windows.Forms.Label
    Friend WithEvents tvwSettings As System.Windows.Forms.TreeView
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents pnlWorkspace As System.Windows.Forms.Panel
    Friend WithEvents grpMN As System.Windows.Forms.GroupBox
    Friend WithEvents lblLandcov As System.Windows.Forms.Label
    Friend WithEvents txtMNWorkspace As System.Windows.Forms.TextBox
    Friend WithEvents btnWorkspaceLocation As System.Windows.Forms.Button
    Friend WithEvents dlgWorkspace As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents grpClip As System.Windows.Forms.GroupBox
    Friend WithEvents btnClipWorkspace As System.Windows.Forms.Button
    Friend WithEvents txtClipWorkspace As System.Windows.Forms.TextBox
    Friend WithEvents lblWorkspace As System.Windows.Forms.Label
    Friend WithEvents pnlAppAbout As System.Windows.Forms.Panel
    Friend WithEvents grpAbout As System.Windows.Forms.GroupBox
    Friend WithEvents lblProjWorkspace As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlEmail As System.Windows.Forms.Panel
    Friend WithEvents grpEmail As System.Windows.Forms.GroupBox
    Friend WithEvents txtFromEmail As System.Windows.Forms.TextBox
    Friend WithEvents lblFromEmail As System.Windows.Forms.Label
    Friend WithEvents btnEmailLog As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnFolderPath As System.Windows.Forms.Button
    Friend WithEvents btnZip As System.Windows.Forms.Button
    Friend WithEvents txtZipPath As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dlgZipSpace As System.Windows.Forms.FolderBrowserDialog
End Class
