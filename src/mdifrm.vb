Option Explicit On

Imports System.Net.Http
Imports System.Text
Imports Hikari.general
Imports Hikari.HikariClient
Imports Hikari.general_2
Imports MDIWindowManager

Public Class mdifrm
    Private lstRejoinChannels As New List(Of String)

#Region "Private functions"
    Public Function MD5_DonorName(strDonorName As String) As String
        Dim objMD5 As New System.Security.Cryptography.MD5CryptoServiceProvider()
        Dim strCustomKey = "DONOR_KEY_SALT_PLACEHOLDER"
        Dim objUTF8 As New UTF8Encoding()

        Try
            Dim byteHashedDonor As Byte() = objMD5.ComputeHash(objUTF8.GetBytes(strDonorName & strCustomKey))
            Return BitConverter.ToString(byteHashedDonor).Replace("-", "")

        Catch ex As Exception
            Return String.Empty

        End Try
    End Function

    Private Sub LoadColors()
        Try
            NormalChat_Color = My.Settings.NormalChat
            NormalChatBackcolor = My.Settings.NormalChatBackColor

            MyNick_Color = My.Settings.MyNickname
            OtherNicks_Color = My.Settings.OtherNicks
            Notices_Color = My.Settings.Notices
            Notices_Backcolor = My.Settings.Notices_BackColor
            ChatTypingArea_Color = My.Settings.ChatTypingArea
            ChatTypingArea_Backcolor = My.Settings.ChatTypingArea_BackColor
            MyChat_Color = My.Settings.MyChat
            MyChat_Backcolor = My.Settings.MyChat_BackColor
            NicknameListText_Color = My.Settings.NicknameListText
            NicknameListBackground_Color = My.Settings.NicknameListBackground
            Action_Color = My.Settings.ActionText
            Action_Backcolor = My.Settings.Action_BackColor
            Chatbackground_Color = My.Settings.ChatBackground
            Chatbackground_ImagePath = My.Settings.ChatBackgroundImagePath

            UserParts_Color = My.Settings.UserParts
            UserParts_Backcolor = My.Settings.UserPartsBackColor
            UserQuits_Color = My.Settings.UserQuits
            UserQuits_Backcolor = My.Settings.UserQuitsBackColor

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "LoadColors() error")

        End Try
    End Sub

    Private Sub LoadChatOptions()
        bolDisablePrivateMessages = My.Settings.chkDisablePrivateMessages
        bolNotifyDisablePM = My.Settings.chkNotifyDisablePM
        bolDisableHarmonization = My.Settings.chkDisableHarmonization
        bolDontShowFlowers = My.Settings.chkDontShowFlowers
        bolShowJoins = My.Settings.chkShowJoins
        bolShowQuits = My.Settings.chkShowQuits
        bolShowParts = My.Settings.chkShowParts
        bolShowKicks = My.Settings.chkShowKicks
        bolShowModeChanges = My.Settings.chkShowModeChanges

        WordFilterEnabled = My.Settings.chkWordFilterEnabled
    End Sub

    Public Function ValidateDonationKey(strEncryptedDonationKey As String, strDonorName As String) As Boolean
        Try
            If String.IsNullOrWhiteSpace(strDonorName) Xor String.IsNullOrWhiteSpace(strEncryptedDonationKey) Then Return False 'If one is blank and the other is not blank
            If String.Compare(MD5_DonorName(strDonorName), strEncryptedDonationKey) <> 0 Then Return False

            Return True

        Catch ex As Exception
            Return False

        End Try
    End Function

    Private Sub mdifrm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If My.Settings.Upgraded = False Then
            My.Settings.Upgrade()
            My.Settings.Upgraded = True
            My.Settings.Save()
        End If

        cardsmdl.IconsCache.ImageSize = New Size(48, 48)

        'Make picturebox the child of the splitter area for the flower
        pb_Flower.Parent = Splitter_Flower_Area
        lblFlowerDescription.Parent = Splitter_Flower_Area
        lblFlowerCatch.Parent = Splitter_Flower_Area

        Dim pt As New Point
        pt.Y = 3
        pt.X = 5
        pb_Flower.Location = pt
        pt.Y = 7
        pt.X = pb_Flower.Location.X + 50
        lblFlowerDescription.Location = pt
        pt.Y = lblFlowerDescription.Location.Y + 17
        pt.X = pb_Flower.Location.X + 50
        lblFlowerCatch.Location = pt

        LoadColors()
        LoadChatOptions()

        EnableNickLogging = My.Settings.EnableNickLogging

        'Populate mainform with consoleform
        consoleForm.MdiParent = Me
        consoleForm.Show()

        'Load remembered form size before restoring the window state
        Me.Size = My.Settings.ClientSize
        Dim pnt As Point = My.Settings.ClientLocation
        If pnt.X <> 0 And pnt.Y <> 0 Then
            Me.StartPosition = FormStartPosition.Manual 'Or the designer's CenterScreen moves it when shown
            Me.Location = My.Settings.ClientLocation
        End If

        'Restore window state, but don't restore if it's minimized. Show it in normal mode in that case
        Dim rememberedstate As System.Windows.Forms.FormWindowState = My.Settings.WindowState
        If rememberedstate = FormWindowState.Minimized Then rememberedstate = FormWindowState.Normal
        Me.WindowState = rememberedstate

        'Restore donor name
        Dim strDonorName As String = My.Settings.DonorName
        Dim strDonorKey As String = My.Settings.DonorKey

        If ValidateDonationKey(strDonorKey, strDonorName) = True Then
            ActualDonorName = strDonorName
        End If
    End Sub

    Private Sub VIP_LoadList()
        Try
            If IsNothing(My.Settings.lstVIPFriends) = False Then
                lstVIPFriends = My.Settings.lstVIPFriends.Cast(Of String).ToList()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "VIP_LoadList() Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try
    End Sub

    Private Sub BadWordList_LoadList()
        Try
            If Not IsNothing(My.Settings.lstWordFilter) AndAlso My.Settings.lstWordFilter.Count > 0 Then
                BadWordLst = My.Settings.lstWordFilter.Cast(Of String).ToList()
            Else
                'Start from the built-in words only (this runs at every sign-in)
                BadWordLst.Clear()
                BadWordLst.Add("fuck")
                BadWordLst.Add("shit")
                BadWordLst.Add("asshole")
                BadWordLst.Add("slut")
                BadWordLst.Add("penis")
                BadWordLst.Add("vagina")
                BadWordLst.Add("whore")
                BadWordLst.Add("bitch")
                BadWordLst.Add("asswipe")
                BadWordLst.Add("cunt")
                BadWordLst.Add("anus")
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "BadWordList_LoadList() Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try
    End Sub
