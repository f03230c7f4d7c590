<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLic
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLic))
        Me.grpLic = New System.Windows.Forms.GroupBox()
        Me.txtExpire = New System.Windows.Forms.TextBox()
        Me.txtStatus = New System.Windows.Forms.TextBox()
        Me.lblExpire = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.txtActivate = New System.Windows.Forms.TextBox()
        Me.btnActivate = New System.Windows.Forms.Button()
        Me.grpLic.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpLic
        '
        Me.grpLic.Controls.Add(Me.txtExpire)
        Me.grpLic.Controls.Add(Me.txtStatus)
        Me.grpLic.Controls.Add(Me.lblExpire)
        Me.grpLic.Controls.Add(Me.lblStatus)
        Me.grpLic.Location = New System.Drawing.Point(12, 12)
        Me.grpLic.Name = "grpLic"
        Me.grpLic.Size = New System.Drawing.Size(314, 88)
        Me.grpLic.TabIndex = 1
        Me.grpLic.TabStop = False
        Me.grpLic.Text = "Registration"
        '
        'txtExpire
        '
        Me.txtExpire.BackColor = System.Drawing.SystemColors.Window
        Me.txtExpire.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtExpire.Location = New System.Drawing.Point(124, 54)
        Me.txtExpire.Name = "txtExpire"
        Me.txtExpire.ReadOnly = True
        Me.txtExpire.Size = New System.Drawing.Size(184, 20)
        Me.txtExpire.TabIndex = 2
        '
        'txtStatus
        '
        Me.txtStatus.BackColor = System.Drawing.SystemColors.Window
        Me.txtStatus.Location = New System.Drawing.Point(124, 23)
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.ReadOnly = True
        Me.txtStatus.Size = New System.Drawing.Size(184, 20)
        Me.txtStatus.TabIndex = 1
        '
        'lblExpire
        '
        Me.lblExpire.BackColor = System.Drawing.Color.Gray
        Me.lblExpire.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblExpire.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExpire.ForeColor = System.Drawing.Color.White
        Me.lblExpire.Location = New System.Drawing.Point(10, 54)
        Me.lblExpire.Name = "lblExpire"
        Me.lblExpire.Size = New System.Drawing.Size(108, 20)
        Me.lblExpire.TabIndex = 0
        Me.lblExpire.Text = "Expiration Date:"
        Me.lblExpire.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.Gray
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.Color.White
        Me.lblStatus.Location = New System.Drawing.Point(10, 23)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(108, 20)
        Me.lblStatus.TabIndex = 0
        Me.lblStatus.Text = "Status:"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtActivate
        '
        Me.txtActivate.Location = New System.Drawing.Point(12, 120)
        Me.txtActivate.Name = "txtActivate"
        Me.txtActivate.Size = New System.Drawing.Size(314, 20)
        Me.txtActivate.TabIndex = 3
        '
        'btnActivate
        '
        Me.btnActivate.Location = New System.Drawing.Point(12, 146)
        Me.btnActivate.Name = "btnActivate"
        Me.btnActivate.Size = New System.Drawing.Size(314, 32)
        Me.btnActivate.TabIndex = 4
        Me.btnActivate.Text = "&Register"
        Me.btnActivate.UseVisualStyleBackColor = True
        '
        'frmLic
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(338, 190)
        Me.Controls.Add(Me.txtActivate)
        Me.Controls.Add(Me.btnActivate)
        Me.Controls.Add(Me.grpLic)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLic"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PTMApp Registration"
        Me.grpLic.ResumeLayout(False)
        Me.grpLic.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents grpLic As System.Windows.Forms.GroupBox
    Friend WithEvents txtExpire As System.Windows.Forms.TextBox
    Friend WithEvents txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents lblExpire As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents txtActivate As System.Windows.Forms.TextBox
    Friend WithEvents btnActivate As System.Windows.Forms.Button
End Class
