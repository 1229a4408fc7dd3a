' Shared state and helpers for the chat client's windows, its chat lines and its server calls.
' CreateChatBox builds each chat line as a Panel copied from TemplateChatBox and appends it to a
' window's flow panel. It stores the line type in the panel Tag and gives each label a name
' prefix. ApplyColorsToChatLoad, GetChatSessionAsString and LinkLabelClickEvent later read those
' tags and prefixes back, and ManageHandleForLinkLabel connects and disconnects the click
' handlers. Channel windows are tracked in lstChatfrms by lowercase name. Every HTTP call goes
' through the shared ASPClient, and SendWithHeadersAsync puts each call's values on that request's
' own message.
Imports System.Net
Imports System.Net.Http
Imports MDIWindowManager

Module general

    Public Const strProgramTitle As String = "Hikari Anime Chat"
    Public strServerIP As String
    ''' <summary>
    ''' Shared HTTP client used by DownloadStringAsync and SendWithHeadersAsync. Nothing in this
    ''' module creates it, so it must be assigned before any request method runs.
    ''' </summary>
    Public ASPClient As HttpClient
    Public ASPClientHandler As New HttpClientHandler
    Public DownloadingBanList As Boolean
    Public CaptchaAnswerForServer As String
    Public ActualDonorName As String
    Public AdvertisementURI As Uri
    Public VIP_PrivateMessagesList_Enabled As Boolean 'allows VIP list to take effect when filtering private messages
    Public VIP_HarmonizationList_Enabled As Boolean 'allows VIP list to take effect when filtering Harmonization
    ''' <summary>
    ''' These color settings are read by CreateChatBox for new lines and by ApplyColorsToChatLoad to
    ''' recolor existing ones. A change reaches lines already shown only after ApplyColorsToChatLoad
    ''' runs.
    ''' </summary>
    Public NormalChat_Color As Color
    Public NormalChatBackcolor As Color
    Public OtherNicks_Color As Color
    Public MyNick_Color As Color
    Public Notices_Color As Color
    Public Notices_Backcolor As Color
    Public ChatTypingArea_Color As Color
    Public ChatTypingArea_Backcolor As Color
    Public MyChat_Color As Color
    Public MyChat_Backcolor As Color
    Public NicknameListText_Color As Color
    Public NicknameListBackground_Color As Color
    Public Action_Color As Color
    Public Action_Backcolor As Color
    Public Chatbackground_Color As Color
    Public UserParts_Color As Color
    Public UserParts_Backcolor As Color
    Public UserQuits_Color As Color
    Public UserQuits_Backcolor As Color
    ''' <summary>
    ''' Empty or whitespace means no background image, and ApplyColorsToChatLoad then clears the
    ''' image.
    ''' </summary>
    Public Chatbackground_ImagePath As String = String.Empty
    ''' <summary>
    ''' Template form whose TemplatePanel (normal chat) and TemplatePanelOther (notice, action,
    ''' part, quit) children are copied for each new chat line. Its control names are the prefixes
    ''' that the copy, save and recolor code match on.
    ''' </summary>
    Public TemplateChatBox As New ChatTemplatefrm
    Public dictionary_ReportedProfiles As New Dictionary(Of String, List(Of Short))
    Public lstReportedCardIDs As New List(Of String)
    ''' <summary>
    ''' Chat windows keyed by lowercase channel name. CreateNewChatForm adds entries, and
    ''' FindChatWindow and RemoveUserFromChatList_Part lowercase the name before looking it up, so
    ''' keys must stay lowercase.
    ''' </summary>
    Public lstChatfrms As New Dictionary(Of String, chatfrm)
    Public lstBanQueueList As New List(Of String)
    Public Const strBaseURL As String = "https://service.example/app4/"
    Public Const strASPUrl As String = "https://service.example/app4/"
    Public Const intHikariVersion As Short = 5
    Public Const iScroller As Integer = 2147483647
    ''' <summary>
    ''' In CreateChatBox, lines whose nickname matches this case-insensitively get a fixed light
    ''' blue background and dark blue text.
    ''' </summary>
    Public EggdropNickname As String
    Public strStartupMessage As String
    Public VerifyTextResult As String
    Public strCharacterID As String
    Public lstDontSendPART_OnClose As New List(Of String)
    ''' <summary>
    ''' Set by ImageVerification from DownloadVerificationImageSingleThread, and left Nothing when
    ''' the download fails.
    ''' </summary>
    Public imgVerification As Image = Nothing
    Public RichTextBoxFontSize As Integer = 12
    Public dictionaryChannels As New Dictionary(Of String, ChannelProperties)
    Public bolReadyforJoiningChannels As Boolean
    ''' <summary>
    ''' Suffix for chat panel names. CreateChatBox increments it before use, so the first panel is
    ''' Panel0, and it is reset after Panel9999 so names repeat from Panel0.
    ''' </summary>
    Private ChatPanelCounter As Short = -1
    ''' <summary>
    ''' When a flow panel holds exactly this many controls, CreateChatBox removes the oldest 51
    ''' before adding a new one.
    ''' </summary>
    Private Const MaxChatBoxes As Short = 150

    ''' <summary>
    ''' CreateChatBox writes member names into panel Tags through ToString, and
    ''' ApplyColorsToChatLoad matches them as strings, so renaming a member breaks recoloring.
    ''' HarmonizeWithNickname passes the literal 1 for Notice, which relies on this member order.
    ''' </summary>
    Public Enum TextType
        Normal
        Notice
        Action
        Quit
        Part
    End Enum

    ''' <summary>
    ''' Per-channel description data stored as the values of dictionaryChannels.
    ''' </summary>
    Public Structure ChannelProperties
        Public strLongDescription As String
        Public strShortDescription As String
        Public strWebsite As String
        Public bolDefaultOrNot As Boolean
    End Structure

    ''' <summary>
    ''' The label reads '1 Chatter' only for exactly one item and uses the plural for every other
    ''' count, including zero.
    ''' </summary>
    Public Sub UpdateNicknameListCount(ByRef ctrlListView As ListView, ByRef lblDisplay As Label)
        Dim UserCount As Short = CShort(ctrlListView.Items.Count)
        If UserCount = 1 Then
            lblDisplay.Text = UserCount.ToString & " Chatter"
        Else
            lblDisplay.Text = UserCount.ToString & " Chatters"
        End If
    End Sub

    ''' <summary>
    ''' Blocks until the captcha dialog closes and returns its result.
    ''' </summary>
    Public Function ShowCaptchaDialog(ByVal strChallengeText As String) As DialogResult
        Dim captcha As New captchafrm
        captcha.strCaptchaChallenge = strChallengeText
        Return captcha.ShowDialog()
    End Function

    ''' <summary>
    ''' Uses the same singular rule as UpdateNicknameListCount, counting the flow panel's child
    ''' controls.
    ''' </summary>
    Public Sub UpdateStoreListCount(ByRef FlowControl As FlowLayoutPanel, ByRef lblDisplay As Label)
        Dim StoreCount As Short = CShort(FlowControl.Controls.Count)
        If StoreCount = 1 Then
            lblDisplay.Text = StoreCount.ToString & " Store"
        Else
            lblDisplay.Text = StoreCount.ToString & " Stores"
        End If
    End Sub

    ''' <summary>
    ''' Adds a user to a channel's nickname list. The item key is the lowercase name without status
    ''' sign and the shown text keeps it, so later removals by key match regardless of case. When no
    ''' form is passed it is looked up by channel, and a channel with no open window is ignored.
    ''' </summary>
    Public Sub NewNickJoinOrCreate(ByVal strUser As String, ByVal strUserNoStatus As String, ByVal strChannel As String, Optional ByVal frmWhichForm As chatfrm = Nothing, Optional ByVal bolUserJoin As Boolean = False, Optional ByVal bolClientJoiningChannel As Boolean = False)
        Dim lowerUser As String = strUserNoStatus.ToLower
        If frmWhichForm Is Nothing Then
            frmWhichForm = DirectCast(FindChatWindow(strChannel), chatfrm)
            If frmWhichForm Is Nothing Then Exit Sub
        End If
        ' A join notice is printed only for live joins, and only when the join display setting is
        ' on.
        If bolUserJoin = True AndAlso bolShowJoins = True Then
            CreateChatBox(strChannel, strUser & " has joined " & strChannel, general.TextType.Notice, , frmWhichForm.MainFlowLayoutPanel)
        End If
        ' Image index -1 leaves the new item without an icon.
        frmWhichForm.ListView1.Items.Add(lowerUser, strUser, -1)
        UpdateNicknameListCount(frmWhichForm.ListView1, frmWhichForm.lblNicknameCount)
        ' Icons are fetched only when neither flag is set, so live joins and the client's own
        ' channel entry skip this call.
        If bolUserJoin = False AndAlso Not bolClientJoiningChannel Then
            Download_Or_Use_Cache_UserIcons(lowerUser, False)
        End If
    End Sub

    ''' <summary>
    ''' Handles a user leaving one channel. The channel name is lowercased to match lstChatfrms
    ''' keys, and a blank or unknown channel does nothing.
    ''' </summary>
    Public Sub RemoveUserFromChatList_Part(ByVal strUser As String, ByVal strChannel As String)
        Dim frmWhichForm As chatfrm = Nothing
        If String.IsNullOrEmpty(strChannel) = False Then
            strChannel = strChannel.ToLower
            If lstChatfrms.TryGetValue(strChannel, frmWhichForm) = True Then
                frmWhichForm.MarketPanelRemove(strUser)
                RemoveUserFromDictionary(strUser, strChannel)
                ' ListView key lookup is case-insensitive, so strUser matches the lowercase key
                ' added by NewNickJoinOrCreate without lowercasing it here.
                frmWhichForm.ListView1.Items.RemoveByKey(strUser)
                UpdateNicknameListCount(frmWhichForm.ListView1, frmWhichForm.lblNicknameCount)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A quit removes the user from every open channel window that lists them. When quits are
    ''' shown, the message is printed only in those windows.
    ''' </summary>
    Public Sub RemoveUserFromChatList_Quit(ByVal strUser As String, ByVal QuitMsg As String)
        If lstChatfrms.Count = 0 Then Exit Sub
        QuitMsg = QuitMsg.Trim
        ' The quit text is trimmed, and filtered when filtering is on, once before the loop so
        ' every window shows the same text.
        If WordFilterEnabled = True Then WordFilter(QuitMsg)
        For Each frm In lstChatfrms
            Dim frmWhichForm As chatfrm = Nothing
            Dim nickListIndex As Integer = -1
            frmWhichForm = frm.Value
            nickListIndex = frmWhichForm.ListView1.Items.IndexOfKey(strUser)
            If nickListIndex > -1 Then
                frmWhichForm.ListView1.Items.RemoveAt(nickListIndex)
                UpdateNicknameListCount(frmWhichForm.ListView1, frmWhichForm.lblNicknameCount)
                frmWhichForm.MarketPanelRemove(strUser)
                If bolShowQuits = True Then
                    ' An empty quit message drops the parentheses: 'bob has quit' instead of 'bob
                    ' has quit (bye)'.
                    If QuitMsg <> "" Then
                        CreateChatBox(frmWhichForm.strChatChannelLCase, strUser & " has quit (" & QuitMsg & ")", general.TextType.Quit, , frmWhichForm.MainFlowLayoutPanel)
                    Else
                        CreateChatBox(frmWhichForm.strChatChannelLCase, strUser & " has quit", general.TextType.Quit, , frmWhichForm.MainFlowLayoutPanel)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' True only for text Int32.TryParse accepts: '12' and ' -7 ' pass, '1.5' and '3000000000'
    ''' fail. Null or whitespace skips the parse and falls through to the default False.
    ''' </summary>
    Public Function IsNumericNew(ByVal strValue As String) As Boolean
        Dim intOut As Integer
        If String.IsNullOrWhiteSpace(strValue) = False Then Return Int32.TryParse(strValue, intOut)
    End Function

    ''' <summary>
    ''' Downloads the verification image, shows the dialog modally and returns whatever
    ''' VerifyTextResult holds after it closes. VerifyTextResult is cleared first so an earlier
    ''' answer is not returned.
    ''' </summary>
    Public Function ImageVerification() As String
        Dim frmImageVerify As New verifyimagefrm
        VerifyTextResult = ""
        Dim strImgVerifyURL As String = strBaseURL & "/animereg/img.php"
        imgVerification = Nothing
        imgVerification = DownloadVerificationImageSingleThread(strImgVerifyURL)
        ' On download failure the user is told, and the string 'False' is returned in place of an
        ' answer.
        If IsNothing(imgVerification) = True Then MsgBox("Could not download verification image." & vbNewLine & vbNewLine & "Please check your Internet connection or try again later.", MsgBoxStyle.Exclamation, "Connect error") : Return CStr(False)
        frmImageVerify.ShowDialog()
        Return VerifyTextResult
    End Function

    ''' <summary>
    ''' Counts matches of strPattern, overlapping ones included, because each search restarts one
    ''' character after the previous match. 'banana' with 'ana' finds index 1, then index 3, then
    ''' nothing, and returns 2.
    ''' </summary>
    Public Function StringOccurence(ByVal strText As String, ByVal strPattern As String) As Integer
        Dim strCount As Integer = 0
        Dim strIndex As Integer = 0
        Dim intOccurences As Integer = 0
        Do While strCount > -1
            strCount = strText.IndexOf(strPattern, strIndex)
            strIndex = strCount + 1
            If strCount > -1 Then intOccurences += 1
        Loop
        Return intOccurences
    End Function

    ''' <summary>
    ''' Asks CmdUserHasMode whether the client's own nickname has mode 'o' in the channel.
    ''' </summary>
    Public Function ClientIsOpInChannel(ByVal strChannel As String) As Boolean
        Return CmdUserHasMode(strChannel, Nickname, "o")
    End Function

    Public Sub MousePointerBusy()
        Cursor.Current = Cursors.WaitCursor
    End Sub

    Public Sub MousePointerDefault()
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Percent-encodes text for a URL query. Letters, digits and - _ . ~ pass through, a space
    ''' becomes '+', and anything else becomes % plus its ANSI code in hex, zero-padded to two
    ''' digits. 'a b/' gives 'a+b%2F' and a tab gives '%09'. A code needing more than two hex digits
    ''' adds nothing.
    ''' </summary>
    Public Function FixURI(ByVal rSTRING As String) As String
        Dim tSTRING As String = ""
        For [cCHAR] As Long = 1 To Len(rSTRING)
            Select Case Mid(rSTRING, CInt([cCHAR]), 1)
                Case "A" To "Z", "a" To "z", "0" To "9", "-", "_", ".", "~"
                    tSTRING = tSTRING & Mid(rSTRING, CInt([cCHAR]), 1)
                Case " "
                    tSTRING = tSTRING & "+"
                Case Else
                    Dim STMConvert As String = Hex(Asc(Mid(rSTRING, CInt([cCHAR]), 1)))
                    If Len(STMConvert) = 1 Then
                        tSTRING = tSTRING & "%0" & STMConvert
                    ElseIf Len(STMConvert) = 2 Then
                        tSTRING = tSTRING & "%" & STMConvert
                    End If
            End Select
        Next
        Return tSTRING
    End Function

    ''' <summary>
    ''' Detaches the click handlers from every link label in the chat's panels. Any exception while
    ''' walking the controls is swallowed.
    ''' </summary>
    Public Sub MainChatRemoveAllLinkLabelHandlers(ByRef MainFlowLayoutPanel As CustomFlowLayoutPanel)
        Try
            For Each pnl In MainFlowLayoutPanel.Controls.OfType(Of Panel)()
                For Each lnk In pnl.Controls.OfType(Of LinkLabel)()
                    ManageHandleForLinkLabel(lnk, False)
                Next
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Removes every control from the container and disposes them, so their handles are released
    ''' at once; Controls.Clear alone only detaches them.
    ''' </summary>
    Public Sub ClearAndDisposeControls(ByVal ctlContainer As Control)
        ' The children are copied out before Clear so the loop walks a fixed array, not the live
        ' collection being emptied. An empty container gives a zero-length array and nothing is
        ' disposed.
        Dim ctlRemoved(ctlContainer.Controls.Count - 1) As Control
        ctlContainer.Controls.CopyTo(ctlRemoved, 0)
        ctlContainer.Controls.Clear()
        For Each ctl As Control In ctlRemoved
            ctl.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Writes the chat session to a user-chosen text file with a header, then reports the path as a
    ''' notice in the same panel. Cancelling writes nothing, a session with no text writes nothing,
    ''' and any file error is shown in a message box.
    ''' </summary>
    Public Sub SaveChatAs(ByRef MainFlowLayoutPanel As CustomFlowLayoutPanel)
        Dim dlgSaveMessage As New SaveFileDialog
        Try
            dlgSaveMessage.Filter = "Text file (*.txt)|*.txt"
            dlgSaveMessage.DefaultExt = "txt"
            dlgSaveMessage.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            dlgSaveMessage.OverwritePrompt = True
            If dlgSaveMessage.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Dim strSaveThis As String = GetChatSessionAsString(MainFlowLayoutPanel)
                If String.IsNullOrWhiteSpace(strSaveThis) = False Then
                    Dim strSavingDateInsert As String = "Date saved to file: " & DateTime.Now.ToString & vbNewLine & _
                                                        "------------------------------------------------------" & vbNewLine
                    ' The file starts with 'Date saved to file:' and the current time, then a
                    ' dashed rule, then the chat lines.
                    strSaveThis = strSaveThis.Insert(0, strSavingDateInsert)
                    IO.File.WriteAllText(dlgSaveMessage.FileName, strSaveThis)
                    CreateChatBox(strActiveChannelOrPM_LCase, "Chat session saved to: " & dlgSaveMessage.FileName, general.TextType.Notice, , MainFlowLayoutPanel)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Could not save the chat session." & vbNewLine & vbNewLine & ex.Message, "Save error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds a chat panel's lines as text from each Panel's link labels. The prefix tests also
    ''' catch notice-type labels, because 'TemplateLinkLabelTimeAndCopyOther' and
    ''' 'TemplateLinkLabelChatOther' start with the normal names. A line with a nickname becomes
    ''' '12:30 &lt;bob&gt; hello', and one without becomes '12:30 * bob has quit'.
    ''' </summary>
    Private Function GetChatSessionAsString(ByRef ChatFlowLayoutControl As CustomFlowLayoutPanel) As String
        Dim strChatSession As String = String.Empty
        Dim strNickname As String
        Dim strChatText As String = String.Empty
        Dim strChatTimeAndDate As String = String.Empty
        For Each pnlItem In ChatFlowLayoutControl.Controls.OfType(Of Panel)
            ' Only the nickname is reset for each panel, and it alone decides between the two line
            ' formats below.
            strNickname = String.Empty
            For Each linkControl In pnlItem.Controls.OfType(Of LinkLabel)
                If linkControl.Name.StartsWith("TemplateLinkLabelTimeAndCopy") Then
                    strChatTimeAndDate = linkControl.Text
                    Dim intIndexOfSpace As Integer = strChatTimeAndDate.LastIndexOf(" ") 'removes " Copy" from end of text
                    If intIndexOfSpace > -1 Then strChatTimeAndDate = strChatTimeAndDate.Substring(0, intIndexOfSpace)
                ElseIf linkControl.Name.StartsWith("TemplateLinkLabelChat") Then
                    strChatText = linkControl.Text
                ElseIf linkControl.Name.StartsWith("TemplateLinklblNickname") Then
                    strNickname = linkControl.Text
                End If
            Next
            If String.IsNullOrWhiteSpace(strNickname) = True Then
                strChatSession &= strChatTimeAndDate & " " & strChatText & vbNewLine
            Else
                strChatSession &= strChatTimeAndDate & " <" & strNickname & "> " & strChatText & vbNewLine
            End If
        Next
        ' TrimEnd drops the final newline so the text does not end with a blank line.
        strChatSession = strChatSession.TrimEnd
        Return strChatSession
    End Function

    ''' <summary>
    ''' Prints the same notice into every open channel window and private window, each addressed by
    ''' its own lowercase name.
    ''' </summary>
    Public Sub PrintTextNoticeAll(ByVal strText As String)
        For Each chatWindow As chatfrm In My.Application.OpenForms.OfType(Of chatfrm)()
            CreateChatBox(chatWindow.strChatChannelLCase, strText, general.TextType.Notice, , chatWindow.MainFlowLayoutPanel)
        Next
        For Each privWindow As privatechatfrm In My.Application.OpenForms.OfType(Of privatechatfrm)()
            CreateChatBox(privWindow.strActivePrivateUserLCase, strText, general.TextType.Notice, , privWindow.MainFlowLayoutPanel)
        Next
    End Sub

    ''' <summary>
    ''' Handles clicks on URL links inside chat text, where LinkData holds the URL that ArrangeLinks
    ''' stored. Cancel is the default button, so pressing Enter does not open the link.
    ''' Process.Start hands the URL to the system's default handler, and failures are ignored.
    ''' </summary>
    Public Sub ChatLinkLabelClickEvent(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        Dim strUrl As String = e.Link.LinkData.ToString
        Dim chatWindowWhereLinkWasClicked As Form = Nothing
        Try
            chatWindowWhereLinkWasClicked = DirectCast(sender, LinkLabel).FindForm
            If MessageBox.Show("Links may take you to websites that contain viruses, malware, and other unwanted things. If you want to visit this site any way, click OK. Otherwise, click Cancel." & vbNewLine & vbNewLine & "You are about to visit: " & vbNewLine & strUrl, "Warning", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
            Process.Start(strUrl)
        Catch ex As Exception
        Finally
            ' Finally runs on every path, the Exit Sub on Cancel included, so focus always returns
            ' to the typing box of the window that was clicked.
            If IsNothing(chatWindowWhereLinkWasClicked) = False Then
                ' Forms are told apart by Name, which matches the form class names used in the
                ' casts.
                If chatWindowWhereLinkWasClicked.Name = "chatfrm" Then
                    Dim frm As chatfrm = DirectCast(chatWindowWhereLinkWasClicked, chatfrm)
                    If frm.txtChat.CanFocus = True Then frm.txtChat.Focus()
                    frm = Nothing
                ElseIf chatWindowWhereLinkWasClicked.Name = "privatechatfrm" Then
                    Dim frm As privatechatfrm = DirectCast(chatWindowWhereLinkWasClicked, privatechatfrm)
                    If frm.txtChat.CanFocus = True Then frm.txtChat.Focus()
                    frm = Nothing
                End If
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Handles clicks on the two non-URL labels of a chat line, and the label's Tag decides the
    ''' action. A copy marker copies the line to the clipboard; anything else is taken as a nickname
    ''' and opens the user menu. Any exception is swallowed, including a null Tag or a parent that
    ''' is not a Panel.
    ''' </summary>
    Public Sub LinkLabelClickEvent(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        Dim lblSender As LinkLabel = DirectCast(sender, LinkLabel)
        Dim strNickname As String
        Dim chatWindowWhereLinkWasClicked As Form = Nothing
        Dim strTimeAndDateControlName As String = String.Empty
        Dim strChatTextControlName As String = String.Empty
        Dim bolMatchFound As Boolean
        Dim bolCopyNickname As Boolean
        Dim strTimeAndDate As String = String.Empty
        Dim strChatText As String = String.Empty
        Dim strNicknameAndToString As String = String.Empty
        Dim strNicknameOnly As String = String.Empty
        Try
            strNickname = lblSender.Tag.ToString
            chatWindowWhereLinkWasClicked = lblSender.FindForm()
            Dim pnlContainer As Panel = DirectCast(lblSender.Parent, Panel)
            If String.IsNullOrWhiteSpace(strNickname) = False Then
                ' Normal lines are copied with the nickname in angle brackets. Notice-type lines
                ' use the 'Other' label names and are copied without a nickname.
                If strNickname = "!copycmd_normalpanel!" Then
                    bolCopyNickname = True
                    strTimeAndDateControlName = "TemplateLinkLabelTimeAndCopy"
                    strChatTextControlName = "TemplateLinkLabelChat"
                    bolMatchFound = True
                ElseIf strNickname = "!copycmd_noticepanel!" Then
                    bolCopyNickname = False
                    strNicknameOnly = String.Empty
                    strTimeAndDateControlName = "TemplateLinkLabelTimeAndCopyOther"
                    strChatTextControlName = "TemplateLinkLabelChatOther"
                    bolMatchFound = True
                End If
                ' Focus goes back to the typing box before the copy, so the click does not leave
                ' focus on the label.
                If bolMatchFound = True Then
                    Select Case chatWindowWhereLinkWasClicked.Name
                        Case "chatfrm"
                            Dim frm As chatfrm = DirectCast(chatWindowWhereLinkWasClicked, chatfrm)
                            If frm.txtChat.CanFocus = True Then frm.txtChat.Focus()
                            frm = Nothing
                        Case "privatechatfrm"
                            Dim frm As privatechatfrm = DirectCast(chatWindowWhereLinkWasClicked, privatechatfrm)
                            If frm.txtChat.CanFocus = True Then frm.txtChat.Focus()
                            frm = Nothing
                    End Select
                    Dim intIndexOfSpace As Integer = 0
                    ' Reads the sibling labels in the same line's panel. The last space in the
                    ' time label splits the time from the link text, so '12:30 Copy' yields
                    ' '12:30'.
                    For Each ctrlLinks In pnlContainer.Controls.OfType(Of LinkLabel)
                        If ctrlLinks.Name.StartsWith(strTimeAndDateControlName) Then
                            intIndexOfSpace = ctrlLinks.Text.LastIndexOf(" ") 'removes " Copy" from end of text
                            If intIndexOfSpace > -1 Then strTimeAndDate = ctrlLinks.Text.Substring(0, intIndexOfSpace)
                        ElseIf ctrlLinks.Name.StartsWith(strChatTextControlName) Then
                            strChatText = ctrlLinks.Text
                        ElseIf ctrlLinks.Name.StartsWith("TemplateLinklblNickname") Then
                            strNicknameOnly = ctrlLinks.Text
                        End If
                    Next
                    ' Example clipboard text: '12:30 * bob has quit' for a notice line, '12:30
                    ' <bob> hi' for a normal line.
                    If bolCopyNickname = False Then
                        Clipboard.SetText(strTimeAndDate & " " & strChatText)
                    Else
                        Clipboard.SetText(strTimeAndDate & " <" & strNicknameOnly & "> " & strChatText)
                    End If
                Else
                    ' For a nickname click, private windows just show their menu. Channel windows
                    ' first select the nickname item whose key matches case-insensitively, so the
                    ' menu acts on that user. If the user is no longer listed, no menu appears.
                    If chatWindowWhereLinkWasClicked.Name.StartsWith("privatechatfrm") Then
                        DirectCast(chatWindowWhereLinkWasClicked, privatechatfrm).ContextMenuStrip1.Show(Cursor.Position.X, Cursor.Position.Y)
                    ElseIf chatWindowWhereLinkWasClicked.Name.StartsWith("chatfrm") Then
                        Dim frm As chatfrm = DirectCast(chatWindowWhereLinkWasClicked, chatfrm)
                        For intCount As Short = 0 To CShort(frm.ListView1.Items.Count - 1)
                            If String.Compare(frm.ListView1.Items.Item(intCount).Name, strNickname, True) = 0 Then
                                frm.ListView1.SelectedItems.Clear()
                                If frm.ListView1.CanFocus = True Then frm.ListView1.Focus()
                                frm.ListView1.Items.Item(intCount).Selected = True
                                frm.ContextMenuStrip1.Show(Cursor.Position.X, Cursor.Position.Y)
                                Exit For
                            End If
                        Next
                        frm = Nothing
                    End If
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Starts a points harmonization with another user after a chain of guard checks, each of which
    ''' prints a notice and stops. The cooldown HarmonizeAgain_timer is armed once the self check
    ''' passes, before the block-list check runs.
    ''' </summary>
    Public Sub HarmonizeWithNickname(ByVal strRemoteNick As String)
        If String.IsNullOrWhiteSpace(strRemoteNick) = True Then Exit Sub
        Dim strLower As String = strRemoteNick.ToLower
        If HikariConnected = False Then Exit Sub
        If bolPointHarmonizationBusy = True Then Exit Sub
        ' The notices here pass 1, which is TextType.Notice by the enum's order.
        If Points.DownloadedAlready = False Then CreateChatBox(strActiveChannelOrPM_LCase, _
                                                            "Please wait a few minutes and try again. " & _
                                                            "Cannot initiate harmonization at this time.", 1) : Exit Sub
        If HarmonizeAgain_timer > -1 Then CreateChatBox(strActiveChannelOrPM_LCase, _
                                                "A previous harmonize request has recently been sent. Please wait a few moments before " & _
                                                "attempting to harmonize again.", 1) : Exit Sub
        If strLower = NicknameLCase Then CreateChatBox(strActiveChannelOrPM_LCase, _
                                        "Please select a person, other than yourself, to harmonize your points with.", 1) : Exit Sub

        HarmonizeAgain_timer = 1
        If IsUserIgnored(strLower, ignoremodule.IgnoreType.Harmonization) = True Then CreateChatBox(strActiveChannelOrPM_LCase, _
            "Harmonization with '" & strRemoteNick & "' is blocked by your " & _
            "request. You can optionally unblock this person by clicking on Options / Blocked users.", 1) : Exit Sub

        ' The VIP list only produces a reminder here, and harmonization still goes ahead with
        ' users not on it.
        If VIP_HarmonizationList_Enabled = True And lstVIPFriends.Count > 0 Then
            If lstVIPFriends.Contains(strLower) = False Then
                CreateChatBox(strActiveChannelOrPM_LCase, "Just a " & _
                              "reminder that '" & strRemoteNick & "' is not in your " & _
                              "VIP Friends list. You can change this by clicking on Options / VIP Friends.", general.TextType.Notice)
            End If
        End If
        ' Harmonize is an Async Sub, so this returns as soon as the request starts, and its
        ' results arrive later as notices.
        Harmonize(strRemoteNick)
    End Sub

    ''' <summary>
    ''' Opens a profile viewer for a nickname or reuses one already showing it, compared
    ''' case-insensitively. A matching viewer that can take focus is focused. One that cannot is
    ''' still counted as found, so no second viewer opens for that nickname.
    ''' </summary>
    Public Sub ViewProfile(ByVal strDestinationNickname As String)
        If String.IsNullOrWhiteSpace(strDestinationNickname) = True Then Exit Sub
        Dim profileviewerFirstAvailable As profileviewerfrm = Nothing
        For Each prof As profileviewerfrm In My.Application.OpenForms.OfType(Of profileviewerfrm)()
            If String.Compare(strDestinationNickname, prof.CurrentProfileBeingViewed, True) = 0 Then
                profileviewerFirstAvailable = prof
                If profileviewerFirstAvailable.CanFocus = True Then
                    profileviewerFirstAvailable.Focus()
                    Exit Sub
                End If
                Exit For
            End If
        Next
        If IsNothing(profileviewerFirstAvailable) = True Then
            profileviewerFirstAvailable = New profileviewerfrm
            ' New viewers are MDI children of the main window. Show comes before PerformClick
            ' because PerformClick does nothing on a button that cannot be selected, and a button
            ' on a hidden form cannot be.
            profileviewerFirstAvailable.MdiParent = mdifrm
            profileviewerFirstAvailable.ComboBox_ViewProfile.Text = strDestinationNickname
            profileviewerFirstAvailable.Show()
            profileviewerFirstAvailable.btnViewProfile.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Returns True as soon as any channel or private chat window is open. With neither open, the
    ''' function ends without a Return and yields False.
    ''' </summary>
    Public Function PublicOrPrivateStillOpen() As Boolean
        For Each cfm In My.Application.OpenForms.OfType(Of chatfrm)()
            Return True
        Next
        For Each pfm In My.Application.OpenForms.OfType(Of privatechatfrm)()
            Return True
        Next
    End Function

    ''' <summary>
    ''' Recolors an already loaded chat window from the current color settings. Each line's colors
    ''' come from its panel Tag, which CreateChatBox writes as 'Normal;nick' for chat lines and as
    ''' the bare TextType name otherwise. Optional side controls are skipped when not passed, but
    ''' txtChat is used without a check, so it must be supplied.
    ''' </summary>
    Public Sub ApplyColorsToChatLoad(ByRef MainFlowLayoutPanel As CustomFlowLayoutPanel, _
                                     Optional ByRef NicknameListView As ListView = Nothing, _
                                     Optional ByRef AnimeCardsFlowLayoutPanel As FlowLayoutPanel = Nothing, _
                                     Optional ByRef ShortCutsPanel As Panel = Nothing, _
                                     Optional ByRef txtChat As TextBox = Nothing, _
                                     Optional ByRef lblTopic As Label = Nothing, _
                                     Optional ByRef lblPlus As LinkLabel = Nothing)

        If Not IsNothing(lblTopic) Then
            lblTopic.BackColor = NicknameListBackground_Color
            lblTopic.ForeColor = NicknameListText_Color
        End If

        If Not IsNothing(lblPlus) Then
            lblPlus.BackColor = NicknameListBackground_Color
            lblPlus.ForeColor = NicknameListText_Color
        End If

        For Each pnl In MainFlowLayoutPanel.Controls.OfType(Of Panel)()
            Dim itemControlCheck As LinkLabel
            Dim bolMyNick As Boolean = False
            Dim strTypeOfText As String = pnl.Tag.ToString
            ' 'Normal;Bob' splits into 'Normal' and 'Bob'. The type is reduced to 'Normal', and
            ' the line counts as the user's own when Bob matches Nickname case-insensitively.
            If strTypeOfText.StartsWith("Normal;") = True Then
                Dim strSplitUser() As String = strTypeOfText.Split(";".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                Dim strChatNickCompare As String = strSplitUser(1)
                strTypeOfText = "Normal"
                If String.Compare(strChatNickCompare, Nickname, True) = 0 Then bolMyNick = True
            End If
            Select Case strTypeOfText
                Case "Action"
                    pnl.BackColor = Action_Backcolor
                Case "Notice"
                    pnl.BackColor = Notices_Backcolor
                Case "Quit"
                    pnl.BackColor = UserQuits_Backcolor
                Case "Part"
                    pnl.BackColor = UserParts_Backcolor
            End Select
            ' Normal panels get their background in the nickname label branch: MyChat_Backcolor
            ' for own lines, NormalChatBackcolor otherwise. Lines from EggdropNickname get the
            ' normal colors here, not the fixed ones CreateChatBox gave them.
            If strTypeOfText = "Normal" Then
                'is a normal chat panel
                For Each ctrl In pnl.Controls.OfType(Of LinkLabel)()
                    itemControlCheck = ctrl
                    If itemControlCheck.Name.StartsWith("TemplateLinklblNickname") = True Then
                        With itemControlCheck
                            If bolMyNick = True Then
                                .LinkColor = MyNick_Color
                                pnl.BackColor = MyChat_Backcolor
                            Else
                                .LinkColor = OtherNicks_Color
                                pnl.BackColor = NormalChatBackcolor
                            End If
                        End With
                    ElseIf itemControlCheck.Name.StartsWith("TemplateLinkLabelTimeAndCopy") = True Then
                        With itemControlCheck
                            If bolMyNick = True Then
                                .LinkColor = MyChat_Color
                                .ForeColor = MyChat_Color
                            Else
                                .LinkColor = NormalChat_Color
                                .ForeColor = NormalChat_Color
                            End If
                        End With
                    ElseIf itemControlCheck.Name.StartsWith("TemplateLinkLabelChat") = True Then
                        If bolMyNick = True Then
                            itemControlCheck.ForeColor = MyChat_Color
                        Else
                            itemControlCheck.ForeColor = NormalChat_Color
                        End If
                    End If
                Next
            Else
                'is any other type of panel that is not normal chat
                For Each ctrl In pnl.Controls.OfType(Of LinkLabel)()
                    itemControlCheck = ctrl
                    ' Both the text and the time labels take the type's color. The time label's
                    ' link color follows it, so its 'Copy' link matches the line.
                    If itemControlCheck.Name.StartsWith("TemplateLinkLabelChatOther") = True Then
                        If strTypeOfText = "Notice" Then
                            itemControlCheck.ForeColor = Notices_Color
                        ElseIf strTypeOfText = "Quit" Then
                            itemControlCheck.ForeColor = UserQuits_Color
                        ElseIf strTypeOfText = "Part" Then
                            itemControlCheck.ForeColor = UserParts_Color
                        ElseIf strTypeOfText = "Action" Then
                            itemControlCheck.ForeColor = Action_Color
                        End If
                    ElseIf itemControlCheck.Name.StartsWith("TemplateLinkLabelTimeAndCopyOther") = True Then
                        If strTypeOfText = "Notice" Then
                            itemControlCheck.ForeColor = Notices_Color
                        ElseIf strTypeOfText = "Quit" Then
                            itemControlCheck.ForeColor = UserQuits_Color
                        ElseIf strTypeOfText = "Part" Then
                            itemControlCheck.ForeColor = UserParts_Color
                        ElseIf strTypeOfText = "Action" Then
                            itemControlCheck.ForeColor = Action_Color
                        End If
                        itemControlCheck.LinkColor = itemControlCheck.ForeColor
                    End If
                Next
            End If
        Next

        If Not IsNothing(NicknameListView) Then
            NicknameListView.ForeColor = NicknameListText_Color
            NicknameListView.BackColor = NicknameListBackground_Color
        End If

        If Not IsNothing(AnimeCardsFlowLayoutPanel) Then
            AnimeCardsFlowLayoutPanel.BackColor = NicknameListBackground_Color
        End If

        If Not IsNothing(ShortCutsPanel) Then
            ShortCutsPanel.BackColor = NicknameListBackground_Color
        End If

        txtChat.ForeColor = ChatTypingArea_Color
        txtChat.BackColor = ChatTypingArea_Backcolor

        ' A background image that fails to load is ignored. The previous image then stays, since
        ' the assignment never happens.
        MainFlowLayoutPanel.BackColor = Chatbackground_Color
        If String.IsNullOrWhiteSpace(Chatbackground_ImagePath) = True Then
            MainFlowLayoutPanel.BackgroundImage = Nothing
        Else
            Try
                MainFlowLayoutPanel.BackgroundImage = Image.FromFile(Chatbackground_ImagePath)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub ArrangeLinks(ByRef tmpLinkLabel As LinkLabel)
        Dim intstart As Short
        Dim intend As Short
        Dim blnActive As Boolean
        Dim AllGoodies() As String
        If tmpLinkLabel.LinkArea.IsEmpty = False Then Exit Sub
        intstart = 0
        intend = 0
        blnActive = True
        'Set your goodies here
        AllGoodies = {"http://", "https://", "www."}
        Try
            'Loop
            Do While blnActive = True
                ' Prefixes are tried in list order, and the first one found after the current
                ' position is used.
                For Each Goodstring In AllGoodies
                    intstart = CShort(tmpLinkLabel.Text.IndexOf(Goodstring, intend))
                    If intstart > -1 Then Exit For
                Next
                If intstart > -1 Then
                    intend = CShort(tmpLinkLabel.Text.IndexOf(" ", intstart))
                    If intend = -1 Then intend = CShort(tmpLinkLabel.Text.Length)
                    ' The first match replaces the label's single default link through LinkArea,
                    ' and later matches are added as extra links.
                    If tmpLinkLabel.LinkArea.IsEmpty = True Then
                        'if first url in text then this is the beginning
                        tmpLinkLabel.LinkArea = New LinkArea(intstart, CShort(intend - intstart))
                        tmpLinkLabel.Links.Item(0).LinkData = tmpLinkLabel.Text.Substring(intstart, CShort(intend - intstart))
                    Else
                        'if not first url, then a link already exists
                        'so create a new link and add it to the list
                        tmpLinkLabel.Links.Add(intstart, CShort(intend - intstart))
                        tmpLinkLabel.Links.Item(tmpLinkLabel.Links.Count - 1).LinkData = tmpLinkLabel.Text.Substring(intstart, CShort(intend - intstart))
                    End If
                    intstart = intend
                Else
                    blnActive = False
                End If
            Loop
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Adds or removes the click handler that fits the label's role, with the same routing for
    ''' wiring in CreateChatBox and unwiring in MainChatRemoveAllLinkLabelHandlers and the trim
    ''' step. Time/copy and nickname labels get LinkLabelClickEvent, and chat text labels,
    ''' 'TemplateLinkLabelChatOther' included by prefix, get ChatLinkLabelClickEvent. The two names
    ''' joined by Xor cannot both be prefixes of one name, so Xor acts as Or, and labels matching
    ''' nothing are left alone.
    ''' </summary>
    Public Sub ManageHandleForLinkLabel(ByRef LinkLabel As LinkLabel, ByVal bolAddHandler As Boolean)
        If LinkLabel.Name.StartsWith("TemplateLinkLabelTimeAndCopy") Xor LinkLabel.Name.StartsWith("TemplateLinklblNickname") Then
            If bolAddHandler = False Then
                RemoveHandler LinkLabel.LinkClicked, AddressOf LinkLabelClickEvent
            Else
                AddHandler LinkLabel.LinkClicked, AddressOf LinkLabelClickEvent
            End If
        ElseIf LinkLabel.Name.StartsWith("TemplateLinkLabelChat") Then
            If bolAddHandler = False Then
                RemoveHandler LinkLabel.LinkClicked, AddressOf ChatLinkLabelClickEvent
            Else
                AddHandler LinkLabel.LinkClicked, AddressOf ChatLinkLabelClickEvent
            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends one chat line to a channel or private window. The target is DirectFlowLayoutPanel,
    ''' or else it is found from the name: names starting with '#' are channels in lstChatfrms, and
    ''' others are private sessions. An unknown or blank target does nothing. Template controls are
    ''' copied and given their text, colors and click handlers, then the panel is added and scrolled
    ''' into view.
    ''' </summary>
    Public Sub CreateChatBox(ByVal strChannelName As String, ByVal strChatText As String, ByVal TextTypeVar As TextType, Optional ByVal strNickname As String = "", Optional ByRef DirectFlowLayoutPanel As FlowLayoutPanel = Nothing)
        Dim tmpControl As Control 'used for copying template chatbox controls
        Dim LinkLabelControl As LinkLabel
        Dim newPanel As Panel 'panel that will contain our text info.
        Dim intPanelHeight As Integer
        Dim frmFormWhichMainFlowLayoutPanelIsContainedIn As chatfrm = Nothing
        Dim frmPrivateMessage As privatechatfrm = Nothing
        Dim IconImage As Image = Nothing
        Dim bolActualNick As Boolean
        Dim bolEggdropNick As Boolean
        ' The own-nick match is tested first, so a nickname equal to both the user's and
        ' EggdropNickname is treated as the user's own.
        If String.Compare(Nickname, strNickname, True) = 0 Then
            bolActualNick = True
        ElseIf String.Compare(strNickname, EggdropNickname, True) = 0 Then
            bolEggdropNick = True
        End If

        If IsNothing(DirectFlowLayoutPanel) Then
            If String.IsNullOrWhiteSpace(strChannelName) = True Then Exit Sub
            If strChannelName.StartsWith("#") = True Then
                frmFormWhichMainFlowLayoutPanelIsContainedIn = DirectCast(FindChatWindow(strChannelName), chatfrm)
                If IsNothing(frmFormWhichMainFlowLayoutPanelIsContainedIn) = True Then Exit Sub
                DirectFlowLayoutPanel = frmFormWhichMainFlowLayoutPanelIsContainedIn.MainFlowLayoutPanel
            Else
                frmPrivateMessage = GetPrivateChatSession(strChannelName)
                If IsNothing(frmPrivateMessage) = True Then Exit Sub
                DirectFlowLayoutPanel = frmPrivateMessage.MainFlowLayoutPanel
            End If
        End If
        DirectFlowLayoutPanel.SuspendLayout()
        ' At 150 controls, indices 50 down to 0 are removed, which drops the 51 oldest lines and
        ' leaves 99 before the new line makes 100. Going from high to low keeps the lower indices
        ' valid as items are removed, and handlers are detached before each panel is disposed.
        If DirectFlowLayoutPanel.Controls.Count = MaxChatBoxes Then
            Dim intIndex As Short = 50
            Do
                Dim pnlOld As Control = DirectFlowLayoutPanel.Controls(intIndex)
                For Each item In pnlOld.Controls.OfType(Of LinkLabel)()
                    LinkLabelControl = TryCast(item, LinkLabel)
                    ManageHandleForLinkLabel(LinkLabelControl, False)
                Next
                DirectFlowLayoutPanel.Controls.RemoveAt(intIndex)
                pnlOld.Dispose()
                intIndex -= 1
            Loop Until intIndex < 0
        End If
        newPanel = New Panel

        ' Normal lines take their size and border from TemplatePanel, and all other types from
        ' TemplatePanelOther.
        If TextTypeVar = general.TextType.Normal Then
            newPanel.MinimumSize = TemplateChatBox.TemplatePanel.MinimumSize
            newPanel.Size = TemplateChatBox.TemplatePanel.Size
            newPanel.BorderStyle = TemplateChatBox.TemplatePanel.BorderStyle
            If bolActualNick = True Then
                newPanel.BackColor = MyChat_Backcolor
            ElseIf bolEggdropNick = True Then
                newPanel.BackColor = Color.FromArgb(128, 229, 255)
            Else
                newPanel.BackColor = NormalChatBackcolor
            End If
        Else
            newPanel.MinimumSize = TemplateChatBox.TemplatePanelOther.MinimumSize
            newPanel.Size = TemplateChatBox.TemplatePanelOther.Size
            newPanel.BorderStyle = TemplateChatBox.TemplatePanelOther.BorderStyle
            If TextTypeVar = general.TextType.Action Then
                newPanel.BackColor = Action_Backcolor
            ElseIf TextTypeVar = general.TextType.Notice Then
                newPanel.BackColor = Notices_Backcolor
            ElseIf TextTypeVar = TextType.Part Then
                newPanel.BackColor = UserParts_Backcolor
            ElseIf TextTypeVar = TextType.Quit Then
                newPanel.BackColor = UserQuits_Backcolor
            End If
        End If

        ' The reset happens before the increment, so names cycle from Panel0 to Panel9999.
        If ChatPanelCounter = 9999 Then ChatPanelCounter = -1
        ChatPanelCounter += 1
        newPanel.Name = "Panel" & ChatPanelCounter.ToString
        ' The Tag holds the type name, plus ';nick' for normal lines, such as 'Normal;bob' or
        ' 'Quit'. ApplyColorsToChatLoad parses it to recolor later.
        newPanel.Tag = TextTypeVar.ToString

        If TextTypeVar = general.TextType.Normal Then
            newPanel.Tag &= ";" & strNickname
        End If

        Select Case TextTypeVar
            Case general.TextType.Normal
                For Each itemControl As Control In TemplateChatBox.TemplatePanel.Controls
                    tmpControl = Nothing
                    ' Each template control is copied through CreateNewControl with the eggdrop
                    ' flag, then customized below by its template name.
                    tmpControl = cardsmdl.CreateNewControl(itemControl, bolEggdropNick)

                    If itemControl.Name = "TemplateLinklblNickname" Then
                        tmpControl.Text = strNickname
                        ManageHandleForLinkLabel(DirectCast(tmpControl, LinkLabel), True)
                        tmpControl.Tag = strNickname
                        If bolActualNick = True Then
                            DirectCast(tmpControl, LinkLabel).LinkColor = MyNick_Color
                        Else
                            DirectCast(tmpControl, LinkLabel).LinkColor = OtherNicks_Color
                        End If
                    ElseIf itemControl.Name = "TemplatepbIcon" Then
                        ' Icons come from IconsCache by lowercase nickname, with the default icon
                        ' when none is cached.
                        IconImage = IconsCache.Images.Item(strNickname.ToLower)
                        If IsNothing(IconImage) = True Then IconImage = My.Resources.default_icon
                        DirectCast(tmpControl, PictureBox).Image = IconImage
                    ElseIf itemControl.Name = "TemplateLinkLabelTimeAndCopy" Then
                        With DirectCast(tmpControl, LinkLabel)
                            .Tag = "!copycmd_normalpanel!"
                            ManageHandleForLinkLabel(DirectCast(tmpControl, LinkLabel), True)
                            ' The text is the short time plus ' Copy', and the link area covers
                            ' only the last four characters, so just the word is clickable. '12:30
                            ' Copy' links from index 6 for 4 characters.
                            .Text = DateTime.Now.ToShortTimeString & " Copy"
                            .LinkArea = New LinkArea(.Text.Length - 4, 4) '" Copy" 5 chars
                            If bolActualNick = True Then
                                .LinkColor = MyChat_Color
                            Else
                                .LinkColor = NormalChat_Color
                            End If
                        End With
                    ElseIf itemControl.Name = "TemplateLinkLabelChat" Then
                        tmpControl.Text = strChatText
                        ' URLs in the text become separate links before the click handler is
                        ' attached.
                        ArrangeLinks(DirectCast(tmpControl, LinkLabel))
                        ManageHandleForLinkLabel(DirectCast(tmpControl, LinkLabel), True)

                        If bolActualNick = True Then
                            tmpControl.ForeColor = MyChat_Color
                        ElseIf bolEggdropNick = True Then
                            tmpControl.ForeColor = Color.DarkBlue
                        Else
                            tmpControl.ForeColor = NormalChat_Color
                        End If
                        With DirectCast(tmpControl, LinkLabel)
                            ' The panel height is the label's preferred height, plus the label's
                            ' top offset, plus the nickname template's top offset as a bottom
                            ' margin. A preferred height of 40, a top of 18 and a nickname top of
                            ' 3 give a panel 61 high.
                            .AutoSize = True
                            intPanelHeight = .PreferredHeight
                            newPanel.Height = intPanelHeight + tmpControl.Top + TemplateChatBox.TemplateLinklblNickname.Top
                        End With
                    End If
                    newPanel.Controls.Add(tmpControl)
                Next
            Case Else
                ' Non-normal lines have no nickname label. Actions put '* nick' before the text
                ' and every other type puts a lone '*', so 'bob has quit' shows as '* bob has
                ' quit'.
                If TextTypeVar = general.TextType.Action Then
                    strNickname = strNickname.Insert(0, "* ")
                Else
                    strNickname = "*"
                End If
                For Each LinkLabelWithCopy As LinkLabel In TemplateChatBox.TemplatePanelOther.Controls.OfType(Of LinkLabel)()
                    LinkLabelControl = Nothing
                    LinkLabelControl = DirectCast(cardsmdl.CreateNewControl(LinkLabelWithCopy, False), LinkLabel)
                    If LinkLabelWithCopy.Name = "TemplateLinkLabelChatOther" Then
                        If TextTypeVar = general.TextType.Action Then
                            LinkLabelControl.ForeColor = Action_Color
                        ElseIf TextTypeVar = general.TextType.Notice Then
                            LinkLabelControl.ForeColor = Notices_Color
                        ElseIf TextTypeVar = TextType.Part Then
                            LinkLabelControl.ForeColor = UserParts_Color
                        ElseIf TextTypeVar = TextType.Quit Then
                            LinkLabelControl.ForeColor = UserQuits_Color
                        End If
                        LinkLabelControl.Text = strNickname & " " & strChatText
                        ArrangeLinks(DirectCast(LinkLabelControl, LinkLabel))
                        ManageHandleForLinkLabel(DirectCast(LinkLabelControl, LinkLabel), True)
                        With DirectCast(LinkLabelControl, LinkLabel)
                            .AutoSize = True
                            intPanelHeight = .PreferredHeight
                            newPanel.Height = intPanelHeight + LinkLabelControl.Top + TemplateChatBox.TemplateLinkLabelTimeAndCopyOther.Top
                        End With
                    ElseIf LinkLabelWithCopy.Name = "TemplateLinkLabelTimeAndCopyOther" Then
                        With DirectCast(LinkLabelControl, LinkLabel)
                            .Tag = "!copycmd_noticepanel!"
                            ManageHandleForLinkLabel(LinkLabelControl, True)
                            .Text = DateTime.Now.ToShortTimeString & " Copy"
                            .LinkArea = New LinkArea(.Text.Length - 4, 4) '" Copy" 5 chars
                            If TextTypeVar = general.TextType.Action Then
                                .ForeColor = Action_Color
                            ElseIf TextTypeVar = general.TextType.Notice Then
                                .ForeColor = Notices_Color
                            ElseIf TextTypeVar = TextType.Part Then
                                .ForeColor = UserParts_Color
                            ElseIf TextTypeVar = TextType.Quit Then
                                .ForeColor = UserQuits_Color
                            End If
                            ' The Copy link takes the text color so it matches the rest of the
                            ' line.
                            .LinkColor = .ForeColor
                        End With
                    End If
                    newPanel.Controls.Add(LinkLabelControl)
                Next
        End Select

        ' The panel is added while layout is suspended and scrolled after ResumeLayout, so the
        ' scroll maximum already includes the new line.
        DirectFlowLayoutPanel.AutoScroll = True
        DirectFlowLayoutPanel.Controls.Add(newPanel)
        DirectFlowLayoutPanel.ResumeLayout()
        DirectFlowLayoutPanel.VerticalScroll.Value = DirectFlowLayoutPanel.VerticalScroll.Maximum
        DirectFlowLayoutPanel.VerticalScroll.Value = DirectFlowLayoutPanel.VerticalScroll.Maximum
    End Sub

    ''' <summary>
    ''' Interprets the server's reply to a flower catch. A first 'error' reply only asks for a retry
    ''' and sets SecondFlowerCatchAttempt, and a second one resets the flower and reports the color
    ''' that escaped. 'ok-' and 'pr-' replies pass the number after the prefix to RecordFlowerPoints
    ''' and report points by flower color. A reply matching none of these shows nothing.
    ''' </summary>
    Private Sub FlowerCatchCheckResponse(ByVal strText As String)
        Dim bolPermPoints As Boolean
        Dim strColorCatch As String
        Dim strSum As String
        Dim strPoints As String = ""
        Try
            If SecondFlowerCatchAttempt = False And strText.StartsWith("error") = True Then
                CreateChatBox(strActiveChannelOrPM_LCase, "Oops! I missed the flower! Try again.", general.TextType.Notice)
                SecondFlowerCatchAttempt = True
                Exit Sub
            ElseIf SecondFlowerCatchAttempt = True And strText.StartsWith("error") = True Then
                strText = CStr(mdifrm.pb_Flower.Tag)
                ResetFlower()
                CreateChatBox(strActiveChannelOrPM_LCase, "Oops! I missed again, and the " & strText & " flower ran away!", general.TextType.Notice)
                Exit Sub
            ElseIf strText.StartsWith("ok-") = True Or strText.StartsWith("pr-") = True Then
                If strText.StartsWith("pr-") = True Then bolPermPoints = True
                strText = strText.TrimEnd
                ' 'ok-25' becomes '25'; both accepted prefixes are three characters long.
                strText = strText.Substring(3, strText.Length - 3) 'takes away OK-, leaving int
                RecordFlowerPoints(strText)
                CheckUserAfford_AllBuyForms()
                ' The color is read from the flower's Tag before ResetFlower runs.
                strColorCatch = CStr(mdifrm.pb_Flower.Tag)
                ResetFlower()
                ' The points shown come from this color table, not from the server's number. An
                ' unlisted color leaves strPoints empty and uses the plural wording.
                Select Case strColorCatch
                    Case "Red"
                        strPoints = "1"
                    Case "Green"
                        strPoints = "3"
                    Case "Blue"
                        strPoints = "5"
                    Case "Purple"
                        strPoints = "9"
                    Case "Yellow"
                        strPoints = "13"
                End Select
                If strPoints = "1" Then
                    strSum = "point has"
                Else
                    strSum = "points have"
                End If
                CreateChatBox(strActiveChannelOrPM_LCase, "The " & strColorCatch & " flower was caught and " & strPoints & " " & strSum & " been added to your total!", general.TextType.Notice)
                Exit Sub
            End If
        Catch ex As Exception
        Finally
            ' Finally runs even after the Exit Sub lines above, so the busy flag is always
            ' cleared. A 'pr-' reply always grants privileges and shows its notice.
            bolFlowerCatchBusy = False
            If bolPermPoints = True Then
                HikariHasPrivileges = True
                CreateChatBox(strActiveChannelOrPM_LCase, _
                            "You have collected enough points to be able to edit your profile and send " & _
                            "private messages! You can now change your icon! To start editing your profile, click on the Home tab, " & _
                            "then click on Profile Area.", general.TextType.Notice)
            End If
        End Try
    End Sub

    Public Sub ScrollEnd2(ByRef FlowControl As FlowLayoutPanel)
        FlowControl.VerticalScroll.Value = FlowControl.VerticalScroll.Maximum
    End Sub

    ''' <summary>
    ''' Resets a typing-history list to two header slots: slot 0 for the position marker and slot 1
    ''' as an empty first record. Real entries start at index 2.
    ''' </summary>
    Public Sub InitializeChatHistoryList(ByRef lstHistory As List(Of String))
        lstHistory.Clear()
        lstHistory.Add("") 'stores int of what item in list is currently displayed by clicking on arrows to get previous/next. Item index 0
        lstHistory.Add("") 'past record that is first (contains highest int in Panel.Name)
    End Sub

    ''' <summary>
    ''' Appends the text unless it equals the last entry. At 100 items the oldest real entry (index
    ''' 2) is dropped first, keeping both header slots, so the list stays at 100. Slot 0 is then set
    ''' to the count as text, such as '3' after the first save following InitializeChatHistoryList.
    ''' </summary>
    Public Sub SaveChatHistory(ByRef lstHistory As List(Of String), ByRef strText As String)
        If lstHistory.Count > 0 Then
            If lstHistory.Item(lstHistory.Count - 1) <> strText Then
                If lstHistory.Count = 100 Then lstHistory.RemoveAt(2)
                lstHistory.Add(strText)
            End If
        End If
        lstHistory.Item(0) = lstHistory.Count.ToString
    End Sub

    ''' <summary>
    ''' Creates and shows a chat window for a channel not yet open, registering it under the
    ''' lowercase name before Show. VIP reminders are printed into its panel before it appears. When
    ''' the channel already has a window, no form is made and Nothing is returned.
    ''' </summary>
    Public Function CreateNewChatForm(ByVal strChannel As String) As Form
        Dim frmchat As chatfrm = Nothing
        Dim strLCaseChannel As String = strChannel.ToLower
        If lstChatfrms.ContainsKey(strLCaseChannel) = False Then
            frmchat = New chatfrm
            frmchat.MdiParent = mdifrm
            frmchat.strChatChannelLCase = strLCaseChannel
            frmchat.strChatOriginalCasingChannelName = strChannel
            frmchat.Text = strChannel
            lstChatfrms.Add(strLCaseChannel, frmchat)
            bolUserIsInAChannel = True
            If VIP_PrivateMessagesList_Enabled = True AndAlso lstVIPFriends.Count > 0 Then
                CreateChatBox(strChannel, "Reminder: The VIP list is enabled. You will receive private messages only from those in your VIP list", general.TextType.Notice, , frmchat.MainFlowLayoutPanel)
            End If
            If VIP_HarmonizationList_Enabled = True AndAlso lstVIPFriends.Count > 0 Then
                CreateChatBox(strChannel, "Reminder: The VIP list is enabled. You will receive harmonization requests only from those in your VIP list", general.TextType.Notice, , frmchat.MainFlowLayoutPanel)
            End If
            frmchat.Show()
        End If
        Return frmchat
    End Function

    ''' <summary>
    ''' Matches case-insensitively, and does nothing when no window is open for the channel.
    ''' </summary>
    Public Sub ShowChannelWindow(ByVal strChannel As String)
        For Each frm As chatfrm In My.Application.OpenForms.OfType(Of chatfrm)
            If String.Compare(frm.strChatChannelLCase, strChannel, True) = 0 Then
                frm.Activate() 'Hiding and showing it again does not bring an MDI child to the front
                Exit For
            End If
        Next
    End Sub

    Public Function RemoveCharacter(ByVal strNick As String) As String
        If strNick.StartsWith("+") = True Or strNick.StartsWith("@") = True Or strNick.StartsWith("!") = True Or strNick.StartsWith("%") = True Or strNick.StartsWith("&") = True Then
            strNick = RightString(strNick, Len(strNick) - 1)
        End If
        Return strNick
    End Function

    ''' <summary>
    ''' Lowercases the channel to match the lstChatfrms keys, and returns Nothing when no window is
    ''' open for it.
    ''' </summary>
    Public Function FindChatWindow(ByVal strChannel As String) As Form
        Dim frm As chatfrm = Nothing
        strChannel = strChannel.ToLower
        If lstChatfrms.TryGetValue(strChannel, frm) = True Then
            Return frm
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Removes IRC formatting codes. Codes 2, 7, 15, 22 and 31 are dropped. Code 3 starts a color
    ''' run that also drops up to two digits, then a comma and up to two more digits, so Chr(3)
    ''' &amp; '04,12hi' gives 'hi'. And binds tighter than Or, so the test reads as two separate
    ''' conditions. Empty input returns Nothing, and On Error Resume Next skips any failing step.
    ''' </summary>
    Public Function IRCStripColor(ByVal strText As String) As String
        On Error Resume Next
        Dim NewOutput As String = Nothing
        Dim intCountColorNumbers As Short = 0
        Dim injump As Short = 0
        Dim BoldCheck As Short = 0
        Dim intCount As Short = 1
        Dim strLen As Short = CShort(Len(strText))
        Do Until strLen = 0
            If BoldCheck = 1 And IsNumeric(Mid(strText, intCount, 1)) = True And intCountColorNumbers < 2 Or _
               BoldCheck = 1 And Mid(strText, intCount, 1) = "," And IsNumeric(Mid(strText, intCount + 1, 1)) = True And intCountColorNumbers < 3 Then
                intCountColorNumbers += 1
                ' The comma resets the digit count so the background color gets its own two
                ' digits.
                If Mid(strText, intCount, 1) = "," Then intCountColorNumbers = 0
            Else
                BoldCheck = 0
                Select Case Asc(Mid(strText, intCount, 1))
                    Case 2, 7, 15, 22, 31 ' strip out normals, italic, underline, etc
                    Case 3
                        BoldCheck = 1 ' strip out bolds
                        intCountColorNumbers = 0
                    Case Else
                        NewOutput = NewOutput & Mid(strText, intCount, 1)
                        injump = injump + 1
                End Select
            End If
            intCount = intCount + 1
            strLen = strLen - 1
        Loop
        Return NewOutput
    End Function

    ''' <summary>
    ''' Downloads verification data and turns it into an image. The bytes are read as Windows-1252
    ''' text only to check the prefix, and data not starting with 'nv-' or 'ok-' returns Nothing.
    ''' For 'ok-', the first 19 bytes (the prefix and the 16-character ID) are stripped before
    ''' decoding; 'nv-' data is decoded as it is. Any failure returns Nothing.
    ''' </summary>
    Public Function DownloadVerificationImageSingleThread(ByVal strURL As String) As Image
        Try
            Dim mWc As New WebClient
            Dim bDataStream() As Byte = mWc.DownloadData(strURL)
            Dim strContents As String = System.Text.Encoding.GetEncoding(1252).GetString(bDataStream)
            Dim bolShow_Error_Message As Boolean
            If strContents.StartsWith("nv-") = True Then bolShow_Error_Message = True
            If bolShow_Error_Message = True Or strContents.StartsWith("ok-") = True Then
                Dim lstStream As List(Of Byte) = bDataStream.ToList()
                If GetCharacterIDFromString(strContents) = True Then
                    Dim intForLoop As Integer = 0
                    ' Each pass removes one byte, and the loop stops after the 19th pass, when
                    ' intForLoop reaches 19.
                    Do
                        lstStream.RemoveAt(0)
                        intForLoop += 1
                    Loop Until intForLoop > 18
                    bDataStream = lstStream.ToArray
                End If
            Else
                Return Nothing
            End If
            Dim tmppb As New PictureBox
            tmppb.Image = Nothing
            ' The PictureBox's Image property is passed ByRef, so VB copies the new value back
            ' into it when ByteToImage returns.
            general.ByteToImage(tmppb.Image, bDataStream)
            If IsNothing(tmppb.Image) = True Then Return Nothing
            Return tmppb.Image
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Copies the 16-character ID after an 'ok-' prefix into strCharacterID, and clears it
    ''' otherwise. Content shorter than 19 characters throws, and the caller's handler turns that
    ''' into Nothing.
    ''' </summary>
    Private Function GetCharacterIDFromString(ByRef strContent As String) As Boolean
        If strContent.StartsWith("ok-") = True Then
            strContent = strContent.Substring(0, 19)
            strCharacterID = ""
            strContent = strContent.Substring(3, strContent.Length - 3)
            strCharacterID = strContent.Substring(0, 16)
            strContent = strContent.Substring(16, strContent.Length - 16)
            Return True
        Else
            strCharacterID = ""
            Return False
        End If
    End Function

    ''' <summary>
    ''' Arrays with an upper bound of 0 or less (fewer than two bytes) give Nothing, as does any
    ''' decoding error. The stream stays open because Image.FromStream needs it for the image's
    ''' lifetime.
    ''' </summary>
    Public Sub ByteToImage(ByRef NewImage As Image, ByVal ByteArr As Byte())
        Try
            If ByteArr.GetUpperBound(0) > 0 Then
                Dim MStream As New IO.MemoryStream(ByteArr)
                NewImage = Image.FromStream(MStream)
            Else
                NewImage = Nothing
            End If
        Catch ex As Exception
            NewImage = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the Sub overload, this one also tries a one-byte array. NewMStream is cleared on
    ''' success, so Finally disposes the stream only when FromStream failed.
    ''' </summary>
    Public Function ByteToImage(ByRef ByteArr As Byte()) As Image
        Dim NewMStream As IO.MemoryStream = Nothing
        Try
            If IsNothing(ByteArr) = False Then
                NewMStream = New IO.MemoryStream(ByteArr)
                Dim NewImageFromStream As Image = Image.FromStream(NewMStream)
                ' The stream stays open for the life of the image, so it is not disposed here.
                NewMStream = Nothing
                Return NewImageFromStream
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        Finally
            If IsNothing(NewMStream) = False Then NewMStream.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Returns the first Length characters, or the whole string when it is shorter.
    ''' </summary>
    Public Function LeftString(ByVal Value As String, ByVal Length As Integer) As String
        If Value.Length >= Length Then
            LeftString = Value.Substring(0, Length)
        Else
            LeftString = Value
        End If
    End Function

    ''' <summary>
    ''' Returns the last Length characters, or the whole string when it is shorter.
    ''' </summary>
    Public Function RightString(ByVal Value As String, ByVal Length As Integer) As String
        If Value.Length >= Length Then
            RightString = Value.Substring(Value.Length - Length, Length)
        Else
            RightString = Value
        End If
    End Function

    ''' <summary>
    ''' Any failure, such as removing more characters than the string has, returns an empty string.
    ''' </summary>
    Public Function RemoveStringLast(ByVal strText As String, ByVal intNumToRemove As Integer) As String
        Try
            'returns to the calling procedure a string parameter passed in, minus the number of characters to remove from the 'right' or end of the string
            'intNumToRemove specifies how many characters to remove from the string
            'strText specifies the source string
            'call example print remove(helloworld!,3)
            'output is 'helloworld' minus the last 3 characters 'ld!'
            Return CStr(strText.Remove(strText.Length - intNumToRemove)) 'method in System.String type
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Drops the first intNumToRemove characters. An out-of-range count or a null string returns an
    ''' empty string.
    ''' </summary>
    Public Function RemoveStringFirst(ByVal strText As String, ByVal intNumToRemove As Integer) As String
        Try
            Return CStr(strText.Remove(0, CInt(intNumToRemove))) 'method in System.String type
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Shows the offline warning only when disconnected, and returns the connection state either
    ''' way.
    ''' </summary>
    Public Function Verify_Hikari_Online() As Boolean
        If HikariConnected = False Then MessageBox.Show("You must be connected to Hikari to use this feature.", "Hikari Anime Chat is offline", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Return HikariConnected
    End Function

    ''' <summary>
    ''' Sends a report with its subject in a request header, and returns True only when the reply
    ''' body starts with 'ok'. Cards send 'Card ID #42', profile descriptions send the nickname
    ''' alone, and images send 'number:nickname' such as '3:bob'. Being offline, an HTTP error or
    ''' any exception returns False.
    ''' </summary>
    Public Async Function ReportProblem(ByVal strCardID_Or_ProfileNickname As String, Optional bolCard As Boolean = False, Optional bolProfileDescription As Boolean = False, Optional strProfileImageNumber As String = "") As Task(Of Boolean)
        If Verify_Hikari_Online() = False Then Return False
        Dim ReportUri As New Uri(strASPUrl + "user.ashx?action=report-problem")
        Dim strReportSubject As String
        Dim strReportReadFromTask As String
        Try
            If bolCard = True Then
                strReportSubject = "Card ID #" & strCardID_Or_ProfileNickname
            ElseIf bolProfileDescription = True Then
                strReportSubject = strCardID_Or_ProfileNickname
            Else
                strReportSubject = String.Format("{0}:{1}", strProfileImageNumber, strCardID_Or_ProfileNickname)
            End If

            strReportReadFromTask = Await GetStringWithHeaderAsync(ReportUri, "ReportSubject", strReportSubject)
            Return strReportReadFromTask.StartsWith("ok")

        Catch ex As Exception
            Return False
        Finally
            ' Any subject left in the shared client's default headers is removed on every path, so
            ' the next request on the shared client does not carry a stale subject.
            ASPClient.DefaultRequestHeaders.Remove("ReportSubject")
        End Try
    End Function

    ''' <summary>
    ''' Asks the server to prepare a harmonization, and on an 'ok' reply sends the 'harmonizeme'
    ''' CTCP to the remote user. The two known error prefixes get their own notices. Any other reply
    ''' not starting with 'ok', or any exception, shows the generic connection notice.
    ''' </summary>
    Private Async Sub Harmonize(ByVal strRemoteNick As String)
        Dim HarmonizeUri As New Uri(strASPUrl + "user.ashx?action=points-harmonize-prepare")
        Dim strHarmonizePrepareResponse As String
        Dim strOut As String
        Try
            strHarmonizePrepareResponse = Await GetStringWithHeaderAsync(HarmonizeUri, "HarmonizeUser", strRemoteNick)

            strOut = strHarmonizePrepareResponse
            If strOut.StartsWith("error-user1") = True Then
                general.CreateChatBox(strActiveChannelOrPM_LCase, _
                                      "Harmonization: Your nick/password are incorrect OR profile does not exist.", general.TextType.Notice)
                Exit Sub
            ElseIf strOut.StartsWith("error-user2") = True Then
                general.CreateChatBox(strActiveChannelOrPM_LCase, _
                                      "Harmonization: Remote user: " & strRemoteNick & ", does not " & _
                                      "have a profile. Harmonization cannot continue with this user.", general.TextType.Notice)
                Exit Sub
            ElseIf strOut.StartsWith("ok") = False Then
                general.CreateChatBox(strActiveChannelOrPM_LCase, _
                                      "Harmonization: Server connection could not be initiated, please try again later", general.TextType.Notice)
                Exit Sub
            End If

            Await cmdSendCTCP(strRemoteNick, "harmonizeme", "")
            general.CreateChatBox(strActiveChannelOrPM_LCase, "Harmonize request sent to " & strRemoteNick & "...", general.TextType.Notice)
        Catch ex As Exception
            general.CreateChatBox(strActiveChannelOrPM_LCase, _
                                  "Harmonization: Server connection could not be initiated, please try again later", general.TextType.Notice)
        Finally
            ' Any copy of the header in the shared client's default headers is removed on every
            ' path to keep it off later requests.
            ASPClient.DefaultRequestHeaders.Remove("HarmonizeUser")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the body of a GET on the shared client, or an empty string on any failure, so
    ''' callers cannot tell an empty body from an error.
    ''' </summary>
    Public Async Function DownloadStringAsync(ByVal strURL As String) As Task(Of String)
        Dim iUri As System.Uri
        Dim tmpDownload As String
        iUri = New Uri(strURL)
        Try
            tmpDownload = Await ASPClient.GetStringAsync(iUri)
            Return tmpDownload
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Sends a GET with one header and returns the body, disposing the response once it is read.
    ''' Non-success statuses throw from SendWithHeadersAsync.
    ''' </summary>
    Friend Async Function GetStringWithHeaderAsync(ByVal RequestUri As Uri, ByVal strHeaderName As String, ByVal strHeaderValue As String) As Task(Of String)
        Using HeaderResponse As HttpResponseMessage = Await SendWithHeadersAsync(RequestUri, strHeaderName, strHeaderValue)
            Return Await HeaderResponse.Content.ReadAsStringAsync()
        End Using
    End Function

    ''' <summary>
    ''' Works like GetStringWithHeaderAsync but takes any number of name/value pairs and returns
    ''' bytes.
    ''' </summary>
    Friend Async Function GetBytesWithHeadersAsync(ByVal RequestUri As Uri, ByVal ParamArray strHeaders() As String) As Task(Of Byte())
        Using HeaderResponse As HttpResponseMessage = Await SendWithHeadersAsync(RequestUri, strHeaders)
            Return Await HeaderResponse.Content.ReadAsByteArrayAsync()
        End Using
    End Function

    ''' <summary>
    ''' Sends a GET with the headers (name, value, name, value, ...) set on this request only, so
    ''' overlapping requests on the shared ASPClient do not carry each other's values. A reply that
    ''' is not a success status throws, as GetStringAsync and GetByteArrayAsync do.
    ''' </summary>
    Private Async Function SendWithHeadersAsync(ByVal RequestUri As Uri, ByVal ParamArray strHeaders() As String) As Task(Of HttpResponseMessage)
        Using HeaderRequest As New HttpRequestMessage(HttpMethod.Get, RequestUri)
            ' The loop walks name/value pairs. With an odd count the last name has no value and is
            ' skipped, so three items add only the first pair.
            For intI As Integer = 0 To strHeaders.Length - 2 Step 2
                HeaderRequest.Headers.Add(strHeaders(intI), strHeaders(intI + 1))
            Next
            ' EnsureSuccessStatusCode returns the same response on success, so it can be returned
            ' directly.
            Return (Await ASPClient.SendAsync(HeaderRequest)).EnsureSuccessStatusCode()
        End Using
    End Function

    ''' <summary>
    ''' Handles a typed catch command. The text after the first six characters is trimmed and
    ''' compared case-insensitively, as '/catch' plus the ID, with the flower label's Tag. A catch
    ''' already in progress, no visible flower or a mismatch stops early. The busy flag is set just
    ''' before the request and cleared by FlowerCatchCheckResponse or the Catch block.
    ''' </summary>
    Public Async Sub FlowerCatch(ByVal strText As String)
        Dim FlowerCatchUri As System.Uri
        Dim strRandID As String
        Dim strFlowerCatchResponse As String
        If bolFlowerCatchBusy = True Then Exit Sub
        If mdifrm.Splitter_Flower_Area.Visible = False Then general.CreateChatBox(strActiveChannelOrPM_LCase, "There are no flowers around to be caught!", general.TextType.Notice) : Exit Sub
        strRandID = strText.Remove(0, 6)
        strRandID = strRandID.TrimEnd
        If String.Compare("/catch" & strRandID, mdifrm.lblFlowerCatch.Tag.ToString, True) <> 0 Then general.CreateChatBox(strActiveChannelOrPM_LCase, "Flower catch missed. Try again!", general.TextType.Notice) : Exit Sub
        Try
            FlowerCatchUri = New Uri(strASPUrl + "user.ashx?action=flower-catch")

            bolFlowerCatchBusy = True
            strFlowerCatchResponse = Await GetStringWithHeaderAsync(FlowerCatchUri, "Secret", strRandID)
            FlowerCatchCheckResponse(strFlowerCatchResponse)
        Catch ex As Exception
            ' FlowerCatchCheckResponse never ran on this path, so the busy flag is cleared here.
            bolFlowerCatchBusy = False
        Finally
            ' Clears any Secret left in the shared client's default headers; the request itself
            ' carried it only on its own message.
            ASPClient.DefaultRequestHeaders.Remove("Secret")
        End Try
    End Sub
End Module