#End Region

#Region "Public Subs"
    Public Sub StartProgram()
        HikariConnected = True
        bolReadyforJoiningChannels = False 'Demand that the program not try to join any channel, until logged in.
        GetPoints(False) 'Get all points to add later on when joining a channel

        'Close all child forms
        'A bug exists in vb that if you close all of it, the method listing them will throw an error
        For I = MdiChildren.Length - 1 To 0 Step -1
            If MdiChildren(I).Name = "chatfrm" Then MdiChildren(I).Close()
        Next

        ContinueLoadingHikari()
    End Sub

    Public Sub CreateList(channel As String)
        Dim ChatForm As chatfrm
        Dim strNickWithSymbols As String = ""
        Dim IRCChannelStorage As New IRCChannel

        If HikariClientChannels.TryGetValue(channel, IRCChannelStorage) Then
            Dim ChatWindow = FindChatWindow(channel)
            If IsNothing(ChatWindow) Then
                'Create window here
                ChatForm = CreateNewChatForm(channel)
            Else
                ChatForm = ChatWindow
                If ChatForm.ListView1.Items.Count > 0 Then Exit Sub
            End If
            If Not IsNothing(ChatForm) Then ChatForm.ListView1.BeginUpdate()

            'Cycle through users in the channel dictionary and add them to the listview
            For Each usr In IRCChannelStorage.dictionary_Users
                strNickWithSymbols = usr.Value.strNickOriginalCase
                If strNickWithSymbols.StartsWith("!") Or strNickWithSymbols.StartsWith("%") Then
                    strNickWithSymbols = strNickWithSymbols.Remove(0, 1)
                    strNickWithSymbols = "@" & strNickWithSymbols
                ElseIf usr.Value.HasOpStatus Then
                    strNickWithSymbols = "@" & strNickWithSymbols
                ElseIf usr.Value.HasVoiceStatus Then
                    strNickWithSymbols = "+" & strNickWithSymbols
                End If

                NewNickJoinOrCreate(strNickWithSymbols, usr.Value.strNickOriginalCase, channel, ChatForm, False, True)
            Next

            'Show topic
            If Not String.IsNullOrEmpty(IRCChannelStorage.strTopic) Then
                CreateChatBox(channel, "The topic is: " & IRCChannelStorage.strTopic &
                            ControlChars.NewLine & "Topic set by: " & IRCChannelStorage.strTopicSetBy, 1, "", ChatForm.MainFlowLayoutPanel)
                ChatForm.lblTopic.Text = "Chat Topic: " & IRCChannelStorage.strTopic
            Else
                CreateChatBox(channel, "No topic has been set", general.TextType.Notice, "", ChatForm.MainFlowLayoutPanel)
                ChatForm.lblTopic.Text = "Chat Topic: (No topic has been set)"
            End If

            'Show message that you've joined the channel
            CreateChatBox(channel, "You have joined " & channel, general.TextType.Notice, "", ChatForm.MainFlowLayoutPanel)
            If Not UserIsNetworkAdmin Then ClientIsOpInChannel(channel) 'Admins normally have auto-op status.
            ShowOpMenusBasedOnOpStatus(channel, ChatForm) 'Show or hide the op menus

            'Finally, show listview in normal view
            If Not IsNothing(ChatForm) Then ChatForm.ListView1.EndUpdate()

        End If
    End Sub

    Public Sub ShowConsoleText(ByRef strText As String)
        If ChanServConsoleWindowOpen = True Then
            strText = strText.Replace(strServerIP, "Hikari")
            ChanServForm.OutputConsoleText(strText)
        End If
    End Sub

    Public Sub UpdateConsoleDisplay(msg As String)
        consoleForm.Visible = True
        If String.IsNullOrWhiteSpace(msg) Then
            consoleForm.lblStatusText.Visible = False
        Else
            consoleForm.lblStatusText.Visible = True
        End If
        consoleForm.lblStatusText.Text = msg
        consoleForm.Refresh()
    End Sub

