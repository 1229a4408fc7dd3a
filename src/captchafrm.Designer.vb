<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class captchafrm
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
        Me.lblCaptchaInfo = New System.Windows.Forms.Label()
        Me.pb_Captcha = New System.Windows.Forms.PictureBox()
        Me.txtCaptchaAnswer = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.pb_Captcha, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCaptchaInfo
        '
        Me.lblCaptchaInfo.AutoSize = True
        Me.lblCaptchaInfo.Location = New System.Drawing.Point(12, 12)
        Me.lblCaptchaInfo.Name = "lblCaptchaInfo"
        Me.lblCaptchaInfo.Size = New System.Drawing.Size(230, 13)
        Me.lblCaptchaInfo.TabIndex = 0
        Me.lblCaptchaInfo.Text = "Please type the characters shown below:"
        '
        'pb_Captcha
        '
        Me.pb_Captcha.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pb_Captcha.Location = New System.Drawing.Point(15, 32)
        Me.pb_Captcha.Name = "pb_Captcha"
        Me.pb_Captcha.Size = New System.Drawing.Size(260, 60)
        Me.pb_Captcha.TabIndex = 1
        Me.pb_Captcha.TabStop = False
        '
        'txtCaptchaAnswer
        '
        Me.txtCaptchaAnswer.Location = New System.Drawing.Point(15, 100)
        Me.txtCaptchaAnswer.MaxLength = 30
        Me.txtCaptchaAnswer.Name = "txtCaptchaAnswer"
        Me.txtCaptchaAnswer.Size = New System.Drawing.Size(260, 20)
        Me.txtCaptchaAnswer.TabIndex = 2
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(146, 130)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(63, 27)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(212, 130)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(63, 27)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'captchafrm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(290, 170)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtCaptchaAnswer)
        Me.Controls.Add(Me.pb_Captcha)
        Me.Controls.Add(Me.lblCaptchaInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "captchafrm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Verification"
        Me.TopMost = True
        CType(Me.pb_Captcha, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCaptchaInfo As System.Windows.Forms.Label
    Friend WithEvents pb_Captcha As System.Windows.Forms.PictureBox
    Friend WithEvents txtCaptchaAnswer As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
