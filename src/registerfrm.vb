''' <summary>
''' Creates an account, or (after Show_ResetPassword) resets a forgotten password. The requests are
''' sent by consolefrm.CreateCookieNewHttp, which hands each reply back to this form through
''' formhandling.RegisterForm, so that must be the open instance.
''' </summary>
Public Class registerfrm

    Private Sub registerfrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        formhandling.RegisterFormOpen = True
    End Sub

    Private Sub registerfrm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        formhandling.RegisterFormOpen = False
    End Sub

    ''' <summary>
    ''' Switches the window to the reset password steps: email, verification code, then the new
    ''' password panel (shown by CreateCookieNewHttp once the code returns the secret question).
    ''' </summary>
    Public Sub Show_ResetPassword()
        Me.Text = "Reset Password"
        Me.AcceptButton = Nothing
        CreateAccountPanel.Visible = False
        ResetPasswordPanel.Visible = True
        ' Tall enough for NewPasswordPanel, measured after the form has scaled to its font.
        Me.ClientSize = New Size(Me.ClientSize.Width, NewPasswordPanel.Bottom)
    End Sub

    ''' <summary>
    ''' Locks both panels for the given number of seconds, so codes and answers cannot be tried
    ''' in quick succession.
    ''' </summary>
    Public Sub ForceWait(ByVal intSeconds As Integer)
        CreateAccountPanel.Enabled = False
        ResetPasswordPanel.Enabled = False
        WaitTimer.Interval = intSeconds * 1000
        WaitTimer.Enabled = True
    End Sub

    Private Sub WaitTimer_Tick(sender As Object, e As EventArgs) Handles WaitTimer.Tick
        WaitTimer.Enabled = False
        CreateAccountPanel.Enabled = True
        ResetPasswordPanel.Enabled = True
    End Sub

#Region "Create Account"

    Private Async Sub btnRegister_Click(sender As Object, e As EventArgs) Handles btnRegister.Click
        Dim strNick As String = txtNickname.Text.Trim
        Dim strPassword As String = txtPassword.Text

        If String.IsNullOrWhiteSpace(strNick) OrElse String.IsNullOrWhiteSpace(strPassword) OrElse String.IsNullOrWhiteSpace(txtEmail.Text) _
            OrElse String.IsNullOrWhiteSpace(txtSecretQuestion.Text) OrElse String.IsNullOrWhiteSpace(txtSecretAnswer.Text) Then
            MessageBox.Show("Please fill in every field.", "Create Account", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' The same nickname rules as the sign in (MainConnect); TextCharactersOKNew also refuses
        ' spaces, | and slashes.
        If strNick.Length > 14 Then
            MsgBox("Nickname too long, it must be 14 characters or less", MsgBoxStyle.Exclamation, "Nickname")
            Exit Sub
        End If
        If general_2.TextCharactersOKNew(strNick) = False Then
            MsgBox("Invalid character(s) found in nickname. Please use only letters and numbers or these characters: [ ] ^ _", MsgBoxStyle.Exclamation, "Invalid character")
            Exit Sub
        End If

        If String.Compare(strPassword, txtPasswordVerify.Text) <> 0 Then
            MessageBox.Show("The two passwords do not match.", "Password", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        btnRegister.Enabled = False
        general.MousePointerBusy()

        Dim bolCreated As Boolean = Await formhandling.consoleForm.CreateCookieNewHttp(consolefrm.ConnectType.Registering, strNick, strPassword, txtEmail.Text.Trim, Nothing,
                                                                                    txtSecretQuestion.Text.Trim, txtSecretAnswer.Text.Trim)
        general.MousePointerDefault()
        If Me.IsDisposed Then Exit Sub

        If bolCreated Then
            Me.Close()
        Else
            btnRegister.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Shows the outcome of a user-register reply; True when the account was created.
    ''' </summary>
    Public Function RegistrationReplyCheck(ByVal strReply As String) As Boolean
        ' The longer prefixes are tested before "error-nick" and "error-email", which they start with.
        If strReply.StartsWith("ok") Then
            MessageBox.Show("Your account has been created." & vbNewLine & "You can now sign in with your nickname and password.", "Account Created", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return True
        ElseIf strReply.StartsWith("error-nickexists") Then
            MessageBox.Show("This nickname is already registered. Please choose another one.", "Nickname Taken", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf strReply.StartsWith("error-nick") Then
            MessageBox.Show("This nickname cannot be used. Please choose another one.", "Nickname", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf strReply.StartsWith("error-emailexists") Then
            MessageBox.Show("This email address is already used by another account.", "Email", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf strReply.StartsWith("error-email") Then
            MessageBox.Show("Please enter a valid email address.", "Email", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf strReply.StartsWith("error-version") Then
            MessageBox.Show("This version of Hikari Anime Chat is too old to create an account." & vbNewLine & "Please download the latest version.", "New Version", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Your account could not be created right now." & vbNewLine & "Please try again later.", "Woops", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        Return False
    End Function

#End Region

#Region "Reset Password"

    Private Async Sub btnSendResetRequest_Click(sender As Object, e As EventArgs) Handles btnSendResetRequest.Click
        If String.IsNullOrWhiteSpace(txtResetEmail.Text) Then Exit Sub

        btnSendResetRequest.Enabled = False
        general.MousePointerBusy()
        Await formhandling.consoleForm.CreateCookieNewHttp(consolefrm.ConnectType.ResettingPassword_PhaseOne, strEmail:=txtResetEmail.Text.Trim)
        general.MousePointerDefault()
        If Me.IsDisposed Then Exit Sub
        btnSendResetRequest.Enabled = True
    End Sub

    ''' <summary>
    ''' Shows the outcome of a startreset reply; True when a code was sent.
    ''' </summary>
    Public Function ResetPassword_PhaseOne_SentOK(ByVal strReply As String) As Boolean
        If strReply.StartsWith("ok") Then
            MessageBox.Show("A verification code has been sent to your email address." & vbNewLine & "Please copy it into the Verification code box.", "Code Sent", MessageBoxButtons.OK, MessageBoxIcon.Information)
            If txtVerificationCode.CanFocus Then txtVerificationCode.Focus()
            Return True
        ElseIf strReply.StartsWith("error-email") Then
            MessageBox.Show("No account uses this email address.", "Email", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf strReply.StartsWith("error-locked") Then
            MessageBox.Show("There have been too many password reset attempts. Please try again later.", "Locked Out", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            MessageBox.Show("The password reset request could not be sent. Please try again later.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Return False
    End Function

    Private Async Sub btnCheckVerificationCode_Click(sender As Object, e As EventArgs) Handles btnCheckVerificationCode.Click
        If String.IsNullOrWhiteSpace(txtVerificationCode.Text) Then Exit Sub

        ' On "ok-" CreateCookieNewHttp fills lblSecretQuestion and shows NewPasswordPanel itself.
        btnCheckVerificationCode.Enabled = False
        general.MousePointerBusy()
        Await formhandling.consoleForm.CreateCookieNewHttp(consolefrm.ConnectType.ResettingPassword_GetSecretQuestion, strVerificationCode:=txtVerificationCode.Text.Trim)
        general.MousePointerDefault()
        If Me.IsDisposed Then Exit Sub
        btnCheckVerificationCode.Enabled = True
    End Sub

    Private Async Sub btnResetPassword_Click(sender As Object, e As EventArgs) Handles btnResetPassword.Click
        If String.IsNullOrWhiteSpace(txtSecretAnswerForCheck.Text) OrElse String.IsNullOrWhiteSpace(txtNewPassword.Text) _
            OrElse String.IsNullOrWhiteSpace(txtNewSecretQuestion.Text) OrElse String.IsNullOrWhiteSpace(txtNewSecretAnswer.Text) Then
            MessageBox.Show("Please fill in every field.", "Reset Password", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If String.Compare(txtNewPassword.Text, txtNewPasswordVerify.Text) <> 0 Then
            MessageBox.Show("The two passwords do not match.", "Password", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' CreateCookieNewHttp keeps the password it is given in NickPassword (it is sent as the
        ' Authorization value), so the signed in password is put back when the reset fails.
        Dim strOldPassword As String = NickPassword

        btnResetPassword.Enabled = False
        general.MousePointerBusy()
        Dim bolReset As Boolean = Await formhandling.consoleForm.CreateCookieNewHttp(consolefrm.ConnectType.ResettingPassword_PhaseTwo, Nothing, txtNewPassword.Text, Nothing,
                                                                                   txtVerificationCode.Text.Trim, Nothing, txtSecretAnswerForCheck.Text.Trim, "",
                                                                                   txtNewSecretQuestion.Text.Trim, txtNewSecretAnswer.Text.Trim)
        general.MousePointerDefault()
        If bolReset = False Then NickPassword = strOldPassword
        If Me.IsDisposed Then Exit Sub

        If bolReset Then
            Me.Close()
        Else
            btnResetPassword.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Shows the outcome of a finishreset reply; True when the password was changed. An expired
    ''' or locked code closes the window, as the secret question step does.
    ''' </summary>
    Public Function ResetPassword_PhaseTwo_SentOK(ByVal strReply As String) As Boolean
        If strReply.StartsWith("ok") Then
            MessageBox.Show("Your password has been changed." & vbNewLine & "Please use your new password to sign in.", "Password Changed", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return True
        End If

        ForceWait(10)

        If strReply.StartsWith("error-answer") Then
            MessageBox.Show("The answer to your secret question is incorrect.", "Incorrect Answer", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf strReply.StartsWith("error-expired") Then
            MessageBox.Show("Your verification code has expired. Please request a new password reset.", "Expired Verification Code", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        ElseIf strReply.StartsWith("error-locked") Then
            MessageBox.Show("Too many invalid attempts. Please try to reset your password later.", "Locked Out", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.Close()
        ElseIf strReply.StartsWith("error-v") Then
            MessageBox.Show("Your verification code is not valid. Please request a new password reset.", "Incorrect Verification Code", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Your password could not be changed right now. Please try again later.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Return False
    End Function

#End Region

End Class