#End Region

    Public Sub DisconnectHikari()
        'Reset timers related to ping timeouts
        Reconnect_timer = 0
        HikariConnected = False 'Disconnect successful
        ResetVariables()

        lstNickMentionCaptures.Clear()
        lstNickMentionIgnoreChannels.Clear()
        'Keep the blocks made in this session: the list is loaded again from the settings on reconnect
        If bolIgnoreList_SaveOnExit Then Ignore_SaveData()
        dictionary_IgnoreList.Clear()
        bolReadyforJoiningChannels = False 'Demand that the program not try to join any channel, until logged in.
        DownloadingBanList = False 'Reset to false in case it's true
        bolUserIsInAChannel = False

        If UploadImageOpen Then
            UploadImageForm.Close()
        End If

        If ProfileManagerOpen Then
            profileManager.Close()
        End If

        'Backup channel list in case of reconnection via timer
        Dim CurrentChatWindow As chatfrm
        For Each chat In lstChatfrms
            CurrentChatWindow = Nothing
            CurrentChatWindow = chat.Value
            If Not IsNothing(CurrentChatWindow) Then
                lstRejoinChannels.Add(CurrentChatWindow.strChatChannelLCase)
                CurrentChatWindow.ListView1.Items.Clear()

                'Reset the store window to empty
                CurrentChatWindow.MarketRemoveAllLinkLabelHandlers()
                CurrentChatWindow.StoresLayoutPanel.Controls.Clear()

                UpdateNicknameListCount(CurrentChatWindow.ListView1, CurrentChatWindow.lblNicknameCount)
                UpdateStoreListCount(CurrentChatWindow.StoresLayoutPanel, CurrentChatWindow.lblCardSellerCount)
            End If
        Next

        'Close all buy windows
        CloseAllBuyForms()

        PrintTextNoticeAll("Disconnected from Hikari")
        UpdateConsoleDisplay("")
        consoleForm.ShowLoginButton()
        consoleForm.ForceWaitSignin()

    End Sub

    Private Sub CloseAllBuyForms()
        Dim buyform As buyfrm
        Dim lstbuyout As New List(Of buyfrm)

        'A bug exists in vb that if you close all of it, the method listing them will throw an error
        'Add to collection instead of closing at runtime
        Try
            For Each buyform In My.Application.OpenForms.OfType(Of buyfrm)()
                lstbuyout.Add(buyform)
            Next

            'Now close buy windows
            For i As Int16 = lstbuyout.Count - 1 To 0 Step -1
                lstbuyout.Item(i).Close()
            Next

        Catch ex As Exception

        End Try
    End Sub

    Private Sub ResetVariables()
        Points.DownloadedAlready = False 'Reset to indicate that points are not downloaded yet

        ChannelList_timer = 0
        AdUpdate_timer = 0
        ChatDialogDownloadAgain_timer = 0
        consoleForm.ReDownloadChatScriptFile = False

        'Reset the card level for buy/sell/trade transactions
        CardLevel = "0"
        ReceivedCardList = False
        If CardViewerWindowOpen Then CardViewerForm.UpdateCardLevel()

        'Cards, flowers, profile images
        ExpireIcons_timer = -1
        ExpireProfileImages_timer = -1
        ExpireCards_timer = -1
        HttpPingCounter_timer = -1
        StorePing_timer = -1
        Category_TotalCount_Update_timer = -1 'Reset category counter update timer before logging out
        LastMerchantCardsResponse = ""
        dictionaryChannels.Clear()

        'Disable dont send part when window is closed
        lstDontSendPART_OnClose.Clear()

        'Reset flood protection system
        bolFloodTimerEnabled = False
        intFloodCountsSoFar = 0
        intFloodSecondCounter = 6

        'Reset chat dialog stuff
        consoleForm.lblRed.Text = "0"
        consoleForm.lblGreen.Text = "0"
        consoleForm.lblBlue.Text = "0"
        consoleForm.lblPurple.Text = "0"
        consoleForm.lblYellow.Text = "0"
        consoleForm.ChatDialogPanel.Visible = False
        consoleForm.lblTalkToHikari.Visible = True
        consoleForm.lblChat.Text = ""
        consoleForm.bolLoadedScript = False
    End Sub

    Private Sub RefreshModeChange(strChannel As String)
    End Sub

