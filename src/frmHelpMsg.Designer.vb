<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmHelpMsg
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.btnHelpPDF = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblPTMAEmail = New System.Windows.Forms.LinkLabel()
        Me.btnErrorSub = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnHelpPDF
        '
        Me.btnHelpPDF.Location = New System.Drawing.Point(29, 90)
        Me.btnHelpPDF.Name = "btnHelpPDF"
        Me.btnHelpPDF.Size = New System.Drawing.Size(141, 45)
        Me.btnHelpPDF.TabIndex = 0
        Me.btnHelpPDF.Text = "PTMApp User Guide"
        Me.btnHelpPDF.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(26, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(228, 66)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "For technical help or problems with PTMApp Desktop or PTMApp web email:"
        '
        'lblPTMAEmail
        '
        Me.lblPTMAEmail.AutoSize = True
        Me.lblPTMAEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPTMAEmail.Location = New System.Drawing.Point(68, 54)
        Me.lblPTMAEmail.Name = "lblPTMAEmail"
        Me.lblPTMAEmail.Size = New System.Drawing.Size(142, 17)
        Me.lblPTMAEmail.TabIndex = 7
        Me.lblPTMAEmail.TabStop = True
        Me.lblPTMAEmail.Text = "helpdesk@support.example"
        '
        'btnErrorSub
        '
        Me.btnErrorSub.Location = New System.Drawing.Point(189, 90)
        Me.btnErrorSub.Name = "btnErrorSub"
        Me.btnErrorSub.Size = New System.Drawing.Size(141, 45)
        Me.btnErrorSub.TabIndex = 8
        Me.btnErrorSub.Text = "PTMApp Error Submission"
        Me.btnErrorSub.UseVisualStyleBackColor = True
        '
        'frmHelpMsg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(357, 154)
        Me.Controls.Add(Me.btnErrorSub)
        Me.Controls.Add(Me.lblPTMAEmail)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnHelpPDF)
        Me.MaximizeBox = False
        Me.Name = "frmHelpMsg"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PTMApp Desktop User Guide"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnHelpPDF As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblPTMAEmail As System.Windows.Forms.LinkLabel
    Friend WithEvents btnErrorSub As System.Windows.Forms.Button
End Class
