' Lets the user build a list of cards to sell, price each one in five point colours, and open or
' close a store in a chat channel. Each card's panel is cloned from the hidden TemplatePanel into
' FlowLayoutPanel1, with the card ID in the panel's Name ("Panel"+ID) and Tag; later code finds a
' panel by that name and its children by template-name prefixes. Starting a store sends the cards
' and prices as request headers to a web endpoint, writes the server-approved prices back into the
' controls, then sends a raw channel command. Stopping sends the matching command and unlocks the
' controls. The Market structure holds the channel and the active flag shared by start, stop and
' close, and lstSoldCardIDs collects the sold cards whose panels are removed when the store stops.
Option Explicit On

Imports System.Net.Http

Public Class marketfrm

    ''' <summary>
    ''' Filled only after a successful start in btnStartSelling_Click; StopStore does nothing unless
    ''' bolStoreIsActive is True and strChanName is not blank.
    ''' </summary>
    Public Market As ActiveMarket
    Structure ActiveMarket
        Dim strChanName As String
        Dim bolStoreIsActive As Boolean
    End Structure

    ''' <summary>
    ''' Runs after the form has closed: detaches the handlers attached in AddCardToSellingList and
    ''' clears the shared MarketSellFormOpen flag.
    ''' </summary>
    Private Sub marketfrm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        RemoveAllClickHandlers()
        MarketSellFormOpen = False
    End Sub

    Private Sub marketfrm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only a close started by the user stops the store. True suppresses the log lines and the
        ' re-enabling of buttons. Because StopStore is an Async Sub, the close goes on without
        ' waiting for its network calls.
        If e.CloseReason = CloseReason.UserClosing Then StopStore(True)
    End Sub

    Private Sub marketfrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MarketSellFormOpen = True
        ' Hides the horizontal scrollbar so the card panels scroll only vertically.
        FlowLayoutPanel1.HorizontalScroll.Visible = False
        ' The channel list is rebuilt from HikariClient.HikariClientChannels on each load.
        RefreshChannelsComboBox()
    End Sub

    ''' <summary>
    ''' Finds the card's panel and updates its status label and thumbnail. When sold, the label
    ''' reads "Sold to " plus the name and the thumbnail becomes a greyscale copy. When available
    ''' again, the colour thumbnail is restored from dictionary_Cards. A blank or non-numeric ID, or
    ''' a card with no panel, changes nothing.
    ''' </summary>
    Public Sub SellerMarkCard_AsSold_Or_AvailableAgain(ByVal strWhichCardID As String, ByVal strCustomerName As String, Optional ByVal bolCardAvailableForSell_Again As Boolean = False)
        If Not String.IsNullOrWhiteSpace(strWhichCardID) AndAlso IsNumeric(strWhichCardID) Then
            Dim cardholder As New CardDetailsHolder()
            ' With searchAllChildren False, Find looks only at the direct children of
            ' FlowLayoutPanel1, which are the card panels.
            Dim mainPanel As Panel = FlowLayoutPanel1.Controls.Find("Panel" + strWhichCardID, False).OfType(Of Panel)().FirstOrDefault()
            If Not IsNothing(mainPanel) Then
                For Each ctl As Control In mainPanel.Controls
                    If TypeOf ctl Is Label Then
                        If ctl.Name.StartsWith("TemplatelblStatus") Then
                            Dim lblControl As Label = CType(ctl, Label)
                            If bolCardAvailableForSell_Again Then
                                lblControl.Text = "Available for sale, again"
                            Else
                                lblControl.Text = "Sold to " + strCustomerName
                            End If
                        End If
                    Else
                        If TypeOf ctl Is PictureBox Then
                            If ctl.Name.StartsWith("TemplatepbThumbnail") Then
                                Dim pbControl As PictureBox = CType(ctl, PictureBox)
                                If bolCardAvailableForSell_Again Then
                                    ' If the card is no longer in dictionary_Cards, the greyed
                                    ' image stays in place.
                                    If dictionary_Cards.TryGetValue(strWhichCardID, cardholder) Then
                                        pbControl.Image = cardholder.imgThumbnail
                                    End If
                                Else
                                    'Make the image greyscale.
                                    If Not IsNothing(pbControl.Image) Then
                                        ' Skipped when the panel has no image, for example when
                                        ' the thumbnail download in AddCardToSellingList returned
                                        ' nothing.
                                        pbControl.Image = MakeGrayscale3(CType(pbControl.Image, Bitmap))
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each entry is prefixed with the short local time. The first entry gets no leading newline,
    ''' so the log never begins with a blank line. Any exception is swallowed, so logging cannot
    ''' throw into the caller.
    ''' </summary>
    Public Sub AppendStatus(ByVal strStatusText As String)
        Try
            'A shortcut is to just call appendtext (but then it won't do the new line part).
            If txtLog.Text.Length = 0 Then
                txtLog.AppendText(DateTime.Now.ToShortTimeString + " - " + strStatusText)
            Else
                ' The caret is moved to the end before appending so ScrollToCaret brings the
                ' newest line into view.
                txtLog.SelectionStart = txtLog.Text.Length
                txtLog.AppendText(ControlChars.NewLine + DateTime.Now.ToShortTimeString + " - " + strStatusText)
                txtLog.ScrollToCaret()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub RefreshChannelsComboBox()
        ComboBox1.Items.Clear()
        ' Shows each channel's strChannelName, not the dictionary key. btnStartSelling_Click later
        ' reads the chosen text from ComboBox1.Text.
        For Each kvp As KeyValuePair(Of String, HikariClient.IRCChannel) In HikariClient.HikariClientChannels
            ComboBox1.Items.Add(kvp.Value.strChannelName)
        Next
    End Sub

    ''' <summary>
    ''' The LinkLabel's Tag carries the card ID set in AddCardToSellingList. A blank, non-numeric or
    ''' uncached ID returns quietly; otherwise the card is opened with DisplayCard.
    ''' </summary>
    Private Sub ViewFullSizeClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Dim lnkControl As LinkLabel = CType(sender, LinkLabel)
        Dim CardHolder As New CardDetailsHolder
        Dim strCardID As String = lnkControl.Tag.ToString
        Try
            If String.IsNullOrWhiteSpace(strCardID) Then Return
            If Not IsNumeric(strCardID) Then Return
            If Not dictionary_Cards.TryGetValue(strCardID, CardHolder) Then Return
            DisplayCard(CardHolder, "")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Removes one card panel. The steps are: detach the link handler, take the panel out of
    ''' FlowLayoutPanel1, dispose greyed images of sold cards, queue the panel's disposal, and
    ''' detach this button's handler. RemoveCardPanels_ThatAreSold also calls it directly, with e as
    ''' Nothing.
    ''' </summary>
    Private Sub RemoveCardClicked(sender As Object, e As EventArgs)
        Dim btncontrol As Button = CType(sender, Button)
        Try
            Dim strCardID As String = btncontrol.Tag.ToString
            Dim mainPanel As Panel = CType(FlowLayoutPanel1.Controls.Find("Panel" + strCardID, False).FirstOrDefault(), Panel)
            If IsNothing(mainPanel) Then Return

            ' ToArray takes a snapshot of the link labels before any handlers are changed.
            Dim lnkControlList As LinkLabel() = mainPanel.Controls.OfType(Of LinkLabel)().ToArray()
            For i As Int16 = 0 To lnkControlList.Count - 1
                If lnkControlList(i).Name.StartsWith("TemplateViewFullSizeLink") Then
                    RemoveHandler lnkControlList(i).LinkClicked, AddressOf ViewFullSizeClicked
                End If
            Next
            ' RemoveByKey matches the Name set to "Panel"+ID when the panel was built.
            FlowLayoutPanel1.Controls.RemoveByKey("Panel" + strCardID)
            ' Only a sold card's panel holds its own greyed image; the colour thumbnail stays shared.
            For Each pbControl As PictureBox In mainPanel.Controls.OfType(Of PictureBox)()
                ' mainPanel still holds its children after removal, so its images can be reached
                ' here. Colour thumbnails of unsold cards are left alone because dictionary_Cards
                ' still uses them.
                If Not IsNothing(pbControl.Image) AndAlso lstSoldCardIDs.Contains(strCardID) Then
                    Dim imgOld As Image = pbControl.Image
                    pbControl.Image = Nothing
                    imgOld.Dispose()
                End If
            Next
            ' Disposed after the click that led here has finished.
            BeginInvoke(New MethodInvoker(AddressOf mainPanel.Dispose))

            RemoveHandler btncontrol.Click, AddressOf RemoveCardClicked
        Catch ex As Exception
        Finally
            ' The Finally block also runs on the early Return when no panel matches, so the count
            ' heading stays correct.
            UpdateDisplayTextAtTop()
        End Try
    End Sub

    ''' <summary>
    ''' Walks every card panel and detaches both handler kinds by template-name prefix. Controls are
    ''' neither removed nor disposed here.
    ''' </summary>
    Private Sub RemoveAllClickHandlers()
        Try
            For Each ctl As Control In FlowLayoutPanel1.Controls
                If TypeOf ctl Is Panel Then
                    Dim cardPanelControl As Panel = CType(ctl, Panel)
                    For Each innerCtl As Control In cardPanelControl.Controls
                        If TypeOf innerCtl Is Button Then
                            Dim btncontrol As Button = CType(innerCtl, Button)
                            If btncontrol.Name.StartsWith("TemplatebtnRemoveCard") Then
                                RemoveHandler btncontrol.Click, AddressOf RemoveCardClicked
                            End If
                        Else
                            If TypeOf innerCtl Is LinkLabel Then
                                Dim lnkControl As LinkLabel = CType(innerCtl, LinkLabel)
                                If lnkControl.Name.StartsWith("TemplateViewFullSizeLink") Then
                                    RemoveHandler lnkControl.LinkClicked, AddressOf ViewFullSizeClicked
                                End If
                            End If
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub UpdateDisplayTextAtTop()
        ' The label's Tag holds the base title. One card gives "(You have 1 card in the list)"; 0
        ' or 3 cards give the plural "cards".
        If FlowLayoutPanel1.Controls.Count = 1 Then
            lblTitleCardsYouWantToSell.Text = lblTitleCardsYouWantToSell.Tag.ToString + " (You have " + FlowLayoutPanel1.Controls.Count.ToString + " card in the list)"
        Else
            lblTitleCardsYouWantToSell.Text = lblTitleCardsYouWantToSell.Tag.ToString + " (You have " + FlowLayoutPanel1.Controls.Count.ToString + " cards in the list)"
        End If
    End Sub

    Private Sub btnStopSelling_Click(sender As Object, e As EventArgs) Handles btnStopSelling.Click
        ' Uses the default False, so StopStore logs its result and re-enables the start controls.
        StopStore()
    End Sub

    ''' <summary>
    ''' Nothing in this method turns the buttons back on; StopStore and btnStartSelling_Click set
    ''' them again.
    ''' </summary>
    Public Sub DisableStopStartButtons()
        btnStartSelling.Enabled = False
        btnStopSelling.Enabled = False
    End Sub

    ''' <summary>
    ''' Within this form the list is only read, in RemoveCardClicked and
    ''' RemoveCardPanels_ThatAreSold, and cleared.
    ''' </summary>
    Public lstSoldCardIDs As New List(Of String)

    ''' <summary>
    ''' For each sold ID, finds the panel's remove button and runs the same path as a user click.
    ''' That path detaches the handlers and disposes the greyed image. The list is cleared in
    ''' Finally, even if an exception stops the loop early.
    ''' </summary>
    Private Sub RemoveCardPanels_ThatAreSold()
        If lstSoldCardIDs.Count = 0 Then Return
        Try
            For Each strCardID As String In lstSoldCardIDs
                Dim mainPanel As Panel = FlowLayoutPanel1.Controls.Find("Panel" + strCardID, False).OfType(Of Panel)().FirstOrDefault()
                If Not IsNothing(mainPanel) Then
                    Dim btnControl As Button = mainPanel.Controls.OfType(Of Button)().Where(Function(v) v.Name.StartsWith("TemplatebtnRemoveCard")).FirstOrDefault()
                    ' RemoveCardClicked reads lstSoldCardIDs but never changes it, so the For Each
                    ' over the list keeps running.
                    If Not IsNothing(btnControl) Then RemoveCardClicked(btnControl, Nothing)
                End If
            Next
        Catch ex As Exception
        Finally
            lstSoldCardIDs.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Parses the server reply into an ID-to-prices dictionary, then copies the approved values
    ''' into each panel's five NumericUpDowns and logs every change. Example: with the reply
    ''' "12,3-0-5-0-1" and card 12's Red box at 4, Red becomes 3 and a line "...changed from 4 to
    ''' 3..." is logged; Green is already 0, so no line is logged for it.
    ''' </summary>
    Private Sub SetApprovedPrices_InNumericControls(ByVal strOneLine_ApprovedSellingCards As String)
        Dim templist As New List(Of String)
        Dim templist_Keys_And_Values As New Dictionary(Of String, String)
        Dim strRed_Green_Blue_Purple_Yellow As String = String.Empty
        Dim decVal, decApprovedVal As Decimal
        Dim strChangedFrom_ColorName As String = String.Empty
        Dim strChanged_ColorName As String = String.Empty
        Try
            'Format is CardID1,R-G-B-P-Y;CardID2,R-G-B-P-Y;CardID3,R-G-B-P-Y;CardID4,R-G-B-P-Y;CardID5,R-G-B-P-Y
            templist = strOneLine_ApprovedSellingCards.Split(";".ToCharArray, StringSplitOptions.RemoveEmptyEntries).ToList
            Dim strArr() As String
            For Each item As String In templist
                strArr = item.Split(",".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                ' A duplicate ID makes Add throw, and an entry without a comma makes strArr(1)
                ' throw. Either way control leaves through the empty Catch before any control is
                ' changed.
                templist_Keys_And_Values.Add(strArr(0), strArr(1))
            Next
            For Each cardControlPanel As Panel In FlowLayoutPanel1.Controls
                ' A panel whose ID is missing from the reply gets an error line, and its values
                ' are left as they were.
                If templist_Keys_And_Values.TryGetValue(cardControlPanel.Tag.ToString, strRed_Green_Blue_Purple_Yellow) Then
                    strArr = strRed_Green_Blue_Purple_Yellow.Split("-".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                    'There's 5 numeric controls in the panel. Go down the arry in the same order as they're created (array is red, green, blue, purple, yellow).
                    '5 NumericControls must be set. Red is 1st, green is 2nd, etc.
                    For Each cardNumericControl As NumericUpDown In cardControlPanel.Controls.OfType(Of NumericUpDown)
                        decVal = cardNumericControl.Value
                        If cardNumericControl.Name.StartsWith("TemplateNumericUpDownRed") Then
                            strChanged_ColorName = "Red"
                            ' -1 marks "no usable approved value"; only values above -1 are
                            ' compared or applied below.
                            If Not Decimal.TryParse(strArr(0), decApprovedVal) Then decApprovedVal = -1
                        ElseIf cardNumericControl.Name.StartsWith("TemplateNumericUpDownGreen") Then
                            strChanged_ColorName = "Green"
                            If Not Decimal.TryParse(strArr(1), decApprovedVal) Then decApprovedVal = -1
                        ElseIf cardNumericControl.Name.StartsWith("TemplateNumericUpDownBlue") Then
                            strChanged_ColorName = "Blue"
                            If Not Decimal.TryParse(strArr(2), decApprovedVal) Then decApprovedVal = -1
                        ElseIf cardNumericControl.Name.StartsWith("TemplateNumericUpDownPurple") Then
                            strChanged_ColorName = "Purple"
                            If Not Decimal.TryParse(strArr(3), decApprovedVal) Then decApprovedVal = -1
                        ElseIf cardNumericControl.Name.StartsWith("TemplateNumericUpDownYellow") Then
                            strChanged_ColorName = "Yellow"
                            If Not Decimal.TryParse(strArr(4), decApprovedVal) Then decApprovedVal = -1
                        End If

                        If decApprovedVal > -1 Then
                            If decVal <> decApprovedVal Then
                                strChangedFrom_ColorName = strChanged_ColorName
                            Else
                                strChangedFrom_ColorName = String.Empty
                            End If
                        Else
                            strChangedFrom_ColorName = String.Empty
                        End If
                        If strChangedFrom_ColorName <> String.Empty Then
                            AppendStatus("The " + strChangedFrom_ColorName + " point for card ID #" + cardControlPanel.Tag.ToString + " has been changed from " + decVal.ToString + " to " + decApprovedVal.ToString + ", to reflect a server-approved selling price.")
                        End If

                        ' Setting a Value above the control's Maximum (card cost + 15) throws
                        ' ArgumentOutOfRangeException. The outer Catch takes it, and the remaining
                        ' controls and panels are skipped.
                        If decApprovedVal > -1 Then cardNumericControl.Value = decApprovedVal
                    Next
                Else
                    AppendStatus("An error has occurred while trying to make card ID #" + cardControlPanel.Tag.ToString + " available for sale")
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Locks or unlocks every Button and NumericUpDown in the card panels, so prices cannot change
    ''' and cards cannot be removed while a store is open. Labels and links stay active.
    ''' </summary>
    Private Sub ModifyControls(ByVal bolEnable As Boolean)
        Try
            For Each ctl As Panel In FlowLayoutPanel1.Controls.OfType(Of Panel)()
                For Each innerctl As Control In ctl.Controls
                    If TypeOf innerctl Is Button Then
                        innerctl.Enabled = bolEnable
                    ElseIf TypeOf innerctl Is NumericUpDown Then
                        innerctl.Enabled = bolEnable
                    End If
                Next
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds one card's panel by cloning each template control with CreateNewControl and filling
    ''' it from dictionary_Cards. An ID not in the dictionary does nothing. When no thumbnail is
    ''' cached, one is downloaded first. Being Async Sub, the caller cannot await it, so the panel
    ''' appears only after the download finishes.
    ''' </summary>
    Public Async Sub AddCardToSellingList(ByVal strCardID As String)
        Dim cardholder As New CardDetailsHolder()
        If dictionary_Cards.TryGetValue(strCardID, cardholder) Then
            Dim PanelNewCard As New Panel()
            ' 15: each price box can be raised up to 15 points above the card's listed cost.
            Dim numMax As Int16 = 16 - 1
            If IsNothing(cardholder.imgThumbnail) Then
                Dim lstHolder As New List(Of SplitType)
                lstHolder = Await DownloadCardID_Thumbnails(strCardID)
                ' The download is used only if its first entry has a non-empty stream and its
                ' image number matches this card.
                If Not IsNothing(lstHolder) AndAlso Not IsNothing(lstHolder(0).FileStream) AndAlso lstHolder(0).FileStream.Length > 0 AndAlso lstHolder(0).strFileImageNumber = strCardID Then
                    'It's already resized in "DownloadCardID_Thumbnails".
                    cardholder.imgThumbnail = Image.FromStream(lstHolder(0).FileStream)
                    cardholder.LastViewedDate = DateTime.Now
                    ' Writing the holder back keeps the thumbnail cached for later uses, such as
                    ' the colour restore in SellerMarkCard_AsSold_Or_AvailableAgain.
                    dictionary_Cards(strCardID) = cardholder
                End If
            End If

            'Red-Green-Blue-Purple-Yellow.
            Dim arrPricesOfCard = cardholder.strCardCost.Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)
            ' strCardCost lists red, green, blue, purple and yellow separated by commas; the five
            ' NumericUpDown branches below index 0 to 4. For "3,0,5,0,1", Red starts at 3 with a
            ' maximum of 18.
            PanelNewCard.Name = "Panel" + strCardID
            PanelNewCard.Size = TemplatePanel.Size
            PanelNewCard.BorderStyle = TemplatePanel.BorderStyle
            PanelNewCard.BackColor = TemplatePanel.BackColor
            PanelNewCard.AutoScroll = TemplatePanel.AutoScroll
            ' The panel's Tag is read back as the card ID by SetApprovedPrices_InNumericControls
            ' and btnStartSelling_Click.
            PanelNewCard.Tag = strCardID
            For Each ctlControl As Control In TemplatePanel.Controls
                Dim ctlControl_To_Add As Control = Nothing
                Dim decPointValue As Decimal = 0
                Dim bolIsAddingRemoveButton As Boolean = False
                ctlControl_To_Add = CreateNewControl(ctlControl, bolIsAddingRemoveButton)
                If ctlControl.Name = "TemplatebtnRemoveCard" Then
                    ' The button and the link each carry the ID in their Tag, so one shared
                    ' handler serves every card.
                    ctlControl_To_Add.Tag = strCardID
                    AddHandler CType(ctlControl_To_Add, Button).Click, AddressOf RemoveCardClicked
                ElseIf ctlControl.Name = "TemplateViewFullSizeLink" Then
                    ctlControl_To_Add.Tag = strCardID
                    AddHandler CType(ctlControl_To_Add, LinkLabel).LinkClicked, AddressOf ViewFullSizeClicked
                ElseIf ctlControl.Name = "TemplatelblGeneralMarketValueActualText" Then
                    ctlControl_To_Add.Text = GetPointInitials(cardholder.strCardCost)
                ElseIf ctlControl.Name = "TemplatepbThumbnail" Then
                    CType(ctlControl_To_Add, PictureBox).BorderStyle = CType(ctlControl, PictureBox).BorderStyle
                    If Not IsNothing(cardholder.imgThumbnail) Then
                        CType(ctlControl_To_Add, PictureBox).Image = cardholder.imgThumbnail
                    Else
                        CType(ctlControl_To_Add, PictureBox).Image = Nothing
                    End If
                Else
                    If ctlControl.Name = "TemplateCardIDActualText" Then
                        ctlControl_To_Add.Text = strCardID
                    ElseIf ctlControl.Name = "TemplatelblBrandActualText" Then
                        ctlControl_To_Add.Text = cardholder.strCardBrand
                    ElseIf ctlControl.Name = "TemplatelblGeneralMarketValueActualText" Then
                        ctlControl_To_Add.Text = GetPointInitials(cardholder.strCardCost)
                    ElseIf ctlControl.Name = "TemplatelblCategoryActualText" Then
                        ctlControl_To_Add.Text = cardholder.strCardCategory
                    ElseIf ctlControl.Name = "TemplatelblNameActualText" Then
                        ctlControl_To_Add.Text = cardholder.strCardName
                    ElseIf ctlControl.Name = "TemplateNumericUpDownRed" Then
                        ' decPointValue is reset to 0 on each pass, so a price that fails to parse
                        ' starts at 0 with a maximum of 15.
                        Decimal.TryParse(arrPricesOfCard(0), decPointValue)
                        CType(ctlControl_To_Add, NumericUpDown).Value = decPointValue
                        CType(ctlControl_To_Add, NumericUpDown).Maximum = decPointValue + numMax
                    ElseIf ctlControl.Name = "TemplateNumericUpDownGreen" Then
                        Decimal.TryParse(arrPricesOfCard(1), decPointValue)
                        CType(ctlControl_To_Add, NumericUpDown).Value = decPointValue
                        CType(ctlControl_To_Add, NumericUpDown).Maximum = decPointValue + numMax
                    ElseIf ctlControl.Name = "TemplateNumericUpDownBlue" Then
                        Decimal.TryParse(arrPricesOfCard(2), decPointValue)
                        CType(ctlControl_To_Add, NumericUpDown).Value = decPointValue
                        CType(ctlControl_To_Add, NumericUpDown).Maximum = decPointValue + numMax
                    ElseIf ctlControl.Name = "TemplateNumericUpDownPurple" Then
                        Decimal.TryParse(arrPricesOfCard(3), decPointValue)
                        CType(ctlControl_To_Add, NumericUpDown).Value = decPointValue
                        CType(ctlControl_To_Add, NumericUpDown).Maximum = decPointValue + numMax
                    ElseIf ctlControl.Name = "TemplateNumericUpDownYellow" Then
                        Decimal.TryParse(arrPricesOfCard(4), decPointValue)
                        CType(ctlControl_To_Add, NumericUpDown).Value = decPointValue
                        CType(ctlControl_To_Add, NumericUpDown).Maximum = decPointValue + numMax
                    End If
                End If
                PanelNewCard.Controls.Add(ctlControl_To_Add)
            Next

            ' The panel is added only once it is complete, and the count heading is refreshed.
            FlowLayoutPanel1.Controls.Add(PanelNewCard)
            UpdateDisplayTextAtTop()
        End If
    End Sub

    ''' <summary>
    ''' Closes the store only when Market says one is active. Sold panels are removed first, then
    ''' the channel window is looked up and the SECONDPART command is sent. Only when that send
    ''' succeeds is the store marked inactive, the user's market panel removed, the controls
    ''' unlocked, the timers reset and StopMarketStore awaited. If the window is not found or the
    ''' send fails, the store stays active and the stop button is re-enabled for another try.
    ''' </summary>
    Public Async Sub StopStore(Optional ByVal bolWindowClosing As Boolean = False)
        btnStopSelling.Enabled = False
        If Market.bolStoreIsActive AndAlso Not String.IsNullOrWhiteSpace(Market.strChanName) Then
            Dim chanWindow As chatfrm = Nothing
            Try
                RemoveCardPanels_ThatAreSold()
                chanWindow = CType(FindChatWindow(Market.strChanName), chatfrm)
                If Not IsNothing(chanWindow) Then
                    If Await HikariClient.SendRawText("SECONDPART " + Market.strChanName) Then
                        Market.bolStoreIsActive = False
                        chanWindow.MarketPanelRemove(HikariClient.Nickname)
                        ModifyControls(True)
                        ' btnStartSelling_Click refuses to start while this is above -1, so 0
                        ' holds off a new store for now.
                        CreateStoreDelay_timer = 0
                        StorePing_timer = -1
                        If Await StopMarketStore() Then
                            If Not bolWindowClosing Then AppendStatus("Store stopped successfully")
                        Else
                            If Not bolWindowClosing Then AppendStatus("Store stopped")
                        End If
                        If Not bolWindowClosing Then
                            btnStartSelling.Enabled = True
                            GroupBox_ChannelToSellIn.Enabled = True
                            GroupBox_StoreDescription.Enabled = True
                        End If
                    End If
                End If
            Catch ex As Exception
            Finally
                ' The header is removed from the shared ASPClient whatever the outcome, so it
                ' cannot ride along on later requests.
                ASPClient.DefaultRequestHeaders.Remove("StopStore")
                ' After a successful stop the start button is enabled, so stop turns off;
                ' otherwise stop stays usable.
                If Not bolWindowClosing Then btnStopSelling.Enabled = Not btnStartSelling.Enabled 'In case it fails, it'll allow the user to try again.
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Guards are checked first, then each panel's prices are collected and sent as headers to the
    ''' create-store endpoint. On an "ok" reply the approved prices are applied and SECONDJOIN is
    ''' sent. Only when that succeeds does the Finally block lock the controls and record Market.
    ''' </summary>
    Private Async Sub btnStartSelling_Click(sender As Object, e As EventArgs) Handles btnStartSelling.Click
        Dim strActionResponse As String
        Dim strCustomDescription As String = String.Empty
        Dim strChannelToSellIn As String = String.Empty
        Dim bolEnableStoreTimer As Boolean = False
        Dim strCardsToSell As String = String.Empty 'CardID;R-G-B-P-Y,CardID;R-G-B-P-Y.
        Dim strSecondPart As String = String.Empty 'CardCount-CardID1,CardID2,CardID3, etc.
        Try
            ' -1 means no delay is pending; StopStore and a successful start both set it to 0.
            If CreateStoreDelay_timer > -1 Then
                AppendStatus("Please wait a short while before making another store")
                Return
            End If

            ' Disabled early against double clicks. Each early Return leaves bolEnableStoreTimer
            ' False, so Finally turns the button back on.
            btnStartSelling.Enabled = False
            If Not bolUserIsInAChannel Then
                AppendStatus("You must be in a channel to sell cards.")
                Return
            ElseIf FlowLayoutPanel1.Controls.Count = 0 Then
                AppendStatus("No cards to sell! Add cards to the list.")
                Return
            ElseIf FlowLayoutPanel1.Controls.Count > 5 Then
                AppendStatus("The maximum cards for sell cannot exceed 5 per store.")
                Return
            End If

            strChannelToSellIn = ComboBox1.Text
            If String.IsNullOrWhiteSpace(strChannelToSellIn) Then
                AppendStatus("Please choose a channel to sell in.")
                Return
            End If

            ' The description goes out as a header only when it has 1 to 99 characters; longer
            ' text is left out without a message.
            If txtStoreDescription.Text.Length > 0 Then strCustomDescription = txtStoreDescription.Text Else strCustomDescription = String.Empty

            Dim lstCards As New List(Of String)
            Dim lstCardsAndPoints As New List(Of String)
            ' One PointsHolder is reused for all panels; each field is overwritten by the matching
            ' control of the current panel.
            Dim pricing As New general_2.PointsHolder()
            For Each CardControlPanel As Panel In FlowLayoutPanel1.Controls.OfType(Of Panel)()
                For Each CardPoint As NumericUpDown In CardControlPanel.Controls.OfType(Of NumericUpDown)()
                    If CardPoint.Name.StartsWith("TemplateNumericUpDownRed") Then
                        pricing.intRed = Convert.ToInt32(CardPoint.Value)
                    ElseIf CardPoint.Name.StartsWith("TemplateNumericUpDownGreen") Then
                        pricing.intGreen = Convert.ToInt32(CardPoint.Value)
                    ElseIf CardPoint.Name.StartsWith("TemplateNumericUpDownBlue") Then
                        pricing.intBlue = Convert.ToInt32(CardPoint.Value)
                    ElseIf CardPoint.Name.StartsWith("TemplateNumericUpDownPurple") Then
                        pricing.intPurple = Convert.ToInt32(CardPoint.Value)
                    ElseIf CardPoint.Name.StartsWith("TemplateNumericUpDownYellow") Then
                        pricing.intYellow = Convert.ToInt32(CardPoint.Value)
                    End If
                Next
                ' Each entry is "ID;R-G-B-P-Y", e.g. "12;3-0-5-0-1", and entries are joined with
                ' commas. The server reply read by SetApprovedPrices_InNumericControls uses the
                ' separators the other way round: a comma after the ID and ';' between cards.
                Dim strCardAndItsPoints As String = CardControlPanel.Tag.ToString + ";" + String.Join("-", pricing.intRed.ToString, pricing.intGreen.ToString, pricing.intBlue.ToString, pricing.intPurple.ToString, pricing.intYellow.ToString)
                lstCardsAndPoints.Add(strCardAndItsPoints)
                lstCards.Add(CardControlPanel.Tag.ToString())
            Next

            strCardsToSell = String.Join(",", lstCardsAndPoints)

            Dim uriLink As New Uri("https://chat.example/app4/user.ashx?action=create-store")
            'Added to the headers to avoid the "413 Request entity too large" error.
            ASPClient.DefaultRequestHeaders.Add("CardsToSell", strCardsToSell)
            If Not String.IsNullOrWhiteSpace(strCustomDescription) AndAlso strCustomDescription.Length <= 99 Then ASPClient.DefaultRequestHeaders.Add("WelcomeMessage", strCustomDescription)

            AppendStatus("Creating a new store...")
            ' GetStringAsync throws on a non-success status, which the Catch logs as "Error: "
            ' plus the message.
            strActionResponse = Await ASPClient.GetStringAsync(uriLink)
            If Not strActionResponse.StartsWith("ok") Then
                AppendStatus("Could not setup your store. Try again later.")
            Else
                ' Drops "ok" and the character after it, so "ok 12,3-0-5-0-1" becomes
                ' "12,3-0-5-0-1".
                strActionResponse = strActionResponse.Remove(0, 3).Trim
                SetApprovedPrices_InNumericControls(strActionResponse)
                ' Two cards, 12 and 40, give "2-12,40".
                strSecondPart = lstCards.Count.ToString + "-" + String.Join(",", lstCards)
                If Await HikariClient.SendRawText("SECONDJOIN " + strChannelToSellIn + " " + strSecondPart) Then
                    AppendStatus("Store created successfully in " + strChannelToSellIn)
                    StorePing_timer = 0
                    bolEnableStoreTimer = True
                End If
            End If
        Catch ex As Exception
            AppendStatus("Error: " + ex.Message)
        Finally
            ' Both headers are removed whatever the outcome because ASPClient is shared. Removing
            ' a header that was never added does no harm.
            ASPClient.DefaultRequestHeaders.Remove("CardsToSell")
            ASPClient.DefaultRequestHeaders.Remove("WelcomeMessage")
            ' Set only after SECONDJOIN succeeds. Recording Market lets StopStore and the closing
            ' handler find the channel, and OnSecondListJoined is raised locally with the same
            ' list that was sent.
            If bolEnableStoreTimer Then
                btnStopSelling.Enabled = True
                GroupBox_ChannelToSellIn.Enabled = False
                GroupBox_StoreDescription.Enabled = False
                ModifyControls(False)
                CreateStoreDelay_timer = 0

                Market.strChanName = strChannelToSellIn
                Market.bolStoreIsActive = True

                Hikari.Events.OnSecondListJoined(HikariClient.Nickname, strChannelToSellIn, strSecondPart)
            Else
                btnStartSelling.Enabled = True
                ' On any failure the start button is restored and focus moves to the log, where
                ' the reason was written.
                If txtLog.CanFocus Then txtLog.Focus()
            End If
        End Try
    End Sub
End Class