#Region "Flower"
    Public Sub ShowFlower(strColor As String)
        strColor = strColor.ToLower
        Select Case strColor
            Case "red"
                pb_Flower.Image = My.Resources.flowerred
            Case "green"
                pb_Flower.Image = My.Resources.flowergreen
            Case "blue"
                pb_Flower.Image = My.Resources.flowerblue
            Case "purple"
                pb_Flower.Image = My.Resources.flowerpurple
            Case "yellow"
                pb_Flower.Image = My.Resources.floweryellow
        End Select

        Splitter_Flower_Area.Visible = True
        'Scroll to the bottom
        For Each chat As chatfrm In My.Application.OpenForms.OfType(Of chatfrm)
            ScrollEnd2(chat.MainFlowLayoutPanel)
        Next

        For Each pchat As privatechatfrm In My.Application.OpenForms.OfType(Of privatechatfrm)
            ScrollEnd2(pchat.MainFlowLayoutPanel)
        Next
    End Sub

#End Region

#Region "Timers"
    Private Sub Main_Timer_Tick(sender As System.Object, e As System.EventArgs) Handles Main_Timer.Tick
        'If reconnecting is on (timer), re-initiate connecting after 180 seconds, or 3 minutes. Only try 60 times only
        If Reconnect_timer > -1 Then
            Reconnect_timer += 1
            If Reconnect_timer = 180 Then
                Reconnect_timer = 0
                If intReconnect_Tries = 60 Then
                    Reconnect_timer = -1 'Turn off the time so it won't keep activating. Instead show the message that the user needs to log in manually again
                    intReconnect_Tries = 0 'Reset the reconnect count
                    UpdateConsoleDisplay("Reconnection has failed after 60 tries. Please try again later.")
                Else
                    intReconnect_Tries += 1
                    UpdateConsoleDisplay("Attempting to reconnect (try #" & intReconnect_Tries.ToString & ")")
                    ConnectIRC()
                End If

            End If
        End If

        If HikariClient.HikariConnected Then

            If AdUpdate_timer >= 3600 Then
                AdUpdate_timer = 0
                DownloadLatestAd(AdvertisementURI)
            End If

            If CreateStoreDelay_timer >= 300 Then CreateStoreDelay_timer = -1 'Disable delay for creating store, since 5 minutes has passed

            If StorePing_timer > 1800 Then 'Create a new store every 30 minutes
                StorePing_timer = 0
                SendPing_Store_Server()
            End If

            If Category_TotalCount_Update_timer >= 7200 Then 'update category counter every 2 hours
                Category_TotalCount_Update_timer = 0
                GetCategoryCounts_Update()
            End If

            If ChannelList_timer >= 86400 Then
                ChannelList_timer = 0
                consoleForm.lvChannels.Items.Clear()
                consoleForm.DownloadChannelsList()
            End If

            If ExpireIcons_timer >= 3600 Then
                ExpireIcons_timer = 0
                ReDownloadExpiredIcons()
            End If

            If ExpireProfileImages_timer >= 3600 Then
                ExpireProfileImages_timer = 0
                ClearExpiredProfileImages()
            End If

            If ExpireCards_timer >= 3600 Then
                ExpireCards_timer = 0
                ClearImagesForExpiredCards()
            End If

            If ChatDialogDownloadAgain_timer >= 2700 Then
                If consoleForm.ReDownloadChatScriptFile = True Then
                    ChatDialogDownloadAgain_timer = 0
                    consoleForm.ReDownloadChatScriptFile = False
                    consoleForm.bolLoadedScript = False
                    consoleForm.lblTalkToHikari.Visible = True
                End If
            End If

            If ChatDialogDownloadAgain_timer >= 21600 Then 'Periodically get a new chat dialog every 6 hours
                'If talk to hikari window is open, don't reset the counter so it stays on pause until it's finished viewing the window
                If consoleForm.ChatDialogPanel.Visible Then
                    ChatDialogDownloadAgain_timer = 21600
                Else
                    ChatDialogDownloadAgain_timer = 0
                    consoleForm.bolLoadedScript = False
                End If
            End If

            'Remove flower after time has passed
            If FlowerTimer_timer = 28 Then
                PrintTextNoticeAll("Oh no! The " & pb_Flower.Tag & " flower ran way!")
                ResetFlower()
            End If

            'Allow the use of buttons again
            If ChanServConsoleUseButton_timer = 5 Then
                ChanServConsoleUseButton_timer = -1
                If ChanServConsoleWindowOpen Then ChanServForm.ChangeStatusButtons(True)
            End If

            If CreateStoreDelay_timer > -1 Then CreateStoreDelay_timer += 1
            If StorePing_timer > -1 Then StorePing_timer += 1
            If Category_TotalCount_Update_timer > -1 Then Category_TotalCount_Update_timer += 1

            'Add or reset to zero
            If AdUpdate_timer > -1 Then AdUpdate_timer += 1
            If ExpireIcons_timer > -1 Then ExpireIcons_timer += 1
            If ExpireProfileImages_timer > -1 Then ExpireProfileImages_timer += 1
            If ExpireCards_timer > -1 Then ExpireCards_timer += 1
            If ChannelList_timer > -1 Then ChannelList_timer += 1
            If FlowerTimer_timer > -1 Then FlowerTimer_timer += 1
            If ChanServConsoleUseButton_timer > -1 Then ChanServConsoleUseButton_timer += 1


            'FLOOD PROTECTION
            If bolFloodTimerEnabled Then
                If intFloodSecondCounter = 0 Then
                    bolFloodTimerEnabled = False
                    intFloodSecondCounter = 6 'Allow sending five commands every five seconds
                    intFloodCountsSoFar = 0
                    Exit Sub
                End If

                intFloodSecondCounter -= 1
            End If

            If WhereIs_request_timer > -1 Then
                If WhereIs_request_timer = 15 Then
                    bolWhereIsBusy = False
                    WhereIs_request_timer = -1
                Else
                    WhereIs_request_timer += 1
                End If
            End If

            If JoinChannel_timer > -1 Then
                If JoinChannel_timer = 3 Then
                    JoinChannel_timer = -1
                Else
                    JoinChannel_timer += 1
                End If
            End If

            If HarmonizeAgain_timer > -1 Then
                If HarmonizeAgain_timer = 45 Then
                    HarmonizeAgain_timer = -1
                Else
                    HarmonizeAgain_timer += 1
                End If
            End If

            ' Ping every fifteen minutes to keep-alive connection to the HTTP server
            If HttpPingCounter_timer > -1 Then
                If HttpPingCounter_timer = 900 Then
                    HttpPingCounter_timer = 0
                    PingHttp()
                Else
                    HttpPingCounter_timer += 1
                End If
            End If

            ChatDialogDownloadAgain_timer += 1 'Add regardless
        End If

    End Sub

    Private Sub ClearImagesForExpiredCards()
        Dim cardInfoLookup As CardDetailsHolder
        Dim CardNameRemovalList As New List(Of String)
        ' Give the new object declaration, or Visual Studio will throw warning
        cardInfoLookup = New CardDetailsHolder()

        'Make a list of names where the picture box image has existed for at least three hours
        For Each cardInfo In dictionary_Cards
            'Does the image exist?
            If Not IsNothing(cardInfo.Value.imgThumbnail) Then
                If cardInfo.Value.LastViewedDate.HasValue AndAlso DateTime.Now.Subtract(cardInfo.Value.LastViewedDate.Value).TotalHours >= 3 Then
                    CardNameRemovalList.Add(cardInfo.Key)
                End If
            End If
        Next

        'Now remove the image for these images
        If CardNameRemovalList.Count > 0 Then
            For i As UInt16 = 0 To CardNameRemovalList.Count - 1
                If dictionary_Cards.TryGetValue(CardNameRemovalList(i), cardInfoLookup) Then
                    cardInfoLookup.imgThumbnail = Nothing
                    cardInfoLookup.imgFullSize = Nothing
                    cardInfoLookup.LastViewedDate = Nothing
                    dictionary_Cards(CardNameRemovalList(i)) = cardInfoLookup
                End If
            Next
        End If


    End Sub

    Private Sub ClearExpiredProfileImages()
        Try
            Dim pair As KeyValuePair(Of String, LastServerResponseAndExpiry)
            Dim RemovalList As New List(Of String)

            For Each pair In dictionary_ProfileImageServerResponses
                If DateTime.Now.Subtract(pair.Value.LastViewedProfile).TotalHours >= 3 Then
                    RemovalList.Add(pair.Key)
                End If
            Next

            If RemovalList.Count > 0 Then
                For i As Int16 = 0 To RemovalList.Count - 1
                    dictionary_ProfileImageThumbnails.Remove(RemovalList(i))
                    dictionary_ProfileImagesFullSize.Remove(RemovalList(i))
                    dictionary_ProfileImageServerResponses.Remove(RemovalList(i))
                Next
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub ReDownloadExpiredIcons()
        If dictionary_IconCacheExpiry.Count = 0 Then Exit Sub
        Dim lstCurrentUsers As List(Of String)
        Dim lstCurrentUsers_CaseSensitive As List(Of String)
        lstCurrentUsers = New List(Of String)
        lstCurrentUsers_CaseSensitive = New List(Of String)

        Try
            Dim CurrentTime As DateTime = DateTime.Now
            Dim IsCurrentlyInChannel As Boolean

            For Each pair In dictionary_IconCacheExpiry
                IsCurrentlyInChannel = False
                Dim strLoginCaseSensitive As String = pair.Key
                If CurrentTime.Subtract(pair.Value).TotalHours >= 5 Then
                    'So the cached images don't get out of control in size, start removing them if the user is no longer chatting
                    'For users not in a channel
                    'Did we find the loginName in the room? Save the user.
                    For Each ch As KeyValuePair(Of String, IRCChannel) In HikariClientChannels
                        For Each usr As KeyValuePair(Of String, IRCUser) In ch.Value.dictionary_Users
                            If String.Compare(strLoginCaseSensitive, usr.Key) = 0 Then
                                lstCurrentUsers_CaseSensitive.Add(strLoginCaseSensitive)
                                IsCurrentlyInChannel = True
                            End If
                            If IsCurrentlyInChannel Then Exit For
                        Next

                        If IsCurrentlyInChannel Then Exit For
                    Next

                    If Not IsCurrentlyInChannel Then lstCurrentUsers.Add(strLoginCaseSensitive)
                End If
            Next

            'Delete from cache if the user hasn't been anywhere in a channel
            If lstCurrentUsers.Count > 0 Then
                For i As Int16 = 0 To lstCurrentUsers.Count - 1
                    IconsCache.Images.RemoveByKey(lstCurrentUsers(i))
                    dictionary_IconCacheExpiry.Remove(lstCurrentUsers(i))
                Next
            End If

            'For users in a channel
            'Update the expiry for these users and redownload their icons
            If lstCurrentUsers_CaseSensitive.Count > 0 Then
                'Redownload and update
                Download_Or_Use_Cache_UserIcons(String.Join(",", lstCurrentUsers_CaseSensitive), True)
            End If

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Channel Control Panel Menu Item"
    Private Sub ChannelControlPanelToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ChannelControlPanelToolStripMenuItem.Click
        ShowChannelControlPanel()
    End Sub

    Private Sub SendFlowerToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SendFlowerToolStripMenuItem.Click
        Dim fm As New adminsendflowerfrm()

        fm.Show()
    End Sub

