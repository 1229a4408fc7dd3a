' Implements the console form's sign-in flow, the account and password-reset requests, loading the
' channel list and the chatbot script, joining channels and opening the card store. Every network
' call goes through the shared HttpClient ASPClient. In this file, ASPClient is created only
' inside CreateCookieNewHttp, so the other requests depend on that having run first; otherwise
' their Try blocks catch the failure. Most replies are plain text that begins with "ok-" on
' success, and some also end with "-end". btnConnect_Click validates input, calls
' CreateCookieNewHttp and then GetConnectInfo, and only then calls ConnectIRC. The registration
' and reset replies are passed to RegisterForm to check.
Imports System.Runtime.CompilerServices
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Net


Partial Public Class consolefrm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Selects which membership action CreateCookieNewHttp requests, what goes into the
    ''' Authorization value and the extra headers, and how the reply is read.
    ''' </summary>
    Private Enum ConnectType
        Registering
        LoggingIn
        ResettingPassword_PhaseOne
        ResettingPassword_PhaseTwo
        ResettingPassword_GetSecretQuestion
    End Enum


    ''' <summary>
    ''' Works only when Verify_Hikari_Online passes and the user is in at least one channel. A reply
    ''' that starts with "ok-" loses those three characters and the rest goes to
    ''' DownloadSellerStore, so "ok-abc" passes "abc". Any other reply, or any exception, ends the
    ''' handler without a message.
    ''' </summary>
    Private Async Sub PurchaseNewCardsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PurchaseNewCardsToolStripMenuItem.Click
        Try
            If Not Verify_Hikari_Online() Then Exit Sub
            If Not bolUserIsInAChannel Then
                MessageBox.Show("You need to be in at least one channel to buy cards from Hikari.", "Must be in a channel", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Dim u As New Uri("https://app.example/app4/user.ashx?action=shuffle-get")
            Dim strReply As String = Await ASPClient.GetStringAsync(u)

            Select Case True
                Case strReply.StartsWith("ok-")
                    strReply = strReply.Remove(0, 3)
                    ' The only branch here is Case Else, so every stripped reply reaches the store
                    ' download.
                    Select Case strReply
                        Case Else
                            Await cardsmdl.DownloadSellerStore("Hikari", strReply, "")
                    End Select
                Case Else
            End Select

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Steps run in this order: field checks, the optional special password, credential check,
    ''' connection info, startup message, and finally ConnectIRC. Each failure exit restores the
    ''' cursor and clears the console display line.
    ''' </summary>
    Private Async Sub btnConnect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnConnect.Click
        ' Empty boxes end the handler silently before the Try. Text made only of whitespace passes
        ' here and is caught by the explicit messages below.
        If txtNickName.Text = Nothing Or txtPassword.Text = Nothing Then Exit Sub
        Try

            ' Cleared on every click so that a special password from an earlier attempt is never
            ' reused.
            strOperPassword = String.Empty
            ' The prompt appears only when Ctrl alone is held. ModifierKeys must equal
            ' Keys.Control exactly, so Ctrl+Shift does not match.
            If Control.ModifierKeys = Keys.Control Then
                strOperPassword = InputBox2("Special login process password:", "Password", "", 15, True, False)
                ' A reply equal to "0cancelled0", or a blank reply, abandons the sign-in before
                ' any network call.
                If String.Compare(strOperPassword, "0cancelled0") = 0 Then Exit Sub
                If String.IsNullOrWhiteSpace(strOperPassword) Then Exit Sub
            End If

            Dim strNicknamePass As String = txtNickName.Text
            Dim strPasswordPass As String = txtPassword.Text

            If String.IsNullOrWhiteSpace(strNicknamePass) Then
                MsgBox("Nickname cannot be blank", MsgBoxStyle.Exclamation, "Nickname")
                Exit Sub
            End If

            If String.IsNullOrWhiteSpace(strPasswordPass) Then
                MsgBox("Password cannot be blank", MsgBoxStyle.Exclamation, "Password")
                Exit Sub
            End If

            ' The limit is inclusive: a 14-character nickname passes and a 15-character one is
            ' rejected.
            If strNicknamePass.Length > 14 Then
                'nickname must be 14 characters or less
                MsgBox("Nickname too long, it must be 14 characters or less", MsgBoxStyle.Exclamation, "Nickname")
                Exit Sub
            End If

            If strNicknamePass.Contains(" ") Then
                MsgBox("Nickname cannot contain any spaces", MsgBoxStyle.Exclamation, "Nickname")
                Exit Sub
            End If

            If strNicknamePass.Contains("|") Then
                MsgBox("Character | cannot be used in nick", MsgBoxStyle.Exclamation, "Invalid character")
                Exit Sub
            End If

            If strNicknamePass.Contains("\") Or strNicknamePass.Contains("/") Then
                MsgBox("\ or / characters cannot be used in nick", MsgBoxStyle.Exclamation, "Invalid character")
                Exit Sub
            End If

            ' The specific checks above run first so that the common mistakes get a precise
            ' message; TextCharactersOKNew is the last, general filter.
            If TextCharactersOKNew(strNicknamePass) = False Then
                MsgBox("Invalid character(s) found in nickname. Please use only letters and numbers or these characters: [ ] ^ _", MsgBoxStyle.Exclamation, "Invalid character")
                Exit Sub
            End If

            ' The login panel stays disabled from here on. Only some exit paths call
            ' ForceWaitSignin, and none in this method re-enable the panel directly.
            MousePointerBusy()
            Me.LoginDetailsPanel.Enabled = False
            MDIFrm.UpdateConsoleDisplay("Preparing to connect...")

            'Verify user credentials here:
            Dim bolCanLogin As Boolean = Await Me.CreateCookieNewHttp(ConnectType.LoggingIn,
                                               strNicknamePass,
                                               strPasswordPass,
                                               Nothing,
                                               Nothing,
                                               Nothing,
                                               Nothing,
                                               CaptchaAnswerForServer,
                                               "",
                                               "")
            ' When credentials are rejected, CreateCookieNewHttp has already shown its own message
            ' for the login case. The captcha answer held in CaptchaAnswerForServer was sent with
            ' that request.
            If bolCanLogin = False Then
                'Can't log in.
                consoleForm.ForceWaitSignin()
                MousePointerDefault()
                MDIFrm.UpdateConsoleDisplay("")
                Exit Sub
            End If


            'Get connection info and proceed:
            Select Case Await GetConnectInfo()
                ' On NewVersion the panel stays disabled and ForceWaitSignin is not called, unlike
                ' the NoDownload branch below.
                Case ConnectResult.NewVersion
                    MousePointerDefault()
                    Me.LoginDetailsPanel.Enabled = False
                    MDIFrm.UpdateConsoleDisplay("")
                    Exit Sub

                Case ConnectResult.NoDownload
                    consoleForm.ForceWaitSignin()
                    MousePointerDefault()
                    MDIFrm.UpdateConsoleDisplay("")
                    Exit Sub

            End Select

            ' The startup message appears only when it holds non-whitespace text.
            If Not String.IsNullOrWhiteSpace(strStartupMessage) Then _
                MessageBox.Show("Message from Hikari:" & vbCrLf & vbCrLf & strStartupMessage, "Message from Hikari", MessageBoxButtons.OK, MessageBoxIcon.Information)
            MDIFrm.UpdateConsoleDisplay("Connecting...")

            ' Reached only after the credentials and the connection info have both been accepted.
            ConnectIRC()

        Catch ex As Exception
            ' Any exception during the flow gets the same cleanup as the failure branches, plus a
            ' generic connection message.
            consoleForm.ForceWaitSignin()
            MousePointerDefault()
            MDIFrm.UpdateConsoleDisplay("")
            MessageBox.Show("A connection could not be established." & vbCrLf & "Please try again later.", "Connection Problem", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' Once the Try has been entered, every exit clears the captcha answer, so one answer
            ' is sent with at most one login request from this handler.
            CaptchaAnswerForServer = String.Empty
        End Try

    End Sub

    ''' <summary>
    ''' The owned-card list is awaited before the store is shown, so the store never opens ahead of
    ''' that download.
    ''' </summary>
    Private Async Sub btnDisplayStore_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDisplayStore.Click
        'Download and display the card list:
        Await Download_OwnedCardList_IfNeeded()
        ShowHikariStore()
    End Sub

    ''' <summary>
    ''' Expected reply: "ok-", then CR/LF-separated lines "name;website;flag;short;long", then
    ''' "-end". For example, "ok-#chat;site;default;Hi;A&lt;new&gt;B-end" gives key "#chat" with the
    ''' default flag True and long description "A" CRLF "B". The dictionary is cleared before the
    ''' request, but the list view is cleared only after a well-formed reply, so on failure the old
    ''' rows stay visible while the dictionary is empty.
    ''' </summary>
    Private Async Sub LoadListOfChannels()
        Me.pb_Load.Visible = True
        dictionaryChannels.Clear()

        Dim u As New Uri("https://app.example/app4/user.ashx?action=get-channels")

        Dim chanPair As ChannelProperties = Nothing

        Try

            Dim strReply As String = Await ASPClient.GetStringAsync(u)

            Select Case True
                Case strReply.StartsWith("ok-")

                    'Remove from the start and end:
                    strReply = strReply.Remove(0, 3)
                    ' Without the "-end" suffix the reply is dropped: the list view and the
                    ' refresh timer are left untouched.
                    If strReply.EndsWith("-end") Then
                        strReply = strReply.Remove(strReply.Length - 4, 4)
                    Else
                        Exit Select
                    End If

                    ' Splits on CR and LF as separate characters and removes empty entries, so a
                    ' CRLF pair produces no blank lines.
                    Dim arrSplitter As String() = strReply.Split(vbCrLf.ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                    Dim arrSplit As String()
                    Dim i As Int16 = 0
                    With lvChannels
                        .Items.Clear()

                        'Add to channels dictionary:
                        For i = 0 To arrSplitter.GetUpperBound(0)
                            ' RemoveEmptyEntries means an empty field shifts the later fields
                            ' left. A line with fewer than five non-empty fields, or a repeated
                            ' channel name in Dictionary.Add, throws, and the Catch stops the
                            ' parse with the list partly filled.
                            arrSplit = arrSplitter(i).Split(";".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                            chanPair.strWebsite = arrSplit(1)
                            ' Only the word "default", in any letter case, marks a channel as
                            ' default; any other value means not default.
                            If String.Compare(arrSplit(2), "default", ignoreCase:=True) = 0 Then
                                chanPair.bolDefaultOrNot = True
                            Else
                                chanPair.bolDefaultOrNot = False
                            End If
                            chanPair.strShortDescription = arrSplit(3)
                            'Split the descriptions:
                            chanPair.strLongDescription = arrSplit(4).Replace("<new>", vbCrLf)
                            dictionaryChannels.Add(arrSplit(0), chanPair)
                        Next

                        'Add the recent ones first:
                        For i = lstRecentChannelsList.Count - 1 To 0 Step -1
                            If dictionaryChannels.ContainsKey(lstRecentChannelsList(i)) Then
                                With .Items.Add(lstRecentChannelsList(i), 0)
                                    If dictionaryChannels.TryGetValue(lstRecentChannelsList(i), chanPair) Then _
                                        .SubItems.Add(chanPair.strShortDescription)
                                End With
                            End If
                        Next

                        'Add the rest in a any order:
                        For Each s In dictionaryChannels
                            If lstRecentChannelsList.Contains(s.Key) = False Then
                                With .Items.Add(s.Key, 0)
                                    .SubItems.Add(s.Value.strShortDescription)
                                End With
                            End If
                        Next

                    End With

                    ' The channel-list timer is reset only after a reply has been parsed
                    ' successfully.
                    timervariables.ChannelList_timer = 0
            End Select

        Catch ex As Exception
        Finally
            ' Hides the progress bar on every path, including exceptions and a dropped reply.
            Me.pb_Load.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' Returns bolLoadedScript, which is set to False before the request and is changed only inside
    ''' LoadAllScripts. Trailing whitespace is trimmed before the "-end" check, so "ok-text-end"
    ''' plus a CRLF still yields "text". A reply without that suffix is never loaded.
    ''' </summary>
    Private Async Function LoadRoleplayScriptForChatbot() As Task(Of Boolean)
        Dim u As New Uri("https://app.example/app4/user.ashx?action=get-script")
        Try

            ' The chat UI, both timers and the busy flag are reset before downloading, so a failed
            ' load leaves the chatbot hidden and idle.
            bolLoadedScript = False
            ChatDialogPanel.Visible = False
            lblTalkToHikari.Visible = False
            lstOptionsListBox.Items.Clear()
            lblChat.Text = ""
            TalkTimer.Enabled = False
            Arrow_Movement_Timer.Enabled = False
            bolBusy = False

            Dim strReply As String = Await ASPClient.GetStringAsync(u)

            Select Case True
                Case strReply.StartsWith("ok-")
                    'Remove from the start and end:
                    strReply = strReply.Remove(0, 3)
                    strReply = strReply.TrimEnd
                    If strReply.EndsWith("-end") Then
                        strReply = strReply.Remove(strReply.Length - 4, 4)
                        LoadAllScripts(strReply)
                    End If

            End Select

            Return bolLoadedScript

        Catch ex As Exception
            bolLoadedScript = False
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Both gradient colours are AliceBlue, so the brush paints one solid colour over the panel's
    ''' client area.
    ''' </summary>
    Private Sub LoginDetailsPanel_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles LoginDetailsPanel.Paint
        Using ps As New Drawing.Drawing2D.LinearGradientBrush(CType(sender, Control).ClientRectangle, _
                                                            Color.AliceBlue, _
                                                            Color.AliceBlue, _
                                                            Drawing.Drawing2D.LinearGradientMode.Horizontal)
            e.Graphics.FillRectangle(ps, sender.Clientrectangle)
        End Using
    End Sub


    ''' <summary>
    ''' The registration form is set up for a new account before being shown modally, and Using
    ''' disposes it once the dialog closes.
    ''' </summary>
    Private Sub btnCreateNewAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateNewAccount.Click
        Using frmRegister As New registerfrm
            With frmRegister
                .Show_CreateNewAccount()
                .ShowDialog()
            End With
        End Using
    End Sub

    ''' <summary>
    ''' Does nothing unless the service is online, JoinChannel_timer equals -1, and the list view
    ''' has items. The channel name comes from the title label, not from the list selection.
    ''' </summary>
    Private Async Sub cmd_JoinChannel(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJoinRoom.Click
        Dim strChannel As String = lblTitleChannel.Text
        Try

            If Verify_Hikari_Online() = False Then Exit Sub
            If Not timervariables.JoinChannel_timer = -1 Then Exit Sub
            If lvChannels.Items.Count = 0 Then Exit Sub

            If String.IsNullOrWhiteSpace(strChannel) Then
                MessageBox.Show("Please select a channel from the list", "Hikari", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            'Make sure the channel has a hash (#) as first character:
            If Not strChannel.StartsWith("#") Then strChannel = "#" & strChannel

            Dim strChannelLwr As String = strChannel.ToLower

            'Have to adjust for roleplay here:
            If strChannelLwr.StartsWith("#roleplay") Then
                MessageBox.Show("Roleplay features are not available in this version." & vbCrLf & "Please check www.app.example for updates.", "Roleplay Not Supported", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' HikariClientChannels is keyed by lowercase name, so an existing window is shown
            ' instead of joining a second time.
            If HikariClientChannels.ContainsKey(strChannelLwr) Then
                'Already in the channel.
                ShowChannelWindow(strChannelLwr)
            Else
                'Attempt join:
                Dim bolResult As Boolean = Await cmdJoinChannel(strChannel)
                If bolResult Then
                    'Successfully joined channel
                    Dim intIndex1 As Int16 = lstRecentChannelsList.IndexOf(strChannelLwr)
                    If intIndex1 > -1 Then lstRecentChannelsList.RemoveAt(intIndex1)
                    If lstRecentChannelsList.Count >= 10 Then lstRecentChannelsList.RemoveAt(0)
                    lstRecentChannelsList.Add(strChannelLwr)
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Starts talking at once when a script is loaded. Otherwise it downloads the dialog first, and
    ''' on failure the link label's visibility follows bolLoadedScript.
    ''' </summary>
    Private Async Sub pictCustom_LeftClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pictCustom.LeftClick
        If bolLoadedScript Then
            StartTalk()
        Else
            If Await DownloadChatDialog() Then
                StartTalk()
            Else : lblTalkToHikari.Visible = bolLoadedScript
            End If
        End If
    End Sub

    ''' <summary>
    ''' The dialog gets its options before it is shown, and it is shown modelessly, so this handler
    ''' returns right away.
    ''' </summary>
    Private Sub lblTalkToHikari_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lblTalkToHikari.LinkClicked
        With New dialog
            .AddOptions()
            .Show()
        End With
    End Sub


    ''' <summary>
    ''' Puts the nickname and password into HikariClient, creates ASPClient if it does not exist,
    ''' and picks the URL, Authorization value and extra headers from ct. It then sends a GET and
    ''' reads the reply for that ct. The headers go into the shared client's DefaultRequestHeaders,
    ''' so the Finally removes them and the next request starts clean. Only the captcha branch
    ''' stores state for the next login.
    ''' </summary>
    Private Async Function CreateCookieNewHttp(ByVal ct As ConnectType, _
                                                ByVal strNickname As String, _
                                                ByVal strPassword As String, _
                                                ByVal strVerificationPass As String, _
                                                ByVal strSecretAnswerPass As String, _
                                                ByVal strResetPasswordNewAnswer As String, _
                                                ByVal strEmailPass As String, _
                                                ByVal strCaptchaAnswer As String, _
                                                Optional ByVal strResetPasswordNewQuestion As String = "", _
                                                Optional ByVal strSecretQuestionPass As String = "") As Task(Of Boolean)

        Dim u As Uri = Nothing
        ' A new container is made on every call, but it is attached only when the client is
        ' created, so later calls discard theirs.
        Dim cookieContainer As New Net.CookieContainer

        Dim strVerification As String = String.Empty
        Dim strAuth As String = String.Empty
        ' The branches below use these names by index (0 Verification up to 7 CaptchaAnswer), and
        ' the Finally removes all eight by name.
        Dim arrstrHeaders() As String = New String() {"Verification", _
                                                      "SecretQuestion", _
                                                      "SecretAnswer", _
                                                      "NewSecurityQuestion", _
                                                      "NewSecurityAnswer", _
                                                      "Email", _
                                                      "ClientVersion", _
                                                      "CaptchaAnswer"}
        Dim strCookie As String = String.Empty

        Try

            ' Nothing leaves the stored nickname or password unchanged, so a call can reuse values
            ' set by an earlier one.
            If strNickname IsNot Nothing Then
                HikariClient.Nickname = strNickname
                HikariClient.NicknameLCase = strNickname.ToLower
            End If
            If strPassword IsNot Nothing Then HikariClient.NickPassword = strPassword

            If ASPClient Is Nothing Then
                With ASPClientHandler
                    .UseCookies = True
                    .CookieContainer = cookieContainer
                End With
                ASPClient = New System.Net.Http.HttpClient(ASPClientHandler)
                ASPClient.DefaultRequestHeaders.Add("user-agent", "Chat Client")
            End If

            ' The client version is sent only with a registration request.
            Const intCurrentClientVersion As Int32 = 4

            If ct = ConnectType.Registering Then

                u = New Uri("https://app.example/app4/membership.ashx?action=user-register")

                ' The lowercased "nick:password" pair is encrypted with OnlinePasswordKey into
                ' strVerification, which is passed ByRef, and sent as the Verification header.
                EncryptText(HikariClient.NicknameLCase & ":" & HikariClient.NickPassword, _
                            strVerification, _
                            HikariEncryptionKey.OnlinePasswordKey)
                ASPClient.DefaultRequestHeaders.Add(arrstrHeaders(0), strVerification)
                ASPClient.DefaultRequestHeaders.Add(arrstrHeaders(1), strSecretQuestionPass)
                ASPClient.DefaultRequestHeaders.Add(arrstrHeaders(2), strSecretAnswerPass)
                ASPClient.DefaultRequestHeaders.Add(arrstrHeaders(5), strEmailPass)
                ASPClient.DefaultRequestHeaders.Add(arrstrHeaders(6), intCurrentClientVersion.ToString)
                ' Registration and login send "nick:password" with the nickname lowercased, so
                ' "Bob" with password "x" gives "bob:x".
                strAuth = String.Format("{0}:{1}", HikariClient.NicknameLCase, HikariClient.NickPassword)

            ElseIf ct = ConnectType.LoggingIn Then

                u = New Uri("https://app.example/app4/membership.ashx?action=user-login")
                strAuth = String.Format("{0}:{1}", HikariClient.NicknameLCase, HikariClient.NickPassword)

            ElseIf ct = ConnectType.ResettingPassword_PhaseOne Then

                u = New Uri("https://app.example/app4/membership.ashx?action=startreset")
                ' The first reset phase authenticates with the email value alone and sends no
                ' extra headers.
                strAuth = strEmailPass

            ElseIf ct = ConnectType.ResettingPassword_PhaseTwo Then

                u = New Uri("https://app.example/app4/membership.ashx?action=finishreset")
                ' The second reset phase authenticates with the password argument and sends the
                ' verification code, the secret answer, and the new question and answer.
                strAuth = strPassword
                ASPClient.DefaultRequestHeaders.Add(arrstrHeaders(0), strVerificationPass)
                ASPClient.DefaultRequestHeaders.Add(arrstrHeaders(2), strSecretAnswerPass)
                ASPClient.DefaultRequestHeaders.Add(arrstrHeaders(3), strResetPasswordNewQuestion)
                ASPClient.DefaultRequestHeaders.Add(arrstrHeaders(4), strResetPasswordNewAnswer)

            ElseIf ct = ConnectType.ResettingPassword_GetSecretQuestion Then

                u = New Uri("https://app.example/app4/membership.ashx?action=get-question")
                ' Fetching the secret question uses the literal "None" as the Authorization value,
                ' plus the verification code.
                strAuth = "None"
                ASPClient.DefaultRequestHeaders.Add(arrstrHeaders(0), strVerificationPass)

            End If

            ' The scheme itself is the word "Authorization", so the header is sent as
            ' "Authorization: Authorization bob:x".
            Dim hv As New AuthenticationHeaderValue("Authorization", strAuth)
            ' The captcha header is added only when an answer exists, which happens only after an
            ' earlier captcha round set CaptchaAnswerForServer.
            If String.IsNullOrWhiteSpace(strCaptchaAnswer) = False Then ASPClient.DefaultRequestHeaders.Add(arrstrHeaders(7), strCaptchaAnswer)
            ASPClient.DefaultRequestHeaders.Authorization = hv
            ' GetStringAsync throws on a non-success status code, which sends control to the
            ' Catch.
            Dim strResult As String = Await ASPClient.GetStringAsync(u)

            Select Case ct
                Case ConnectType.LoggingIn
                    Select Case True
                        ' Any reply starting with "ok" is accepted; all other login replies fall
                        ' through to the shared failure cleanup below.
                        Case strResult.StartsWith("ok")
                            Return True
                        Case strResult.StartsWith("error-user")
                            MessageBox.Show("The credentials for the specified nickname are incorrect or the account does not exist." & vbCrLf & _
                                            "Please double-check the nickname and password.", "Validation", MessageBoxButtons.OK, MessageBoxIcon.Information)

                        Case strResult.StartsWith("error-captchaneeded")
                            ' The text after the prefix is decrypted in place and must split on
                            ' ";" into exactly two non-empty fields. The second field is shown in
                            ' the captcha dialog and is later encrypted into the value sent on the
                            ' next login.
                            Dim strEncryptedString1 As String = strResult.Remove(0, "error-captchaneeded".Length)
                            If DecryptText(strEncryptedString1, _
                                        strEncryptedString1, _
                                        HikariEncryptionKey.OnlinePasswordKey) = False Then
                                MessageBox.Show("Could not decrypt data from captcha. Please try again later.", "Woops", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Else
                                'we'll split the decrypted text and verify it:
                                Dim arrstr() As String = strEncryptedString1.Split(";".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                                If arrstr.Count <> 2 Then
                                    MessageBox.Show("Invalid decrypted data from captcha.", "Woops", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Else
                                    'Show a dialog and get the answer
                                    'Ask user to input captcha
                                    Dim rsDialog As DialogResult = ShowCaptchaDialog(arrstr(1))
                                    ' Cancel and Abort clear the stored answer and return False at
                                    ' once, without the shared cleanup. Other results that are not
                                    ' OK fall through to that cleanup.
                                    If rsDialog = Windows.Forms.DialogResult.Cancel Then
                                        CaptchaAnswerForServer = String.Empty
                                        Return False
                                    ElseIf rsDialog = Windows.Forms.DialogResult.Abort Then
                                        CaptchaAnswerForServer = String.Empty
                                        Return False
                                    ElseIf rsDialog = Windows.Forms.DialogResult.OK Then
                                        'Setup the cookie now:
                                        Dim dtmCaptcha As Date = Now
                                        ' The value is the short local time, with any ";" changed
                                        ' to ":", then ";" and the second field, all encrypted
                                        ' with OnlinePasswordKey. The ";" swap keeps the separator
                                        ' unique.
                                        If EncryptText(dtmCaptcha.ToShortTimeString.Replace(";", ":") & ";" & arrstr(1), _
                                                    strCookie, _
                                                    HikariEncryptionKey.OnlinePasswordKey) = False Then
                                            MessageBox.Show("Could not encrypt data from captcha. Please try again later", "Woops", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            Return False
                                        Else
                                            ' After storing the answer, MainConnect is called, but
                                            ' this call still goes on to the shared cleanup and
                                            ' returns False, so the caller's attempt stops.
                                            CaptchaAnswerForServer = strCookie
                                            MainConnect()
                                        End If
                                    End If
                                End If
                            End If

                        Case strResult.StartsWith("error-notapproved")
                            MessageBox.Show("This nickname has been registered, but not yet activated. Please check your email.", "Cannot Sign In", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case strResult.StartsWith("error-suspended")
                            MessageBox.Show("Your account has been suspended by an admin.", "Cannot Sign In", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Case Else
                            MessageBox.Show("Can't connect right now. Maybe the server is down." & vbCrLf & "Please try again later.", "Woops", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End Select
                    ' Shared cleanup for every login reply that was not accepted: hide the status
                    ' label, call ForceWaitSignin, restore the cursor and return False.
                    lblStatusText.Visible = False
                    consoleForm.ForceWaitSignin()
                    MousePointerDefault()
                    Return False

                Case ConnectType.Registering
                    ' For registration and both reset phases, RegisterForm reads the reply and
                    ' decides the result.
                    If RegisterForm.RegistrationReplyCheck(strResult) Then Return True Else Return False

                Case ConnectType.ResettingPassword_PhaseOne
                    If RegisterForm.ResetPassword_PhaseOne_SentOK(strResult) Then Return True Else Return False

                Case ConnectType.ResettingPassword_PhaseTwo
                    If RegisterForm.ResetPassword_PhaseTwo_SentOK(strResult) Then Return True Else Return False

                Case ConnectType.ResettingPassword_GetSecretQuestion
                    Select Case True
                        ' On success, the prefix is removed, the question is shown, and
                        ' RegisterForm switches to the new-password panel. The method then returns
                        ' True at the end.
                        Case strResult.StartsWith("ok-")
                            'User's secret question retrieved.
                            strResult = strResult.Remove(0, 3)
                            RegisterForm.lblSecretQuestion.Text = strResult
                            RegisterForm.NewPasswordPanel.Visible = True
                            RegisterForm.btnCheckVerificationCode.Visible = False
                            RegisterForm.txtVerificationCode.Enabled = False
                            If RegisterForm.txtSecretAnswerForCheck.CanFocus Then RegisterForm.txtSecretAnswerForCheck.Focus()
                        Case Else
                            ' The wait applies only when the registration form is open, and runs
                            ' before any error message.
                            If RegisterFormOpen Then RegisterForm.ForceWait(10)
                            Select Case True
                                ' Expired and locked codes close the registration form. A wrong
                                ' code ("error-v") keeps it open so the user can try again.
                                Case strResult.StartsWith("error-expired")
                                    MessageBox.Show("The verification code that you've entered has expired. Please re-submit another password request.", "Expired Verification Code", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    If RegisterFormOpen Then RegisterForm.Close()
                                    Return False
                                Case strResult.StartsWith("error-locked")
                                    MessageBox.Show("There have been too many invalid password attempts. Please try to reset your password later.", "Locked Out", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    If RegisterFormOpen Then RegisterForm.Close()
                                    Return False
                                Case strResult.StartsWith("error-v")
                                    MessageBox.Show("The verification code that you've entered is incorrect. Please make sure you copy/paste the code that you received in your email.", "Incorrect Verification Code", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Return False
                                Case Else
                                    MessageBox.Show("The verification code could not be confirmed. Please try again later.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Return False
                            End Select
                    End Select
            End Select

            ' Reached only after a secret question was fetched successfully; every other branch
            ' has already returned.
            Return True

        Catch ex As Exception
            ' Failures of every type return False, but only a login attempt shows the connection
            ' message here.
            consoleForm.ForceWaitSignin()
            MousePointerDefault()
            If ct = ConnectType.LoggingIn Then _
                MessageBox.Show("A connection could not be established." & vbCrLf & "Please try again later.", "Connection Problem", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        Finally
            ' Runs even after a Return, so the Authorization value and all eight named headers are
            ' removed after every call, whether it succeeded or failed.
            ASPClient.DefaultRequestHeaders.Authorization = Nothing
            For Each strField In arrstrHeaders
                ASPClient.DefaultRequestHeaders.Remove(strField)
            Next
        End Try
    End Function

End Class
