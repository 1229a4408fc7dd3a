Imports System.Windows.Forms

Public Class chatfrm

    Private Async Sub chatfrm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed

        If formhandling.MarketSellFormOpen Then
            ' Closing a channel stops the market store only when the sell form belongs to this
            ' channel (case-insensitive). The store is stopped before that form is closed.
            If String.Compare(formhandling.MarketSellForm.Market.strChanName, Me.strChatChannelLCase, True) = 0 Then
                If formhandling.MarketSellForm.Market.bolStoreIsActive Then Await general_2.StopMarketStore()
                formhandling.MarketSellForm.Close()
            End If
        End If

        ' The active channel/PM is cleared only when no public or private window is left open.
        If Not general.PublicOrPrivateStillOpen() Then
            formhandling.strActiveChannelOrPM_LCase = String.Empty
        End If

        HikariClient.HikariClientChannels.Remove(Me.strChatChannelLCase)
    End Sub

    Private Async Sub chatfrm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' This window is removed from lstChatfrms before the count check below, so it isn't
        ' counted as still open.
        general.lstChatfrms.Remove(Me.strChatChannelLCase)
        Me.MarketRemoveAllLinkLabelHandlers()
        general.MainChatRemoveAllLinkLabelHandlers(Me.MainFlowLayoutPanel)

        If general.lstChatfrms.Count = 0 Then formhandling.bolUserIsInAChannel = False

        'PART chan :<reason>
        If e.CloseReason = CloseReason.UserClosing Then
            If HikariClient.HikariConnected Then
                ' An entry in lstDontSendPART_OnClose suppresses the PART once. It is consumed on
                ' this close, so a later close of the same channel parts normally.
                If Not general.lstDontSendPART_OnClose.Contains(Me.strChatChannelLCase) Then
                    Await HikariClient.cmdPartChannel(Me.strChatChannelLCase)
                Else
                    general.lstDontSendPART_OnClose.Remove(Me.strChatChannelLCase)
                End If
            End If
        End If

    End Sub

    Friend Async Sub btnFindAllFellowCardOwners_Click(sender As Object, e As EventArgs)
        If (Await general_2.Download_OwnedCardList_IfNeeded()) = False Then
            general.CreateChatBox(Me.strChatChannelLCase, "Couldn't get the cards that you own. Try again later.", general.TextType.Notice, "", Nothing)
        Else
            Dim objLinkLabel As LinkLabel = DirectCast(sender, LinkLabel)
            Dim strFriendNick As String = String.Empty
            Try
                Dim strFriendNickLCase As String = objLinkLabel.Tag.ToString         'I define the link label's tag when I add it as a control to the panel
                If String.Compare(strFriendNickLCase, HikariClient.Nickname, True) = 0 Then

                    'User clicked on their own Nickname
                    If formhandling.MarketSellFormOpen Then
                        ' Hide then Show brings the existing sell form forward; for your own nick
                        ' nothing is downloaded while that form is open.
                        formhandling.MarketSellForm.Hide()
                        formhandling.MarketSellForm.Show()
                        Exit Try
                    End If

                End If

                ' The link stays disabled unless the nick is found in dictionary_NewSecondList.
                ' After that, the download result decides whether it is enabled again.
                objLinkLabel.Enabled = False

                ' The dictionary is keyed by lowercase nick; strFriendNick receives the value
                ' stored for it.
                If Me.dictionary_NewSecondList.TryGetValue(strFriendNickLCase.ToLower, strFriendNick) Then
                    objLinkLabel.Enabled = Await cardsmdl.DownloadSellerStore(strFriendNickLCase, strFriendNick, Me.strChatChannelLCase)
                End If

            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Async Sub btnModActions_Click(strMode As String, strModeName As String)

        ' Focus goes back to the chat box first, even when the action then stops early.
        If Me.txtChat.CanFocus Then Me.txtChat.Focus()

        If HikariClient.HikariConnected = False Then Exit Sub
        Dim intSelectedItemsCount As Integer = -1
        Dim strModeString As String
        Dim strModeSymbol As String
        Dim strTempItems As String
        Dim i As Integer

        intSelectedItemsCount = Me.ListView1.SelectedItems.Count
        'There are multiple operations that can be performed on multiple users, for example +o or -o
        'We want to limit it to 3
        If intSelectedItemsCount = 0 Then Exit Sub
        ' No more than 3 users per MODE line.
        If intSelectedItemsCount > 3 Then
            general.CreateChatBox(Me.strChatOriginalCasingChannelName, "Please select a maximum of 3 users in the list for " & strModeName, general.TextType.Notice, "", Me.MainFlowLayoutPanel)
            Exit Sub
        End If

        ' strMode must start with "+" or "-"; its first character is dropped either way and the
        ' rest is the mode letter.
        If strMode.StartsWith("+") Then strModeSymbol = "+" Else strModeSymbol = "-"
        strMode = general.RemoveStringFirst(strMode, 1)
        strModeString = strModeSymbol
        strTempItems = ""
        ' Each nick needs its own mode letter. Example: "+o" with 3 selected sends "MODE #chan
        ' +ooo a b c".
        For i = 0 To intSelectedItemsCount - 1
            strModeString = strModeString & strMode
            strTempItems = strTempItems & Me.ListView1.SelectedItems(i).Name & " "
        Next
        strTempItems = strTempItems.Trim

        '/MODE <#chan> <mode>(+/-)(o/v) <nick> <nick>
        Await HikariClient.SendRawText("MODE " & Me.strChatOriginalCasingChannelName & " " & strModeString & " " & strTempItems)

    End Sub

    Private Async Sub btnKickAll_Click(strChannel As String, strNick As String)

        If HikariClient.HikariConnected = False Then Exit Sub
        If strNick.ToLower = HikariClient.NicknameLCase Then Exit Sub
        If Not HikariClient.HikariConnected Or Not general.ClientIsOpInChannel(strChannel) Then
            general.CreateChatBox(strChannel, "You are not channel operator", general.TextType.Notice, "", Nothing)
            Exit Sub
        End If

        Dim intSelectedItemsCount As Integer = -1
        Dim strKickReason As String = ""
        Dim i As Integer

        strKickReason = formhandling.InputBox2("Reason for kick:", "Reason", "Bye", 120, False, False)
        strKickReason = strKickReason.Replace(":", "")
        If strKickReason = "" Then strKickReason = "Bye"
        ' The reason is cut to 60 characters after colons are removed, even though the input box
        ' passes 120.
        If strKickReason.Length > 60 Then
            strKickReason = general.LeftString(strKickReason, 60)
        End If

        intSelectedItemsCount = Me.ListView1.SelectedItems.Count
        If strNick = "" And intSelectedItemsCount = 0 Then
            'nothing is selected
            Exit Sub
        Else
            ' At most the first 5 selected users are kicked.
            If intSelectedItemsCount > 5 Then intSelectedItemsCount = 5
            If strNick = "" Then
                For i = 0 To intSelectedItemsCount - 1

                    If HikariClient.NicknameLCase = Me.ListView1.SelectedItems(i).Name.ToLower Then
                        'Skip over yourself, so we prevent the KICK command twice
                    Else
                        ' The selection path uses the original-casing channel name; the
                        ' single-nick path sends strChannel as passed in.
                        Await HikariClient.SendRawText("KICK " & Me.strChatOriginalCasingChannelName & " " & Me.ListView1.SelectedItems(i).Name & " :" & strKickReason)
                    End If
                Next
                Exit Sub
            Else
                Await HikariClient.SendRawText("KICK " & strChannel & " " & strNick & " :" & strKickReason)
                Exit Sub
            End If
        End If

    End Sub

    Private Async Sub btnBanAll_Click(strChannel As String, strNick As String, bolKickBan As Boolean)

        If HikariClient.HikariConnected = False Then Exit Sub

        ' This comparison is case-sensitive against the lowercase nickname, so only a lowercase
        ' strNick equal to it is skipped. An empty strNick (selection mode) always passes.
        If String.Compare(strNick, HikariClient.NicknameLCase) <> 0 Then

            ' Network admins pass this check without channel operator status; kick and queued ban
            ' do not allow that.
            If ((HikariClient.HikariConnected = False) Or Not general.ClientIsOpInChannel(strChannel)) AndAlso general_2.UserIsNetworkAdmin = False Then
                general.CreateChatBox(strChannel, "You are not channel operator", general.TextType.Notice, "", Nothing)
            Else
                Dim intSelectedItemsCount As Integer = -1
                Dim strKickReason As String = "Bye"
                Dim i As Integer

                If bolKickBan = True Then
                    strKickReason = formhandling.InputBox2("Reason for kick:", "Reason", "Bye", 120, False, False)
                    strKickReason = strKickReason.Replace(":", "")
                    If strKickReason = "" Then strKickReason = "Bye"
                    If strKickReason.Length > 60 Then
                        strKickReason = general.LeftString(strKickReason, 60)
                    End If
                End If

                intSelectedItemsCount = Me.ListView1.SelectedItems.Count
                If strNick = "" And intSelectedItemsCount = 0 Then
                    'nothing is selected. Never mind.
                Else
                    ' Only the first 5 selected users are acted on; the rest are ignored without
                    ' notice.
                    If intSelectedItemsCount > 5 Then intSelectedItemsCount = 5

                    If strNick = "" Then
                        'all selected
                        For i = 0 To intSelectedItemsCount - 1
                            ' For each user the ban is set before the kick.
                            Await HikariClient.SendRawText("MODE " & strChannel & " +b " & Me.ListView1.SelectedItems(i).Name)
                            If bolKickBan = True Then
                                Await HikariClient.SendRawText("KICK " & strChannel & " " & Me.ListView1.SelectedItems(i).Name & " :" & strKickReason)
                            End If
                        Next
                    Else
                        'only 1 user sent (typically from the context menu in chat window)
                        Await HikariClient.SendRawText("MODE " & strChannel & " +b " & strNick)
                        If bolKickBan = True Then
                            Await HikariClient.SendRawText("KICK " & strChannel & " " & strNick & " :" & strKickReason)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    Private Async Sub btnBanAll2_Click(strChannel As String, strNick As String, bolKickBan As Boolean)

        Try
            If String.Compare(strNick, HikariClient.NicknameLCase) <> 0 Then

                If (HikariClient.HikariConnected = False) Or (Not (general.ClientIsOpInChannel(strChannel))) Then
                    general.CreateChatBox(strChannel, "You are not channel operator", general.TextType.Notice, "", Nothing)
                Else
                    ' The limit is checked only once before adding. A call that starts with 9
                    ' queued entries can still add up to 10 more.
                    If general.lstBanQueueList.Count >= 10 Then
                        general.CreateChatBox(strChannel, "Ban queue list is full. Cannot continue ban at this time.", general.TextType.Notice, "", Nothing)
                        Exit Sub
                    End If

                    Dim intSelectedItemsCount As Integer = -1
                    Dim strKickReason As String = "Bye"
                    Dim strSendThis As String = ""
                    Dim strbantype As String = ""
                    Dim i As Integer

                    If bolKickBan = True Then
                        strKickReason = formhandling.InputBox2("Reason for kick:", "Reason", "Bye", 120, False, False)
                        strKickReason = strKickReason.Replace(":", "")
                        If strKickReason = "" Then strKickReason = "Bye"
                        If strKickReason.Length > 60 Then
                            strKickReason = general.LeftString(strKickReason, 60)
                        End If
                    End If

                    intSelectedItemsCount = Me.ListView1.SelectedItems.Count
                    If strNick = "" And intSelectedItemsCount = 0 Then
                        'nothing is selected. Never mind.
                    Else
                        If intSelectedItemsCount > 10 Then intSelectedItemsCount = 10
                        If bolKickBan = True Then
                            strbantype = "kickban"
                        Else
                            strbantype = "ban"
                        End If
                        If strNick = "" Then
                            'all selected
                            For i = 0 To intSelectedItemsCount - 1
                                ' The selection loop skips your own nick and users already queued
                                ' for this channel. The single-nick path below does neither.
                                If HikariClient.NicknameLCase <> Me.ListView1.SelectedItems.Item(i).Name.ToLower Then
                                    If Not Me.UserInBanQueue(strChannel, Me.ListView1.SelectedItems.Item(i).Name) Then
                                        ' Queue entries have the form "<ban|kickban> <chan> <nick>
                                        ' :<reason>".
                                        strSendThis = strbantype & " " & strChannel & " " & Me.ListView1.SelectedItems.Item(i).Name & " :" & strKickReason
                                        general.lstBanQueueList.Add(strSendThis)
                                    End If
                                End If
                            Next
                        Else
                            'only 1 user sent (typically from the context menu in chat window)
                            strSendThis = strbantype & " " & strChannel & " " & strNick & " :" & strKickReason
                            general.lstBanQueueList.Add(strSendThis)
                            'sometimes even with cc mode, the notices will be directed to the server tab. 
                            'So check they are being sent to us with a userhost
                            Await HikariClient.SendRawText("userhost " & strNick)
                        End If
                    End If
                End If    'check channel state

            End If

        Catch ex As Exception
            general.PrintTextNoticeAll("Error: " & ex.Message)
        End Try

    End Sub

    Private Async Sub btnBanList_Click(sender As Object, e As EventArgs) Handles btnBanList.Click

        If HikariClient.HikariConnected Then

            Dim irc As HikariClient.IRCChannel = Nothing
            irc = HikariClient.GetIRCChannel(Me.strChatChannelLCase)

            If irc Is Nothing Then Exit Sub
            If irc.ChanModes.bolBanListReceived Then
                Me.ShowChannelDialog()
            Else
                ' DownloadingBanList is shared across windows, so only one ban-list request is
                ' outstanding at a time. The dialog opens only once bolBanListReceived is set.
                If general.DownloadingBanList Then Exit Sub
                general.CreateChatBox(Me.strChatChannelLCase, "Retrieving channel info...", general.TextType.Notice, "", Me.MainFlowLayoutPanel)
                general.DownloadingBanList = True
                ' "MODE <chan> b" with no nick requests the channel ban list.
                Await HikariClient.SendRawText("MODE " & Me.strChatChannelLCase & " b")
            End If

            Me.txtChat.Focus()
        End If

    End Sub

    Private Async Sub txtChat_KeyDown(sender As Object, e As KeyEventArgs)

        If e.KeyCode = Keys.Return Then
            Dim strChatText As String = Me.txtChat.Text
            ' Commands are matched on the untrimmed text, so input with leading spaces is never
            ' treated as a command and is sent as plain chat.
            Dim strChatTextLCase As String = Me.txtChat.Text.ToLower
            Dim strChannel As String = Me.strChatChannelLCase
            Dim bolIsAction As Boolean

            If Not HikariClient.HikariConnected Then
                general.CreateChatBox(strChannel, "Hikari Anime Chat is offline", general.TextType.Notice, "", Me.MainFlowLayoutPanel)
                Exit Sub
            End If

            ' The offline and flood checks run before the box is cleared, so rejected text stays
            ' in the box.
            If Not general_2.AntiFloodAllowsChat() Then
                general.CreateChatBox(strChannel, "You're chatting too quickly! Please wait a few moments.", general.TextType.Notice, "", Me.MainFlowLayoutPanel)
                Exit Sub
            End If

            strChatText = strChatText.Trim
            Me.txtChat.Text = ""
            ' /catch commands are kept out of the input history.
            If Not strChatTextLCase.StartsWith("/catch") Then
                general.SaveChatHistory(Me.lstChatHistory, strChatText)
            End If

            If strChatTextLCase.StartsWith("/") Then
                If strChatTextLCase.StartsWith("/catch") Then
                    general.FlowerCatch(strChatTextLCase)
                    Exit Sub
                End If

                If strChatTextLCase.StartsWith("/me ") Then
                    bolIsAction = True
                    strChatText = strChatText.Substring(4, strChatText.Length - 4)
                ElseIf strChatTextLCase = "/me" Then
                    Exit Sub
                End If

                If strChatTextLCase.StartsWith("/ban ") Then
                    strChatText = strChatText.Substring(5, strChatText.Length - 5)
                    If strChatText = "" Then Exit Sub
                    Me.BanUserNick(Me.strChatChannelLCase, strChatText, False)
                    Exit Sub
                End If

                If strChatTextLCase.StartsWith("/banhost ") Then
                    strChatText = strChatText.Substring(9, strChatText.Length - 9)
                    If strChatText = "" Then Exit Sub
                    Me.BanUserHost(Me.strChatChannelLCase, strChatText, False)
                    Exit Sub
                End If

                ' Any input starting with "/p" posts the points, not only "/points".
                If strChatTextLCase.StartsWith("/p") Or strChatTextLCase.StartsWith("/points") Then
                    If Not general_2.Points.DownloadedAlready Then
                        general.CreateChatBox(strChannel, "Your points aren't downloaded yet. Try again in a few seconds.", general.TextType.Notice, "", Me.MainFlowLayoutPanel)
                        Exit Sub
                    End If
                    general.CreateChatBox(strChannel, general_2.Points.strPointsTextHolder, general.TextType.Normal, HikariClient.Nickname, Me.MainFlowLayoutPanel)
                    Await HikariClient.CmdSendMessage(strChannel, general_2.Points.strPointsTextHolder, False)
                    Exit Sub
                ElseIf strChatTextLCase.StartsWith("/clear") Then
                    general.MainChatRemoveAllLinkLabelHandlers(Me.MainFlowLayoutPanel)
                    Me.MainFlowLayoutPanel.Controls.Clear()
                    Exit Sub
                End If
            End If

            ' Slash input that matched no command above falls through and is sent as an ordinary
            ' message; "/me " text goes out as an action.
            If String.IsNullOrWhiteSpace(strChatText) Then Exit Sub
            ' Only runs of exactly ten spaces collapse, one run at a time. Example: 25 spaces
            ' become 10+10+5, which is sent as 1+1+5 = 7 spaces.
            strChatText = strChatText.Replace("          ", " ")

            If bolIsAction Then
                general.CreateChatBox(strChannel, strChatText, general.TextType.Action, HikariClient.Nickname, Me.MainFlowLayoutPanel)
            Else
                general.CreateChatBox(strChannel, strChatText, general.TextType.Normal, HikariClient.Nickname, Me.MainFlowLayoutPanel)
            End If
            Await HikariClient.CmdSendMessage(strChannel, strChatText, bolIsAction)

        ElseIf e.KeyCode = Keys.Up Then
            If Me.lstChatHistory.Count < 3 Then Exit Sub
            ' lstChatHistory uses slot 0 as a cursor stored as text, so it must always parse as an
            ' integer. Slot 1 holds the unsent draft and entries start at slot 2, so fewer than 3
            ' items means there is no history. A cursor equal to Count marks the draft position.
            ' Example: ["5","draft","a","b","c"] with cursor 5 saves the box text to slot 1, and
            ' Up then shows "c" at index 4.
            Dim intHistoryIndex As Integer = Integer.Parse(Me.lstChatHistory(0))
            ' Up stops at index 2, the oldest entry; it never shows slot 0 or slot 1.
            If intHistoryIndex > 2 Then
                If intHistoryIndex = Me.lstChatHistory.Count Then
                    Me.lstChatHistory(1) = Me.txtChat.Text
                End If
                intHistoryIndex = intHistoryIndex - 1
                Me.txtChat.Text = Me.lstChatHistory(intHistoryIndex)
                Me.txtChat.SelectionStart = Me.txtChat.TextLength
                Me.lstChatHistory(0) = intHistoryIndex.ToString
            End If

        ElseIf e.KeyCode = Keys.Down Then
            If Me.lstChatHistory.Count < 3 Then Exit Sub
            Dim intHistoryIndexDown As Integer = Integer.Parse(Me.lstChatHistory(0))
            If intHistoryIndexDown < Me.lstChatHistory.Count - 1 Then
                intHistoryIndexDown = intHistoryIndexDown + 1
                Me.txtChat.Text = Me.lstChatHistory(intHistoryIndexDown)
                Me.txtChat.SelectionStart = Me.txtChat.TextLength
                Me.lstChatHistory(0) = intHistoryIndexDown.ToString
            ElseIf intHistoryIndexDown = Me.lstChatHistory.Count - 1 Then
                Me.txtChat.Text = Me.lstChatHistory(1).ToString
                Me.txtChat.SelectionStart = Me.txtChat.TextLength
                Me.lstChatHistory(0) = Me.lstChatHistory.Count.ToString
            End If
        End If

    End Sub

    Private Async Sub btnWhereIs_Click(sender As Object, e As EventArgs)

        If general_2.bolWhereIsBusy Then
            general.CreateChatBox(Me.strChatChannelLCase, "Please wait a little before the next search request", general.TextType.Notice, "", Me.MainFlowLayoutPanel)
            Exit Sub
        End If

        Dim strSearchNick As String = formhandling.InputBox2("Which nickname are you looking for?", "Which nickname?", "", 14, False, False)
        ' Both conditions can't hold at once, so Xor acts as Or here: the sentinel "0cancelled0"
        ' or blank input ends the search.
        If strSearchNick = "0cancelled0" Xor String.IsNullOrWhiteSpace(strSearchNick) Then Exit Sub

        general.CreateChatBox(Me.strChatChannelLCase, "Searching for " & strSearchNick & "...", general.TextType.Notice, "", Me.MainFlowLayoutPanel)
        Await HikariClient.cmdWhereIsUser(strSearchNick)

    End Sub

    Private Async Sub btnGLine_Click(sender As Object, e As EventArgs) Handles btnGLine.Click

        If Me.txtChat.CanFocus Then Me.txtChat.Focus()

        If Me.ListView1.SelectedItems.Count = 1 Then
            Dim strUserInQuestionNick As String = Me.ListView1.SelectedItems(0).Name
            If String.Compare(strUserInQuestionNick, HikariClient.Nickname, True) = 0 Then
                'can't G-Line yourself
                general.CreateChatBox(Me.strChatChannelLCase, "Can't G-Line yourself!", general.TextType.Notice, "", Me.MainFlowLayoutPanel)
            Else
                Dim strReasonForGLine As String = formhandling.InputBox2("Reason for G-line", strUserInQuestionNick, "No Reason Specified", 50, False, False)
                ' A non-admin is still shown the reason prompt, but nothing is sent. The G-line
                ' duration is fixed at 5h.
                If general_2.UserIsNetworkAdmin Then
                    Await HikariClient.SendRawText("gline +" & strUserInQuestionNick & " 5h " & strReasonForGLine)
                End If
            End If
        End If

    End Sub

    Private Async Sub btnShun_Click(sender As Object, e As EventArgs) Handles btnShun.Click

        'SHUN <Nick> <reason>
        If Me.txtChat.CanFocus Then Me.txtChat.Focus()

        If Me.ListView1.SelectedItems.Count = 1 Then
            Dim strUserInQuestionNick As String = Me.ListView1.SelectedItems(0).Name

            If String.Compare(strUserInQuestionNick, HikariClient.Nickname, True) = 0 Then
                general.CreateChatBox(Me.strChatChannelLCase, "Can't Shun yourself!", general.TextType.Notice, "", Me.MainFlowLayoutPanel)
            Else
                Dim strShunReason As String = formhandling.InputBox2("Reason for Shun", strUserInQuestionNick, "No Reason Specified", 50, False, False)
                Dim strShunDuration As String = formhandling.InputBox2("Shun for how long?", "How long?", "15m", 5, False, False)
                ' The duration is sent exactly as typed, with 15m as the default.
                If general_2.UserIsNetworkAdmin Then
                    Await HikariClient.SendRawText("shun +" & strUserInQuestionNick & " " & strShunDuration & " " & strShunReason)
                End If
            End If
        End If

    End Sub

End Class
