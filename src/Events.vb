' Handles incoming chat events: store announcements become clickable links in the matching channel
' window, and CTCP commands are routed by name to chat messages, harmonization handling or
' market-sale bookkeeping. A "cookie" CTCP starts login: APPSTART turns the received challenge
' into an MD5 answer and only then sends PASS, USER and NICK. The methods share module-level state
' such as MarketSellForm, the harmonization settings and the active-window target.
Imports System.Text
Imports System.Security.Cryptography

Partial Module Events

  ''' <summary>
  ''' The sell form's channel list is refreshed before the raw SECONDLIST line goes out; as an Async
  ''' Sub, callers cannot await the send.
  ''' </summary>
  Public Async Sub SendSecondList(ByVal strList As String)
    If MarketSellFormOpen Then MarketSellForm.RefreshChannelsComboBox()
    Await SendRawText("SECONDLIST " & strList)
  End Sub

  ''' <summary>
  ''' A user opened a card store in a channel (SECONDJOIN, or our own store once it is created):
  ''' the channel window lists a link to it. strStoreData is "count-id,id,...".
  ''' </summary>
  Public Sub OnSecondListJoined(ByVal strNick As String, ByVal strChannel As String, ByVal strStoreData As String)
    ' Leaves without effect when the nick or channel is blank or no chat window exists for the
    ' channel.
    If String.IsNullOrWhiteSpace(strNick) Or String.IsNullOrWhiteSpace(strChannel) Then Exit Sub
    Dim frm As chatfrm = DirectCast(FindChatWindow(strChannel), chatfrm)
    If IsNothing(frm) Then Exit Sub
    ' The lowercase nick keys both the dictionary entry and the link name, so case variants of one
    ' nick update a single link.
    Dim strNickLower As String = strNick.ToLower
    If IsNothing(strStoreData) Then strStoreData = String.Empty
    ' The card count is the part before the first "-", e.g. "2-12,40" gives "2".
    Dim strCount As String = strStoreData
    ' With no "-" the whole string counts, so "5" shows "5" and empty data shows "nick ()".
    If strCount.Contains("-") Then strCount = strCount.Substring(0, strCount.IndexOf("-"))

    frm.dictionary_NewSecondList(strNickLower) = strStoreData

    Dim lnkStore As LinkLabel = Nothing
    ' Only direct children of the panel are searched, and an existing link is reused, so a
    ' repeated announcement updates the text instead of adding a second link.
    Dim ctrlFound() As Control = frm.StoresLayoutPanel.Controls.Find("Store_" & strNickLower, False)
    If ctrlFound.Length > 0 Then
      lnkStore = DirectCast(ctrlFound(0), LinkLabel)
    Else
      lnkStore = New LinkLabel
      lnkStore.Name = "Store_" & strNickLower
      lnkStore.AutoSize = True
      ' The click handler is attached only when the link is first created, so reuse never stacks
      ' handlers.
      AddHandler lnkStore.Click, AddressOf frm.btnFindAllFellowCardOwners_Click
      frm.StoresLayoutPanel.Controls.Add(lnkStore)
    End If
    ' Tag keeps the nick in its received case, while the control name uses lowercase.
    lnkStore.Tag = strNick
    lnkStore.Text = strNick & " (" & strCount & ")"
    lnkStore.Enabled = True
    ' Recounted after any add so the seller count label matches the panel.
    UpdateStoreListCount(frm.StoresLayoutPanel, frm.lblCardSellerCount)
  End Sub

  ''' <summary>
  ''' Decodes the hex challenge to a number, then multiplies, divides, adds and subtracts four
  ''' numeric constants that are decrypted with OnlinePasswordKey. The first six characters of the
  ''' result are hashed together with the nickname.
  ''' </summary>
  Public Async Sub APPSTART(ByVal strValue As String)
    If String.IsNullOrWhiteSpace(strValue) Then Exit Sub
    strValue = CStr(HexIntegerToString(strValue))
    If String.IsNullOrWhiteSpace(strValue) Then Exit Sub
    Dim encoder As New UTF8Encoding()
    Dim md5Hasher As New MD5CryptoServiceProvider()
    Dim strKey1 As String = "515367514D6B31504836495861736D4E46532B3667673D3D"
    ' Double.Parse and ToString follow the current culture.
    Dim dblDecoy As Double = Double.Parse(strValue)
    Dim dblValue As Double = Double.Parse(strValue)
    dblDecoy /= 2.0
    dblDecoy -= 23
    DecryptText(strKey1, strKey1, HikariEncryptionKey.OnlinePasswordKey)
    Dim dblPart As Double = Double.Parse(strKey1)
    dblValue *= dblPart
    dblDecoy /= 2.0
    Dim strKey2 As String = "3170376B524A43714D46554A306170334D63565133513D3D"
    DecryptText(strKey2, strKey2, HikariEncryptionKey.OnlinePasswordKey)
    dblPart = Double.Parse(strKey2)
    dblValue /= dblPart
    dblDecoy *= 829
    dblDecoy /= 1.4
    Dim strKey3 As String = "374B514538375A79666E7335366237383561774377413D3D"
    Dim strAppStartList As String = "APPSTART 2247890"
    Dim strChangesList_APPSTART As String = "APPSTART " & CStr(dblDecoy)
    DecryptText(strKey3, strKey3, HikariEncryptionKey.OnlinePasswordKey)
    dblPart = Double.Parse(strKey3)
    dblValue += dblPart
    Dim strKey4 As String = "726434365935524F6567734D64372F44582F525638413D3D"
    strAppStartList = "APPSTART " & CStr(GenerateRandomNumber(5, 5827))
    strChangesList_APPSTART = "APPSTART " & CStr(dblDecoy)
    DecryptText(strKey4, strKey4, HikariEncryptionKey.OnlinePasswordKey)
    dblPart = Double.Parse(strKey4)
    dblValue -= dblPart
    Dim strNumber As String = dblValue.ToString.Substring(0, 6)
    ' A comma decimal separator becomes a dot, so machines with different locales hash the same
    ' text.
    strNumber = strNumber.Replace(",", ".")
    ' The nickname is followed by its own last character: for "Ann" the text is the number, then
    ' "Ann", then "n".
    Dim strToHash As String = strNumber & Nickname & Nickname.Substring(Nickname.Length - 1, 1)
    Dim bytHash As Byte() = md5Hasher.ComputeHash(encoder.GetBytes(strToHash))
    ' Convert to text
    Dim strHash As String = BitConverter.ToString(bytHash).Replace("-", "")
    ' The hash answer is sent before the registration lines, and PASS, USER and NICK are awaited
    ' in that order.
    Await SendRawText("APPSTART " & strHash)
    Await SendStream("PASS :" & NickPassword)
    Await SendStream("USER Hikari 0 * :Hikari Client")
    Await SendStream("NICK " & Nickname)
    strAppStartList = "APPSTART " & CStr(GenerateRandomNumber(5723, 85734))
    strChangesList_APPSTART = "APPSTART " & CStr(dblDecoy)
  End Sub

  Public Async Sub HandleCtcpCommand(ByVal strCommand As String, ByVal strNick As String, ByVal strMessage As String)
    Dim strCommandLower As String = strCommand.ToLower
    ' "cookie" is handled before the nick check, so it works even when no sender nick is given.
    If strCommandLower = "cookie" Then
      'if we receive this code, it's time to get our appstart command.
      'This command is used for syncronization of the client to the set.
      APPSTART(strMessage)
      Exit Sub
    End If

    If String.IsNullOrWhiteSpace(strNick) Then Exit Sub
    Dim strTarget As String = strActiveChannelOrPM_LCase
    Dim msgType As TextType = TextType.Notice
    Dim strNickLower As String = strNick.ToLower

    If strCommandLower = "harmonizenomatch" Then
      CreateChatBox(strTarget, strMessage, msgType)
      Exit Sub
    End If
    If strCommandLower = "harmonize" Then
      CreateChatBox(strTarget, strMessage, msgType)
      Exit Sub
    End If
    ' Only a colour match also refreshes the points display.
    If strCommandLower = "harmonizecolormatch" Then
      CreateChatBox(strTarget, strMessage, msgType)
      GetPoints(False)
      Exit Sub
    End If
    If strCommandLower = "harmonizetotalmatch" Then
      CreateChatBox(strTarget, strMessage, msgType)
      Exit Sub
    End If
    If strCommandLower = "harmonizepermission" Then
      CreateChatBox(strTarget, strMessage, msgType)
      Exit Sub
    End If
    ' Incoming requests are dropped if harmonization is disabled, if a non-empty VIP list lacks
    ' the sender (an empty list admits everyone), or if the sender is ignored for harmonization.
    If strCommandLower = "harmonizeme" Then
      If bolDisableHarmonization Then Exit Sub
      If VIP_HarmonizationList_Enabled Then
        If lstVIPFriends.Count > 0 And Not lstVIPFriends.Contains(strNickLower) Then
          Exit Sub
        End If
      End If
      If IsUserIgnored(strNickLower, IgnoreType.Harmonization) Then Exit Sub
      PointHarmonizationRequest(strNickLower)
      Exit Sub
    End If

    ' Sales are recorded only while the sell form is open: the card ID is added to the sold list,
    ' marked as sold, and related forms and points are refreshed.
    If strCommandLower = "cardpurchased" Then
      If Not MarketSellFormOpen Then Exit Sub
      MarketSellForm.AppendStatus(strNick & " purchased card #" & strMessage)
      GetPoints(True)
      MarketSellForm.lstSoldCardIDs.Add(strMessage)
      MarketSellForm.SellerMarkCard_AsSold_Or_AvailableAgain(strMessage, strNick, False)
      UpdateCardRelatedForms(False, True, strMessage)
      ' The form and store state are checked again before the sale is announced.
      If Not MarketSellFormOpen Then Exit Sub
      If Not MarketSellForm.Market.bolStoreIsActive Then Exit Sub
      ' The ID is appended directly after "sold", so card 12 gives "sold12" in the notice to the
      ' store channel.
      Await SendRawText("NOTICE " & MarketSellForm.Market.strChanName & " sold" & strMessage)
    End If
  End Sub

End Module
