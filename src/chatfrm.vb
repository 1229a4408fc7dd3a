' Runs one channel's chat window. It sends typed lines and slash commands to the IRC server
' through HikariClient, keeps an Up/Down recall history, and turns the nick list selection into
' MODE, KICK, ban, G-line and shun commands. Two channel names are kept: the lowercase one is the
' key for general.lstChatfrms, HikariClient.HikariClientChannels and other lookups, while the
' original casing goes into the command lines built from the nick menu. The window also lists card
' stores announced in the channel as link labels, and clicking one downloads that seller's store.
' Closing happens in two steps: FormClosing drops the window from lstChatfrms and sends PART, then
' FormClosed stops a market store tied to the channel and removes the channel from
' HikariClientChannels.
Imports System.Windows.Forms

''' <summary>
''' One instance per joined channel. ListView1 items carry the bare nick in Name, and that is what
''' the moderation commands send; the nick menu instead reads the item Text and strips it through
''' SelectedNickname.
''' </summary>
Public Class chatfrm
    ''' <summary>
    ''' Key of this window in lstChatfrms and HikariClientChannels (lowercase channel name).
    ''' </summary>
    Public strChatChannelLCase As String
    ''' <summary>
    ''' Channel name as the server spells it. It is used in the menu-driven MODE and KICK lines and
    ''' for the Channel Settings title and Tag, while strChatChannelLCase serves lookups and the
    ''' /ban, /banhost and ban list commands.
    ''' </summary>
    Public strChatOriginalCasingChannelName As String
    ''' <summary>
    ''' Card stores announced in this channel: lowercase seller nick -> store data "count-id,id,...".
    ''' </summary>
    Public dictionary_NewSecondList As New Dictionary(Of String, String)

    ''' <summary>
    ''' Recall history for the Up and Down keys. KeyDown parses slot 0 as the current position,
    ''' stored as text. Slot 1 holds the line being typed when recall began, and recalled lines sit
    ''' from slot 2 on. general.InitializeChatHistoryList sets the list up and
    ''' general.SaveChatHistory adds to it.
    ''' </summary>
    Private lstChatHistory As New List(Of String)

    ''' <summary>
    ''' Activation makes this channel the shared active target, strips a leading * from the title
    ''' and returns focus to the input box.
    ''' </summary>
    Private Sub chatfrm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Activating this window makes its channel the shared active target.
        formhandling.strActiveChannelOrPM_LCase = Me.strChatChannelLCase

        'Remove the * from the window title
        If Me.Text.StartsWith("*") Then Me.Text = Me.Text.TrimStart("*"c)

        If Me.txtChat.CanFocus Then Me.txtChat.Focus()
    End Sub

    Private Sub chatfrm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The list must be initialized here, before the first Up or Down key press, because
        ' KeyDown parses slot 0 as a number.
        general.InitializeChatHistoryList(Me.lstChatHistory)
        ' Applies the shared chat colours to this window's message panel, nick list, store list,
        ' input box, topic label and settings link.
        general.ApplyColorsToChatLoad(Me.MainFlowLayoutPanel, Me.ListView1, Me.StoresLayoutPanel, Nothing, Me.txtChat, Me.lblTopic, Me.lbLinkLabelChannelSettings)
    End Sub

    Private Sub chatfrm_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the newest message in view after the panel changes size.
        general.ScrollEnd2(Me.MainFlowLayoutPanel)
    End Sub

    ''' <summary>
    ''' Runs after FormClosing. The channel names are compared case-insensitively; if the market
    ''' sell form belongs to this channel, an active store is stopped first (awaited) and then the
    ''' form is closed, so no sell form is left for a channel the user has left.
    ''' </summary>
    Private Async Sub chatfrm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed

        If formhandling.MarketSellFormOpen Then
            If String.Compare(formhandling.MarketSellForm.Market.strChanName, Me.strChatChannelLCase, True) = 0 Then
                If formhandling.MarketSellForm.Market.bolStoreIsActive Then Await general_2.StopMarketStore()
                formhandling.MarketSellForm.Close()
            End If
        End If

        ' The shared active target is cleared only when no public or private window remains;
        ' otherwise it keeps its value until another window's Activated handler sets it.
        If Not general.PublicOrPrivateStillOpen() Then
            formhandling.strActiveChannelOrPM_LCase = String.Empty
        End If

        ' Removed last, after the market check above has compared against this channel.
        HikariClient.HikariClientChannels.Remove(Me.strChatChannelLCase)
    End Sub

    ''' <summary>
    ''' Runs before FormClosed. The window leaves lstChatfrms and its link handlers are detached
    ''' before anything is awaited. The handler is Async Sub and never sets e.Cancel, so the close
    ''' continues while PART is still being awaited.
    ''' </summary>
    Private Async Sub chatfrm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        general.lstChatfrms.Remove(Me.strChatChannelLCase)
        Me.MarketRemoveAllLinkLabelHandlers()
        general.MainChatRemoveAllLinkLabelHandlers(Me.MainFlowLayoutPanel)

        ' bolUserIsInAChannel turns false only when this was the last channel window.
        If general.lstChatfrms.Count = 0 Then formhandling.bolUserIsInAChannel = False

        'PART chan :<reason>
        If e.CloseReason = CloseReason.UserClosing Then
            If HikariClient.HikariConnected Then
                ' A channel in general.lstDontSendPART_OnClose is taken off that list instead of
                ' being parted, so the skip applies to one close only.
                If Not general.lstDontSendPART_OnClose.Contains(Me.strChatChannelLCase) Then
                    Await HikariClient.cmdPartChannel(Me.strChatChannelLCase)
                Else
                    general.lstDontSendPART_OnClose.Remove(Me.strChatChannelLCase)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Handles clicks on the store link labels; MarketPanelRemove and
    ''' MarketRemoveAllLinkLabelHandlers detach it from them. The owned card list is downloaded
    ''' first if needed, and when that fails only a notice is shown.
    ''' </summary>
    Friend Async Sub btnFindAllFellowCardOwners_Click(sender As Object, e As EventArgs)
        If (Await general_2.Download_OwnedCardList_IfNeeded()) = False Then
            general.CreateChatBox(Me.strChatChannelLCase, "Couldn't get the cards that you own. Try again later.", general.TextType.Notice, "", Nothing)
        Else
            Dim objLinkLabel As LinkLabel = DirectCast(sender, LinkLabel)
            Dim strFriendNick As String = String.Empty
            Try
                ' The Tag holds the seller's nick. A link with no Tag throws here, and the empty
                ' Catch below ends the click.
                Dim strFriendNickLCase As String = objLinkLabel.Tag.ToString         'I define the link label's tag when I add it as a control to the panel
                ' Clicking your own store while the sell form is open downloads nothing: Hide then
                ' Show re-shows that form and Exit Try skips the rest. With the sell form closed,
                ' the click continues like any other.
                If String.Compare(strFriendNickLCase, HikariClient.Nickname, True) = 0 Then

                    'User clicked on their own Nickname
                    If formhandling.MarketSellFormOpen Then
                        formhandling.MarketSellForm.Hide()
                        formhandling.MarketSellForm.Show()
                        Exit Try
                    End If

                End If

                ' The link is disabled while the download runs, so a second click cannot start
                ' another one. It is re-enabled from DownloadSellerStore's Boolean result. When
                ' the nick has no entry in dictionary_NewSecondList, the link stays disabled.
                objLinkLabel.Enabled = False

                ' TryGetValue puts the store data ("count-id,id,...") into strFriendNick, and that
                ' data is passed on together with the lowercase nick.
                If Me.dictionary_NewSecondList.TryGetValue(strFriendNickLCase.ToLower, strFriendNick) Then
                    objLinkLabel.Enabled = Await cardsmdl.DownloadSellerStore(strFriendNickLCase, strFriendNick, Me.strChatChannelLCase)
                End If

            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Shared by the op, deop, voice and devoice menu items. The sign is kept and the mode letter
    ''' is repeated once per selected nick, so a single MODE line covers all of them: with nicks a
    ''' and b selected and "+o", the line is "MODE #Chan +oo a b". More than 3 selected nicks gives
    ''' a notice and nothing is sent.
    ''' </summary>
    Private Async Sub btnModActions_Click(strMode As String, strModeName As String)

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
        If intSelectedItemsCount > 3 Then
            general.CreateChatBox(Me.strChatOriginalCasingChannelName, "Please select a maximum of 3 users in the list for " & strModeName, general.TextType.Notice, "", Me.MainFlowLayoutPanel)
            Exit Sub
        End If

        ' Any mode that does not start with "+" is treated as a removal.
        If strMode.StartsWith("+") Then strModeSymbol = "+" Else strModeSymbol = "-"
        strMode = general.RemoveStringFirst(strMode, 1)
        strModeString = strModeSymbol
        strTempItems = ""
        For i = 0 To intSelectedItemsCount - 1
            strModeString = strModeString & strMode
            ' Each nick is followed by a space, and the trailing one is trimmed after the loop.
            strTempItems = strTempItems & Me.ListView1.SelectedItems(i).Name & " "
        Next
        strTempItems = strTempItems.Trim

        '/MODE <#chan> <mode>(+/-)(o/v) <nick> <nick>
        Await HikariClient.SendRawText("MODE " & Me.strChatOriginalCasingChannelName & " " & strModeString & " " & strTempItems)

    End Sub

    ''' <summary>
    ''' An empty strNick means kick the list selection; otherwise only that nick is kicked. Nothing
    ''' is sent for your own lowercase nick, and a notice is shown unless the client is operator in
    ''' strChannel.
    ''' </summary>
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

        ' A reply of "0cancelled0" cancels the kick. Colons are removed from the reason, an empty
        ' reason becomes "Bye", and the result is cut to 60 characters.
        strKickReason = formhandling.InputBox2("Reason for kick:", "Reason", "Bye", 120, False, False)
        If strKickReason = "0cancelled0" Then Exit Sub
        strKickReason = strKickReason.Replace(":", "")
        If strKickReason = "" Then strKickReason = "Bye"
        If strKickReason.Length > 60 Then
            strKickReason = general.LeftString(strKickReason, 60)
        End If

        intSelectedItemsCount = Me.ListView1.SelectedItems.Count
        If strNick = "" And intSelectedItemsCount = 0 Then
            'nothing is selected
            Exit Sub
        Else
            ' Only the first 5 selected users are kicked, one KICK line each, and your own nick is
            ' skipped.
            If intSelectedItemsCount > 5 Then intSelectedItemsCount = 5
            If strNick = "" Then
                For i = 0 To intSelectedItemsCount - 1

                    If HikariClient.NicknameLCase = Me.ListView1.SelectedItems(i).Name.ToLower Then
                        'Skip over yourself, so we prevent the KICK command twice
                    Else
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

    ''' <summary>
    ''' Bans the nick itself (MODE +b nick, not a host mask) and, when bolKickBan is true, also
    ''' kicks it with a reason. Unlike kick, network admins pass the operator check here. An empty
    ''' strNick means the list selection, capped at 5; a given nick is banned alone.
    ''' </summary>
    Private Async Sub btnBanAll_Click(strChannel As String, strNick As String, bolKickBan As Boolean)

        If HikariClient.HikariConnected = False Then Exit Sub

        ' A strNick equal to the client's lowercase nick does nothing.
        If String.Compare(strNick, HikariClient.NicknameLCase) <> 0 Then

            If ((HikariClient.HikariConnected = False) Or Not general.ClientIsOpInChannel(strChannel)) AndAlso general_2.UserIsNetworkAdmin = False Then
                general.CreateChatBox(strChannel, "You are not channel operator", general.TextType.Notice, "", Nothing)
            Else
                Dim intSelectedItemsCount As Integer = -1
                ' The reason is only asked for a kick-ban; a plain ban sends no reason.
                Dim strKickReason As String = "Bye"
                Dim i As Integer

                If bolKickBan = True Then
                    strKickReason = formhandling.InputBox2("Reason for kick:", "Reason", "Bye", 120, False, False)
                    If strKickReason = "0cancelled0" Then Exit Sub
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
                    If intSelectedItemsCount > 5 Then intSelectedItemsCount = 5

                    If strNick = "" Then
                        'all selected
                        For i = 0 To intSelectedItemsCount - 1
                            ' Your own nick is skipped. Each other nick gets its MODE +b line
                            ' before its KICK line, so the ban is set before the kick.
                            If HikariClient.NicknameLCase = Me.ListView1.SelectedItems(i).Name.ToLower Then Continue For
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

    ''' <summary>
    ''' Queues host-ban requests instead of sending MODE directly. Each entry is "ban" or "kickban",
    ''' the channel, the nick and " :reason", added to general.lstBanQueueList, which UserInBanQueue
    ''' searches. Requests are refused when the queue already holds 10 entries or the client is not
    ''' operator; network admins get no exemption here. Any exception is printed as an "Error:"
    ''' notice.
    ''' </summary>
    Private Async Sub btnBanAll2_Click(strChannel As String, strNick As String, bolKickBan As Boolean)

        Try
            If String.Compare(strNick, HikariClient.NicknameLCase) <> 0 Then

                If (HikariClient.HikariConnected = False) Or (Not (general.ClientIsOpInChannel(strChannel))) Then
                    general.CreateChatBox(strChannel, "You are not channel operator", general.TextType.Notice, "", Nothing)
                Else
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
                        If strKickReason = "0cancelled0" Then Exit Sub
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
                        ' The selection path takes at most 10 users, skips yourself and any nick
                        ' already queued for this channel, and sends no USERHOST. The single-nick
                        ' path adds its entry and sends USERHOST for that nick, which is why
                        ' BanHostToolStripMenuItem_Click goes through BanUserHost one nick at a
                        ' time.
                        If intSelectedItemsCount > 10 Then intSelectedItemsCount = 10
                        If bolKickBan = True Then
                            strbantype = "kickban"
                        Else
                            strbantype = "ban"
                        End If
                        If strNick = "" Then
                            'all selected
                            For i = 0 To intSelectedItemsCount - 1
                                If HikariClient.NicknameLCase <> Me.ListView1.SelectedItems.Item(i).Name.ToLower Then
                                    If Not Me.UserInBanQueue(strChannel, Me.ListView1.SelectedItems.Item(i).Name) Then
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

    ''' <summary>
    ''' Opens the dialog directly once the channel's ban list has arrived. Otherwise this click only
    ''' sends "MODE #chan b" and sets general.DownloadingBanList; while that flag is true, further
    ''' clicks send no new request, and the dialog is not opened on this path. Nothing happens when
    ''' offline or when HikariClient doesn't know the channel.
    ''' </summary>
    Private Async Sub btnBanList_Click(sender As Object, e As EventArgs) Handles btnBanList.Click

        If HikariClient.HikariConnected Then

            Dim irc As HikariClient.IRCChannel = Nothing
            irc = HikariClient.GetIRCChannel(Me.strChatChannelLCase)

            If irc Is Nothing Then Exit Sub
            If irc.ChanModes.bolBanListReceived Then
                Me.ShowChannelDialog()
            Else
                If general.DownloadingBanList Then Exit Sub
                general.CreateChatBox(Me.strChatChannelLCase, "Retrieving channel info...", general.TextType.Notice, "", Me.MainFlowLayoutPanel)
                general.DownloadingBanList = True
                Await HikariClient.SendRawText("MODE " & Me.strChatChannelLCase & " b")
            End If

            Me.txtChat.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Return sends the line, while Up and Down walk lstChatHistory. For Return the checks run in
    ''' this order: connection, anti-flood, clearing the box and saving the line to history (except
    ''' /catch lines), then slash commands. A line starting with "/" that matches none of the
    ''' commands below is sent as ordinary text.
    ''' </summary>
    Private Async Sub txtChat_KeyDown(sender As Object, e As KeyEventArgs) Handles txtChat.KeyDown

        If e.KeyCode = Keys.Return Then
            Dim strChatText As String = Me.txtChat.Text
            ' Commands are matched on this lowercase copy of the untrimmed text, while arguments
            ' are taken from the trimmed original, so a line with leading spaces is not treated as
            ' a command.
            Dim strChatTextLCase As String = Me.txtChat.Text.ToLower
            Dim strChannel As String = Me.strChatChannelLCase
            Dim bolIsAction As Boolean

            If Not HikariClient.HikariConnected Then
                general.CreateChatBox(strChannel, "Hikari Anime Chat is offline", general.TextType.Notice, "", Me.MainFlowLayoutPanel)
                Exit Sub
            End If

            If Not general_2.AntiFloodAllowsChat() Then
                general.CreateChatBox(strChannel, "You're chatting too quickly! Please wait a few moments.", general.TextType.Notice, "", Me.MainFlowLayoutPanel)
                Exit Sub
            End If

            strChatText = strChatText.Trim
            ' The box is emptied even when the command that follows exits early.
            Me.txtChat.Text = ""
            If Not strChatTextLCase.StartsWith("/catch") Then
                general.SaveChatHistory(Me.lstChatHistory, strChatText)
            End If

            If strChatTextLCase.StartsWith("/") Then
                If strChatTextLCase.StartsWith("/catch") Then
                    general.FlowerCatch(strChatTextLCase)
                    Exit Sub
                End If

                ' For "/me waves", Substring(4) leaves "waves" and the action flag is set. A bare
                ' "/me" ends here, and "/me" followed only by spaces leaves an empty text that the
                ' whitespace check below drops.
                If strChatTextLCase.StartsWith("/me ") Then
                    bolIsAction = True
                    strChatText = If(strChatText.Length > 4, strChatText.Substring(4, strChatText.Length - 4), "")
                ElseIf strChatTextLCase = "/me" Then
                    Exit Sub
                End If

                ' /ban passes bolKickBan False, so only MODE +b nick is sent and nobody is kicked;
                ' "/ban bob" leaves "bob" after Substring(5).
                If strChatTextLCase.StartsWith("/ban ") Then
                    strChatText = If(strChatText.Length > 5, strChatText.Substring(5, strChatText.Length - 5), "")
                    If strChatText = "" Then Exit Sub
                    Me.BanUserNick(Me.strChatChannelLCase, strChatText, False)
                    Exit Sub
                End If

                ' "/banhost joe" leaves "joe" after Substring(9), which BanUserHost queues for a
                ' host ban.
                If strChatTextLCase.StartsWith("/banhost ") Then
                    strChatText = If(strChatText.Length > 9, strChatText.Substring(9, strChatText.Length - 9), "")
                    If strChatText = "" Then Exit Sub
                    Me.BanUserHost(Me.strChatChannelLCase, strChatText, False)
                    Exit Sub
                End If

                ' Any line starting with "/p", "/points" included, shows the points text locally
                ' and sends it to the channel, but only once general_2.Points has been downloaded.
                If strChatTextLCase.StartsWith("/p") Or strChatTextLCase.StartsWith("/points") Then
                    If Not general_2.Points.DownloadedAlready Then
                        general.CreateChatBox(strChannel, "Your points aren't downloaded yet. Try again in a few seconds.", general.TextType.Notice, "", Me.MainFlowLayoutPanel)
                        Exit Sub
                    End If
                    general.CreateChatBox(strChannel, general_2.Points.strPointsTextHolder, general.TextType.Normal, HikariClient.Nickname, Me.MainFlowLayoutPanel)
                    Await HikariClient.CmdSendMessage(strChannel, general_2.Points.strPointsTextHolder, False)
                    Exit Sub
                ElseIf strChatTextLCase.StartsWith("/clear") Then
                    ' Link handlers are detached before the panel's controls are disposed.
                    general.MainChatRemoveAllLinkLabelHandlers(Me.MainFlowLayoutPanel)
                    general.ClearAndDisposeControls(Me.MainFlowLayoutPanel)
                    Exit Sub
                End If
            End If

            If String.IsNullOrWhiteSpace(strChatText) Then Exit Sub
            ' Each run of exactly ten spaces becomes one space, so twenty spaces in a row become
            ' two and shorter runs stay as typed.
            strChatText = strChatText.Replace("          ", " ")

            ' The line is shown locally before it is sent, and CmdSendMessage receives the same
            ' action flag.
            If bolIsAction Then
                general.CreateChatBox(strChannel, strChatText, general.TextType.Action, HikariClient.Nickname, Me.MainFlowLayoutPanel)
            Else
                general.CreateChatBox(strChannel, strChatText, general.TextType.Normal, HikariClient.Nickname, Me.MainFlowLayoutPanel)
            End If
            Await HikariClient.CmdSendMessage(strChannel, strChatText, bolIsAction)

        ElseIf e.KeyCode = Keys.Up Then
            ' Fewer than 3 entries means nothing has been saved to recall. A position equal to
            ' Count means the user is on a fresh line, and that line is saved to slot 1 before the
            ' first step back. With ["5", "", "a", "b", "c"], Up saves the typed text, moves to 4
            ' and shows "c"; further presses show "b", then "a", and stop at slot 2.
            If Me.lstChatHistory.Count < 3 Then Exit Sub
            Dim intHistoryIndex As Integer = Integer.Parse(Me.lstChatHistory(0))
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
            ' Moves forward one line while the position is below the last slot. From the last slot
            ' (Count - 1) it restores the saved draft from slot 1 and sets the position back to
            ' Count, which the Up branch treats as a fresh line. At position Count, Down does
            ' nothing.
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

    Private Async Sub btnWhereIs_Click(sender As Object, e As EventArgs) Handles WhereIsToolStripMenuItem.Click

        ' general_2.bolWhereIsBusy refuses a new search while it is set.
        If general_2.bolWhereIsBusy Then
            general.CreateChatBox(Me.strChatChannelLCase, "Please wait a little before the next search request", general.TextType.Notice, "", Me.MainFlowLayoutPanel)
            Exit Sub
        End If

        Dim strSearchNick As String = formhandling.InputBox2("Which nickname are you looking for?", "Which nickname?", "", 14, False, False)
        If strSearchNick = "0cancelled0" Xor String.IsNullOrWhiteSpace(strSearchNick) Then Exit Sub

        ' The search is announced as a notice before cmdWhereIsUser is awaited.
        general.CreateChatBox(Me.strChatChannelLCase, "Searching for " & strSearchNick & "...", general.TextType.Notice, "", Me.MainFlowLayoutPanel)
        Await HikariClient.cmdWhereIsUser(strSearchNick)

    End Sub

    ''' <summary>
    ''' Needs exactly one selected user and refuses your own nick. Every user is asked for a reason,
    ''' but the gline line (+nick, 5h, reason) is sent only for network admins.
    ''' </summary>
    Private Async Sub btnGLine_Click(sender As Object, e As EventArgs) Handles btnGLine.Click

        If Me.txtChat.CanFocus Then Me.txtChat.Focus()

        If Me.ListView1.SelectedItems.Count = 1 Then
            Dim strUserInQuestionNick As String = Me.ListView1.SelectedItems(0).Name
            If String.Compare(strUserInQuestionNick, HikariClient.Nickname, True) = 0 Then
                'can't G-Line yourself
                general.CreateChatBox(Me.strChatChannelLCase, "Can't G-Line yourself!", general.TextType.Notice, "", Me.MainFlowLayoutPanel)
            Else
                Dim strReasonForGLine As String = formhandling.InputBox2("Reason for G-line", strUserInQuestionNick, "No Reason Specified", 50, False, False)
                If strReasonForGLine = "0cancelled0" Then Exit Sub
                If general_2.UserIsNetworkAdmin Then
                    Await HikariClient.SendRawText("gline +" & strUserInQuestionNick & " 5h " & strReasonForGLine)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Needs exactly one selected user other than yourself. The reason is asked first, then the
    ''' duration (default "15m"), which is passed on exactly as typed. The shun line is sent only
    ''' for network admins.
    ''' </summary>
    Private Async Sub btnShun_Click(sender As Object, e As EventArgs) Handles btnShun.Click

        'SHUN <Nick> <reason>
        If Me.txtChat.CanFocus Then Me.txtChat.Focus()

        If Me.ListView1.SelectedItems.Count = 1 Then
            Dim strUserInQuestionNick As String = Me.ListView1.SelectedItems(0).Name

            If String.Compare(strUserInQuestionNick, HikariClient.Nickname, True) = 0 Then
                general.CreateChatBox(Me.strChatChannelLCase, "Can't Shun yourself!", general.TextType.Notice, "", Me.MainFlowLayoutPanel)
            Else
                Dim strShunReason As String = formhandling.InputBox2("Reason for Shun", strUserInQuestionNick, "No Reason Specified", 50, False, False)
                If strShunReason = "0cancelled0" Then Exit Sub
                Dim strShunDuration As String = formhandling.InputBox2("Shun for how long?", "How long?", "15m", 5, False, False)
                If strShunDuration = "0cancelled0" Then Exit Sub
                If general_2.UserIsNetworkAdmin Then
                    Await HikariClient.SendRawText("shun +" & strUserInQuestionNick & " " & strShunDuration & " " & strShunReason)
                End If
            End If
        End If

    End Sub

    Private Sub lbLinkLabelChannelSettings_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbLinkLabelChannelSettings.LinkClicked
        ' The Channel Settings dialog holds the ban list, so it opens the same way as the ban
        ' list button: once the list has been received.
        Me.btnBanList_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Opens the Channel Settings dialog (modes m/t/l, topic, ban list) for this channel. Only one
    ''' dialog is open at a time: formhandling.ChannelDialogOpen names its channel. Operators and
    ''' network admins can change the settings; everyone else only sees them.
    ''' </summary>
    Public Sub ShowChannelDialog()
        Dim irc As HikariClient.IRCChannel = HikariClient.GetIRCChannel(Me.strChatChannelLCase)
        If irc Is Nothing Then Exit Sub

        ' A dialog already open for this channel is only brought forward. One open for another
        ' channel is closed first, so formhandling.channelDialog refers to a single dialog.
        If Not String.IsNullOrEmpty(formhandling.ChannelDialogOpen) AndAlso Not IsNothing(formhandling.channelDialog) AndAlso Not formhandling.channelDialog.IsDisposed Then
            If String.Compare(formhandling.ChannelDialogOpen, Me.strChatChannelLCase, True) = 0 Then
                formhandling.channelDialog.Activate()
                Exit Sub
            End If
            formhandling.channelDialog.Close()
        End If

        ' Operators of this channel and network admins get editable controls; for everyone else
        ' the topic is read-only and the check boxes and ban removal are disabled.
        Dim bolCanChange As Boolean = general.ClientIsOpInChannel(Me.strChatChannelLCase) Or general_2.UserIsNetworkAdmin
        Dim dlgChannel As New channeldialogfrm
        With dlgChannel
            ' The dialog sends its MODE and TOPIC lines to the channel named in its Tag.
            .Tag = Me.strChatOriginalCasingChannelName
            .lblChannelName.Text = Me.strChatOriginalCasingChannelName

            .txtTopic.ReadOnly = Not bolCanChange
            .chkModerated.Enabled = bolCanChange
            .chkOpsChangeTopic.Enabled = bolCanChange
            .chkLimitUsers.Enabled = bolCanChange
            ' The limit number starts disabled regardless of rights.
            .NumericUpDown1.Enabled = False
            .btnRemoveBan.Enabled = bolCanChange

            .strOriginalTopic = irc.strTopic
            ' A topic of Nothing is replaced by an empty string before it fills the topic box.
            If IsNothing(.strOriginalTopic) Then .strOriginalTopic = String.Empty
            .txtTopic.Text = .strOriginalTopic

            ' The int*Value fields keep the starting state of each box and are copied onto the
            ' check boxes below.
            If irc.ChanModes.bolModerated Then .intmValue = CheckState.Checked Else .intmValue = CheckState.Unchecked
            If irc.ChanModes.bolTopicLock Then .inttValue = CheckState.Checked Else .inttValue = CheckState.Unchecked
            If irc.ChanModes.bolLimit Then .intlvalue = CheckState.Checked Else .intlvalue = CheckState.Unchecked

            ' The limit box only takes values between its Minimum and Maximum.
            Dim decLimit As Decimal = irc.ChanModes.intLimit
            ' If Minimum were 1, for example, a channel limit of 0 would show as 1, and
            ' intUserLimit takes the clamped value, not the server's.
            If decLimit < .NumericUpDown1.Minimum Then decLimit = .NumericUpDown1.Minimum
            If decLimit > .NumericUpDown1.Maximum Then decLimit = .NumericUpDown1.Maximum
            .NumericUpDown1.Value = decLimit
            .intUserLimit = CShort(decLimit)

            .chkModerated.CheckState = .intmValue
            .chkOpsChangeTopic.CheckState = .inttValue
            .chkLimitUsers.CheckState = .intlvalue

            ' Ban info is loaded with the lowercase name, while the Tag keeps the original casing.
            .GetBanInfo(Me.strChatChannelLCase)
        End With

        ' Ownership is recorded before Show, so the next call finds this dialog.
        formhandling.ChannelDialogOpen = Me.strChatChannelLCase
        formhandling.channelDialog = dlgChannel
        dlgChannel.Show()
    End Sub

    ''' <summary>
    ''' True when lstBanQueueList already holds an entry ("ban|kickban #chan nick :reason") for this
    ''' nick in this channel.
    ''' </summary>
    Public Function UserInBanQueue(ByVal strChannel As String, ByVal strNick As String) As Boolean
        For Each strEntry As String In general.lstBanQueueList
            ' A limit of 4 fields keeps the reason whole: "kickban #chan nick :go away" splits
            ' into "kickban", "#chan", "nick" and ":go away". Channel and nick are compared
            ' without case.
            Dim strFields() As String = strEntry.Split(" ".ToCharArray, 4)
            If strFields.Length >= 3 AndAlso String.Compare(strFields(1), strChannel, True) = 0 AndAlso String.Compare(strFields(2), strNick, True) = 0 Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' /ban nick: bans the nick (MODE +b nick), and kicks it too when bolKickBan is set.
    ''' </summary>
    Public Sub BanUserNick(ByVal strChannel As String, ByVal strNick As String, ByVal bolKickBan As Boolean)
        ' Not awaited: btnBanAll_Click is Async Sub, so this returns as soon as that method
        ' reaches its first await.
        Me.btnBanAll_Click(strChannel, strNick, bolKickBan)
    End Sub

    ''' <summary>
    ''' /banhost nick: queues the ban and asks the server for the user's host (USERHOST); the
    ''' reply sets the ban on *!*@host (and kicks for a kick-ban).
    ''' </summary>
    Public Sub BanUserHost(ByVal strChannel As String, ByVal strNick As String, ByVal bolKickBan As Boolean)
        ' A nick already queued for this channel is skipped, so repeating /banhost neither queues
        ' it twice nor sends a second USERHOST.
        If Me.UserInBanQueue(strChannel, strNick) Then Exit Sub
        Me.btnBanAll2_Click(strChannel, strNick, bolKickBan)
    End Sub

    ''' <summary>
    ''' Removes a seller's store link (a card store that stopped, or its seller left).
    ''' </summary>
    Public Sub MarketPanelRemove(ByVal strNick As String)
        ' Links are named "Store_" plus the lowercase nick. Find with searchAllChildren False
        ' looks only at the panel's direct children. Each match has its click handler detached, is
        ' removed and then disposed, and the seller count is refreshed even when nothing matched.
        If String.IsNullOrWhiteSpace(strNick) Then Exit Sub
        Dim strNickLCase As String = strNick.ToLower
        Me.dictionary_NewSecondList.Remove(strNickLCase)
        For Each ctrlStore As Control In Me.StoresLayoutPanel.Controls.Find("Store_" & strNickLCase, False)
            Dim lnkStore As LinkLabel = TryCast(ctrlStore, LinkLabel)
            If Not IsNothing(lnkStore) Then RemoveHandler lnkStore.Click, AddressOf Me.btnFindAllFellowCardOwners_Click
            Me.StoresLayoutPanel.Controls.Remove(ctrlStore)
            ctrlStore.Dispose()
        Next
        general.UpdateStoreListCount(Me.StoresLayoutPanel, Me.lblCardSellerCount)
    End Sub

    ''' <summary>
    ''' Detaches the click handler of every store link; the caller then clears the store list.
    ''' </summary>
    Public Sub MarketRemoveAllLinkLabelHandlers()
        ' Only the handlers are detached here; the link controls stay in the panel. FormClosing
        ' calls this before the window goes away.
        For Each lnkStore As LinkLabel In Me.StoresLayoutPanel.Controls.OfType(Of LinkLabel)()
            RemoveHandler lnkStore.Click, AddressOf Me.btnFindAllFellowCardOwners_Click
        Next
    End Sub

    ''' <summary>
    ''' The nick the menu acts on: the first selected in the list, without its @/+ prefix.
    ''' </summary>
    Private Function SelectedNickname() As String
        ' Reads the item's Text and strips it with general.RemoveCharacter, whereas the moderation
        ' commands use the item's Name.
        If Me.ListView1.SelectedItems.Count = 0 Then Return String.Empty
        Return general.RemoveCharacter(Me.ListView1.SelectedItems(0).Text)
    End Function

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        ' The nick menu does not open without a selection; SelectedNickname still returns an empty
        ' string if nothing is selected.
        If Me.ListView1.SelectedItems.Count = 0 Then e.Cancel = True
    End Sub

    Private Sub PrivateChatToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrivateChatToolStripMenuItem.Click
        Dim strNick As String = Me.SelectedNickname()
        ' Nothing happens for an empty nick or your own nick (compared without case), nor when
        ' Verify_Hikari_Online fails.
        If String.IsNullOrEmpty(strNick) OrElse String.Compare(strNick, HikariClient.Nickname, True) = 0 Then Exit Sub
        If Not general.Verify_Hikari_Online() Then Exit Sub
        Dim PrivateWindow As privatechatfrm = HikariClient.OpenPrivateChatSession(strNick)
        If Not IsNothing(PrivateWindow) Then PrivateWindow.Activate()
    End Sub

    Private Sub ViewProfileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewProfileToolStripMenuItem.Click
        general.ViewProfile(Me.SelectedNickname())
    End Sub

    Private Sub HarmonizePointsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HarmonizePointsToolStripMenuItem.Click
        If Me.txtChat.CanFocus Then Me.txtChat.Focus()
        general.HarmonizeWithNickname(Me.SelectedNickname())
    End Sub

    Private Sub BlockToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BlockToolStripMenuItem.Click
        Dim strNick As String = Me.SelectedNickname()
        If String.IsNullOrEmpty(strNick) Then Exit Sub
        ' Your own nick is compared without case and only produces a message box.
        If String.Compare(strNick, HikariClient.Nickname, True) = 0 Then
            MsgBox("Cannot block yourself.", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        ignoremodule.ShowIgnoreUserDialog(strNick)
    End Sub

    Private Sub OpToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpToolStripMenuItem.Click
        ' The four mode items differ only in the mode and in the name shown in the over-limit
        ' notice.
        Me.btnModActions_Click("+o", "op")
    End Sub

    Private Sub DeopToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeopToolStripMenuItem.Click
        Me.btnModActions_Click("-o", "deop")
    End Sub

    Private Sub VoiceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VoiceToolStripMenuItem.Click
        Me.btnModActions_Click("+v", "voice")
    End Sub

    Private Sub DevoiceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DevoiceToolStripMenuItem.Click
        Me.btnModActions_Click("-v", "devoice")
    End Sub

    Private Sub KickToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KickToolStripMenuItem.Click
        If Me.txtChat.CanFocus Then Me.txtChat.Focus()
        ' The empty nick makes the kick apply to the list selection.
        Me.btnKickAll_Click(Me.strChatOriginalCasingChannelName, "")
    End Sub

    Private Sub BanToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BanToolStripMenuItem.Click
        If Me.txtChat.CanFocus Then Me.txtChat.Focus()
        Me.btnBanAll_Click(Me.strChatOriginalCasingChannelName, "", False)
    End Sub

    Private Sub KickBanToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KickBanToolStripMenuItem.Click
        If Me.txtChat.CanFocus Then Me.txtChat.Focus()
        Me.btnBanAll_Click(Me.strChatOriginalCasingChannelName, "", True)
    End Sub

    Private Sub BanHostToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BanHostToolStripMenuItem.Click
        If Me.txtChat.CanFocus Then Me.txtChat.Focus()
        ' Each selected user (yourself skipped) is queued and looked up with its own USERHOST.
        For Each itemNick As ListViewItem In Me.ListView1.SelectedItems.Cast(Of ListViewItem).Take(10).ToList()
            If itemNick.Name <> HikariClient.NicknameLCase Then
                Me.BanUserHost(Me.strChatOriginalCasingChannelName, itemNick.Name, False)
            End If
        Next
    End Sub

End Class
