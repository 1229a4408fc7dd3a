' Handles the console form's channel join and chat-dialog links, and the HTTP round trip for
' sign-in, registration and password reset. A join click checks status and input, normalises the
' name to a lowercase "#" form, reuses an open channel window or awaits cmdJoinChannel, then keeps
' a recent list of at most ten names. CreateCookieNewHttp reuses one HttpClient held in ASPClient
' and adds per-request headers to its default headers. The Finally block strips those headers
' again so the next call starts with only the user-agent. Login replies are handled inline; the
' other request types pass the reply to RegisterForm checks.
Imports System.DateTime
Imports System.Windows.Forms.HtmlElementCollection
Imports System.Windows.Forms.HtmlElement
Imports System.Threading.Tasks
Imports System.Media
Imports System.Net
Imports System.Net.Http
Imports System.Net.Http.Headers

Partial Public Class consolefrm
    Inherits System.Windows.Forms.Form

#Region "User Interface (Console Form)"

#Region "Join Channel/Redirect to Channel"

    Private Async Sub btnJoinChannel_Click(sender As Object, e As EventArgs) Handles btnJoinChannel.Click

        Dim strChannel As String = CStr(lblTitleChannel.Text)

        ' Any exception shows a message, and a failed join leaves no recent-list
        ' change.
        Try
            If Verify_Hikari_Online() = True Then
                ' Any value other than -1 ends the click without doing anything, so a second join
                ' cannot start while this timer is set.
                If timervariables.JoinChannel_timer <> -1 Then
                    Exit Sub
                End If

                ' With an empty channel list there is nothing to join, and the click is ignored
                ' silently.
                If lvChannels.Items.Count = 0 Then Exit Sub

                If String.IsNullOrWhiteSpace(strChannel) Then
                    MessageBox.Show("Please select a channel from the list", "Hikari", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If

                ' Example: a title of "Lobby" becomes "#Lobby" for the join and "#lobby" for
                ' lookups and the recent list.
                If strChannel.StartsWith("#") = False Then strChannel = "#" & strChannel
                Dim strChannelLCase As String = strChannel.ToLower()

                ' The test runs on the lowercase name, so any capitalisation of a "#roleplay"
                ' prefix is refused.
                If strChannelLCase.StartsWith("#roleplay") Then
                    MessageBox.Show("Roleplay features are not available in this version." & vbNewLine & "Please check www.portal.example for updates.", "Roleplay Not Supported", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                'Check if talk window for this channel is open; resume convo if it is.
                If HikariClient.HikariClientChannels.ContainsKey(strChannelLCase) Then
                    ' Open channel windows are keyed by the lowercase name, so "#Lobby" and
                    ' "#lobby" resolve to the same window.
                    ShowChannelWindow(strChannelLCase)
                    Exit Sub
                End If

                ' cmdJoinChannel receives the original-case name with the "#" added; only the
                ' recent list and the window lookup use the lowercase form.
                Dim bolResult As Boolean = Await cmdJoinChannel(strChannel)

                'Add channel to Recent Channels list
                If bolResult = True Then
                    ' Recent entries are stored lowercase, so a repeat join finds its old entry.
                    ' That entry is removed and re-added at the end, keeping the newest last.
                    Dim ItemIndex As Int16 = lstRecentChannelsList.IndexOf(strChannelLCase)

                    If ItemIndex > -1 Then
                        lstRecentChannelsList.RemoveAt(ItemIndex)
                    End If

                    ' The cap is checked after any duplicate is removed. Example: with ten
                    ' distinct entries and a new channel, index 0 is dropped and the count stays
                    ' at ten.
                    If lstRecentChannelsList.Count >= 10 Then
                        lstRecentChannelsList.RemoveAt(0)        'Remove the first (oldest) item.
                    End If

                    lstRecentChannelsList.Add(strChannelLCase)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("The channel could not be joined." & vbNewLine & ex.Message, "Hikari", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Async Sub lblTalkToHikari_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblTalkToHikari.LinkClicked
        ' A loaded script starts the talk at once; otherwise the dialog is downloaded first.
        If bolLoadedScript Then
            StartTalk()
            Exit Sub
        End If

        Dim bolDownloaded As Boolean = Await DownloadChatDialog()

        If bolDownloaded Then
            StartTalk()
        Else
            ' After a failed download the link stays visible only if bolLoadedScript was set
            ' during the await.
            lblTalkToHikari.Visible = bolLoadedScript
        End If
    End Sub
#End Region

#Region "Sign in/Register/Static"

    Private Enum ArrowType
        DownArrow
        CircleEndOfScript
    End Enum

    Private Structure VariableStructure
        Dim v_Value As String
        Dim v_Name As String
        Dim NotEqualMode As Boolean
    End Structure

    ''' <summary>
    ''' Picks the endpoint, the request headers and the reply handling in CreateCookieNewHttp.
    ''' </summary>
    Public Enum ConnectType

        LoggingIn
        Registering
        ResettingPassword_PhaseOne
        ResettingPassword_PhaseTwo
        ResettingPassword_GetSecretQuestion

    End Enum

    ''' <summary>
    ''' Returns True when the server accepts the request. Every failure path returns False, and most
    ''' show their own message first, so callers need not report errors again.
    ''' </summary>
    Public Async Function CreateCookieNewHttp(ConnectingType As ConnectType, Optional strNick As String = Nothing, Optional strPass As String = Nothing,
                                    Optional strEmail As String = Nothing, Optional strVerificationCode As String = Nothing,
                                    Optional strSecretQuestion As String = Nothing, Optional strSecretAnswer As String = Nothing,
                                    Optional strCaptchaAnswer_Encrypted_SendToServer As String = "", Optional strNewSecurityQuestion As String = "",
                                    Optional strNewSecurityAnswer As String = "") As Task(Of Boolean)

        Dim WC_URI As System.Uri = Nothing
        Dim c As New CookieContainer

        Dim strVerification As String = ""
        Dim strAuthHeader_PasswordForPost As String = ""

        Try
            ' The stored nickname and password are overwritten only when passed. Reset calls that
            ' omit them keep using the values from an earlier call, and phase two sends
            ' NickPassword.
            If strNick IsNot Nothing Then
                Nickname = strNick
                NicknameLCase = strNick.ToLower
            End If

            If strPass IsNot Nothing Then
                NickPassword = strPass
            End If

            ' The handler gets its cookie container before the first request, and the client is
            ' built only once. Cookies therefore carry over between sign-in, registration and
            ' reset calls.
            If ASPClient Is Nothing Then
                ASPClientHandler.UseCookies = True
                ASPClientHandler.CookieContainer = c

                ASPClient = New HttpClient(ASPClientHandler)
                ASPClient.DefaultRequestHeaders.Add("user-agent", "Chat Client")
            End If

            Select Case ConnectingType
                Case ConnectType.Registering
                    WC_URI = New System.Uri("https://portal.example/app4/membership.ashx?action=user-register")

                    ' The Verification header carries strVerification after encryption of
                    ' "nick:password", using the lowercase nickname.
                    EncryptText(NicknameLCase & ":" & NickPassword, strVerification, HikariEncryptionKey.OnlinePasswordKey)
                    ASPClient.DefaultRequestHeaders.Add("Verification", strVerification)

                    ASPClient.DefaultRequestHeaders.Add("SecretQuestion", strSecretQuestion)
                    ASPClient.DefaultRequestHeaders.Add("SecretAnswer", strSecretAnswer)
                    ASPClient.DefaultRequestHeaders.Add("Email", strEmail)
                    ASPClient.DefaultRequestHeaders.Add("ClientVersion", intHikariVersion.ToString())

                    ' Example: nickname "Bob" with password "pw" gives "bob:pw" as the
                    ' Authorization parameter.
                    strAuthHeader_PasswordForPost = NicknameLCase & ":" & NickPassword

                Case ConnectType.LoggingIn
                    WC_URI = New System.Uri("https://portal.example/app4/membership.ashx?action=user-login")

                    strAuthHeader_PasswordForPost = NicknameLCase & ":" & NickPassword

                Case ConnectType.ResettingPassword_PhaseOne
                    WC_URI = New System.Uri("https://portal.example/app4/membership.ashx?action=startreset")
                    strAuthHeader_PasswordForPost = strEmail

                Case ConnectType.ResettingPassword_PhaseTwo
                    WC_URI = New System.Uri("https://portal.example/app4/membership.ashx?action=finishreset")

                    '++Finish reset password: with auth header PASSWORD, ...

                    strAuthHeader_PasswordForPost = NickPassword
                    ASPClient.DefaultRequestHeaders.Add("Verification", strVerificationCode)
                    ASPClient.DefaultRequestHeaders.Add("SecretAnswer", strSecretAnswer)
                    ASPClient.DefaultRequestHeaders.Add("NewSecurityQuestion", strNewSecurityQuestion)
                    ASPClient.DefaultRequestHeaders.Add("NewSecurityAnswer", strNewSecurityAnswer)

                Case ConnectType.ResettingPassword_GetSecretQuestion
                    WC_URI = New System.Uri("https://portal.example/app4/membership.ashx?action=get-question")

                    ' No credential is sent for this request, so a fixed placeholder fills the
                    ' Authorization parameter.
                    strAuthHeader_PasswordForPost = "None"
                    ASPClient.DefaultRequestHeaders.Add("Verification", strVerificationCode)

            End Select

            ' The header is built with "Authorization" as its scheme and the credential as its
            ' parameter, so it goes out as "Authorization: Authorization bob:pw".
            Dim AuthHeader As New AuthenticationHeaderValue("Authorization", strAuthHeader_PasswordForPost)

            ' A captcha answer is sent only when one was supplied, which happens on the retry
            ' after a captcha challenge.
            If String.IsNullOrWhiteSpace(strCaptchaAnswer_Encrypted_SendToServer) = False Then
                ASPClient.DefaultRequestHeaders.Add("CaptchaAnswer", strCaptchaAnswer_Encrypted_SendToServer)
            End If

            ASPClient.DefaultRequestHeaders.Authorization = AuthHeader

            Dim strDoc As String

            strDoc = Await ASPClient.GetStringAsync(WC_URI)

            ' Only an "ok" reply returns True for a login. Every other login reply, including a
            ' captcha retry, falls through to the shared tail below and returns False.
            If ConnectingType = ConnectType.LoggingIn Then

                If strDoc.StartsWith("ok") Then
                    Return True
                ElseIf strDoc.StartsWith("error-user") Then
                    MessageBox.Show("The credentials for the specified nickname are incorrect or the account does not exist." & vbNewLine & "Please double-check the nickname and password.", "Validation", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ElseIf strDoc.StartsWith("error-captchaneeded") Then
                    ' The prefix "error-captchaneeded" is 19 characters long, so only the
                    ' encrypted challenge is left to decrypt.
                    Dim strChallenge As String = strDoc.Remove(0, 19)
                    If DecryptText(strChallenge, strChallenge, HikariEncryptionKey.OnlinePasswordKey) = False Then
                        MessageBox.Show("Could not decrypt data from captcha. Please try again later.", "Woops", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        ' Empty pieces are dropped, so "a;;b" still counts as two parts; anything
                        ' other than exactly two is rejected.
                        Dim challengeSanitised() As String = strChallenge.Split(";".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                        If challengeSanitised.Count <> 2 Then
                            MessageBox.Show("Invalid decrypted data from captcha.", "Woops", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Else
                            ' Only the second part of the challenge is shown in the dialog.
                            Dim dlgResult As DialogResult = ShowCaptchaDialog(challengeSanitised(1))

                            ' Cancel and Abort both clear the stored answer, so no captcha header
                            ' is left for a later sign-in.
                            If dlgResult = DialogResult.Cancel Then
                                CaptchaAnswerForServer = String.Empty

                                Return False

                            ElseIf dlgResult = DialogResult.Abort Then
                                CaptchaAnswerForServer = String.Empty
                                Return False
                            ElseIf dlgResult = DialogResult.OK Then
                                'UI Form Specific Code
                                Dim DateRightNow As DateTime = Now

                                ' The semicolon separates the two fields, so any ";" in the time
                                ' text is turned into ":" to keep exactly two parts.
                                If EncryptText(DateRightNow.ToShortTimeString().Replace(";", ":") & ";" & challengeSanitised(1), strVerification, HikariEncryptionKey.OnlinePasswordKey) = False Then
                                    MessageBox.Show("Could not encrypt data from captcha. Please try again later", "Woops", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Return False
                                End If

                                CaptchaAnswerForServer = strVerification

                                ' MainConnect reads the password from its box, which it blanked
                                ' when "Remember password" is off; the retry needs it back.
                                txtPassword.Text = NickPassword

                                ' The retry runs through MainConnect. This call still continues to
                                ' the shared tail and returns False.
                                MainConnect()

                            End If
                        End If
                    End If

                ElseIf strDoc.StartsWith("error-notapproved") Then
                    MessageBox.Show("This nickname has been registered, but not yet activated. Please check your email.", "Cannot Sign In", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ElseIf strDoc.StartsWith("error-suspended") Then
                    MessageBox.Show("Your account has been suspended by an admin.", "Cannot Sign In", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    MessageBox.Show("Can't connect right now. Maybe the server is down." & vbNewLine & "Please try again later.", "Woops", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                ' This shared tail runs after every non-"ok" login reply. It hides the status
                ' text, resets the sign-in wait state and restores the cursor.
                lblStatusText.Visible = False
                consoleForm.ForceWaitSignin()

                MousePointerDefault()

                Return False
            End If

            If ConnectingType = ConnectType.Registering Then
                ' Registration and both reset phases leave reply parsing and its messages to
                ' RegisterForm.
                If formhandling.RegisterForm.RegistrationReplyCheck(strDoc) = True Then Return True
                Return False

            ElseIf ConnectingType = ConnectType.ResettingPassword_PhaseOne Then
                If formhandling.RegisterForm.ResetPassword_PhaseOne_SentOK(strDoc) = True Then Return True
                Return False

            ElseIf ConnectingType = ConnectType.ResettingPassword_PhaseTwo Then
                If formhandling.RegisterForm.ResetPassword_PhaseTwo_SentOK(strDoc) = True Then Return True
                Return False

            ElseIf ConnectingType = ConnectType.ResettingPassword_GetSecretQuestion Then

                ' Example: "ok-Favourite colour?" loses its three-character prefix, and "Favourite
                ' colour?" is shown as the secret question.
                If strDoc.StartsWith("ok-") Then
                    strDoc = strDoc.Remove(0, 3)    'remove the "ok-"
                    formhandling.RegisterForm.lblSecretQuestion.Text = strDoc
                    formhandling.RegisterForm.NewPasswordPanel.Visible = True
                    formhandling.RegisterForm.btnCheckVerificationCode.Visible = False
                    formhandling.RegisterForm.txtVerificationCode.Enabled = False

                    If formhandling.RegisterForm.txtSecretAnswerForCheck.CanFocus Then formhandling.RegisterForm.txtSecretAnswerForCheck.Focus()
                Else

                    ' The wait is forced before any error message, and only while the register
                    ' form is open.
                    If formhandling.RegisterFormOpen Then formhandling.RegisterForm.ForceWait(10)

                    If strDoc.StartsWith("error-expired") Then
                        MessageBox.Show("The verification code that you've entered has expired. Please re-submit another password request.", "Expired Verification Code", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ' Expired and locked codes close the form because a new reset request is
                        ' needed. A wrong code keeps the form open so the user can try again.
                        If formhandling.RegisterFormOpen Then formhandling.RegisterForm.Close()
                        Return False
                    ElseIf strDoc.StartsWith("error-locked") Then
                        MessageBox.Show("There have been too many invalid password attempts. Please try to reset your password later.", "Locked Out", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        If formhandling.RegisterFormOpen Then formhandling.RegisterForm.Close()
                        Return False
                    ElseIf strDoc.StartsWith("error-v") Then
                        MessageBox.Show("The verification code that you've entered is incorrect. Please make sure you copy/paste the code that you received in your email.", "Incorrect Verification Code", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return False
                    Else
                        MessageBox.Show("The verification code could not be confirmed. Please try again later.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
                End If

            End If

            ' Reached only by a secret-question reply that starts with "ok-"; every other path has
            ' already returned.
            Return True

        Catch ex As Exception
            ' Failed requests and parse exceptions land here. Only a login failure shows a
            ' message; the other request types return False silently.
            consoleForm.ForceWaitSignin()
            MousePointerDefault()
            If ConnectingType = ConnectType.LoggingIn Then MessageBox.Show("A connection could not be established." & vbNewLine & "Please try again later.", "Connection Problem", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        Finally
            ' Removing a header name that was never added does nothing, so the whole list is
            ' cleared on every call whatever the request type.
            ASPClient.DefaultRequestHeaders.Authorization = Nothing

            For Each item As String In {"Verification", "SecretQuestion", "SecretAnswer", "NewSecurityQuestion", "NewSecurityAnswer", "Email", "ClientVersion", "CaptchaAnswer"}
                ASPClient.DefaultRequestHeaders.Remove(item)
            Next
        End Try

    End Function

#End Region

#End Region

End Class
