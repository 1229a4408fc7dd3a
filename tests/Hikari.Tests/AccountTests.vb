Imports System.IO
Imports System.Net.Http
Imports Hikari

''' <summary>
''' Start and account (sign in, sign out and reconnect, new account, password reset, channel
''' list, Talk to Hikari, the console ad), then the rules under them. Seed accounts of these tests:
''' Sora, Midori (captcha), Shiro (reset), Kuro (not approved), Haiiro (suspended), Akane (admin).
''' </summary>
Public Class AccountTests

    ''' <summary>Signed in, the console shows the channel list and the account's points.</summary>
    <Fact>
    Public Sub SignInShowsTheChannelList()
        Session.SignIn("Sakura", "sakura123")
        Assert.True(Ui.Run(Function() consoleForm.lvChannels.Items.Cast(Of ListViewItem).Any(Function(i) i.Text = "#lobby")))
        ' The account's own points (not those of whoever signed in before in this program).
        Assert.True(Ui.WaitFor(Function() String.Join(",", {consoleForm.lblRed, consoleForm.lblGreen, consoleForm.lblBlue, consoleForm.lblPurple, consoleForm.lblYellow}.Select(Function(l) l.Text)) = "12,6,4,2,1"), "points shown")
        Session.SignOut()
    End Sub

    ''' <summary>"Remember password" keeps the password in its box and, encrypted, in the settings; unticked, neither.</summary>
    <Fact>
    Public Sub RememberPasswordKeepsItEncryptedInTheSettings()
        ' ReadyToSignIn signs out and waits until the sign-in panel is visible and enabled, so the
        ' checkbox below is changed on a panel that is in use rather than one hidden behind the
        ' channel list.
        ReadyToSignIn()
        ' The box is ticked before the sign-in because the assertions that follow read the
        ' settings right after the sign-in, so the box's state at that moment decides what is
        ' saved.
        Ui.Run(Sub() consoleForm.chkRememberPassword.Checked = True)
        Session.SignIn("Sora", "sora123")
        ' The saved value is read as stored, still encrypted, so the next asserts can check that
        ' it differs from the typed password and that it decrypts back to that password.
        Dim strSaved As String = Ui.Run(Function() Hikari.My.MySettings.Default.NicknamePassword)
        Assert.Equal("Sora", Ui.Run(Function() Hikari.My.MySettings.Default.Nickname))
        Assert.NotEqual("sora123", strSaved)
        Assert.Equal("sora123", Ui.Run(Function()
                                          Dim strPlain As String = ""
                                          ' DecryptText writes its result into its second
                                          ' argument, which is why strPlain starts empty and is
                                          ' returned afterwards; the key must be the password key,
                                          ' the same one the sign-in saved with.
                                          general_2.DecryptText(strSaved, strPlain, general_2.HikariEncryptionKey.OnlinePasswordKey)
                                          Return strPlain
                                      End Function))
        ' With the box ticked, the typed password also stays in its box after the sign-in.
        Assert.Equal("sora123", Ui.Run(Function() consoleForm.txtPassword.Text))

        Session.SignOut()
        ' The box is unticked between two sign-ins, so the second one must clear the value the
        ' first one saved, not merely skip writing a new one.
        Ui.Run(Sub() consoleForm.chkRememberPassword.Checked = False)
        Session.SignIn("Sora", "sora123")
        ' An empty string, not the encrypted value from the first half, shows that the unticked
        ' sign-in overwrote the earlier saved password.
        Assert.Equal("", Ui.Run(Function() Hikari.My.MySettings.Default.NicknamePassword))
        Assert.Equal("", Ui.Run(Function() consoleForm.txtPassword.Text))
        Session.SignOut()
    End Sub

    ''' <summary>Three wrong passwords, then the captcha; answered, the sign-in is retried by itself although the password box was blanked (Remember password off).</summary>
    <Fact>
    Public Sub CaptchaAfterWrongPasswordsThenTheRetrySignsIn()
        ReadyToSignIn()
        ' With this box off, the retry after the captcha cannot depend on text left behind in the
        ' password box.
        Ui.Run(Sub() consoleForm.chkRememberPassword.Checked = False)
        ' Three refused attempts come before the correct one, and that correct attempt then brings
        ' up the captcha dialog instead of signing in.
        For i As Integer = 1 To 3
            TryConnect("Midori", "wrong")
            ' StartsWith is used because the full refusal text goes on to a second line, which the
            ' rules tests below spell out in full.
            Assert.StartsWith("The credentials for the specified nickname are incorrect", Ui.TakeMessage())
        Next
        ' The right password is typed here, but the dialog awaited next must appear before any
        ' sign-in happens.
        TryConnect("Midori", "midori123")
        ' The dialog is modal and opened from the queued click, so the test finds it by polling
        ' Application.OpenForms instead of waiting for a call to return.
        Assert.True(Ui.WaitFor(Function() Application.OpenForms.OfType(Of captchafrm).Any()), "captcha dialog")
        Ui.Run(Sub()
                   Dim f As captchafrm = Application.OpenForms.OfType(Of captchafrm).First()
                   ' The challenge is lowercased before it is typed, which relies on the dialog
                   ' accepting any letter case, as the captcha rules test checks.
                   f.txtCaptchaAnswer.Text = f.strCaptchaChallenge.ToLower()
                   f.btnOK.PerformClick()
               End Sub)
        ' A connection alone is not enough: the nickname and the ready-for-channels flag show that
        ' the automatic retry finished the whole sign-in.
        Assert.True(Ui.WaitFor(Function() HikariClient.HikariConnected AndAlso HikariClient.Nickname = "Midori" AndAlso bolReadyforJoiningChannels), "signed in after the captcha")
        Session.SignOut()
    End Sub

    ''' <summary>Ctrl held on Sign in asks for the special password; an admin account then gets OPER (381 → network admin).</summary>
    <Fact>
    Public Sub CtrlSignInAsksTheSpecialPasswordAndOpersAnAdmin()
        ReadyToSignIn()
        Dim pt As Drawing.Point = Ui.Run(Function()
                                             consoleForm.Activate()
                                             consoleForm.txtNickName.Text = "Akane"
                                             consoleForm.txtPassword.Text = "akane123"
                                             ' The point (5, 5) inside the password box is
                                             ' converted to screen coordinates because xdotool
                                             ' moves the real pointer in screen space; clicking
                                             ' there gives the program's window the focus, so the
                                             ' Ctrl key goes to it.
                                             Return consoleForm.txtPassword.PointToScreen(New Drawing.Point(5, 5))
                                         End Function)
        ' Control.ModifierKeys follows the key events the program receives: hold Ctrl over its window.
        Xdotool("mousemove " & pt.X & " " & pt.Y & " click 1")
        ' keydown with no keyup keeps Ctrl held until the Finally block releases it.
        Xdotool("keydown ctrl")
        Try
            ' This short wait confirms that the key state has reached the program before the click
            ' is queued; without it the click could see no modifier and sign in normally.
            Assert.True(Ui.WaitFor(Function() Control.ModifierKeys = Keys.Control, 5), "Ctrl held")
            ' The click is queued with Later because it opens a modal input box, which would block
            ' a call that waits for it.
            Later(Sub() consoleForm.btnConnect.PerformClick())
            Assert.True(Ui.WaitFor(Function() Application.OpenForms.OfType(Of inputboxfrm).Any()), "special password asked")
        Finally
            ' The release sits in Finally so that a failed assertion never leaves Ctrl held down
            ' for the desktop and the tests that follow.
            Xdotool("keyup ctrl")
        End Try
        ' The label is read after OK is clicked; the form object is still referenced here, so its
        ' text can be returned and compared.
        Assert.Equal("Special login process password:", Ui.Run(Function()
                                                                  Dim f As inputboxfrm = Application.OpenForms.OfType(Of inputboxfrm).First()
                                                                  f.txtInput.Text = "akaneoper"
                                                                  f.btnOK.PerformClick()
                                                                  Return f.lblMessage.Text
                                                              End Function))
        Assert.True(Ui.WaitFor(Function() HikariClient.HikariConnected AndAlso UserIsNetworkAdmin), "OPER accepted")
        Session.SignOut()
    End Sub

    ''' <summary>A lost connection shows the sign-in panel; the reconnect timer signs back in and rejoins the channel.</summary>
    <Fact>
    Public Sub LostConnectionShowsTheSignInPanelAndTheTimerReconnects()
        Session.SignIn("Sora", "sora123")
        ' The channel is joined through the client directly, not through the channel list, so the
        ' test does not depend on #acctests appearing in that list.
        Ui.Run(Sub() HikariClient.cmdJoinChannel("#acctests"))
        Assert.True(Ui.WaitFor(Function() FindChatWindow("#acctests") IsNot Nothing))

        ' A raw QUIT makes the server drop the connection, so the program sees a lost connection
        ' rather than a sign-out it started itself.
        Ui.Run(Sub() HikariClient.SendRawText("QUIT"))
        Assert.True(Ui.WaitFor(Function() Not HikariClient.HikariConnected))
        Assert.True(Ui.Run(Function() consoleForm.LoginDetailsPanel.Visible AndAlso Not consoleForm.ChannelsPanel.Visible))
        ' The chat window stays open after the drop, but its user list is emptied; the rejoin
        ' later has to fill it again.
        Assert.Equal(0, Ui.Run(Function() DirectCast(FindChatWindow("#acctests"), chatfrm).ListView1.Items.Count))

        ' Starting two below the threshold brings the reconnect after about 2 seconds (180 − 178)
        ' instead of the full 3 minutes.
        Ui.Run(Sub() Reconnect_timer = 178) ' the timer fires at 180 (seconds)
        Assert.True(Ui.WaitFor(Function() HikariClient.HikariConnected AndAlso Not consoleForm.LoginDetailsPanel.Visible), "reconnected")
        ' The window already exists, so only the user list holding this account again shows that
        ' the channel was actually rejoined.
        Assert.True(Ui.WaitFor(Function() FindChatWindow("#acctests") IsNot Nothing AndAlso
                                   DirectCast(FindChatWindow("#acctests"), chatfrm).ListView1.Items.ContainsKey("sora")), "channel rejoined")
        ' The window is closed so that later tests looking for channel windows do not find this
        ' one.
        Ui.Run(Sub() FindChatWindow("#acctests").Close())
        Session.SignOut()
    End Sub

    ''' <summary>Sign up opens the form; the new account is made and can sign in.</summary>
    <Fact>
    Public Sub SignUpCreatesAnAccountThatCanSignIn()
        ReadyToSignIn()
        ' "Sign up" shows for a first-time user (no nickname saved yet).
        Ui.Run(Sub()
                   ' The setting is cleared before ShowLoginButton runs, so the buttons are laid
                   ' out again from an empty nickname, and Sign up is then available to click.
                   Hikari.My.MySettings.Default.Nickname = ""
                   consoleForm.ShowLoginButton()
                   consoleForm.btnSignup.PerformClick()
               End Sub)
        ' The click opens the register form; it is found by polling the open forms through
        ' OpenRegisterForm.
        Assert.True(Ui.WaitFor(Function() OpenRegisterForm() IsNot Nothing))
        Ui.Run(Sub()
                   Dim f As registerfrm = OpenRegisterForm()
                   f.txtNickname.Text = "Momiji"
                   f.txtPassword.Text = "momiji123"
                   f.txtPasswordVerify.Text = "momiji123"
                   f.txtEmail.Text = "momiji@acc.example"
                   f.txtSecretQuestion.Text = "Favourite tree?"
                   f.txtSecretAnswer.Text = "maple"
                   ' All six fields are filled, with both password boxes the same, before Register
                   ' is clicked.
                   f.btnRegister.PerformClick()
               End Sub)
        ' The confirmation box is taken before the form is checked for closing, since the closing
        ' wait comes after it.
        Assert.StartsWith("Your account has been created.", Ui.TakeMessage())
        Assert.True(Ui.WaitFor(Function() OpenRegisterForm() Is Nothing), "form closed")
        ' Signing in with the new account shows that the account was really created, not only that
        ' the message appeared.
        Session.SignIn("Momiji", "momiji123")
        Session.SignOut()
    End Sub

    ''' <summary>Forgot password → code by mail (the stand-in's log) → secret question → new password that signs in.</summary>
    <Fact>
    Public Sub ForgotPasswordResetsItWithTheMailedCode()
        ReadyToSignIn()
        ' ClickLink raises the link's click through reflection, because a LinkLabel has no
        ' PerformClick.
        Ui.Run(Sub() ClickLink(consoleForm.Link_ForgotPassword))
        ' Password reset uses the same register form, opened on its reset panel, so both
        ' conditions are polled together.
        Assert.True(Ui.WaitFor(Function() OpenRegisterForm() IsNot Nothing AndAlso OpenRegisterForm().ResetPasswordPanel.Visible))
        Ui.Run(Sub()
                   OpenRegisterForm().txtResetEmail.Text = "shiro@acc.example"
                   OpenRegisterForm().btnSendResetRequest.PerformClick()
               End Sub)
        Assert.StartsWith("A verification code has been sent to your email address.", Ui.TakeMessage())
        ' The server logs lines of the form "reset-code", the email, then the code; Split(" "c)(2)
        ' takes the third field, which is the code, and Last takes the newest code if a reset was
        ' requested more than once.
        Dim strCode As String = ServerLog().Last(Function(l) l.StartsWith("reset-code shiro@acc.example ")).Split(" "c)(2)

        Ui.Run(Sub()
                   OpenRegisterForm().txtVerificationCode.Text = strCode
                   ' Checking the code moves the form on to the panel with the secret question.
                   OpenRegisterForm().btnCheckVerificationCode.PerformClick()
               End Sub)
        Assert.True(Ui.WaitFor(Function() OpenRegisterForm().NewPasswordPanel.Visible), "secret question shown")
        ' The question shown is the one stored for the account, so it is read from the form rather
        ' than typed in.
        Assert.Equal("Favourite snow?", Ui.Run(Function() OpenRegisterForm().lblSecretQuestion.Text))
        Ui.Run(Sub()
                   Dim f As registerfrm = OpenRegisterForm()
                   f.txtSecretAnswerForCheck.Text = "powder"
                   f.txtNewPassword.Text = "shiro456"
                   f.txtNewPasswordVerify.Text = "shiro456"
                   f.txtNewSecretQuestion.Text = "Favourite hill?"
                   f.txtNewSecretAnswer.Text = "green"
                   ' The stored answer has to match, and the new password is saved together with a
                   ' new secret question and answer in a single click.
                   f.btnResetPassword.PerformClick()
               End Sub)
        Assert.StartsWith("Your password has been changed.", Ui.TakeMessage())
        Assert.True(Ui.WaitFor(Function() OpenRegisterForm() Is Nothing), "form closed")
        ' Signing in with the new password shows that the reset changed the account itself.
        Session.SignIn("Shiro", "shiro456")
        Session.SignOut()
    End Sub

    ''' <summary>A channel's details; Chat Here joins; double-click brings the open window forward; #roleplay refused; recent on top.</summary>
    <Fact>
    Public Sub ChannelListShowsDetailsJoinsAndPutsRecentOnTop()
        Session.SignIn("Sora", "sora123")
        Ui.Run(Sub()
                   ' Any #anime window left by an earlier test is closed, so the join below is the
                   ' one that opens it.
                   If FindChatWindow("#anime") IsNot Nothing Then FindChatWindow("#anime").Close()
               End Sub)
        PickChannel("#lobby")
        ' A channel with no website shows this fixed text instead of an empty link.
        Assert.Equal("No Website", Ui.Run(Function() consoleForm.LinkChannelWebsite.Text))
        PickChannel("#anime")
        Assert.Equal("#anime", Ui.Run(Function() consoleForm.lblTitleChannel.Text))
        ' The long description's lines are shown joined by vbNewLine in the label.
        Assert.Equal("Talk about the shows you watch." & vbNewLine & "Card sellers welcome.", Ui.Run(Function() consoleForm.lblChannelDescription.Text))
        Assert.Equal("http://www.chat-site.example/anime", Ui.Run(Function() consoleForm.LinkChannelWebsite.Text))

        ' With the join timer at -1 and no #anime entry, no join is running and the channel is not
        ' joined, so the Chat Here click has to do the joining itself.
        Assert.True(Ui.WaitFor(Function() JoinChannel_timer = -1 AndAlso Not HikariClient.HikariClientChannels.ContainsKey("#anime")))
        Ui.Run(Sub() consoleForm.btnJoinChannel.PerformClick())
        Assert.True(Ui.WaitFor(Function() FindChatWindow("#anime") IsNot Nothing), "#anime window")
        ' The test waits for the join timer to fall back to -1, so the double click below meets a
        ' finished join.
        Assert.True(Ui.WaitFor(Function() JoinChannel_timer = -1))
        Ui.Run(Sub()
                   consoleForm.Activate()
                   ' OnDoubleClick is invoked through reflection on the list; #anime is still the
                   ' selected row from PickChannel.
                   Raise(consoleForm.lvChannels, "OnDoubleClick", EventArgs.Empty)
               End Sub)
        ' Comparing against the same window object shows that the existing window came forward and
        ' no second one was opened.
        Assert.True(Ui.WaitFor(Function() Hikari.My.MyProject.Forms.mdifrm.ActiveMdiChild Is FindChatWindow("#anime")), "open window brought forward")

        PickChannel("#roleplay")
        ' The click is queued because the refusal shows a modal message box.
        Later(Sub() consoleForm.btnJoinChannel.PerformClick())
        Assert.StartsWith("Roleplay features are not available in this version.", Ui.TakeMessage())

        ' After a reload, the list puts the channel joined a moment ago in the first row.
        Ui.Run(Sub() consoleForm.DownloadChannelsList())
        Assert.True(Ui.WaitFor(Function() consoleForm.lvChannels.Items.Count > 0 AndAlso consoleForm.lvChannels.Items(0).Text = "#anime"), "recent channel on top")
        Ui.Run(Sub() FindChatWindow("#anime").Close())
        Session.SignOut()
    End Sub

    ''' <summary>Talk to Hikari types its text, offers options and saves the choice made.</summary>
    <Fact>
    Public Sub TalkToHikariTypesTextOffersOptionsAndSavesTheChoice()
        ReadyToSignIn()
        Session.SignIn("Sora", "sora123")
        ' The Talk to Hikari link is visible once signed in.
        Assert.True(Ui.Run(Function() consoleForm.lblTalkToHikari.Visible))
        Ui.Run(Sub() ClickLink(consoleForm.lblTalkToHikari))
        ' The new stories come in random order: ask again until the one with a choice comes up.
        Dim bolAsked As Boolean = False
        ' The loop allows up to five rounds; each round either finds the option wanted, picks
        ' "Let's chat!" to get another story, or starts a new talk through the link.
        For intRound As Integer = 1 To 5
            Assert.True(TalkUntilOptions(), "options shown or talk ended")
            ' This option text marks the story that carries a choice.
            If OptionsShown().Contains("Yes, lots of them!") Then
                bolAsked = True
                Exit For
            End If
            If OptionsShown().Contains("Let's chat!") Then
                ChooseOption("Let's chat!")
            Else
                ' No "Let's chat!" on offer means the talk ended, so the link starts a new one.
                Ui.Run(Sub() ClickLink(consoleForm.lblTalkToHikari))
            End If
        Next
        Assert.True(bolAsked, "the story with a choice")
        ChooseOption("Yes, lots of them!")
        ' Choosing the option makes the reply be typed out, beginning with "Great!".
        Assert.True(Ui.WaitFor(Function() consoleForm.lblChat.Text.StartsWith("Great!")), "answer typed")
        ' The choice is stored in one of five encrypted slots; all five are decrypted and joined
        ' with "|", so the check finds ";collector;yes" whichever slot holds it.
        Assert.Contains(";collector;yes", Ui.Run(Function()
                                                    Dim s As Hikari.My.MySettings = Hikari.My.MySettings.Default
                                                    Dim strAll As String = ""
                                                    For Each strSlot As String In {s.DecisionSlot1, s.DecisionSlot2, s.DecisionSlot3, s.DecisionSlot4, s.DecisionSlot5}
                                                        ' The settings key is used here, not the password
                                                        ' key; the decrypted text is written back into the
                                                        ' loop variable.
                                                        general_2.DecryptText(strSlot, strSlot, general_2.HikariEncryptionKey.SettingsKey)
                                                        strAll &= strSlot & "|"
                                                    Next
                                                    Return strAll
                                                End Function))
        Session.SignOut()
    End Sub

    ''' <summary>The console shows the stand-in's text ad with its link.</summary>
    <Fact>
    Public Sub ConsoleShowsTheTextAd()
        Session.SignIn("Sora", "sora123")
        ' The ad arrives through its own download after the sign-in, so its text is waited for
        ' rather than read at once.
        Assert.True(Ui.WaitFor(Function() consoleForm.lblAdMessage1.Text = "Trade cards with your friends in #cards!"))
        ' For a text ad, the message and its link show and the banner stays hidden.
        Assert.True(Ui.Run(Function() consoleForm.lblAdMessage1.Visible AndAlso consoleForm.lblAdLink1.Visible AndAlso Not consoleForm.pb_AdBanner.Visible))
        Assert.Equal("Visit the chat site", Ui.Run(Function() consoleForm.lblAdLink1.Text))
        ' The link's target is held in general_2.AdInfo, apart from the text the label shows.
        Assert.Equal("http://www.chat-site.example/", Ui.Run(Function() general_2.AdInfo.strLinkURL))
        Session.SignOut()
    End Sub

#Region "Rules"

    ''' <summary>
    ''' Each case is a nickname and the exact message it must give; every case uses the same
    ''' password, so only the nickname decides the outcome.
    ''' </summary>
    <Fact>
    Public Sub NicknameRulesRefuseWithTheirMessages()
        Dim strBadCharacters As String = "Invalid character(s) found in nickname. Please use only letters and numbers or these characters: [ ] ^ _"
        ' "ThisNickIsTooLong" has 17 characters, over the limit of 14; the hyphen and the accented
        ' letter fall outside the allowed set; the last nickname uses all four allowed symbols,
        ' passes the local checks and is refused by the server as an unknown account.
        For Each c In {("ThisNickIsTooLong", "Nickname too long, it must be 14 characters or less"),
                       ("Two Words", "Nickname cannot contain any spaces"),
                       ("Pipe|Nick", "Character | cannot be used in nick"),
                       ("Slash/Nick", "\ or / characters cannot be used in nick"),
                       ("Back\Nick", "\ or / characters cannot be used in nick"),
                       ("Dash-Nick", strBadCharacters),
                       ("Café", strBadCharacters),
                       ("[Br]^ce_1", "The credentials for the specified nickname are incorrect or the account does not exist." & vbNewLine & "Please double-check the nickname and password.")}
            ' TryConnect starts each round with ReadyToSignIn, so the lock left by the previous
            ' refusal is cut short.
            TryConnect(c.Item1, "secret1")
            Assert.Equal(c.Item2, Ui.TakeMessage())
        Next
        ' Signing out after the last refusal leaves the panel usable for the test that follows.
        ReadyToSignIn()
    End Sub

    <Fact>
    Public Sub ServerRefusalsShowTheirMessages()
        ' The three cases are an unknown account, one not yet activated and one suspended, and
        ' each gives the server's own message.
        For Each c In {("Nobody", "nobody1", "The credentials for the specified nickname are incorrect or the account does not exist." & vbNewLine & "Please double-check the nickname and password."),
                       ("Kuro", "kuro123", "This nickname has been registered, but not yet activated. Please check your email."),
                       ("Haiiro", "haiiro123", "Your account has been suspended by an admin.")}
            TryConnect(c.Item1, c.Item2)
            Assert.Equal(c.Item3, Ui.TakeMessage())
            ' After every refusal the program must not be connected.
            Assert.False(Ui.Run(Function() HikariClient.HikariConnected))
        Next
        ReadyToSignIn()
    End Sub

    <Fact>
    Public Sub CaptchaDialogTakesTheShownTextInAnyCaseAndGivesUpAfterThreeMisses()
        ' The answer is padded with spaces and written in a different case from the challenge, and
        ' it is still accepted.
        Assert.Equal(DialogResult.OK, Captcha({" kx7Pq2 "}))
        ' One answer is short by a character, one has an extra character and one does not match at
        ' all; the third miss gives the final message and the dialog closes with Abort.
        Assert.Equal(DialogResult.Abort, Captcha({"kx7pq", "KX7PQ3", "nothing"}, {"The text you typed does not match the picture. Please try again.",
                                                                                  "The text you typed does not match the picture. Please try again.",
                                                                                  "Too many wrong answers. Please try to sign in again later."}))
    End Sub

    <Fact>
    Public Sub EncryptTextRoundTripsWithItsOwnKeyOnly()
        Dim lstResults As List(Of String) = Ui.Run(Function()
                                                       Dim lst As New List(Of String)
                                                       For Each k As general_2.HikariEncryptionKey In [Enum].GetValues(GetType(general_2.HikariEncryptionKey))
                                                           ' strWrongKey starts as "unchanged" so the result
                                                           ' can show whether a failed DecryptText touches its
                                                           ' output.
                                                           Dim strEncrypted As String = "", strBack As String = "", strWrongKey As String = "unchanged"
                                                           ' AndAlso means decryption is tried only when
                                                           ' encryption returned True; the sample contains ":"
                                                           ' and ";" to check that these characters survive the
                                                           ' round trip.
                                                           Dim bolOk As Boolean = general_2.EncryptText("sora:pass;12", strEncrypted, k) AndAlso general_2.DecryptText(strEncrypted, strBack, k)
                                                           ' (k + 1) Mod 3 always differs from k, for example 1
                                                           ' gives 2 and 2 gives 0, so this tries a key other
                                                           ' than the one that encrypted.
                                                           Dim bolWrong As Boolean = general_2.DecryptText(strEncrypted, strWrongKey, CType((k + 1) Mod 3, general_2.HikariEncryptionKey))
                                                           lst.Add(bolOk & " " & (strEncrypted <> "sora:pass;12") & " " & strBack & " " & bolWrong & " " & strWrongKey)
                                                       Next
                                                       Return lst
                                                   End Function)
        Assert.Equal(3, lstResults.Count)
        ' Each line must read: both calls succeeded, the encrypted text differs from the plain
        ' text, the text came back intact, and the wrong key returned False and left its output
        ' unchanged.
        Assert.All(lstResults, Sub(s) Assert.Equal("True True sora:pass;12 False unchanged", s))
    End Sub

    ''' <summary>get-channels: lines split into name, website, default flag, short and long description; a reply without its end marker is ignored.</summary>
    <Fact>
    Public Sub ChannelListReplyIsParsed()
        Session.SignIn("Sora", "sora123")
        ' In the reply, "ok-" opens it, CRLF separates lines, ";" separates fields, "na" means no
        ' website, "default" in the third field marks a default channel while anything else such
        ' as "x" does not, "<new>" breaks the long description, and "-end" closes it.
        WithReply("ok-#zeta;na;x;Zeta short;Zeta long<new>second line" & vbCrLf & "#alpha;http://alpha.example;default;Alpha short;Alpha long" & vbCrLf & "-end",
                  Sub() consoleForm.DownloadChannelsList())
        ' Rows keep the order of the reply, #zeta before #alpha, and the second column holds the
        ' short description.
        Assert.True(Ui.WaitFor(Function() ChannelRows() = "#zeta:Zeta short,#alpha:Alpha short"), "rows")
        PickChannel("#zeta")
        Assert.Equal("Zeta long" & vbNewLine & "second line", Ui.Run(Function() consoleForm.lblChannelDescription.Text))
        Assert.Equal("No Website", Ui.Run(Function() consoleForm.LinkChannelWebsite.Text))
        PickChannel("#alpha")
        Assert.Equal("http://alpha.example", Ui.Run(Function() consoleForm.LinkChannelWebsite.Text))
        Assert.True(Ui.Run(Function() dictionaryChannels("#alpha").bolDefaultOrNot AndAlso Not dictionaryChannels("#zeta").bolDefaultOrNot))

        ' A reply missing "-end" and then an "error-" reply must both leave the list as it was.
        WithReply("ok-#other;na;x;Other;Other" & vbCrLf, Sub() consoleForm.DownloadChannelsList())
        WithReply("error-down", Sub() consoleForm.DownloadChannelsList())
        ' The pause lets both queued downloads begin before the test waits for the loading picture
        ' to hide; otherwise that wait could pass before they had even started.
        Threading.Thread.Sleep(300)
        Assert.True(Ui.WaitFor(Function() Not consoleForm.pb_Load.Visible))
        Assert.Equal("#zeta:Zeta short,#alpha:Alpha short", Ui.Run(Function() ChannelRows()))

        ' Without a made-up reply, the download goes to the real service again, whose list
        ' includes #lobby.
        Ui.Run(Sub() consoleForm.DownloadChannelsList())
        Assert.True(Ui.WaitFor(Function() ChannelRows().Contains("#lobby")))
        Session.SignOut()
    End Sub

    ''' <summary>get-script: encrypted lines in blocks split by -----; too short or without its end marker, nothing is loaded.</summary>
    <Fact>
    Public Sub ScriptReplyIsParsed()
        ReadyToSignIn()
        Session.SignIn("Sora", "sora123")
        ' Each block is a bracketed tag line followed by its text, each line encrypted with the
        ' settings key, and a plain "-----" separates the blocks.
        Dim strScript As String = Ui.Run(Function() "ok-" & Encrypted("[Greeting]") & vbCrLf & Encrypted("Hello from the test script") & vbCrLf & "-----" & vbCrLf &
                                                    Encrypted("[Angry]") & vbCrLf & Encrypted("Go away") & vbCrLf)
        WithReply(strScript & "-end" & vbCrLf, Sub() ClickLink(consoleForm.lblTalkToHikari))
        Assert.True(Ui.WaitFor(Function() consoleForm.lblChat.Text.Trim() = "Hello from the test script"), "greeting typed")
        Assert.True(TalkUntilOptions())
        ' These two options are offered after the greeting block.
        Assert.Equal("Let's chat!,Nevermind", String.Join(",", OptionsShown()))

        ' Loaded again, as the main timer lets it every few hours: without its end marker nothing is loaded.
        Ui.Run(Sub()
                   ' Setting bolLoadedScript to False makes the next click download the script
                   ' again instead of reusing the one already loaded.
                   consoleForm.bolLoadedScript = False
                   consoleForm.lblTalkToHikari.Visible = True
               End Sub)
        WithReply(strScript, Sub() ClickLink(consoleForm.lblTalkToHikari))
        ' When the end marker is missing, the dialog panel stays hidden and no text is typed.
        Assert.True(Ui.WaitFor(Function() Not consoleForm.ChatDialogPanel.Visible AndAlso consoleForm.lblChat.Text = ""))
        ' The flag stays False and the link is hidden, so nothing from that reply was taken up.
        Assert.False(Ui.Run(Function() consoleForm.bolLoadedScript OrElse consoleForm.lblTalkToHikari.Visible))

        ' This reply has both markers but too little content between them.
        WithReply("ok-short-end", Sub() ClickLink(consoleForm.lblTalkToHikari))
        Assert.Equal("Script content is not long enough!", Ui.TakeMessage())
        Assert.False(Ui.Run(Function() consoleForm.bolLoadedScript))

        ' A link line is taken out on its own, also as the last line of a block.
        WithReply("ok-" & Ui.Run(Function() Encrypted("[Greeting]") & vbCrLf & Encrypted("[http://elsewhere.example/]") & vbCrLf & Encrypted("After the link") & vbCrLf &
                                             Encrypted("[http://elsewhere.example/]") & vbCrLf & "-----" & vbCrLf & Encrypted("[Angry]") & vbCrLf & Encrypted("Go away") & vbCrLf) & "-end" & vbCrLf,
                  Sub() ClickLink(consoleForm.lblTalkToHikari))
        ' The bracketed URL line is removed, so the first text typed is the line after it; the
        ' second URL, at the end of the block, must be removed too without breaking the block.
        Assert.True(Ui.WaitFor(Function() consoleForm.lblChat.Text.Trim() = "After the link"), "line after the link typed")
        Assert.True(TalkUntilOptions())
        Session.SignOut() ' forgets the made-up script
    End Sub

    ''' <summary>ad-get: "text-description|link text|url" or "image-target;bytes"; a text ad without three parts changes nothing.</summary>
    <Fact>
    Public Sub AdReplyShowsTextOrBanner()
        Session.SignIn("Sora", "sora123")
        ' The ad the sign-in downloads comes first, so it cannot replace the made-up one below.
        Assert.True(Ui.WaitFor(Function() consoleForm.lblAdLink1.Visible), "the sign-in's ad")
        Dim bytPng As Byte()
        ' A blank 40 by 10 bitmap is saved as PNG in memory to serve as the banner's bytes.
        Using bmp As New Drawing.Bitmap(40, 10), ms As New MemoryStream
            bmp.Save(ms, Drawing.Imaging.ImageFormat.Png)
            bytPng = ms.ToArray()
        End Using
        ' The reply is an ASCII header "image-", the target and ";", followed by the raw PNG; the
        ' byte overload of WithReply keeps the binary part from passing through a UTF-8
        ' conversion.
        WithReply(Text.Encoding.ASCII.GetBytes("image-http://banner.example/;").Concat(bytPng).ToArray(),
                  Sub() Hikari.My.MyProject.Forms.mdifrm.DownloadLatestAd(New Uri("https://service.example/ad")))
        Assert.True(Ui.WaitFor(Function() consoleForm.pb_AdBanner.Visible AndAlso consoleForm.pb_AdBanner.Image IsNot Nothing), "banner")
        ' The banner's click target is kept in its Tag.
        Assert.Equal("http://banner.example/", Ui.Run(Function() CStr(consoleForm.pb_AdBanner.Tag)))
        Assert.False(Ui.Run(Function() consoleForm.lblAdMessage1.Visible OrElse consoleForm.lblAdLink1.Visible))

        ' A text ad with only two parts must change nothing, so the banner stays.
        WithReply("text-only|two parts", Sub() Hikari.My.MyProject.Forms.mdifrm.DownloadLatestAd(New Uri("https://service.example/ad")))
        ' Nothing becomes visible that could be waited for, so a fixed pause comes before the
        ' check.
        Threading.Thread.Sleep(500)
        Assert.True(Ui.Run(Function() consoleForm.pb_AdBanner.Visible))

        ' AdvertisementURI goes to the real service, whose text ad replaces the banner again.
        Ui.Run(Sub() Hikari.My.MyProject.Forms.mdifrm.DownloadLatestAd(AdvertisementURI))
        Assert.True(Ui.WaitFor(Function() consoleForm.lblAdLink1.Visible AndAlso Not consoleForm.pb_AdBanner.Visible), "text ad back")
        Session.SignOut()
    End Sub

#End Region

#Region "Helpers"

    ''' <summary>Signed out, with the sign-in panel usable (its lock after a failed attempt cut short).</summary>
    Private Shared Sub ReadyToSignIn()
        Session.SignOut()
        ' Resetting LoginCounter to zero cuts short the lock; the wait below then holds until the
        ' panel is enabled again.
        Ui.Run(Sub() consoleForm.LoginCounter = 0)
        Assert.True(Ui.WaitFor(Function() consoleForm.LoginDetailsPanel.Visible AndAlso consoleForm.LoginDetailsPanel.Enabled))
    End Sub

    ''' <summary>Types a nickname and password and clicks Sign in (queued: the click may show a message box).</summary>
    Private Shared Sub TryConnect(strNick As String, strPassword As String)
        ' Every attempt starts signed out with a usable panel, so a refusal left over from the
        ' previous attempt does not get in the way.
        ReadyToSignIn()
        Ui.Run(Sub()
                   consoleForm.txtNickName.Text = strNick
                   consoleForm.txtPassword.Text = strPassword
               End Sub)
        ' The fields are filled first and the wait is completed, so the queued click reads the new
        ' values.
        Later(Sub() consoleForm.btnConnect.PerformClick())
    End Sub

    ''' <summary>Runs an action on the UI thread without waiting for it (for clicks that open a modal box).</summary>
    Private Shared Sub Later(a As Action)
        ' BeginInvoke posts the action to the form's message queue and returns at once, so a modal
        ' box the action opens does not block the test.
        Ui.Run(Sub() consoleForm.BeginInvoke(a))
    End Sub

    ''' <summary>Runs one of the program's downloads against a made-up reply instead of the stand-in.</summary>
    Private Shared Sub WithReply(strReply As String, a As Action)
        ' A text reply is turned into UTF-8 bytes and handed to the byte overload.
        WithReply(Text.Encoding.UTF8.GetBytes(strReply), a)
    End Sub

    ''' <summary>
    ''' The client is replaced just around a() and restored in Finally, so only the downloads
    ''' started while a() runs get the made-up reply, and the swap itself runs inside the queued
    ''' action.
    ''' </summary>
    Private Shared Sub WithReply(bytReply As Byte(), a As Action)
        Later(Sub()
                  Dim RealClient As HttpClient = general.ASPClient
                  general.ASPClient = New HttpClient(New MadeUpReply(bytReply))
                  Try
                      a()
                  Finally
                      general.ASPClient = RealClient
                  End Try
              End Sub)
    End Sub

    ''' <summary>
    ''' This handler answers every request with status 200 and the given bytes, without any network.
    ''' </summary>
    Private Class MadeUpReply
        Inherits HttpMessageHandler
        Private ReadOnly bytReply As Byte()
        Public Sub New(bytReply As Byte())
            Me.bytReply = bytReply
        End Sub
        Protected Overrides Function SendAsync(request As HttpRequestMessage, cancellationToken As Threading.CancellationToken) As Task(Of HttpResponseMessage)
            ' Task.FromResult returns a task that is already completed, so the reply arrives
            ' without any wait.
            Return Task.FromResult(New HttpResponseMessage(Net.HttpStatusCode.OK) With {.Content = New ByteArrayContent(bytReply)})
        End Function
    End Class

    Private Shared Sub Raise(c As Control, strMethod As String, e As EventArgs)
        ' The On* methods are Protected, hence NonPublic with Instance; calling one raises the
        ' event just as real input would.
        c.GetType().GetMethod(strMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
    End Sub

    Private Shared Sub ClickLink(l As LinkLabel)
        ' The event is built around the label's first link.
        Raise(l, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(l.Links(0)))
    End Sub

    ''' <summary>Selects a channel in the console's list and clicks it.</summary>
    Private Shared Sub PickChannel(strChannel As String)
        Ui.Run(Sub()
                   consoleForm.Activate()
                   Dim item As ListViewItem = consoleForm.lvChannels.Items.Cast(Of ListViewItem).First(Function(i) i.Text = strChannel)
                   ' The selection is cleared first so that only this item is selected, then
                   ' OnClick runs the console's own click handling.
                   consoleForm.lvChannels.SelectedItems.Clear()
                   item.Selected = True
                   Raise(consoleForm.lvChannels, "OnClick", EventArgs.Empty)
               End Sub)
    End Sub

    Private Shared Function ChannelRows() As String
        ' SubItems(1) is the second column, the short description.
        Return String.Join(",", consoleForm.lvChannels.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & ":" & i.SubItems(1).Text))
    End Function

    Private Shared Function OpenRegisterForm() As registerfrm
        ' FirstOrDefault returns Nothing when no register form is open, which the tests use to
        ' wait for the form to close.
        Return Application.OpenForms.OfType(Of registerfrm).FirstOrDefault()
    End Function

    Private Shared Function Encrypted(strLine As String) As String
        ' EncryptText writes back into the parameter strLine, which is then returned.
        general_2.EncryptText(strLine, strLine, general_2.HikariEncryptionKey.SettingsKey)
        Return strLine
    End Function

    Private Shared Function OptionsShown() As List(Of String)
        ' A hidden list box gives an empty list, so Contains checks fail instead of seeing items
        ' left over from an earlier talk.
        Return Ui.Run(Function() If(consoleForm.lstOptionsListBox.Visible, consoleForm.lstOptionsListBox.Items.Cast(Of String).ToList(), New List(Of String)))
    End Function

    ''' <summary>Clicks on through Hikari's pages (as the user does at each arrow) until options show or the talk ends.</summary>
    Private Shared Function TalkUntilOptions() As Boolean
        Dim bolPanelSeen As Boolean = False
        Return Ui.WaitFor(Function()
                              ' Options that are shown and not empty end the wait with True.
                              If consoleForm.lstOptionsListBox.Visible AndAlso consoleForm.lstOptionsListBox.Items.Count > 0 Then Return True
                              ' Once the panel has been seen, its closing means the talk ended,
                              ' which also returns True; before that, a hidden panel keeps the
                              ' wait going.
                              If consoleForm.ChatDialogPanel.Visible Then bolPanelSeen = True Else Return bolPanelSeen
                              ' While the down arrow shows, a click on the chat text moves on one
                              ' page.
                              If consoleForm.pb_ArrowDown.Visible Then Raise(consoleForm.lblChat, "OnClick", EventArgs.Empty)
                              Return False
                          End Function, 40)
    End Function

    Private Shared Sub ChooseOption(strOption As String)
        ' Setting SelectedIndex is how the choice is made; an option that is missing gives -1 and
        ' clears the selection.
        Ui.Run(Sub() consoleForm.lstOptionsListBox.SelectedIndex = consoleForm.lstOptionsListBox.Items.IndexOf(strOption))
    End Sub

    ''' <summary>Shows the captcha dialog for "Kx7pQ2", types the answers in turn; returns how it closed, checks the boxes it showed.</summary>
    Private Shared Function Captcha(strAnswers As String(), Optional strMessages As String() = Nothing) As DialogResult
        Dim result As DialogResult = DialogResult.None
        ' The dialog is modal, so its result is stored by the closure only once it closes; None
        ' means it is still open.
        Later(Sub() result = ShowCaptchaDialog("Kx7pQ2"))
        Assert.True(Ui.WaitFor(Function() Application.OpenForms.OfType(Of captchafrm).Any()))
        For i As Integer = 0 To strAnswers.Length - 1
            Dim strAnswer As String = strAnswers(i)
            Ui.Run(Sub() Application.OpenForms.OfType(Of captchafrm).First().txtCaptchaAnswer.Text = strAnswer)
            ' OK is queued because a wrong answer shows a message box.
            Later(Sub() Application.OpenForms.OfType(Of captchafrm).First().btnOK.PerformClick())
            If strMessages IsNot Nothing Then Assert.Equal(strMessages(i), Ui.TakeMessage())
        Next
        ' After the last answer, the test waits for the dialog's result to be stored.
        Assert.True(Ui.WaitFor(Function() result <> DialogResult.None))
        Return result
    End Function

    Private Shared Sub Xdotool(strArgs As String)
        Using p As Process = Process.Start("xdotool", strArgs)
            ' Waiting for xdotool to exit means each pointer or key event has been sent before the
            ' next step runs.
            p.WaitForExit()
        End Using
    End Sub

    Private Shared Function ServerLog() As String()
        ' The server log lies in the folder one level above HIKARI_STATE_DIR.
        Dim strLog As String = Path.Combine(Environment.GetEnvironmentVariable("HIKARI_STATE_DIR"), "..", "server.log")
        ' FileShare.ReadWrite lets the log be opened while the server still has it open for
        ' writing.
        Using fs As New FileStream(strLog, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), sr As New StreamReader(fs)
            ' Splitting on LF with RemoveEmptyEntries drops blank lines, including the one after
            ' the final line break.
            Return sr.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function

#End Region

End Class
