' Shows the cards one seller offers and lets the user buy them. AddCardToList builds a panel per
' card by cloning TemplatePanel's controls and filling them from dictionary_CardsForSale, and each
' panel's buy button and full-size link carry the card ID in their Tag. BuyCardClicked sends the
' purchase through the shared ASPClient, passing card and seller in temporary default headers, and
' ExtractPurchaseData splits a successful reply into text details and two images. Status labels
' change through AlterStatusTextForCard or MarkCardAsSold, where lstSoldCards, AllOwnedCards and
' lstClientBoughtCardIDs decide which text a card shows. One purchase runs at a time, and a close
' by the user waits until it ends.
Imports System.Net.Http
Imports System.IO

Public Class buyfrm
    'windows for the "BUY CARD"  option

    Public strSellerNickname As String
    ''' <summary>
    ''' Only checked for being blank: when it holds text, a successful purchase is announced to the
    ''' seller by CTCP.
    ''' </summary>
    Public strChannelOriginLCase As String
    ''' <summary>
    ''' True from the start of a purchase in BuyCardClicked until its Finally block; it blocks a
    ''' second purchase and makes FormClosing defer a user close.
    ''' </summary>
    Private bolPurchaseHappening As Boolean
    ''' <summary>
    ''' Set when the user tries to close during a purchase; the Finally block of BuyCardClicked then
    ''' closes the form.
    ''' </summary>
    Private bolCloseAfterPurchase As Boolean

    Private Sub buyfrm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only user-initiated closes are deferred; closes for any other reason go ahead even in
        ' the middle of a purchase.
        If e.CloseReason = CloseReason.UserClosing Then
            If bolPurchaseHappening Then
                bolCloseAfterPurchase = True
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Card IDs bought through this form; MarkCardAsSold skips their status label so "Purchased
    ''' successfully" is not replaced by a sold message.
    ''' </summary>
    Public lstClientBoughtCardIDs As New List(Of String)

    ''' <summary>
    ''' Cards on offer, keyed by card ID; AddCardToList and ViewFullSizeClicked ignore IDs that have
    ''' no entry here.
    ''' </summary>
    Public dictionary_CardsForSale As New Dictionary(Of String, CardDetailsHolder)

    ''' <summary>
    ''' Needs a non-blank numeric ID with an entry in dictionary_CardsForSale, otherwise nothing is
    ''' added. Owned and sold state are read once here, so later changes reach the panel only
    ''' through AlterStatusTextForCard or MarkCardAsSold.
    ''' </summary>
    Public Sub AddCardToList(ByVal strCardID As String)
        If Not String.IsNullOrWhiteSpace(strCardID) AndAlso IsNumeric(strCardID) Then
            Dim CardInfo As CardDetailsHolder = Nothing
            If dictionary_CardsForSale.TryGetValue(strCardID, CardInfo) Then
                Try
                    'establish the "i already own it" bool
                    Dim bolIAlreadyOwnThisCard As Boolean
                    bolIAlreadyOwnThisCard = AllOwnedCards.Contains(strCardID)

                    Dim bolThisCardIsSold As Boolean
                    bolThisCardIsSold = lstSoldCards.Contains(strCardID)

                    ' The new panel copies TemplatePanel's look; its Tag holds the card ID that
                    ' AlterStatusTextForCard compares against.
                    Dim p As New Panel
                    p.Size = Me.TemplatePanel.Size
                    p.BorderStyle = Me.TemplatePanel.BorderStyle
                    p.BackColor = Me.TemplatePanel.BackColor
                    p.AutoScroll = Me.TemplatePanel.AutoScroll
                    If (String.Compare("na", strCardID, True) = 0) Then
                        p.Name = "NA" & strCardID
                    Else
                        p.Name = "Panel" & strCardID
                        p.Tag = strCardID
                    End If

                    ' Each template control is cloned via CreateNewControl and filled by matching
                    ' the template's name; controls with no matching branch are added as cloned.
                    For Each t As Control In Me.TemplatePanel.Controls
                        Dim c As Control = Nothing
                        Dim bWillBeVisible As Boolean = False
                        c = CreateNewControl(t, bWillBeVisible)
                        If t.Name = "TemplatelblNameActualText" Then
                            c.Text = CardInfo.strCardName
                        ElseIf t.Name = "TemplatelblCategoryActualText" Then
                            c.Text = CardInfo.strCardCategory
                        ElseIf t.Name = "TemplateCardIDActualText" Then
                            c.Text = CardInfo.strCardID
                        ElseIf t.Name = "TemplatelblBrandActualText" Then
                            c.Text = CardInfo.strCardBrand
                        ElseIf t.Name = "TemplatelblPriceOfCardActualText" Then
                            c.Text = GetPointInitials(CardInfo.strCardCost)
                        ElseIf t.Name = "TemplatepbThumbnail" Then
                            If Not IsNothing(CardInfo.imgThumbnail) Then
                                CType(c, PictureBox).Image = CardInfo.imgThumbnail
                            Else
                                CType(c, PictureBox).Image = Nothing
                            End If
                        ElseIf t.Name = "TemplateViewFullSizeLink" Then
                            ' The link gets the panel's Tag, so ViewFullSizeClicked learns the
                            ' card ID from the sender.
                            c.Tag = p.Tag
                            AddHandler CType(c, LinkLabel).LinkClicked, AddressOf ViewFullSizeClicked
                        ElseIf t.Name = "TemplatelblStatus" Then
                            Dim str As String
                            ' Sold and owned together get their own text; with neither, the
                            ' template label's default text is kept.
                            If (bolThisCardIsSold And bolIAlreadyOwnThisCard) Then
                                str = "This card is sold (but you own it any way)"
                            ElseIf bolThisCardIsSold Then
                                str = "This card is sold"
                            ElseIf bolIAlreadyOwnThisCard Then
                                str = "You already own this card"
                            Else
                                str = CType(t, Label).Text
                            End If
                            CType(c, Label).Text = str
                        ElseIf t.Name = "TemplatebtnBuyCard" Then
                            ' The handler is attached even when the button starts disabled; the
                            ' card ID in Tag tells BuyCardClicked which card to buy.
                            If (bolThisCardIsSold Or bolIAlreadyOwnThisCard) Then CType(c, Button).Enabled = False
                            AddHandler CType(c, Button).Click, AddressOf BuyCardClicked

                            c.Tag = strCardID.ToString
                        End If
                        p.Controls.Add(c)
                    Next

                    ' The panel is added only after all its controls are built, so an exception
                    ' earlier leaves no partial panel in the list.
                    Me.FlowLayoutPanel1.Controls.Add(p)
                Catch ex As Exception

                End Try

            End If
        End If
    End Sub

    ''' <summary>
    ''' Changes the status label of every panel whose Tag equals strCard ignoring case; the label is
    ''' found by name prefix, and only the first match in each panel changes.
    ''' </summary>
    Private Sub AlterStatusTextForCard(ByVal strCard As String, ByVal strText As String)
        For Each py As Panel In Me.FlowLayoutPanel1.Controls.OfType(Of Panel)
            If String.Compare(strCard, py.Tag.ToString, True) = 0 Then
                For Each lbl As Label In py.Controls.OfType(Of Label)
                    If lbl.Name.StartsWith("TemplatelblStatus") Then
                        lbl.Text = strText
                        Exit For
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Parses a reply shaped as "ok-", the text length, "-", then the text, followed by thumbnail
    ''' bytes and then full-size bytes. The text reads
    ''' thumbnailLength-fullSizeLength-level;points;marketPrice. Any failure returns Nothing, which
    ''' for this structure yields a value with every field empty, so callers test FullSizeImage.
    ''' </summary>
    Private Function ExtractPurchaseData(ByVal ServerReply() As Byte) As ExtractedData
        Dim ReturnValue As ExtractedData
        Try
            Dim strText1 As String = BytesToString(ServerReply)
            If String.IsNullOrWhiteSpace(strText1) Then
                Return Nothing
            End If
            If Not strText1.StartsWith("ok-") Then
                Return Nothing
            End If
            strText1 = strText1.Remove(0, 3)
            ' Int16 caps the text length at 32767; a larger or non-numeric length fails TryParse
            ' and returns Nothing.
            Dim intFirstDash As Int16 = strText1.IndexOf("-")
            If intFirstDash = -1 Then
                Return Nothing
            End If
            Dim intTextLength As Int16
            If Not Int16.TryParse(strText1.Substring(0, intFirstDash), intTextLength) Then
                Return Nothing
            End If
            strText1 = strText1.Remove(0, intFirstDash + 1)

            Dim strOtherDetails As String = strText1.Substring(0, intTextLength)

            'clear text part away
            Dim lstServerReply As List(Of Byte) = ServerReply.ToList
            ' Header and text are dropped from the bytes by count: 3 for "ok-", 1 for the dash and
            ' 2 for the length digits, so the count lines up only when the length is written with
            ' two digits. E.g. "ok-18-" plus 18 characters removes 24 bytes, leaving the image
            ' bytes at index 0.
            lstServerReply.RemoveRange(0, intTextLength + 6)
            ServerReply = lstServerReply.ToArray
            BytesToString(ServerReply)

            ' Entry 0 holds the image sizes and level, entry 1 the buyer's new points, entry 2 the
            ' card's market price; e.g. "1200-54000-3;500;20" gives a 1200-byte thumbnail, a
            ' 54000-byte full image and level "3".
            Dim arrStrOtherDetailsSplit() As String = strOtherDetails.Split(";".ToCharArray, StringSplitOptions.RemoveEmptyEntries)

            ReturnValue.NewBuyerPoints_CommaSeparated = arrStrOtherDetailsSplit(1)
            ReturnValue.MarketPriceOfCard_CommaSeparated = arrStrOtherDetailsSplit(2)

            Dim strImageDetailsSplit() As String = arrStrOtherDetailsSplit(0).Split("-".ToCharArray, StringSplitOptions.RemoveEmptyEntries)

            Dim intThumbnail, intFullSize As Integer
            If Not Int32.TryParse(strImageDetailsSplit(0), intThumbnail) Then
                Return Nothing
            End If
            If Not Int32.TryParse(strImageDetailsSplit(1), intFullSize) Then
                Return Nothing
            End If

            ReturnValue.NewCardLevel = strImageDetailsSplit(2)

            Dim msImage As New MemoryStream
            ' The thumbnail occupies the first intThumbnail bytes and the full image the next
            ' intFullSize bytes; an array shorter than that throws, and the Catch returns Nothing.
            msImage.Write(ServerReply, 0, intThumbnail)
            ReturnValue.ThumbnailImage = Image.FromStream(msImage)

            msImage = New MemoryStream
            msImage.Write(ServerReply, intThumbnail, intFullSize)
            ReturnValue.FullSizeImage = Image.FromStream(msImage)
        Catch ex As Exception
            Return Nothing
        End Try
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Acts only when a panel named "Panel" plus the ID sits directly in FlowLayoutPanel1; the ID
    ''' is then recorded in lstSoldCards and the buy button disabled.
    ''' </summary>
    Public Sub MarkCardAsSold(ByVal strWhichCardID As String)
        If Not String.IsNullOrWhiteSpace(strWhichCardID) Then
            If IsNumeric(strWhichCardID) Then
                Dim goodPanel As Panel = Me.FlowLayoutPanel1.Controls.Find("Panel" & strWhichCardID, False).OfType(Of Panel).FirstOrDefault
                If Not IsNothing(goodPanel) Then
                    lstSoldCards.Add(strWhichCardID)
                    For Each ctrl As Control In goodPanel.Controls
                        If TypeOf ctrl Is Label Then
                            If ctrl.Name.StartsWith("TemplatelblStatus") Then
                                ' A card this form just bought keeps its purchase status text.
                                If lstClientBoughtCardIDs.Contains(strWhichCardID) Then
                                    Continue For
                                Else
                                    If AllOwnedCards.Contains(strWhichCardID) Then
                                        ctrl.Text = "This card is sold (but you own it any way)"
                                    Else
                                        ctrl.Text = "This card is sold"
                                    End If
                                End If
                            End If
                        ElseIf TypeOf ctrl Is Button Then
                            If ctrl.Name.StartsWith("TemplatebtnBuyCard") Then
                                ctrl.Enabled = False
                            End If
                        End If
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' IDs marked sold; AddCardToList reads it so panels built later still show the card as sold.
    ''' </summary>
    Public lstSoldCards As New List(Of String)

    ''' <summary>
    ''' Shows the card named by the link's Tag. If dictionary_Cards already has a full-size image
    ''' for it, both images are copied onto the for-sale entry before DisplayCard shows it with the
    ''' seller's nickname.
    ''' </summary>
    Private Sub ViewFullSizeClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        Dim clickedlink As LinkLabel = CType(sender, LinkLabel)

        Dim cardinfo As CardDetailsHolder = Nothing
        Dim cardinfo2 As CardDetailsHolder = Nothing

        Dim strCardIDString As String
        strCardIDString = clickedlink.Tag.ToString
        Try
            If String.IsNullOrWhiteSpace(strCardIDString) Then Return
            If Not IsNumeric(strCardIDString) Then Return

            If Not dictionary_CardsForSale.TryGetValue(strCardIDString, cardinfo) Then Return
            If dictionary_Cards.TryGetValue(strCardIDString, cardinfo2) Then
                If Not IsNothing(cardinfo2.imgFullSize) Then
                    cardinfo.imgFullSize = cardinfo2.imgFullSize
                    cardinfo.imgThumbnail = cardinfo2.imgThumbnail
                End If
            End If

            DisplayCard(cardinfo, strSellerNickname)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs one purchase at a time for the whole form; a click during a purchase does nothing.
    ''' Every exit, including the early Returns inside Try, passes through Finally, which sets the
    ''' button state, removes the headers, clears the busy flag and performs any deferred close.
    ''' </summary>
    Private Async Sub BuyCardClicked(ByVal sender As Object, ByVal e As EventArgs)
        If Not bolPurchaseHappening Then
            Dim cardsepcifics As New CardDetailsHolder
            bolPurchaseHappening = True
            Dim thebutton As Button = CType(sender, Button)
            Dim strCardID As String
            Dim contentBuy As Byte()
            Dim bolDisableButton As Boolean = False
            Try
                strCardID = thebutton.Tag.ToString
                If String.IsNullOrWhiteSpace(strCardID) Then Return
                If Not IsNumeric(strCardID) Then Return

                ' Owning the card ends the attempt before any request; bolDisableButton stays
                ' False, so the button is enabled again.
                If AllOwnedCards.Contains(strCardID) Then
                    MessageBox.Show("You already own card #" & strCardID, "You already own this card", MessageBoxButtons.OK, MessageBoxIcon.Information) : Return
                End If

                ' Card and seller travel as default headers on the shared client, which apply to
                ' every request it sends, so Finally removes them once this purchase ends.
                ASPClient.DefaultRequestHeaders.Add("CardID", strCardID)
                ASPClient.DefaultRequestHeaders.Add("SellerNickname", strSellerNickname)
                contentBuy = Await ASPClient.GetByteArrayAsync("https://cardservice.example/app4/user.ashx?action=card-buy")
                Dim stringReply As String = BytesToString(contentBuy)
                ' Known error prefixes map to their own status text and a disabled button; an
                ' unrecognised reply also disables it.
                If stringReply.StartsWith("error-sold") Then
                    AlterStatusTextForCard(strCardID, "This card is already sold")
                    bolDisableButton = True
                ElseIf stringReply.StartsWith("error-sellernocards") Then
                    AlterStatusTextForCard(strCardID, "Seller has no more cards for sell")
                    bolDisableButton = True
                ElseIf stringReply.StartsWith("error-idlocate") Or stringReply.StartsWith("error-idnotforsale1") Then
                    AlterStatusTextForCard(strCardID, "This card is no longer available for sale")
                    bolDisableButton = True
                ElseIf stringReply.StartsWith("ok-") Then

                    Dim MyStruct As ExtractedData = ExtractPurchaseData(contentBuy)

                    ' A failed parse returns an empty structure, so a missing full-size image
                    ' marks the whole extraction as failed.
                    If IsNothing(MyStruct.FullSizeImage) Then
                        AlterStatusTextForCard(strCardID, "Purchase error. Try re-opening this window.")
                        bolDisableButton = True
                    Else
                        ' The stored card entry gets the new images and market price and is
                        ' written back by key; the category count refresh runs only when the card
                        ' is already in dictionary_Cards.
                        If dictionary_Cards.TryGetValue(strCardID, cardsepcifics) Then
                            cardsepcifics.imgThumbnail = MyStruct.ThumbnailImage
                            cardsepcifics.imgFullSize = MyStruct.FullSizeImage
                            cardsepcifics.strCardCost = MyStruct.MarketPriceOfCard_CommaSeparated
                            dictionary_Cards.Item(strCardID) = cardsepcifics

                            Dim MyCategoryStruct As New CategoryCountAndID With {.strCategoryID = cardsepcifics.strCategoryID, .strCategoryCount = String.Empty}
                            Await GetCategoryCount_PurchasedCard(cardsepcifics.strCardCategory, MyCategoryStruct)
                        End If

                        RecordFlowerPoints(MyStruct.NewBuyerPoints_CommaSeparated)
                        CardLevel = MyStruct.NewCardLevel
                        If CardViewerWindowOpen Then
                            CardViewerForm.UpdateCardLevel()
                        End If
                        bolDisableButton = True
                        ' The card is recorded as owned and as bought by this form before other
                        ' forms refresh, so a later MarkCardAsSold for this ID keeps the success
                        ' text.
                        AllOwnedCards.Add(strCardID)
                        AlterStatusTextForCard(strCardID, "Purchased successfully")
                        lstClientBoughtCardIDs.Add(strCardID)
                        UpdateCardRelatedForms(True, False, strCardID)

                        CheckUserAfford_AllBuyForms()

                        If Not String.IsNullOrWhiteSpace(strChannelOriginLCase) Then
                            Await HikariClient.cmdSendCTCP(strSellerNickname, "CardPurchased", strCardID)
                        End If
                    End If
                Else
                    AlterStatusTextForCard(strCardID, "Purchase error. Try again later.")
                    bolDisableButton = True
                End If
            Catch ex As Exception
                ' Any exception, including a failed request, leaves the button disabled.
                bolDisableButton = True
            Finally
                thebutton.Enabled = Not bolDisableButton
                ASPClient.DefaultRequestHeaders.Remove("CardID")
                ASPClient.DefaultRequestHeaders.Remove("SellerNickname")
                bolPurchaseHappening = False
                ' The close happens after the busy flag is cleared, so FormClosing no longer
                ' cancels it.
                If bolCloseAfterPurchase Then Me.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Result of ExtractPurchaseData; the points, price and level are kept as the text the server
    ''' sent.
    ''' </summary>
    Public Structure ExtractedData
        Public NewBuyerPoints_CommaSeparated As String
        Public MarketPriceOfCard_CommaSeparated As String
        Public NewCardLevel As String
        Public ThumbnailImage As Image
        Public FullSizeImage As Image
    End Structure

End Class