#End Region

#Region "Username Captures"
    Private Sub LoadNickMention_Captures()
        Try
            If IsNothing(My.Settings.lstCaptureWords) = False Then
                lstNickMentionCaptures = My.Settings.lstCaptureWords.Cast(Of String).ToList()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "LoadNickMention_Captures() Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try
    End Sub

    Private Sub LoadNickMention_IgnoreChannels()
        Try
            If IsNothing(My.Settings.lstIgnoreChannel_ForCaptureWords) = False Then
                lstNickMentionIgnoreChannels = My.Settings.lstIgnoreChannel_ForCaptureWords.Cast(Of String).ToList()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "LoadNickMention_IgnoreChannels() Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try
    End Sub

#End Region

    'Undocking doesn't work as well as I thought
    'The form retains the size of the window manager and cannot be moved.
    Private Sub WindowManagerPanel1_WindowPoppingIn(ByVal sender As Object, ByVal e As MDIWindowManager.WrappedWindowCancelEventArgs) Handles WindowManagerPanel1.WindowPoppingIn
    End Sub

    Private Sub Splitter_Flower_Area_SplitterMoved(sender As System.Object, e As System.Windows.Forms.SplitterEventArgs) Handles Splitter_Flower_Area.SplitterMoved

    End Sub

    Private Async Sub mdifrm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            'Save ignorelist here just in case
            If bolIgnoreList_SaveOnExit Then Ignore_SaveData()

            'Backup the recent joined channel list
            consoleForm.RecentJoinedChannels_Save()

            My.Settings.WindowState = Me.WindowState
            If Me.WindowState = FormWindowState.Normal Then
                My.Settings.ClientSize = Me.Size
                My.Settings.ClientLocation = Me.Location
            End If

            'Quit client (last: the close does not wait for this Await)
            If HikariConnected = True Then Await SendRawText("QUIT")

        Catch ex As Exception

        End Try

    End Sub

    Private Async Sub ContinueLoadingHikari()
        Dim strEncryptedOnlinePassword As String = ""
        consoleForm.ShowDisconnectButton()
        consoleForm.DownloadChannelsList()

        'Remember nickname
        My.Settings.Nickname = Nickname
        If consoleForm.chkRememberPassword.CheckState = CheckState.Checked Then
            EncryptText(NickPassword, strEncryptedOnlinePassword, HikariEncryptionKey.OnlinePasswordKey)
            My.Settings.NicknamePassword = strEncryptedOnlinePassword
        Else
            My.Settings.NicknamePassword = ""
        End If

        LoadNickMention_Captures()
        LoadNickMention_IgnoreChannels()
        VIP_LoadList()

        VIP_PrivateMessagesList_Enabled = My.Settings.chkPrivateFromFriendsOnly
        VIP_HarmonizationList_Enabled = My.Settings.chkHarmonizationFromFriendsOnly

        BadWordList_LoadList()
        Ignore_LoadData()

        'Reset reconnect timers
        Reconnect_timer = -1 'Reset reconnect timer so client won't reconnect when channels are joined
        intReconnect_Tries = 0

        'Rejoin the channels that were open before reconnecting
        If lstRejoinChannels.Count > 0 Then
            JoinAutoChannels(lstRejoinChannels.ToList())
            lstRejoinChannels.Clear()
        End If

        'Send administrative password
        'Don't send OPER to server if it's just a normal user
        If Not String.IsNullOrWhiteSpace(strOperPassword) AndAlso UserIsAdminASPNET Then
            Await SendRawText("OPER " & Nickname & " " & strOperPassword)
        End If

        'Allow channel joining now
        bolReadyforJoiningChannels = True
        UpdateConsoleDisplay("Connected to Hikari :" & Now.ToString)

        'Begin timers that are only for logged in users
        ExpireIcons_timer = 0
        ExpireProfileImages_timer = 0
        ExpireCards_timer = 0
        HttpPingCounter_timer = 0
    End Sub

    Private Async Sub JoinAutoChannels(lstChannelList As List(Of String))
        Try
            If lstChannelList.Count > 0 Then
                For i As Int32 = 0 To lstChannelList.Count - 1 'Can't use lock here since it conflicts with await
                    Dim strJoinChannelCL As String = lstChannelList(i)
                    If Not strJoinChannelCL.StartsWith("#") Then strJoinChannelCL = "#" & strJoinChannelCL
                    strJoinChannelCL = strJoinChannelCL.Trim()
                    If strJoinChannelCL.Length <= 1 Then Continue For

                    Await cmdJoinChannel(strJoinChannelCL)
                    If i <> lstChannelList.Count - 1 Then Threading.Thread.Sleep(1000) 'Wait one second if it's not the last one
                Next
            End If
        Catch ex As Exception
            PrintTextNoticeAll("Join channel error: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Download Hikari's advertisement. If it doesn't download successfully, it retains its older image.
    ''' </summary>
    Public Async Sub DownloadLatestAd(uriAd As Uri)
        Try
            Dim responseMsg As Byte() = Await ASPClient.GetByteArrayAsync(uriAd)
            Dim strResponse As String = System.Text.Encoding.UTF8.GetString(responseMsg)
            If strResponse.StartsWith("text-") Then
                strResponse = strResponse.Remove(0, 5)
                Dim strAdvertisementText As String() = strResponse.Split("|".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)

                'Show text message and remove the image
                If strAdvertisementText.Count = 3 Then 'Format is ad description, link text, link url
                    AdInfo.strAdDescription = strAdvertisementText(0)
                    AdInfo.strLinkText = strAdvertisementText(1)
                    AdInfo.strLinkURL = strAdvertisementText(2)

                    consoleForm.lblAdMessage1.Text = AdInfo.strAdDescription
                    consoleForm.lblAdLink1.Text = AdInfo.strLinkText
                    consoleForm.pb_AdBanner.Image = Nothing
                    consoleForm.pb_AdBanner.Tag = Nothing
                    consoleForm.pb_AdBanner.Visible = False
                    consoleForm.lblAdMessage1.Visible = True
                    consoleForm.lblAdLink1.Visible = True
                End If
            ElseIf strResponse.StartsWith("image-") Then
                'Get image and use it
                Dim locFileName As Integer = strResponse.IndexOf(";")
                If locFileName = -1 Then Exit Sub

                Dim strFileName As String = strResponse.Substring(6, locFileName - 6)
                Dim bytResponse As New List(Of Byte)
                bytResponse = responseMsg.ToList()
                bytResponse.RemoveRange(0, locFileName + 1) 'Remove all bytes until first semicolon
                responseMsg = bytResponse.ToArray()

                Dim downloadedAd As New IO.MemoryStream(responseMsg)
                consoleForm.lblAdMessage1.Visible = False
                consoleForm.lblAdLink1.Visible = False
                consoleForm.pb_AdBanner.Image = Image.FromStream(downloadedAd)
                consoleForm.pb_AdBanner.Tag = strFileName
                consoleForm.pb_AdBanner.Visible = True
            End If

        Catch ex As Exception
            'Don't show any errors, just use the old banner
        End Try
    End Sub

    Private Async Sub PingHttp()
        Dim uriPing As New Uri("https://service.example/app4/user.ashx?action=ping")
        Dim strResponse As String = String.Empty

        Try
            'Send a ping to keep alive the connection to the www server for card info, store, and buy windows
            'Get a response
            strResponse = Await ASPClient.GetStringAsync(uriPing)
        Catch ex As Exception
            'If the string cannot be downloaded for some reason, it keeps its default value

        Finally
            If strResponse.StartsWith("ok") = False Then
                CreateChatBox(strActiveChannelOrPM_LCase, "The connection to the server seems to have timed out. Please reconnect to Hikari Anime Chat.", general.TextType.Notice, "", Nothing)
            End If
        End Try


    End Sub

    Private Async Sub SendPing_Store_Server()
        'Send a ping to keep alive the connection to the www server for card info, store, and buy windows
        Dim uriCreateStore As New Uri("https://service.example/app4/user.ashx?action=create-store")

        Try
            'Get a response
            'We set the header to PingFromSeller. If the header exists, when the script encounters an invalid seller, the cardseller table is removed and the invalid seller npc ad is served. 
            'Otherwise, an error is thrown. This here prevents the message that the seller is invalid from being displayed.
            'For example, if an invalid seller is encountered midway buying, the ad will be replaced with the invalid seller ad and a script may or will get skipped, depending on how many dialogs there are per page
            ASPClient.DefaultRequestHeaders.Add("PingFromSeller", "ok")
            Dim strPingResponse As String = Await ASPClient.GetStringAsync(uriCreateStore)
            'If response is not "ok" then, create the seller store again
            If strPingResponse.StartsWith("ok") = False AndAlso StorePing_timer > -1 Then StorePing_timer = 1500 'Activate store recreation if there is no response
        Catch ex As Exception
            'If the string cannot be downloaded for some reason, activate store recreation
            If StorePing_timer > -1 Then StorePing_timer = 1500 'Activate store recreation if there is no response
        Finally
            ASPClient.DefaultRequestHeaders.Remove("PingFromSeller")
        End Try


    End Sub

    
End Class
