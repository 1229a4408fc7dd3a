''' <summary>
''' Lets the user edit chat colours, the chat background image, message options, a VIP friend list
''' and the block list, then pushes the accepted changes back into shared state in the general,
''' general_2 and optionsmodule modules and into My.Settings. Load copies the shared values into the
''' controls. While it does so, the LoadingOptionsDontSave flag stops the CheckedChanged handlers
''' from marking anything as changed. Pending edits live only in the controls: each colour button's
''' BackColor is its swatch, the picture box Tag holds the image path, and VIPListBox holds the
''' friend list. Three dirty flags record which groups were touched, and OK applies and stores only
''' those groups, while Cancel just closes. Load and FormClosed set and clear
''' formhandling.OptionsDialogOpen.
''' </summary>
Public Class optionsfrm
    ''' <summary>
    ''' Set by any colour or background image change, including a confirmed restore, so that OK runs
    ''' ApplyColors and then SaveColors.
    ''' </summary>
    Dim bolColorChangesMade As Boolean
    Dim bolCheckBoxChangesMade As Boolean
    ''' <summary>
    ''' True only while optionsfrm_Load fills the controls, because setting a checkbox from code
    ''' also raises CheckedChanged and would otherwise count as a user edit.
    ''' </summary>
    Dim LoadingOptionsDontSave As Boolean
    ''' <summary>
    ''' Set when a nickname is added to or removed from VIPListBox, so that OK writes the list back
    ''' through VIP_SaveSetting.
    ''' </summary>
    Dim bolVIPListModified As Boolean

    ''' <summary>
    ''' Copies every swatch button colour into the matching general field, then repaints the open
    ''' chat windows so the change shows without reopening them. It must run before SaveColors,
    ''' which reads the general fields rather than the buttons.
    ''' </summary>
    Private Sub ApplyColors()
        general.NormalChat_Color = btnNormalChat.BackColor
        general.NormalChatBackcolor = btnNormalChatBackcolor.BackColor
        general.OtherNicks_Color = btnNickname.BackColor
        general.MyNick_Color = btnMyNickname.BackColor
        general.Notices_Color = btnNotice.BackColor
        general.Notices_Backcolor = btnNoticeBackcolor.BackColor
        general.ChatTypingArea_Color = btnChatTypingArea.BackColor
        general.ChatTypingArea_Backcolor = btnChatTypingAreaBackcolor.BackColor
        general.MyChat_Color = btnMychat.BackColor
        general.MyChat_Backcolor = btnMyChatBackcolor.BackColor
        general.NicknameListText_Color = btnNicknameListText.BackColor
        general.NicknameListBackground_Color = btnNicknameListBackground.BackColor
        general.Action_Color = btnAction.BackColor
        general.Action_Backcolor = btnActionBackcolor.BackColor
        general.Chatbackground_Color = btnChatbackground.BackColor
        ' The Tag holds the path of the image currently shown, or Nothing when there is none or
        ' loading failed, so no image is stored as an empty path.
        If IsNothing(pb_ChatBackgroundImage.Tag) Then
            general.Chatbackground_ImagePath = String.Empty
        Else
            general.Chatbackground_ImagePath = pb_ChatBackgroundImage.Tag.ToString
        End If
        general.UserParts_Color = btnParts.BackColor
        general.UserParts_Backcolor = btnPartsBackcolor.BackColor
        general.UserQuits_Color = btnQuits.BackColor
        general.UserQuits_Backcolor = btnQuitsBackcolor.BackColor

        'Apply  colors to open chat windows immediately
        If general.lstChatfrms.Count > 0 Then
            For Each item In general.lstChatfrms
                Dim chatfrm = item.Value
                With chatfrm
                    ' Each control is copied into a local, passed to general.ApplyColorsToChatLoad
                    ' and then assigned back to the form's field, so whatever the call leaves in a
                    ' local ends up on the form.
                    Dim MainFlowLayoutPanel = .MainFlowLayoutPanel

                    Dim ListView1 = .ListView1
                    Dim StoresLayoutPanel = .StoresLayoutPanel
                    ' Channel windows pass Nothing for the shortcut panel, and that local is not
                    ' assigned back to the form.
                    Dim ShortcutPanel As Panel = Nothing
                    Dim txtChat = .txtChat
                    Dim lblTopic = .lblTopic
                    Dim lbLinkLabelChannelSettings = .lbLinkLabelChannelSettings
                    general.ApplyColorsToChatLoad(MainFlowLayoutPanel, ListView1, StoresLayoutPanel, ShortcutPanel, txtChat, lblTopic, lbLinkLabelChannelSettings)

                    .lbLinkLabelChannelSettings = lbLinkLabelChannelSettings
                    .lblTopic = lblTopic
                    .txtChat = txtChat
                    .StoresLayoutPanel = StoresLayoutPanel
                    .ListView1 = ListView1
                    .MainFlowLayoutPanel = MainFlowLayoutPanel
                End With
            Next
        End If

        ' Private chat windows are found by scanning the open forms rather than a collection. They
        ' pass Nothing for the list view, stores panel, topic label and settings link, and only
        ' txtChat, ShortcutPanel and MainFlowLayoutPanel are written back.
        For Each aform As privatechatfrm In My.Application.OpenForms.OfType(Of privatechatfrm)()
            With aform
                Dim MainFlowLayoutPanel = .MainFlowLayoutPanel
                Dim ListView1 As ListView = Nothing
                Dim StoresLayoutPanel As FlowLayoutPanel = Nothing
                Dim ShortcutPanel = aform.ShortcutPanel
                Dim txtChat = aform.txtChat
                Dim lblTopic As Label = Nothing
                Dim lbLinkLabelChannelSettings As LinkLabel = Nothing
                general.ApplyColorsToChatLoad(MainFlowLayoutPanel, ListView1, StoresLayoutPanel, ShortcutPanel, txtChat, lblTopic, lbLinkLabelChannelSettings)
                aform.txtChat = txtChat
                aform.ShortcutPanel = ShortcutPanel
                .MainFlowLayoutPanel = MainFlowLayoutPanel
            End With
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds lvBlocks from ignoremodule.dictionary_IgnoreList, giving one row per ignored
    ''' nickname. If strNickToSelectLCase matches an item key, that row is focused and selected.
    ''' When the dictionary is empty the list is simply cleared and no selection is tried.
    ''' </summary>
    Sub ReadBlockedList(Optional strNickToSelectLCase As String = "")
        lvBlocks.Items.Clear()
        If ignoremodule.dictionary_IgnoreList.Count <> 0 Then
            ' BeginUpdate and EndUpdate wrap the bulk add so the list view redraws once instead of
            ' once per row.
            lvBlocks.BeginUpdate()
            For Each item In ignoremodule.dictionary_IgnoreList
                ' The dictionary key is used as both the item key and the text, with image index
                ' 4. IndexOfKey below relies on that key, and lvBlocks_DoubleClick reads the
                ' nickname back from Text.
                lvBlocks.Items.Add(item.Key, item.Key, 4)
                With item.Value
                    If .bolPublicMessages Then
                        ' Four subitems follow in a fixed order: public messages, private
                        ' messages, harmonization, then icon. Each shows "Blocked" when its flag
                        ' is set and "*" otherwise, so the column order in the designer must match
                        ' this order.
                        lvBlocks.Items(lvBlocks.Items.Count - 1).SubItems.Add("Blocked")
                    Else
                        lvBlocks.Items(lvBlocks.Items.Count - 1).SubItems.Add("*")
                    End If
                    If .bolPrivateMessages Then
                        lvBlocks.Items(lvBlocks.Items.Count - 1).SubItems.Add("Blocked")
                    Else
                        lvBlocks.Items(lvBlocks.Items.Count - 1).SubItems.Add("*")
                    End If
                    If .bolHarmonization Then
                        lvBlocks.Items(lvBlocks.Items.Count - 1).SubItems.Add("Blocked")
                    Else
                        lvBlocks.Items(lvBlocks.Items.Count - 1).SubItems.Add("*")
                    End If
                    If .bolIcon Then
                        lvBlocks.Items(lvBlocks.Items.Count - 1).SubItems.Add("Blocked")
                    Else
                        lvBlocks.Items(lvBlocks.Items.Count - 1).SubItems.Add("*")
                    End If
                End With
            Next
            If strNickToSelectLCase <> "" Then
                Dim intIndex As Integer
                intIndex = lvBlocks.Items.IndexOfKey(strNickToSelectLCase)
                ' Selection is only attempted when the list view can take focus and the key was
                ' found, because IndexOfKey returns -1 for a missing key.
                If lvBlocks.CanFocus AndAlso intIndex > -1 Then
                    lvBlocks.Focus()
                    lvBlocks.Items(intIndex).Selected = True
                End If
            End If
            lvBlocks.EndUpdate()
        End If
    End Sub

    'Subroutine that runs (from CheckChanged events through several controls)
    Private Sub CheckBoxChangeOccurred()
        ' Ignores the CheckedChanged events raised while optionsfrm_Load is setting the checkboxes
        ' from saved values.
        If LoadingOptionsDontSave = True Then Exit Sub
        bolCheckBoxChangesMade = True
    End Sub

    Private Sub optionsfrm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        formhandling.OptionsDialogOpen = False
    End Sub

    Private Sub optionsfrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        formhandling.OptionsDialogOpen = True
        ' The flag must be raised before any control is filled and lowered only after the last
        ' one, or loading itself would set bolCheckBoxChangesMade.
        LoadingOptionsDontSave = True
        LoadColorsOptionsDialog()
        LoadChatOptionsDialog()
        PopulateVIPList()
        If general.VIP_PrivateMessagesList_Enabled = True Then chkPrivateFromFriendsOnly.CheckState = CheckState.Checked
        If general.VIP_HarmonizationList_Enabled = True Then chkHarmonizationFromFriendsOnly.CheckState = CheckState.Checked

        'Populate blocked list
        ReadBlockedList()

        LoadingOptionsDontSave = False
    End Sub

    ''' <summary>
    ''' Fills VIPListBox from general_2.lstVIPFriends with sorting switched off, then switches
    ''' sorting on so the list is sorted once at the end.
    ''' </summary>
    Private Sub PopulateVIPList()
        VIPListBox.Sorted = False
        If general_2.lstVIPFriends.Count > 0 Then
            For i = 0 To general_2.lstVIPFriends.Count - 1
                VIPListBox.Items.Add(general_2.lstVIPFriends(i))
            Next
        End If
        VIPListBox.Sorted = True
    End Sub

    ''' <summary>
    ''' Mirrors the message options from optionsmodule, general and general_2 into the checkboxes.
    ''' ApplyCheckBoxOption writes the same set back in the same pairing.
    ''' </summary>
    Private Sub LoadChatOptionsDialog()
        chkDisablePrivateMessages.Checked = optionsmodule.bolDisablePrivateMessages
        chkNotifyDisablePM.Checked = optionsmodule.bolNotifyDisablePM
        chkDisableHarmonization.Checked = optionsmodule.bolDisableHarmonization
        chkDontShowFlowers.Checked = optionsmodule.bolDontShowFlowers
        chkShowJoins.Checked = optionsmodule.bolShowJoins
        chkShowQuits.Checked = optionsmodule.bolShowQuits
        chkShowParts.Checked = optionsmodule.bolShowParts
        chkShowKicks.Checked = optionsmodule.bolShowKicks
        chkShowModeChanges.Checked = optionsmodule.bolShowModeChanges
        chkPrivateFromFriendsOnly.Checked = general.VIP_PrivateMessagesList_Enabled
        chkHarmonizationFromFriendsOnly.Checked = general.VIP_HarmonizationList_Enabled
        chkWordFilterEnabled.Checked = general_2.WordFilterEnabled
    End Sub

    ''' <summary>
    ''' Sets each swatch button's BackColor from the current general colour, which is what
    ''' ApplyColors later reads back, and stores the same colour in its Tag.
    ''' </summary>
    Private Sub LoadColorsOptionsDialog()
        btnNormalChat.BackColor = general.NormalChat_Color
        btnNormalChatBackcolor.BackColor = general.NormalChatBackcolor
        btnNormalChat.Tag = general.NormalChat_Color
        btnNormalChatBackcolor.Tag = general.NormalChatBackcolor
        btnNickname.BackColor = general.OtherNicks_Color
        btnNickname.Tag = general.OtherNicks_Color
        btnMyNickname.BackColor = general.MyNick_Color
        btnMyNickname.Tag = general.MyNick_Color
        btnNotice.BackColor = general.Notices_Color
        btnNoticeBackcolor.BackColor = general.Notices_Backcolor
        btnNotice.Tag = general.Notices_Color
        btnNoticeBackcolor.Tag = general.Notices_Backcolor
        btnChatTypingArea.BackColor = general.ChatTypingArea_Color
        btnChatTypingAreaBackcolor.BackColor = general.ChatTypingArea_Backcolor
        btnChatTypingArea.Tag = general.ChatTypingArea_Color
        btnChatTypingAreaBackcolor.Tag = general.ChatTypingArea_Backcolor
        btnMychat.BackColor = general.MyChat_Color
        btnMyChatBackcolor.BackColor = general.MyChat_Backcolor
        btnMychat.Tag = general.MyChat_Color
        btnMyChatBackcolor.Tag = general.MyChat_Backcolor
        btnNicknameListText.BackColor = general.NicknameListText_Color
        btnNicknameListBackground.BackColor = general.NicknameListBackground_Color
        btnNicknameListText.Tag = general.NicknameListText_Color
        btnNicknameListBackground.Tag = general.NicknameListBackground_Color
        btnAction.BackColor = general.Action_Color
        btnActionBackcolor.BackColor = general.Action_Backcolor
        btnAction.Tag = general.Action_Color
        btnActionBackcolor.Tag = general.Action_Backcolor
        btnChatbackground.BackColor = general.Chatbackground_Color
        btnChatbackground.Tag = general.Chatbackground_Color
        ' If the saved background image path is blank nothing is loaded. If Image.FromFile throws,
        ' for example on a missing or unreadable file, the picture box and its Tag are cleared, so
        ' the next ApplyColors stores an empty path.
        Try
            If Not String.IsNullOrWhiteSpace(general.Chatbackground_ImagePath) Then
                pb_ChatBackgroundImage.Image = Image.FromFile(general.Chatbackground_ImagePath)
                pb_ChatBackgroundImage.Tag = general.Chatbackground_ImagePath
            End If
        Catch ex As Exception
            pb_ChatBackgroundImage.Image = Nothing
            pb_ChatBackgroundImage.Tag = Nothing
        End Try
        btnParts.BackColor = general.UserParts_Color
        btnPartsBackcolor.BackColor = general.UserParts_Backcolor
        btnParts.Tag = general.UserParts_Color
        btnPartsBackcolor.Tag = general.UserParts_Backcolor
        btnQuits.BackColor = general.UserQuits_Color
        btnQuitsBackcolor.BackColor = general.UserQuits_Backcolor
        btnQuits.Tag = general.UserQuits_Color
        btnQuits.Tag = general.UserQuits_Backcolor
    End Sub

    Private Function GetColorININame(ByVal strButtonName As String) As String
        If strButtonName.StartsWith("btn") Then
            strButtonName = strButtonName.Substring(3, strButtonName.Length - 3)
            Return strButtonName
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Opens ColorDialog1 seeded with the button's current colour. Only an OK result changes the
    ''' swatch and marks colours as changed, so cancelling the dialog leaves everything as it was.
    ''' </summary>
    Private Sub ShowColorDialog(ByVal btnButton As Button)
        ColorDialog1.Color = btnButton.BackColor
        Dim result As DialogResult = ColorDialog1.ShowDialog
        If result = Windows.Forms.DialogResult.OK Then
            btnButton.BackColor = ColorDialog1.Color
            bolColorChangesMade = True
        End If
    End Sub

    Private Sub btnNormalChat_Click(sender As Object, e As EventArgs) Handles btnNormalChat.Click
        ShowColorDialog(btnNormalChat)
    End Sub

    ''' <summary>
    ''' Applies and stores only the groups whose dirty flags are set, then closes. ApplyColors has
    ''' to come before SaveColors, because SaveColors copies from the general fields that
    ''' ApplyColors has just filled.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If bolColorChangesMade = True Then
            ApplyColors()
            SaveColors()
        End If
        If bolCheckBoxChangesMade = True Then ApplyCheckBoxOption()
        ' My.Settings.Save is called only in VIP_SaveSetting. When the VIP list changed, that save
        ' runs after the colour and checkbox values were assigned, so all of them are persisted
        ' together.
        If bolVIPListModified = True Then VIP_SaveSetting()
        Me.Close()
    End Sub

    Private Sub VIP_SaveSetting()
        ' Replaces the shared friend list with the list box contents, already sorted and holding
        ' only the strings added by PopulateVIPList or btnAddVIP_Click.
        general_2.lstVIPFriends = VIPListBox.Items.Cast(Of String)().ToList()
        ' The list is converted by cardsmdl.GenericListToStringCollection before it is assigned to
        ' the setting.
        My.Settings.lstVIPFriends = cardsmdl.GenericListToStringCollection(general_2.lstVIPFriends)
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Copies the general colour fields and the background image path into My.Settings without
    ''' saving them to disk. Any exception while assigning is shown in a message box, and the
    ''' remaining assignments are skipped.
    ''' </summary>
    Private Sub SaveColors()
        Try
            My.Settings.NormalChat = general.NormalChat_Color
            My.Settings.NormalChatBackColor = general.NormalChatBackcolor
            My.Settings.OtherNicks = general.OtherNicks_Color
            My.Settings.MyNickname = general.MyNick_Color
            My.Settings.Notices = general.Notices_Color
            My.Settings.Notices_BackColor = general.Notices_Backcolor
            My.Settings.ChatTypingArea = general.ChatTypingArea_Color
            My.Settings.ChatTypingArea_BackColor = general.ChatTypingArea_Backcolor
            My.Settings.MyChat = general.MyChat_Color
            My.Settings.MyChat_BackColor = general.MyChat_Backcolor
            My.Settings.NicknameListText = general.NicknameListText_Color
            My.Settings.NicknameListBackground = general.NicknameListBackground_Color
            My.Settings.ActionText = general.Action_Color
            My.Settings.Action_BackColor = general.Action_Backcolor
            My.Settings.ChatBackground = general.Chatbackground_Color
            My.Settings.ChatBackgroundImagePath = general.Chatbackground_ImagePath
            My.Settings.UserParts = general.UserParts_Color
            My.Settings.UserPartsBackColor = general.UserParts_Backcolor
            My.Settings.UserQuits = general.UserQuits_Color
            My.Settings.UserQuitsBackColor = general.UserQuits_Backcolor
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "SaveColors() error")
        End Try
    End Sub

    ''' <summary>
    ''' Each checkbox is applied to its runtime field and assigned to its setting in one step. A new
    ''' option therefore needs a line here, a line in LoadChatOptionsDialog and a CheckedChanged
    ''' handler that calls CheckBoxChangeOccurred.
    ''' </summary>
    Private Sub ApplyCheckBoxOption()
        optionsmodule.bolDisablePrivateMessages = chkDisablePrivateMessages.Checked
        My.Settings.chkDisablePrivateMessages = chkDisablePrivateMessages.Checked
        optionsmodule.bolNotifyDisablePM = chkNotifyDisablePM.Checked
        My.Settings.chkNotifyDisablePM = chkNotifyDisablePM.Checked
        optionsmodule.bolDisableHarmonization = chkDisableHarmonization.Checked
        My.Settings.chkDisableHarmonization = chkDisableHarmonization.Checked
        optionsmodule.bolDontShowFlowers = chkDontShowFlowers.Checked
        My.Settings.chkDontShowFlowers = chkDontShowFlowers.Checked
        optionsmodule.bolShowJoins = chkShowJoins.Checked
        My.Settings.chkShowJoins = chkShowJoins.Checked
        optionsmodule.bolShowQuits = chkShowQuits.Checked
        My.Settings.chkShowQuits = chkShowQuits.Checked
        optionsmodule.bolShowParts = chkShowParts.Checked
        My.Settings.chkShowParts = chkShowParts.Checked
        optionsmodule.bolShowKicks = chkShowKicks.Checked
        My.Settings.chkShowKicks = chkShowKicks.Checked
        optionsmodule.bolShowModeChanges = chkShowModeChanges.Checked
        My.Settings.chkShowModeChanges = chkShowModeChanges.Checked
        general.VIP_PrivateMessagesList_Enabled = chkPrivateFromFriendsOnly.Checked
        My.Settings.chkPrivateFromFriendsOnly = chkPrivateFromFriendsOnly.Checked
        general.VIP_HarmonizationList_Enabled = chkHarmonizationFromFriendsOnly.Checked
        My.Settings.chkHarmonizationFromFriendsOnly = chkHarmonizationFromFriendsOnly.Checked
        general_2.WordFilterEnabled = chkWordFilterEnabled.Checked
        My.Settings.chkWordFilterEnabled = chkWordFilterEnabled.Checked
    End Sub

    Private Sub btnNickname_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNickname.Click
        ShowColorDialog(btnNickname)
    End Sub

    Private Sub btnNotice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNotice.Click
        ShowColorDialog(btnNotice)
    End Sub

    Private Sub btnMychat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMychat.Click
        ShowColorDialog(btnMychat)
    End Sub

    Private Sub btnParts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnParts.Click
        ShowColorDialog(btnParts)
    End Sub

    Private Sub btnQuits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuits.Click
        ShowColorDialog(btnQuits)
    End Sub

    Private Sub btnChatbackground_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChatbackground.Click
        ShowColorDialog(btnChatbackground)
    End Sub

    Private Sub btnChatTypingArea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChatTypingArea.Click
        ShowColorDialog(btnChatTypingArea)
    End Sub

    Private Sub btnAction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAction.Click
        ShowColorDialog(btnAction)
    End Sub

    ''' <summary>
    ''' Closes without applying anything, because colours, checkboxes and the VIP list are only
    ''' written to shared state from btnOK_Click.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub


    Private Sub chkDisablePrivateMessages_CheckedChanged(sender As Object, e As EventArgs) Handles chkDisablePrivateMessages.CheckedChanged
        ' The notify option can be edited only while private messages are disabled. Because
        ' loading the saved value also raises this event, the enabled state is set correctly at
        ' load time too.
        If chkDisablePrivateMessages.CheckState = CheckState.Checked Then
            chkNotifyDisablePM.Enabled = True
        Else
            chkNotifyDisablePM.Enabled = False
        End If
        CheckBoxChangeOccurred()
    End Sub

    Private Sub chkNotifyDisablePM_CheckedChanged(sender As Object, e As EventArgs) Handles chkNotifyDisablePM.CheckedChanged
        CheckBoxChangeOccurred()
    End Sub

    Private Sub chkDisableHarmonization_CheckedChanged(sender As Object, e As EventArgs) Handles chkDisableHarmonization.CheckedChanged
        CheckBoxChangeOccurred()
    End Sub

    Private Sub chkDontShowFlowers_CheckedChanged(sender As Object, e As EventArgs) Handles chkDontShowFlowers.CheckedChanged
        CheckBoxChangeOccurred()
    End Sub

    Private Sub chkShowJoins_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowJoins.CheckedChanged
        CheckBoxChangeOccurred()
    End Sub

    Private Sub chkShowQuits_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowQuits.CheckedChanged
        CheckBoxChangeOccurred()
    End Sub

    Private Sub chkShowParts_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowParts.CheckedChanged
        CheckBoxChangeOccurred()
    End Sub

    Private Sub chkShowKicks_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowKicks.CheckedChanged
        CheckBoxChangeOccurred()
    End Sub

    Private Sub chkShowModeChanges_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowModeChanges.CheckedChanged
        CheckBoxChangeOccurred()
    End Sub

    Private Sub btnMyNickname_Click(sender As Object, e As EventArgs) Handles btnMyNickname.Click
        ShowColorDialog(btnMyNickname)
    End Sub

    Private Sub RestoreButton_Click(sender As Object, e As EventArgs) Handles RestoreButton.Click
        ' MessageBox.Show returns a DialogResult, which is stored as an Integer here and compared
        ' with DialogResult.Yes below.
        Dim result As Integer = MessageBox.Show("Restore Hikari colors to what they were originally?", "Confirm", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If DialogResult.Yes = result Then
            ' Only the swatch buttons are reset. Nothing is applied until OK, and the background
            ' image and button Tags are left unchanged.
            btnNormalChat.BackColor = Color.Black
            btnNormalChatBackcolor.BackColor = Color.FromArgb(242, 242, 255)
            btnMychat.BackColor = Color.Black
            btnMyChatBackcolor.BackColor = Color.FromArgb(242, 242, 255)
            btnParts.BackColor = Color.Green
            btnPartsBackcolor.BackColor = Color.Orange
            btnNickname.BackColor = Color.Blue
            btnMyNickname.BackColor = Color.Blue
            btnNicknameListText.BackColor = Color.Black
            btnNicknameListBackground.BackColor = Color.FromArgb(251, 251, 255)
            btnQuits.BackColor = Color.Green
            btnQuitsBackcolor.BackColor = Color.Orange
            btnNotice.BackColor = Color.Brown
            btnNoticeBackcolor.BackColor = Color.Orange
            btnAction.BackColor = Color.DarkBlue
            btnActionBackcolor.BackColor = Color.FromArgb(207, 208, 254)
            btnChatTypingArea.BackColor = Color.Black
            btnChatTypingAreaBackcolor.BackColor = Color.FromArgb(251, 251, 255)
            btnChatbackground.BackColor = Color.FromArgb(251, 251, 255)
            ' Marking the colours as changed makes a later OK apply and store these defaults even
            ' if no other colour was edited.
            bolColorChangesMade = True
        End If
    End Sub


    Private Sub chkPrivateFromFriendsOnly_CheckedChanged(sender As Object, e As EventArgs) Handles chkPrivateFromFriendsOnly.CheckedChanged
        CheckBoxChangeOccurred()
    End Sub

    Private Sub chkHarmonizationFromFriendsOnly_CheckedChanged(sender As Object, e As EventArgs) Handles chkHarmonizationFromFriendsOnly.CheckedChanged
        CheckBoxChangeOccurred()
    End Sub

    ''' <summary>
    ''' Asks for a nickname repeatedly until it passes every check, pre-filling each prompt with the
    ''' previous entry. It exits with nothing added if the prompt is cancelled, the client is
    ''' offline or the list already holds 100 names.
    ''' </summary>
    Private Sub btnAddVIP_Click(sender As Object, e As EventArgs) Handles btnAddVIP.Click
        If general.Verify_Hikari_Online() = False Then
            Exit Sub
        End If

        Dim blnMoveOn As Boolean
        Dim blnProceed As Boolean
        Dim strTmpNick As String = ""

        Do Until blnMoveOn = True
            blnProceed = True
            strTmpNick = formhandling.InputBox2("Nickname of the person you wish to add to your VIP list", "Add friend to VIP list",
            strTmpNick, 120, False, False)
            ' An empty entry is treated the same as cancelling the prompt.
            If strTmpNick = "0cancelled0" Or strTmpNick = "" Then 'cancelled input request so exit sub
                Exit Sub
            End If
            ' The entry is lowercased before the duplicate and self checks, so "Bob" and "bob"
            ' count as the same friend.
            strTmpNick = strTmpNick.ToLower
            If general.Verify_Hikari_Online() = False Then
                'Disconnected while typing
                blnMoveOn = True
                ' Leaving the loop with blnProceed False makes sure the add step after the loop is
                ' skipped.
                blnProceed = False
                Exit Do
            End If


            If VIPListBox.Items.Count >= 100 Then
                MessageBox.Show("Your VIP list is full. The maximum is 100." & vbCrLf & "Try deleting old VIP friends from your list.", "Max reached", MessageBoxButtons.OK, MessageBoxIcon.Information)
                blnProceed = False
                Exit Do
            End If

            ' A failed check only clears blnProceed, so the remaining checks still run and the
            ' loop then prompts again.
            If strTmpNick.Contains(" ") Then
                MsgBox("Nicknames cannot contain spaces.", MsgBoxStyle.Exclamation, "No spaces allowed")
                blnProceed = False
            End If

            strTmpNick = general.RemoveCharacter(strTmpNick)

            ' Compared against the client's lowercased nickname after RemoveCharacter has cleaned
            ' the entry.
            If strTmpNick.ToLower = HikariClient.NicknameLCase Then
                MsgBox("Can't add yourself!", MsgBoxStyle.Exclamation, "VIP")
                blnProceed = False
            End If

            If VIPListBox.Items.Contains(strTmpNick) Then
                MessageBox.Show("'" & strTmpNick & "' already exists in your VIP list.", "Already exists", MessageBoxButtons.OK, MessageBoxIcon.Information)
                blnProceed = False
            End If
            If blnProceed = True Then blnMoveOn = True
        Loop
        If blnProceed = True Then
            ' The same unsort, add, resort sequence as PopulateVIPList keeps the list ordered
            ' after the new entry.
            VIPListBox.Sorted = False
            VIPListBox.Items.Add(strTmpNick)
            VIPListBox.Sorted = True
            bolVIPListModified = True
        End If
    End Sub

    Private Sub btnRemoveSelection_Click(sender As Object, e As EventArgs) Handles btnRemoveSelection.Click
        ' Only the item at SelectedIndex is removed, after a Yes/No confirmation. With nothing
        ' selected the handler returns at once.
        If VIPListBox.SelectedItems.Count = 0 Then Exit Sub
        Dim index As Integer
        index = VIPListBox.SelectedIndex
        Dim result As Integer = MessageBox.Show("Do you wish to remove '" & VIPListBox.Items(index) & "' from your VIP list?", "Remove?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If DialogResult.Yes = result Then
            VIPListBox.Items.RemoveAt(index)
            bolVIPListModified = True
        End If
    End Sub

    ''' <summary>
    ''' Prompts until the cleaned nickname differs from the user's own, then hands it to
    ''' ignoremodule.ShowIgnoreUserDialog. The block list itself is not changed here.
    ''' </summary>
    Private Sub btnBlockNew_Click(sender As Object, e As EventArgs) Handles btnBlockNew.Click
        Dim strTmpNick As String = ""
        Dim bolMoveOn As Boolean = False
        Dim strLCASE As String
        Do Until bolMoveOn = True
            strTmpNick = formhandling.InputBox2("Type the nickname you wish to block or edit", "Block User",
            strTmpNick, 120, False, False)
            If strTmpNick = "0cancelled0" Then Exit Sub
            ' Spaces and the characters removed by general.RemoveCharacter are stripped before
            ' comparing, and the comparison is done in lower case, so the user cannot block their
            ' own nickname by changing its case or adding spaces.
            strTmpNick = general_2.RemoveAllSpacesString(strTmpNick)
            strTmpNick = general.RemoveCharacter(strTmpNick)

            strLCASE = strTmpNick.ToLower
            If HikariClient.NicknameLCase = strLCASE Then
                MsgBox("Cannot block yourself.", MsgBoxStyle.Exclamation, "")
            Else
                bolMoveOn = True
            End If
        Loop
        ignoremodule.ShowIgnoreUserDialog(strTmpNick)
    End Sub

    ''' <summary>
    ''' The row text is the ignore dictionary key written by ReadBlockedList, so the dialog opens
    ''' for that exact entry.
    ''' </summary>
    Private Sub lvBlocks_DoubleClick(sender As Object, e As EventArgs) Handles lvBlocks.DoubleClick
        If lvBlocks.SelectedItems.Count <> 0 Then
            ignoremodule.ShowIgnoreUserDialog(lvBlocks.SelectedItems.Item(0).Text)
        End If
    End Sub

    Private Sub lvBlocks_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvBlocks.SelectedIndexChanged

    End Sub

    Private Sub btnEditBadWords_Click(sender As Object, e As EventArgs) Handles btnEditBadWords.Click
        ' The formhandling.BadWordListFormOpen flag prevents a second word list window, which is
        ' shown modelessly and is independent of OK and Cancel here.
        If formhandling.BadWordListFormOpen = False Then
            Dim bwl As badwordlistfrm
            bwl = New badwordlistfrm
            bwl.Show()
        End If
    End Sub

    Private Sub chkWordFilterEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles chkWordFilterEnabled.CheckedChanged
        CheckBoxChangeOccurred()
    End Sub

    ''' <summary>
    ''' Background colour buttons that allow transparency open ContextMenuStrip1 at the mouse, with
    ''' the button's Name in the menu Tag. The menu handlers use that Name to find which button to
    ''' change.
    ''' </summary>
    Private Sub btnNormalChatBackcolor_Click(sender As Object, e As EventArgs) Handles btnNormalChatBackcolor.Click
        ContextMenuStrip1.Tag = btnNormalChatBackcolor.Name
        ContextMenuStrip1.Show(MousePosition.X, MousePosition.Y)
    End Sub

    Private Sub btnNoticeBackcolor_Click(sender As Object, e As EventArgs) Handles btnNoticeBackcolor.Click
        ContextMenuStrip1.Tag = btnNoticeBackcolor.Name
        ContextMenuStrip1.Show(MousePosition.X, MousePosition.Y)
    End Sub

    ''' <summary>
    ''' The typing area background goes straight to the colour dialog, so it has no Transparent
    ''' option.
    ''' </summary>
    Private Sub btnChatTypingAreaBackcolor_Click(sender As Object, e As EventArgs) Handles btnChatTypingAreaBackcolor.Click
        ShowColorDialog(btnChatTypingAreaBackcolor)
    End Sub

    Private Sub btnMyChatBackcolor_Click(sender As Object, e As EventArgs) Handles btnMyChatBackcolor.Click
        ContextMenuStrip1.Tag = btnMyChatBackcolor.Name
        ContextMenuStrip1.Show(MousePosition.X, MousePosition.Y)
    End Sub

    Private Sub btnPartsBackcolor_Click(sender As Object, e As EventArgs) Handles btnPartsBackcolor.Click
        ContextMenuStrip1.Tag = btnPartsBackcolor.Name
        ContextMenuStrip1.Show(MousePosition.X, MousePosition.Y)
    End Sub

    Private Sub btnQuitsBackcolor_Click(sender As Object, e As EventArgs) Handles btnQuitsBackcolor.Click
        ContextMenuStrip1.Tag = btnQuitsBackcolor.Name
        ContextMenuStrip1.Show(MousePosition.X, MousePosition.Y)
    End Sub

    Private Sub btnActionBackcolor_Click(sender As Object, e As EventArgs) Handles btnActionBackcolor.Click
        ContextMenuStrip1.Tag = btnActionBackcolor.Name
        ContextMenuStrip1.Show(MousePosition.X, MousePosition.Y)
    End Sub

    ''' <summary>
    ''' Looks up the button named in the menu Tag among the direct children of GroupBoxColors, since
    ''' Find is told not to search nested containers. The handler does nothing if no Tag is set or
    ''' no button of that name is found.
    ''' </summary>
    Private Sub ChooseColorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChooseColorToolStripMenuItem.Click
        If IsNothing(ContextMenuStrip1.Tag) Then Exit Sub
        Dim btnTmpButton As Button
        Dim strButtonName As String
        strButtonName = ContextMenuStrip1.Tag.ToString
        btnTmpButton = GroupBoxColors.Controls.Find(strButtonName, False).OfType(Of Button)().FirstOrDefault
        If IsNothing(btnTmpButton) Then Exit Sub
        ShowColorDialog(btnTmpButton)
    End Sub

    Private Sub btnNicknameListText_Click(sender As Object, e As EventArgs) Handles btnNicknameListText.Click
        ShowColorDialog(btnNicknameListText)
    End Sub

    Private Sub btnNicknameListBackground_Click(sender As Object, e As EventArgs) Handles btnNicknameListBackground.Click
        ShowColorDialog(btnNicknameListBackground)
    End Sub

    ''' <summary>
    ''' Uses the same lookup as ChooseColorToolStripMenuItem_Click, but sets Color.Transparent
    ''' without a dialog and marks the colours as changed.
    ''' </summary>
    Private Sub TransparentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TransparentToolStripMenuItem.Click
        If IsNothing(ContextMenuStrip1.Tag) Then Exit Sub
        Dim btnTmpButton As Button
        Dim strButtonName As String
        strButtonName = ContextMenuStrip1.Tag.ToString
        btnTmpButton = GroupBoxColors.Controls.Find(strButtonName, False).OfType(Of Button)().FirstOrDefault
        If IsNothing(btnTmpButton) Then Exit Sub
        btnTmpButton.BackColor = Color.Transparent
        bolColorChangesMade = True
    End Sub

    Private Sub btnChangeChatBackgroundImage_Click(sender As Object, e As EventArgs) Handles btnChangeChatBackgroundImage.Click
        ContextMenuStrip2.Show(MousePosition.X, MousePosition.Y)
    End Sub

    ''' <summary>
    ''' The old image is disposed before the new one loads, because Image.FromFile keeps its file
    ''' open while the image exists. If loading fails the picture box and Tag are cleared but the
    ''' colours are not marked as changed, so OK keeps the stored path unless something else
    ''' changed.
    ''' </summary>
    Private Sub BrowseForFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BrowseForFileToolStripMenuItem.Click
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                If pb_ChatBackgroundImage.Image IsNot Nothing Then pb_ChatBackgroundImage.Image.Dispose()
                pb_ChatBackgroundImage.Image = Image.FromFile(OpenFileDialog1.FileName)
                pb_ChatBackgroundImage.Tag = OpenFileDialog1.FileName
                bolColorChangesMade = True
            Catch ex As Exception
                pb_ChatBackgroundImage.Image = Nothing
                pb_ChatBackgroundImage.Tag = Nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Clearing the Tag makes the next ApplyColors store an empty background image path.
    ''' </summary>
    Private Sub NoImageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NoImageToolStripMenuItem.Click
        pb_ChatBackgroundImage.Image = Nothing
        pb_ChatBackgroundImage.Tag = Nothing
        bolColorChangesMade = True
    End Sub
End Class
