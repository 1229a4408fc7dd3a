''' <summary>
''' Turns the admin console's buttons, menus and input box into IRC service and operator commands.
''' Most handlers first call Verify_Hikari_Online and stop if it returns False. They then gather
''' values through InputBox2, where the result "0cancelled0" or an empty string means the user
''' backed out, and send either a ChanServ message through CmdSendMessage or a raw line through
''' SendRawText. strChannelConsoleLCase names the channel in the ChanServ commands that the buttons
''' and menus build. Many handlers call EnableDelayTimer around a send, and every handler catches
''' exceptions and ignores them, so a failed send shows nothing to the user.
''' </summary>
Public Class adminconsolefrm
    ''' <summary>
    ''' Asks for the password twice and then for a description, and registers the channel only after
    ''' all three answers pass their checks.
    ''' </summary>
    Private Async Sub btnNewPass_Click(sender As Object, e As EventArgs) Handles btnNewPass.Click
        If Verify_Hikari_Online() = False Then Exit Sub
        Try
            'Get the password to change
            Dim strPassword As String = InputBox2("Create a new password below:", strChannelConsoleLCase, "", 30, False, False)
            ' Cancelling and submitting an empty box are treated the same, so registration needs a
            ' non-empty password.
            If strPassword = "0cancelled0" Or strPassword = "" Then Exit Sub
            ' The command is split on spaces, so a space in the password would turn the rest of it
            ' into separate arguments.
            If strPassword.Contains(" ") Then
                MsgBox("Password should not contain any spaces.", MsgBoxStyle.Critical, "")
                Exit Sub
            End If

            'Confirm the password
            Dim strConfirmPass As String = InputBox2("Type your password again:", strChannelConsoleLCase, "", 30, False, False)
            ' The confirmation gets no space check of its own, because the equality test below
            ' rejects anything that differs from the checked password.
            If strConfirmPass = "0cancelled0" Or strConfirmPass = "" Then Exit Sub

            'Check if passwords are both equal
            If strPassword <> strConfirmPass Then
                MsgBox("Passwords did not match. Please try again.", MsgBoxStyle.Information, "Password")
                Exit Sub
            End If

            'Get Channel Description
            Dim strChannelDesc As String = InputBox2("Channel Description:", strChannelConsoleLCase, "", 120, False, False)
            ' The description comes last in the command line, so it may contain spaces; with
            ' channel "#chat", password "abc" and description "My room" the message is "REGISTER
            ' #chat abc My room".
            If strChannelDesc = "0cancelled0" Or strChannelDesc = "" Then Exit Sub

            'Register the channel
            EnableDelayTimer()
            Await CmdSendMessage("ChanServ", "REGISTER " & strChannelConsoleLCase & " " & strPassword & " " & strChannelDesc, False)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Identifies to ChanServ as the channel's owner using a password entered here.
    ''' </summary>
    Private Async Sub btnIdentify_Click(sender As Object, e As EventArgs) Handles btnIdentify.Click
        If Verify_Hikari_Online() = False Then Exit Sub
        Try
            'Get Channel Password
            Dim strPassword As String = InputBox2("Channel password", strChannelConsoleLCase, "", 120, False, False)
            If strPassword = "0cancelled0" Or strPassword = "" Then Exit Sub
            ' As with registration, a space would break the password into several arguments.
            If strPassword.Contains(" ") Then
                MsgBox("Password should not contain any spaces.", MsgBoxStyle.Critical, "")
                Exit Sub
            End If

            'Identify with Channel
            EnableDelayTimer()
            ' With channel "#chat" and password "abc" the message is "IDENTIFY #chat abc".
            Await CmdSendMessage("ChanServ", "IDENTIFY " & strChannelConsoleLCase & " " & strPassword, False)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Uses a three-way message box to choose between turning TOPICLOCK on, turning it off, or
    ''' doing nothing.
    ''' </summary>
    Private Async Sub btnLockTopic_Click(sender As Object, e As EventArgs) Handles btnLockTopic.Click
        If Verify_Hikari_Online() = False Then Exit Sub
        Try
            Dim varMsgBox As MsgBoxResult = MsgBox("Select Yes to lock the topic" & vbCrLf & "Select No to unlock the topic" & vbCrLf & "Select Cancel to make no changes", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Information, "Lock Topic")
            ' EnableDelayTimer runs before the answer is checked, so it starts even when the user
            ' picks Cancel.
            EnableDelayTimer()
            ' Cancel matches neither branch, so no message is sent.
            If varMsgBox = vbYes Then
                Await CmdSendMessage("ChanServ", "SET " & strChannelConsoleLCase & " TOPICLOCK ON", False)
            ElseIf varMsgBox = vbNo Then
                Await CmdSendMessage("ChanServ", "SET " & strChannelConsoleLCase & " TOPICLOCK OFF", False)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sets or clears the channel's mode lock from a single line of mode text.
    ''' </summary>
    Private Async Sub btnMLock_Click(sender As Object, e As EventArgs) Handles btnMLock.Click
        If Verify_Hikari_Online() = False Then Exit Sub
        Try
            'Get the Modes to Lock
            Dim strModes As String = InputBox2("Enter modes to lock (Example: +nt-iklps). To turn off this feature, type 'off'", "MLOCK", "", 120, False, False)
            If strModes = "0cancelled0" Or strModes = "" Then Exit Sub

            'Set the Modes
            EnableDelayTimer()
            ' "off" typed in any case, with or without the quotes shown in the prompt, sends a
            ' bare "+" in place of a mode string. Any other text is passed through unchecked.
            If LCase(strModes) = "off" Or LCase(strModes) = "'off'" Then
                Await CmdSendMessage("ChanServ", "SET " & strChannelConsoleLCase & " MLOCK +", False)
            Else
                Await CmdSendMessage("ChanServ", "SET " & strChannelConsoleLCase & " MLOCK " & strModes, False)
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Requests the full ChanServ INFO listing for the console channel.
    ''' </summary>
    Private Async Sub btnInfo_Click(sender As Object, e As EventArgs) Handles btnInfo.Click
        If Verify_Hikari_Online() = False Then Exit Sub
        Try
            Await CmdSendMessage("ChanServ", "INFO " & strChannelConsoleLCase & " ALL", False)
        Catch ex As Exception
        Finally
            ' Because this is in Finally, the delay timer starts even when the send throws.
            EnableDelayTimer()
        End Try
    End Sub

    ''' <summary>
    ''' Picks the SET field from the clicked menu item's text and prompts for its value. This
    ''' handler doesn't call Verify_Hikari_Online.
    ''' </summary>
    Private Async Sub menuSet_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles menuSet.ItemClicked
        Try
            Dim strAction As String = e.ClickedItem.Text
            Dim strValue As String

            ' For example, the item "URL" with input "example.org" on "#chat" sends "SET #chat URL
            ' example.org".
            If strAction = "Description" Then
                strValue = InputBox2("Description for " & strChannelConsoleLCase, "SET DESC", "", 120, False, False)
                ' Exit Sub inside Try still runs the Finally block, so EnableDelayTimer runs on
                ' cancel and for unknown items as well.
                If strValue = "0cancelled0" Or strValue = "" Then Exit Sub
                Await CmdSendMessage("ChanServ", "SET " & strChannelConsoleLCase & " DESC " & strValue, False)
            ElseIf strAction = "Email" Then
                strValue = InputBox2("E-mail for " & strChannelConsoleLCase, "SET EMAIL", "", 120, False, False)
                If strValue = "0cancelled0" Or strValue = "" Then Exit Sub
                Await CmdSendMessage("ChanServ", "SET " & strChannelConsoleLCase & " EMAIL " & strValue, False)
            ElseIf strAction = "URL" Then
                strValue = InputBox2("URL for " & strChannelConsoleLCase, "SET URL", "", 120, False, False)
                If strValue = "0cancelled0" Or strValue = "" Then Exit Sub
                Await CmdSendMessage("ChanServ", "SET " & strChannelConsoleLCase & " URL " & strValue, False)
            ElseIf strAction = "Password" Then
                strValue = InputBox2("New password for " & strChannelConsoleLCase, "SET PASSWORD", "", 120, False, False)
                If strValue = "0cancelled0" Or strValue = "" Then Exit Sub
                Await CmdSendMessage("ChanServ", "SET " & strChannelConsoleLCase & " PASSWORD " & strValue, False)
            Else
                Exit Sub
            End If

        Catch ex As Exception
        Finally
            EnableDelayTimer()
        End Try
    End Sub

    ''' <summary>
    ''' Sends the console text when Enter is pressed. Other keys fall through and do nothing.
    ''' </summary>
    Private Async Sub txtConsoleSend_KeyDown(sender As Object, e As KeyEventArgs) Handles txtConsoleSend.KeyDown
        'Get send message
        If e.KeyCode = Keys.Enter Then
            If Verify_Hikari_Online() = False Then Exit Sub
            Dim strMessage As String = txtConsoleSend.Text
            Dim strMessageLCase As String = txtConsoleSend.Text.ToLower

            Try
                'Output to console
                OutputConsoleText(strMessage)
                txtConsoleSend.Text = ""

                ' When bolFullCommands is False, the service comes from the option buttons and the
                ' first word of the typed text is dropped through RemoveFirstWord before sending.
                If bolFullCommands = False Then
                    Dim strTarget As String
                    If optionChanServ.Checked = True Then
                        strTarget = "chanserv"
                    ElseIf optionNickServ.Checked = True Then
                        strTarget = "nickserv"
                    Else
                        ' With neither option checked, the echoed text is discarded without being
                        ' sent.
                        Exit Sub
                    End If
                    strMessage = RemoveFirstWord(strMessage)
                    Await CmdSendMessage(strTarget, strMessage, False)
                Else
                    ' When bolFullCommands is True, the typed line goes to the server unchanged as
                    ' a raw command.
                    Await SendRawText(strMessage)
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Grants ChanServ protection to a nick in the console channel. strModes holds the nick despite
    ''' its name.
    ''' </summary>
    Private Async Sub btnProtect_Click(sender As Object, e As EventArgs) Handles btnProtect.Click
        If Verify_Hikari_Online() = False Then Exit Sub
        Try
            'Get user to PROTECT
            Dim strModes As String = InputBox2("User nick", "PROTECT USER", "", 120, False, False)
            If strModes = "0cancelled0" Or strModes = "" Then Exit Sub

            'Protect User
            Await CmdSendMessage("ChanServ", "PROTECT " & strChannelConsoleLCase & " " & strModes, False)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Removes ChanServ protection from a nick, using the same prompt and command shape as
    ''' btnProtect_Click.
    ''' </summary>
    Private Async Sub btnDeProtect_Click(sender As Object, e As EventArgs) Handles btnDeProtect.Click
        Try

            'Get user to DEPROTECT
            Dim strModes As String = InputBox2("User nick", "DEPROTECT USER", "", 120, False, False)
            If strModes = "0cancelled0" Or strModes = "" Then Exit Sub

            'Deprotect User
            Await CmdSendMessage("ChanServ", "DEPROTECT " & strChannelConsoleLCase & " " & strModes, False)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' One handler serves the SOP, AOP, HOP, VOP and BOT items. The clicked item's text becomes the
    ''' ChanServ command. The action is the text of the control the menuSOP context menu was opened
    ''' on.
    ''' </summary>
    Private Async Sub SOPAOPHOPVOPBOTToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SOPToolStripMenuItem.Click, AOPToolStripMenuItem.Click, HOPToolStripMenuItem.Click, VOPToolStripMenuItem.Click, BOTToolStripMenuItem.Click
        If Verify_Hikari_Online() = False Then Exit Sub
        Dim sopAction As String = DirectCast(sender, ToolStripItem).Text
        Try
            Dim strAction As String = menuSOP.SourceControl.Text
            Dim strNickname As String

            ' For example, opening the menu on "Add", choosing "AOP" and entering "bob" for
            ' "#chat" sends "AOP #chat ADD bob".
            If strAction = "Add" Then
                strNickname = InputBox2("User nick", "ADD", "", 120, False, False)
                If strNickname = "0cancelled0" Or strNickname = "" Then Exit Sub
                Await CmdSendMessage("ChanServ", sopAction & " " & strChannelConsoleLCase & " ADD " & strNickname, False)
            ElseIf strAction = "Del" Then
                strNickname = InputBox2("User nick", sopAction & " DEL", "", 120, False, False)
                If strNickname = "0cancelled0" Or strNickname = "" Then Exit Sub
                Await CmdSendMessage("ChanServ", sopAction & " " & strChannelConsoleLCase & " DEL " & strNickname, False)
            ElseIf strAction = "Clear" Then
                ' Clear asks for confirmation because it empties the whole list. Only No aborts.
                Dim msgResult As MsgBoxResult = MsgBox("CLEAR " & sopAction & " List?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "")
                If msgResult = MsgBoxResult.No Then Exit Sub
                Await CmdSendMessage("ChanServ", sopAction & " " & strChannelConsoleLCase & " CLEAR", False)
            ElseIf strAction = "List" Then
                ' List needs no input and sends straight away.
                Await CmdSendMessage("ChanServ", sopAction & " " & strChannelConsoleLCase & " LIST", False)
            Else
                Exit Sub
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Forces a user into a channel with a raw SAJOIN after asking for a nick and a channel.
    ''' </summary>
    Private Async Sub btnSAJoin_Click(sender As Object, e As EventArgs) Handles btnSAJoin.Click
        If Verify_Hikari_Online() = False Then Exit Sub
        Try
            'Get nickname and channel
            Dim strNickname As String = InputBox2("Type the nickname of the person:", "Nickname", "SA Join", 14, False, False)
            If strNickname = "0cancelled0" Or strNickname = "" Then Exit Sub
            ' A nick containing a space ends the handler silently, with no message.
            If strNickname.Contains(" ") Then Exit Sub

            Dim strChannel As String = InputBox2("Force to which channel?:", "Channel", "SA Join", 30, False, False)
            If strChannel = "0cancelled0" Or strChannel = "" Then Exit Sub
            If strChannel.Contains(" ") Then Exit Sub
            ' A missing prefix is added, so "chat" becomes "#chat".
            If Not strChannel.StartsWith("#") Then strChannel = "#" & strChannel

            Await SendRawText("SAJOIN " & strNickname & " " & strChannel)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sets channel modes through a raw SAMODE after asking for a channel and a mode string.
    ''' </summary>
    Private Async Sub btnSAMode_Click(sender As Object, e As EventArgs) Handles btnSAMode.Click
        If Verify_Hikari_Online() = False Then Exit Sub
        Try
            'Get channel and modes
            Dim strChannel As String = InputBox2("Type the channel name to change modes:", "Channel", "SA Mode", 30, False, False)
            If strChannel = "0cancelled0" Or strChannel = "" Then Exit Sub
            If strChannel.Contains(" ") Then Exit Sub
            If Not strChannel.StartsWith("#") Then strChannel = "#" & strChannel

            Dim strMode As String = InputBox2("Type the channel modes to set:", "Channel Modes", "SA Mode", 30, False, False)
            If strMode = "0cancelled0" Or strMode = "" Then Exit Sub
            ' The mode string must be a single token, so modes that need a separate parameter
            ' can't be entered here.
            If strMode.Contains(" ") Then Exit Sub

            ' For example, "lobby" and "+m" send "SAMODE #lobby +m".
            Await SendRawText("SAMODE " & strChannel & " " & strMode)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Requests the server's channel list and disables the button afterwards; this handler doesn't
    ''' enable it again.
    ''' </summary>
    Private Async Sub btnListAllChannels_Click(sender As Object, e As EventArgs) Handles btnListAllChannels.Click
        If Verify_Hikari_Online() = False Then Exit Sub
        Try
            Await SendRawText("LIST")
            ' The button is disabled only after the await returns, so a send that throws leaves it
            ' enabled.
            btnListAllChannels.Enabled = False
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Places a 30-day G-Line on a nick or host, with a reason.
    ''' </summary>
    Private Async Sub btnGLine_Click(sender As Object, e As EventArgs) Handles btnGLine.Click
        If Verify_Hikari_Online() = False Then Exit Sub
        Try
            'Get Nickname to Gline
            Dim strNick As String = InputBox2("Type the nickname or hostname to G-Line (for 30d):", "Nickname or Host", "", 20, False, False)
            If strNick = "0cancelled0" Or strNick = "" Then Exit Sub
            If strNick.Contains(" ") Then Exit Sub
            ' Refuses to target the user's own nick, comparing lowercase forms with NicknameLCase.
            If strNick.ToLower = NicknameLCase Then Exit Sub

            'Get Reason for Gline
            Dim strReason As String = InputBox2("Reason for G-Line:", "Reason", "No Reason Specified", 30, False, False)
            If strReason = "0cancelled0" Or strReason = "" Then Exit Sub

            ' The reason is the last argument and may contain spaces; "baduser" with "spam" sends
            ' "gline baduser 30d spam".
            Await SendRawText("gline " & strNick & " 30d " & strReason)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sends GLINE without arguments; this is the only raw command here that has no prompts.
    ''' </summary>
    Private Async Sub btnGLineList_Click(sender As Object, e As EventArgs) Handles btnGLineList.Click
        Try
            If Verify_Hikari_Online() = False Then Exit Sub
            Await SendRawText("GLINE")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sets or clears the channel's +L forward, which names the channel users are sent to when the
    ''' limit is reached.
    ''' </summary>
    Private Async Sub btnSetLimitForward_Click(sender As Object, e As EventArgs) Handles btnSetLimitForward.Click
        If Verify_Hikari_Online() = False Then Exit Sub
        Try
            'Get Channel and Ask if they want to clear the limit instead
            Dim strChannel As String = InputBox2("Type the channel name to redirect to or type 'None' to reset this setting:", "Redirect if limit reached", "", 120, False, False)
            If strChannel = "0cancelled0" Or strChannel = "" Then Exit Sub
            If strChannel.Contains(" ") Then
                MsgBox("No spaces allowed in channel names.", MsgBoxStyle.Information, "")
                Exit Sub
            End If
            EnableDelayTimer()
            ' Online status is checked again because time can pass while the prompt is open.
            If Verify_Hikari_Online() = False Then Exit Sub

            ' "none" in any case, quoted or not, sends -L. It does so only when CmdUserHasMode
            ' reports mode "o" for Nickname on the console channel; otherwise nothing happens and
            ' no message appears.
            If strChannel.ToLower = "none" Or strChannel.ToLower = "'none'" Then
                If CmdUserHasMode(strChannelConsoleLCase, Nickname, "o") Then
                    Await SendRawText("mode " & strChannelConsoleLCase & " -L")
                    MsgBox("Limit has been cleared", MsgBoxStyle.Information, strChannelConsoleLCase)
                End If

                Exit Sub
            End If

            'Check if the channel list is populated to validate the redirection request
            If dictionaryChannels.Count = 0 Then Exit Sub
            Dim strChannelSearch As String = strChannel.ToLower()
            Dim bolFoundChannel As Boolean = False

            If dictionaryChannels.Count > 0 Then
                ' A case-insensitive linear search over the dictionary keys. The first match ends
                ' the loop.
                For Each channel In dictionaryChannels
                    Dim strChannelFound As String = channel.Key.ToLower
                    If strChannelFound = strChannelSearch Then
                        bolFoundChannel = True
                        Exit For
                    End If
                Next
            End If

            'End this function if the channel is not found
            If bolFoundChannel = False Then
                MsgBox("The channel name you specified is not a registered channel name." & vbCrLf & "Choose a channel name that's part of the channel list.", MsgBoxStyle.Information, "Channel not found")
                Exit Sub
            End If

            ' The target is sent as the user typed it, not lowercased and without an added "#".
            ' For example, "#Lobby" on "#chat" sends "mode #chat +L #Lobby", and only when the
            ' user has mode "o".
            If CmdUserHasMode(strChannelConsoleLCase, Nickname, "o") Then
                Await SendRawText("mode " & strChannelConsoleLCase & " +L " & strChannel)
            Else
                Exit Sub
            End If


        Catch ex As Exception

        End Try
    End Sub
End Class
