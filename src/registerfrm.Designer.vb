<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class registerfrm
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
        Me.CreateAccountPanel = New System.Windows.Forms.Panel()
        Me.ResetPasswordPanel = New System.Windows.Forms.Panel()
        Me.NewPasswordPanel = New System.Windows.Forms.Panel()
        Me.lblCreateInfo = New System.Windows.Forms.Label()
        Me.lblNickname = New System.Windows.Forms.Label()
        Me.txtNickname = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.lblPasswordVerify = New System.Windows.Forms.Label()
        Me.txtPasswordVerify = New System.Windows.Forms.TextBox()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.lblSecretQuestionCreate = New System.Windows.Forms.Label()
        Me.txtSecretQuestion = New System.Windows.Forms.TextBox()
        Me.lblSecretAnswerCreate = New System.Windows.Forms.Label()
        Me.txtSecretAnswer = New System.Windows.Forms.TextBox()
        Me.lblSecretInfo = New System.Windows.Forms.Label()
        Me.btnRegister = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblResetInfo = New System.Windows.Forms.Label()
        Me.lblResetEmail = New System.Windows.Forms.Label()
        Me.txtResetEmail = New System.Windows.Forms.TextBox()
        Me.btnSendResetRequest = New System.Windows.Forms.Button()
        Me.lblVerificationCode = New System.Windows.Forms.Label()
        Me.txtVerificationCode = New System.Windows.Forms.TextBox()
        Me.btnCheckVerificationCode = New System.Windows.Forms.Button()
        Me.lblSecretQuestionCaption = New System.Windows.Forms.Label()
        Me.lblSecretQuestion = New System.Windows.Forms.Label()
        Me.lblSecretAnswerForCheck = New System.Windows.Forms.Label()
        Me.txtSecretAnswerForCheck = New System.Windows.Forms.TextBox()
        Me.lblNewPassword = New System.Windows.Forms.Label()
        Me.txtNewPassword = New System.Windows.Forms.TextBox()
        Me.lblNewPasswordVerify = New System.Windows.Forms.Label()
        Me.txtNewPasswordVerify = New System.Windows.Forms.TextBox()
        Me.lblNewSecretQuestion = New System.Windows.Forms.Label()
        Me.txtNewSecretQuestion = New System.Windows.Forms.TextBox()
        Me.lblNewSecretAnswer = New System.Windows.Forms.Label()
        Me.txtNewSecretAnswer = New System.Windows.Forms.TextBox()
        Me.btnResetPassword = New System.Windows.Forms.Button()
        Me.WaitTimer = New System.Windows.Forms.Timer(Me.components)
        Me.CreateAccountPanel.SuspendLayout()
        Me.ResetPasswordPanel.SuspendLayout()
        Me.NewPasswordPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'CreateAccountPanel
        '
        Me.CreateAccountPanel.Controls.Add(Me.btnCancel)
        Me.CreateAccountPanel.Controls.Add(Me.btnRegister)
        Me.CreateAccountPanel.Controls.Add(Me.lblSecretInfo)
        Me.CreateAccountPanel.Controls.Add(Me.txtSecretAnswer)
        Me.CreateAccountPanel.Controls.Add(Me.lblSecretAnswerCreate)
        Me.CreateAccountPanel.Controls.Add(Me.txtSecretQuestion)
        Me.CreateAccountPanel.Controls.Add(Me.lblSecretQuestionCreate)
        Me.CreateAccountPanel.Controls.Add(Me.txtEmail)
        Me.CreateAccountPanel.Controls.Add(Me.lblEmail)
        Me.CreateAccountPanel.Controls.Add(Me.txtPasswordVerify)
        Me.CreateAccountPanel.Controls.Add(Me.lblPasswordVerify)
        Me.CreateAccountPanel.Controls.Add(Me.txtPassword)
        Me.CreateAccountPanel.Controls.Add(Me.lblPassword)
        Me.CreateAccountPanel.Controls.Add(Me.txtNickname)
        Me.CreateAccountPanel.Controls.Add(Me.lblNickname)
        Me.CreateAccountPanel.Controls.Add(Me.lblCreateInfo)
        Me.CreateAccountPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CreateAccountPanel.Location = New System.Drawing.Point(0, 0)
        Me.CreateAccountPanel.Name = "CreateAccountPanel"
        Me.CreateAccountPanel.Size = New System.Drawing.Size(360, 265)
        Me.CreateAccountPanel.TabIndex = 0
        '
        'lblCreateInfo
        '
        Me.lblCreateInfo.AutoSize = True
        Me.lblCreateInfo.Location = New System.Drawing.Point(12, 12)
        Me.lblCreateInfo.Name = "lblCreateInfo"
        Me.lblCreateInfo.Size = New System.Drawing.Size(300, 13)
        Me.lblCreateInfo.TabIndex = 0
        Me.lblCreateInfo.Text = "Fill in the details below to create your Hikari account."
        '
        'lblNickname
        '
        Me.lblNickname.AutoSize = True
        Me.lblNickname.Location = New System.Drawing.Point(12, 47)
        Me.lblNickname.Name = "lblNickname"
        Me.lblNickname.Size = New System.Drawing.Size(100, 13)
        Me.lblNickname.TabIndex = 1
        Me.lblNickname.Text = "Nickname:"
        '
        'txtNickname
        '
        Me.txtNickname.Location = New System.Drawing.Point(140, 44)
        Me.txtNickname.MaxLength = 14
        Me.txtNickname.Name = "txtNickname"
        Me.txtNickname.Size = New System.Drawing.Size(200, 20)
        Me.txtNickname.TabIndex = 2
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(12, 73)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(100, 13)
        Me.lblPassword.TabIndex = 3
        Me.lblPassword.Text = "Password:"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(140, 70)
        Me.txtPassword.MaxLength = 30
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(200, 20)
        Me.txtPassword.TabIndex = 4
        '
        'lblPasswordVerify
        '
        Me.lblPasswordVerify.AutoSize = True
        Me.lblPasswordVerify.Location = New System.Drawing.Point(12, 99)
        Me.lblPasswordVerify.Name = "lblPasswordVerify"
        Me.lblPasswordVerify.Size = New System.Drawing.Size(100, 13)
        Me.lblPasswordVerify.TabIndex = 5
        Me.lblPasswordVerify.Text = "Retype password:"
        '
        'txtPasswordVerify
        '
        Me.txtPasswordVerify.Location = New System.Drawing.Point(140, 96)
        Me.txtPasswordVerify.MaxLength = 30
        Me.txtPasswordVerify.Name = "txtPasswordVerify"
        Me.txtPasswordVerify.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPasswordVerify.Size = New System.Drawing.Size(200, 20)
        Me.txtPasswordVerify.TabIndex = 6
        '
        'lblEmail
        '
        Me.lblEmail.AutoSize = True
        Me.lblEmail.Location = New System.Drawing.Point(12, 125)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(100, 13)
        Me.lblEmail.TabIndex = 7
        Me.lblEmail.Text = "Email:"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(140, 122)
        Me.txtEmail.MaxLength = 100
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(200, 20)
        Me.txtEmail.TabIndex = 8
        '
        'lblSecretQuestionCreate
        '
        Me.lblSecretQuestionCreate.AutoSize = True
        Me.lblSecretQuestionCreate.Location = New System.Drawing.Point(12, 151)
        Me.lblSecretQuestionCreate.Name = "lblSecretQuestionCreate"
        Me.lblSecretQuestionCreate.Size = New System.Drawing.Size(100, 13)
        Me.lblSecretQuestionCreate.TabIndex = 9
        Me.lblSecretQuestionCreate.Text = "Secret question:"
        '
        'txtSecretQuestion
        '
        Me.txtSecretQuestion.Location = New System.Drawing.Point(140, 148)
        Me.txtSecretQuestion.MaxLength = 100
        Me.txtSecretQuestion.Name = "txtSecretQuestion"
        Me.txtSecretQuestion.Size = New System.Drawing.Size(200, 20)
        Me.txtSecretQuestion.TabIndex = 10
        '
        'lblSecretAnswerCreate
        '
        Me.lblSecretAnswerCreate.AutoSize = True
        Me.lblSecretAnswerCreate.Location = New System.Drawing.Point(12, 177)
        Me.lblSecretAnswerCreate.Name = "lblSecretAnswerCreate"
        Me.lblSecretAnswerCreate.Size = New System.Drawing.Size(100, 13)
        Me.lblSecretAnswerCreate.TabIndex = 11
        Me.lblSecretAnswerCreate.Text = "Secret answer:"
        '
        'txtSecretAnswer
        '
        Me.txtSecretAnswer.Location = New System.Drawing.Point(140, 174)
        Me.txtSecretAnswer.MaxLength = 50
        Me.txtSecretAnswer.Name = "txtSecretAnswer"
        Me.txtSecretAnswer.Size = New System.Drawing.Size(200, 20)
        Me.txtSecretAnswer.TabIndex = 12
        '
        'lblSecretInfo
        '
        Me.lblSecretInfo.AutoSize = True
        Me.lblSecretInfo.Location = New System.Drawing.Point(12, 202)
        Me.lblSecretInfo.Name = "lblSecretInfo"
        Me.lblSecretInfo.Size = New System.Drawing.Size(300, 13)
        Me.lblSecretInfo.TabIndex = 13
        Me.lblSecretInfo.Text = "The secret question lets you reset a forgotten password."
        '
        'btnRegister
        '
        Me.btnRegister.Location = New System.Drawing.Point(140, 226)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(105, 27)
        Me.btnRegister.TabIndex = 14
        Me.btnRegister.Text = "Create Account"
        Me.btnRegister.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(251, 226)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(89, 27)
        Me.btnCancel.TabIndex = 15
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'ResetPasswordPanel
        '
        Me.ResetPasswordPanel.Controls.Add(Me.NewPasswordPanel)
        Me.ResetPasswordPanel.Controls.Add(Me.btnCheckVerificationCode)
        Me.ResetPasswordPanel.Controls.Add(Me.txtVerificationCode)
        Me.ResetPasswordPanel.Controls.Add(Me.lblVerificationCode)
        Me.ResetPasswordPanel.Controls.Add(Me.btnSendResetRequest)
        Me.ResetPasswordPanel.Controls.Add(Me.txtResetEmail)
        Me.ResetPasswordPanel.Controls.Add(Me.lblResetEmail)
        Me.ResetPasswordPanel.Controls.Add(Me.lblResetInfo)
        Me.ResetPasswordPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResetPasswordPanel.Location = New System.Drawing.Point(0, 0)
        Me.ResetPasswordPanel.Name = "ResetPasswordPanel"
        Me.ResetPasswordPanel.Size = New System.Drawing.Size(360, 265)
        Me.ResetPasswordPanel.TabIndex = 1
        Me.ResetPasswordPanel.Visible = False
        '
        'lblResetInfo
        '
        Me.lblResetInfo.Location = New System.Drawing.Point(12, 12)
        Me.lblResetInfo.Name = "lblResetInfo"
        Me.lblResetInfo.Size = New System.Drawing.Size(330, 42)
        Me.lblResetInfo.TabIndex = 0
        Me.lblResetInfo.Text = "Enter the email address of your account. A verification code will be sent to it. If you already have a code, enter it below."
        '
        'lblResetEmail
        '
        Me.lblResetEmail.AutoSize = True
        Me.lblResetEmail.Location = New System.Drawing.Point(12, 61)
        Me.lblResetEmail.Name = "lblResetEmail"
        Me.lblResetEmail.Size = New System.Drawing.Size(100, 13)
        Me.lblResetEmail.TabIndex = 1
        Me.lblResetEmail.Text = "Email:"
        '
        'txtResetEmail
        '
        Me.txtResetEmail.Location = New System.Drawing.Point(140, 58)
        Me.txtResetEmail.MaxLength = 100
        Me.txtResetEmail.Name = "txtResetEmail"
        Me.txtResetEmail.Size = New System.Drawing.Size(200, 20)
        Me.txtResetEmail.TabIndex = 2
        '
        'btnSendResetRequest
        '
        Me.btnSendResetRequest.Location = New System.Drawing.Point(140, 82)
        Me.btnSendResetRequest.Name = "btnSendResetRequest"
        Me.btnSendResetRequest.Size = New System.Drawing.Size(105, 25)
        Me.btnSendResetRequest.TabIndex = 3
        Me.btnSendResetRequest.Text = "Send Code"
        Me.btnSendResetRequest.UseVisualStyleBackColor = True
        '
        'lblVerificationCode
        '
        Me.lblVerificationCode.AutoSize = True
        Me.lblVerificationCode.Location = New System.Drawing.Point(12, 121)
        Me.lblVerificationCode.Name = "lblVerificationCode"
        Me.lblVerificationCode.Size = New System.Drawing.Size(100, 13)
        Me.lblVerificationCode.TabIndex = 4
        Me.lblVerificationCode.Text = "Verification code:"
        '
        'txtVerificationCode
        '
        Me.txtVerificationCode.Location = New System.Drawing.Point(140, 118)
        Me.txtVerificationCode.MaxLength = 100
        Me.txtVerificationCode.Name = "txtVerificationCode"
        Me.txtVerificationCode.Size = New System.Drawing.Size(200, 20)
        Me.txtVerificationCode.TabIndex = 5
        '
        'btnCheckVerificationCode
        '
        Me.btnCheckVerificationCode.Location = New System.Drawing.Point(140, 142)
        Me.btnCheckVerificationCode.Name = "btnCheckVerificationCode"
        Me.btnCheckVerificationCode.Size = New System.Drawing.Size(105, 25)
        Me.btnCheckVerificationCode.TabIndex = 6
        Me.btnCheckVerificationCode.Text = "Check Code"
        Me.btnCheckVerificationCode.UseVisualStyleBackColor = True
        '
        'NewPasswordPanel
        '
        Me.NewPasswordPanel.Controls.Add(Me.btnResetPassword)
        Me.NewPasswordPanel.Controls.Add(Me.txtNewSecretAnswer)
        Me.NewPasswordPanel.Controls.Add(Me.lblNewSecretAnswer)
        Me.NewPasswordPanel.Controls.Add(Me.txtNewSecretQuestion)
        Me.NewPasswordPanel.Controls.Add(Me.lblNewSecretQuestion)
        Me.NewPasswordPanel.Controls.Add(Me.txtNewPasswordVerify)
        Me.NewPasswordPanel.Controls.Add(Me.lblNewPasswordVerify)
        Me.NewPasswordPanel.Controls.Add(Me.txtNewPassword)
        Me.NewPasswordPanel.Controls.Add(Me.lblNewPassword)
        Me.NewPasswordPanel.Controls.Add(Me.txtSecretAnswerForCheck)
        Me.NewPasswordPanel.Controls.Add(Me.lblSecretAnswerForCheck)
        Me.NewPasswordPanel.Controls.Add(Me.lblSecretQuestion)
        Me.NewPasswordPanel.Controls.Add(Me.lblSecretQuestionCaption)
        Me.NewPasswordPanel.Location = New System.Drawing.Point(3, 175)
        Me.NewPasswordPanel.Name = "NewPasswordPanel"
        Me.NewPasswordPanel.Size = New System.Drawing.Size(354, 192)
        Me.NewPasswordPanel.TabIndex = 7
        Me.NewPasswordPanel.Visible = False
        '
        'lblSecretQuestionCaption
        '
        Me.lblSecretQuestionCaption.AutoSize = True
        Me.lblSecretQuestionCaption.Location = New System.Drawing.Point(12, 6)
        Me.lblSecretQuestionCaption.Name = "lblSecretQuestionCaption"
        Me.lblSecretQuestionCaption.Size = New System.Drawing.Size(100, 13)
        Me.lblSecretQuestionCaption.TabIndex = 0
        Me.lblSecretQuestionCaption.Text = "Secret question:"
        '
        'lblSecretQuestion
        '
        Me.lblSecretQuestion.Location = New System.Drawing.Point(137, 6)
        Me.lblSecretQuestion.Name = "lblSecretQuestion"
        Me.lblSecretQuestion.Size = New System.Drawing.Size(210, 13)
        Me.lblSecretQuestion.TabIndex = 1
        Me.lblSecretQuestion.Text = ""
        '
        'lblSecretAnswerForCheck
        '
        Me.lblSecretAnswerForCheck.AutoSize = True
        Me.lblSecretAnswerForCheck.Location = New System.Drawing.Point(12, 29)
        Me.lblSecretAnswerForCheck.Name = "lblSecretAnswerForCheck"
        Me.lblSecretAnswerForCheck.Size = New System.Drawing.Size(100, 13)
        Me.lblSecretAnswerForCheck.TabIndex = 2
        Me.lblSecretAnswerForCheck.Text = "Secret answer:"
        '
        'txtSecretAnswerForCheck
        '
        Me.txtSecretAnswerForCheck.Location = New System.Drawing.Point(137, 26)
        Me.txtSecretAnswerForCheck.MaxLength = 50
        Me.txtSecretAnswerForCheck.Name = "txtSecretAnswerForCheck"
        Me.txtSecretAnswerForCheck.Size = New System.Drawing.Size(200, 20)
        Me.txtSecretAnswerForCheck.TabIndex = 3
        '
        'lblNewPassword
        '
        Me.lblNewPassword.AutoSize = True
        Me.lblNewPassword.Location = New System.Drawing.Point(12, 55)
        Me.lblNewPassword.Name = "lblNewPassword"
        Me.lblNewPassword.Size = New System.Drawing.Size(100, 13)
        Me.lblNewPassword.TabIndex = 4
        Me.lblNewPassword.Text = "New password:"
        '
        'txtNewPassword
        '
        Me.txtNewPassword.Location = New System.Drawing.Point(137, 52)
        Me.txtNewPassword.MaxLength = 30
        Me.txtNewPassword.Name = "txtNewPassword"
        Me.txtNewPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtNewPassword.Size = New System.Drawing.Size(200, 20)
        Me.txtNewPassword.TabIndex = 5
        '
        'lblNewPasswordVerify
        '
        Me.lblNewPasswordVerify.AutoSize = True
        Me.lblNewPasswordVerify.Location = New System.Drawing.Point(12, 81)
        Me.lblNewPasswordVerify.Name = "lblNewPasswordVerify"
        Me.lblNewPasswordVerify.Size = New System.Drawing.Size(100, 13)
        Me.lblNewPasswordVerify.TabIndex = 6
        Me.lblNewPasswordVerify.Text = "Retype password:"
        '
        'txtNewPasswordVerify
        '
        Me.txtNewPasswordVerify.Location = New System.Drawing.Point(137, 78)
        Me.txtNewPasswordVerify.MaxLength = 30
        Me.txtNewPasswordVerify.Name = "txtNewPasswordVerify"
        Me.txtNewPasswordVerify.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtNewPasswordVerify.Size = New System.Drawing.Size(200, 20)
        Me.txtNewPasswordVerify.TabIndex = 7
        '
        'lblNewSecretQuestion
        '
        Me.lblNewSecretQuestion.AutoSize = True
        Me.lblNewSecretQuestion.Location = New System.Drawing.Point(12, 107)
        Me.lblNewSecretQuestion.Name = "lblNewSecretQuestion"
        Me.lblNewSecretQuestion.Size = New System.Drawing.Size(100, 13)
        Me.lblNewSecretQuestion.TabIndex = 8
        Me.lblNewSecretQuestion.Text = "New secret question:"
        '
        'txtNewSecretQuestion
        '
        Me.txtNewSecretQuestion.Location = New System.Drawing.Point(137, 104)
        Me.txtNewSecretQuestion.MaxLength = 100
        Me.txtNewSecretQuestion.Name = "txtNewSecretQuestion"
        Me.txtNewSecretQuestion.Size = New System.Drawing.Size(200, 20)
        Me.txtNewSecretQuestion.TabIndex = 9
        '
        'lblNewSecretAnswer
        '
        Me.lblNewSecretAnswer.AutoSize = True
        Me.lblNewSecretAnswer.Location = New System.Drawing.Point(12, 133)
        Me.lblNewSecretAnswer.Name = "lblNewSecretAnswer"
        Me.lblNewSecretAnswer.Size = New System.Drawing.Size(100, 13)
        Me.lblNewSecretAnswer.TabIndex = 10
        Me.lblNewSecretAnswer.Text = "New secret answer:"
        '
        'txtNewSecretAnswer
        '
        Me.txtNewSecretAnswer.Location = New System.Drawing.Point(137, 130)
        Me.txtNewSecretAnswer.MaxLength = 50
        Me.txtNewSecretAnswer.Name = "txtNewSecretAnswer"
        Me.txtNewSecretAnswer.Size = New System.Drawing.Size(200, 20)
        Me.txtNewSecretAnswer.TabIndex = 11
        '
        'btnResetPassword
        '
        Me.btnResetPassword.Location = New System.Drawing.Point(137, 158)
        Me.btnResetPassword.Name = "btnResetPassword"
        Me.btnResetPassword.Size = New System.Drawing.Size(105, 27)
        Me.btnResetPassword.TabIndex = 12
        Me.btnResetPassword.Text = "Reset Password"
        Me.btnResetPassword.UseVisualStyleBackColor = True
        '
        'WaitTimer
        '
        '
        'registerfrm
        '
        Me.AcceptButton = Me.btnRegister
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(360, 265)
        Me.Controls.Add(Me.ResetPasswordPanel)
        Me.Controls.Add(Me.CreateAccountPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "registerfrm"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Create New Account"
        Me.CreateAccountPanel.ResumeLayout(False)
        Me.CreateAccountPanel.PerformLayout()
        Me.ResetPasswordPanel.ResumeLayout(False)
        Me.ResetPasswordPanel.PerformLayout()
        Me.NewPasswordPanel.ResumeLayout(False)
        Me.NewPasswordPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CreateAccountPanel As System.Windows.Forms.Panel
    Friend WithEvents ResetPasswordPanel As System.Windows.Forms.Panel
    Friend WithEvents NewPasswordPanel As System.Windows.Forms.Panel
    Friend WithEvents lblCreateInfo As System.Windows.Forms.Label
    Friend WithEvents lblNickname As System.Windows.Forms.Label
    Friend WithEvents txtNickname As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblPasswordVerify As System.Windows.Forms.Label
    Friend WithEvents txtPasswordVerify As System.Windows.Forms.TextBox
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents lblSecretQuestionCreate As System.Windows.Forms.Label
    Friend WithEvents txtSecretQuestion As System.Windows.Forms.TextBox
    Friend WithEvents lblSecretAnswerCreate As System.Windows.Forms.Label
    Friend WithEvents txtSecretAnswer As System.Windows.Forms.TextBox
    Friend WithEvents lblSecretInfo As System.Windows.Forms.Label
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblResetInfo As System.Windows.Forms.Label
    Friend WithEvents lblResetEmail As System.Windows.Forms.Label
    Friend WithEvents txtResetEmail As System.Windows.Forms.TextBox
    Friend WithEvents btnSendResetRequest As System.Windows.Forms.Button
    Friend WithEvents lblVerificationCode As System.Windows.Forms.Label
    Friend WithEvents txtVerificationCode As System.Windows.Forms.TextBox
    Friend WithEvents btnCheckVerificationCode As System.Windows.Forms.Button
    Friend WithEvents lblSecretQuestionCaption As System.Windows.Forms.Label
    Friend WithEvents lblSecretQuestion As System.Windows.Forms.Label
    Friend WithEvents lblSecretAnswerForCheck As System.Windows.Forms.Label
    Friend WithEvents txtSecretAnswerForCheck As System.Windows.Forms.TextBox
    Friend WithEvents lblNewPassword As System.Windows.Forms.Label
    Friend WithEvents txtNewPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblNewPasswordVerify As System.Windows.Forms.Label
    Friend WithEvents txtNewPasswordVerify As System.Windows.Forms.TextBox
    Friend WithEvents lblNewSecretQuestion As System.Windows.Forms.Label
    Friend WithEvents txtNewSecretQuestion As System.Windows.Forms.TextBox
    Friend WithEvents lblNewSecretAnswer As System.Windows.Forms.Label
    Friend WithEvents txtNewSecretAnswer As System.Windows.Forms.TextBox
    Friend WithEvents btnResetPassword As System.Windows.Forms.Button
    Friend WithEvents WaitTimer As System.Windows.Forms.Timer
End Class
