Imports System.Drawing
Imports System.Reflection
Imports Hikari

Public Class CardTests
    ''' <summary>My Cards shows the categories, pages of 10, search, the full-size card, and deletes a card.</summary>
    <Fact>
    Public Sub MyCardsPagesSearchesShowsAndDeletes()
        ' Signing out first means the sign-in below always starts a new session for the card
        ' owner, whatever account an earlier test left signed in.
        Session.SignOut()
        Session.SignIn("CardKeeper", "keeper123")
        ' The console link is clicked through ClickLink, which posts the click, so the viewer can
        ' open without blocking this call; the wait that follows asks for both categories to be
        ' listed before anything is read.
        ClickLink(Function() consoleForm.lblViewCards)
        Assert.True(Ui.WaitFor(Function() CardViewerWindowOpen AndAlso CardViewerForm.ListView1.Items.Count = 2))
        Try
            ' Category items show owned and total counts; "12 of 18" for Test Deck is what makes
            ' two pages of cards further on.
            Assert.Equal({"Slice of Life (1 of 3 collected)", "Test Deck (12 of 18 collected)"}, Ui.Run(Function() CardViewerForm.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray))
            Assert.Equal("Your card level is 13", Ui.Run(Function() CardViewerForm.lblCardLevel.Text))

            ' Items.Find looks the item up by its key, not its text, and searches only this list
            ' (False), so the category key must be exactly "Test Deck".
            Ui.Run(Sub() CardViewerForm.ListView1.Items.Find("Test Deck", False)(0).Selected = True)
            ' Twelve owned cards at ten per page give two pages: page 1 shows 10 panels, Previous
            ' is off and Next is on.
            Assert.True(Ui.WaitFor(Function() CardViewerForm.FlowLayoutPanel1.Controls.Count = 10 AndAlso CardViewerForm.lblStatusPages.Text = "Page 1 of 2"))
            Assert.True(Ui.Run(Function() CardViewerForm.btnNextPage.Enabled AndAlso Not CardViewerForm.btnPreviousPage.Enabled))
            ' A second click while the page is still loading changes nothing.
            Ui.Run(Sub()
                       CardViewerForm.btnNextPage.PerformClick()
                       CardViewerForm.btnNextPage.PerformClick()
                   End Sub)
            ' Twelve cards minus the ten on page 1 leaves 2 panels on page 2, so two clicks still
            ' end on "Page 2 of 2" rather than past it.
            Assert.True(Ui.WaitFor(Function() CardViewerForm.FlowLayoutPanel1.Controls.Count = 2 AndAlso CardViewerForm.lblStatusPages.Text = "Page 2 of 2"))
            ' Each card panel keeps its card id in Tag, so the two last cards of the category are
            ' read from there.
            Assert.Equal({"211", "212"}, Ui.Run(Function() CardViewerForm.FlowLayoutPanel1.Controls.Cast(Of Control).Select(Function(p) p.Tag.ToString).ToArray))

            Ui.Run(Sub()
                       CardViewerForm.txtSearch.Text = "deck card 1"
                       CardViewerForm.btnSearch.PerformClick()
                   End Sub)
            ' The search box matches several words against the cards; this query is expected to
            ' leave four panels.
            Assert.True(Ui.WaitFor(Function() CardViewerForm.FlowLayoutPanel1.Controls.Count = 4))
            Ui.Run(Sub()
                       CardViewerForm.txtSearch.Text = "7"
                       CardViewerForm.btnSearch.PerformClick()
                   End Sub)
            ' Searching "7" leaves a single panel whose Tag is card 7, and that panel is used by
            ' the full-size view, report and delete steps below.
            Assert.True(Ui.WaitFor(Function() CardViewerForm.FlowLayoutPanel1.Controls.Count = 1 AndAlso CStr(CardViewerForm.FlowLayoutPanel1.Controls(0).Tag) = "7"))

            ' The full-size card, its more-info and a report
            ClickLink(Function() PanelLink(CardViewerForm.FlowLayoutPanel1.Controls(0), "TemplateViewFullSizeLink"))
            ' The details window is opened by a posted click, so it is found through
            ' Application.OpenForms once it exists rather than taken from a return value.
            Assert.True(Ui.WaitFor(Function() Application.OpenForms.OfType(Of carddetailsfrm).Any))
            Dim details As carddetailsfrm = Ui.Run(Function() Application.OpenForms.OfType(Of carddetailsfrm).First)
            Assert.Equal("School Roof", Ui.Run(Function() details.lblTitle.Text))
            Assert.NotNull(Ui.Run(Function() details.PictureBox1.Image))
            ' The category is read from the info label's tooltip; card 7 belongs to Slice of Life
            ' even though the search ran while Test Deck was selected.
            Assert.Contains("Category: Slice of Life", Ui.Run(Function() details.ToolTip1.GetToolTip(details.lblInfo)))
            ClickLink(Function() details.LinkLabelReport)
            ' The report link changes its own text to "Reported" once the report is done, which is
            ' the only sign of success this step checks.
            Assert.True(Ui.WaitFor(Function() details.LinkLabelReport.Text = "Reported"))
            Ui.Run(Sub() details.Close())

            ' Delete it: a wrong password is refused, the right one deletes
            ClickLink(Function() PanelLink(CardViewerForm.FlowLayoutPanel1.Controls(0), "TemplateMoreLink"))
            ' Opening the More menu stores the card id in the menu strip's Tag, and the delete
            ' command acts on that id, so the wait makes sure card 7 is the target.
            Assert.True(Ui.WaitFor(Function() CStr(CardViewerForm.RightClickMenuStrip1.Tag) = "7"))
            ' A wrong password must leave the card in place and show a message box, which
            ' TakeMessage reads and closes before the second try.
            DeleteWithPassword("wrong")
            Assert.Equal("Wrong password.", Ui.TakeMessage())
            DeleteWithPassword("keeper123")
            ' Card 7 was the only owned Slice of Life card (1 of 3), so deleting it drops the
            ' level from 13 to 12 and removes that category, leaving one list item.
            Assert.True(Ui.WaitFor(Function() CardViewerForm.lblCardLevel.Text = "Your card level is 12" AndAlso CardViewerForm.ListView1.Items.Count = 1))
            ' AllOwnedCards is the program's shared list of owned ids; the deleted id must be gone
            ' from it as well as from the window.
            Assert.DoesNotContain("7", Ui.Run(Function() AllOwnedCards.ToList))
        Finally
            ' The menu strip may still be open after the delete, so it is closed before the
            ' viewer; both run on the UI thread through Ui.Run.
            Ui.Run(Sub()
                       CardViewerForm.RightClickMenuStrip1.Close()
                       CardViewerForm.Close()
                   End Sub)
        End Try
    End Sub

    ''' <summary>Hikari's store opens from "Buy Cards"; buying a card updates its status, the points, the level and what is still affordable.</summary>
    <Fact>
    Public Sub BuyFromHikarisStore()
        Session.SignOut()
        Session.SignIn("CardBuyer", "buyer123")
        ' Joining a channel first gives the session a channel, as it has in normal use, before the
        ' store link is clicked.
        Dim chat As chatfrm = JoinChannel("#cardbuy")
        Dim store As buyfrm = Nothing
        Try
            ClickLink(Function() consoleForm.lblBuyCard)
            ' The store window is found by its seller name and only once it has card panels,
            ' because the window appears before its cards are filled in.
            Assert.True(Ui.WaitFor(Function() Application.OpenForms.OfType(Of buyfrm).Any(Function(b) b.strSellerNickname = "Hikari" AndAlso b.FlowLayoutPanel1.Controls.Count > 0)))
            store = Ui.Run(Function() Application.OpenForms.OfType(Of buyfrm).First(Function(b) b.strSellerNickname = "Hikari"))
            Assert.Equal("Welcome to my store! Pick any card you like.", Ui.Run(Function() store.lblWelcomeMessage.Text))
            ' 1,0,0,0,0 points: cards 1 and 6 (market value 1-0-0-0-0) are the ones it can buy
            Assert.Equal("Available for sale", CardStatus(store.FlowLayoutPanel1, "6"))
            ' The ids of every other card are collected before the purchase so that each can be
            ' checked afterwards for the "Can't afford" status.
            Dim strOthers() As String = Ui.Run(Function() store.FlowLayoutPanel1.Controls.Cast(Of Control).Select(Function(p) CStr(p.Tag)).Where(Function(id) id <> "6").ToArray)
            BuyButton(store, "6")
            ' Buying takes a server round trip, so the status is polled until it reads "Purchased
            ' successfully".
            Assert.True(Ui.WaitFor(Function() CardStatus(store.FlowLayoutPanel1, "6") = "Purchased successfully"))
            ' The console's red counter falls from 1 to 0 after paying card 6's one red point.
            Assert.Equal("0", Ui.Run(Function() consoleForm.lblRed.Text))
            Assert.Equal("25", Ui.Run(Function() CardLevel))
            ' Nothing else is affordable now
            For Each strID As String In strOthers
                Assert.Equal("Can't afford this card", CardStatus(store.FlowLayoutPanel1, strID))
            Next
            ' Once nothing is affordable every buy button is disabled, including the one of the
            ' card just bought.
            Assert.False(Ui.Run(Function() store.FlowLayoutPanel1.Controls.Cast(Of Control).SelectMany(Function(p) p.Controls.OfType(Of Button)).Any(Function(b) b.Enabled)))
        Finally
            Ui.Run(Sub()
                       ' store is still Nothing if the store window never appeared, so it is
                       ' closed only when it was found; chat always exists here.
                       If store IsNot Nothing Then store.Close()
                       chat.Close()
                   End Sub)
        End Try
    End Sub

    ''' <summary>Seller side: the program sells two cards in a channel; a peer sees the store, buys one and says so.</summary>
    <Fact>
    Public Sub SellCardsInAChannel()
        ' The buyer logs in through its own web session before this process signs in as the
        ' seller.
        Dim buyer As New WebPeer("CardPeer", "peer123")
        Session.SignOut()
        Session.SignIn("CardSeller", "seller123")
        Dim chat As chatfrm = JoinChannel("#cardtests")
        Dim peer As New IrcPeer("CardPeer")
        Try
            peer.Send("JOIN #cardtests")
            ' 366 is the IRC reply that ends the NAMES list after a JOIN, so once it arrives the
            ' peer is in the channel.
            Assert.NotNull(peer.WaitLine(" 366 "))
            ' The test sets the store-creation delay counter to -1 before Start Selling is
            ' pressed; SellingListLimitsAndPrices does the same.
            Ui.Run(Sub() CreateStoreDelay_timer = -1)

            ' Put cards 213 and 214 on the selling list from My Cards
            OpenMyCards("Test Deck")
            For Each strID As String In {"213", "214"}
                ' Controls.Find with False looks only at the direct children of the flow panel,
                ' where each card panel is named "Panel" plus its id.
                ClickLink(Function() PanelLink(CardViewerForm.FlowLayoutPanel1.Controls.Find("Panel" & strID, False)(0), "TemplateMoreLink"))
                Assert.True(Ui.WaitFor(Function() CStr(CardViewerForm.RightClickMenuStrip1.Tag) = strID))
                Ui.Run(Sub() CardViewerForm.AddToSellingListToolStripMenuItem.PerformClick())
                ' Adding a card opens the sell window if it is closed, so the wait asks both that
                ' it is open and that it holds the new card's panel.
                Assert.True(Ui.WaitFor(Function() MarketSellFormOpen AndAlso MarketSellForm.FlowLayoutPanel1.Controls.ContainsKey("Panel" & strID)))
            Next
            Dim market As marketfrm = Ui.Run(Function() MarketSellForm)
            Ui.Run(Sub()
                       CardViewerForm.RightClickMenuStrip1.Close()
                       ' The red price of card 213 is raised to 3 in its NumericUpDown before the
                       ' store starts, which the store reply then reports as 3-1-0-0-0.
                       market.FlowLayoutPanel1.Controls("Panel213").Controls.OfType(Of NumericUpDown).First(Function(n) n.Name.StartsWith("TemplateNumericUpDownRed")).Value = 3
                       market.ComboBox1.SelectedItem = "#cardtests"
                       market.txtStoreDescription.Text = "Fresh cards!"
                       market.btnStartSelling.PerformClick()
                   End Sub)
            ' Starting the store announces it to the channel as a count, a dash, then the card
            ' ids, here "2-213,214".
            Assert.NotNull(peer.WaitLine("SECONDJOIN #cardtests 2-213,214"))
            Assert.True(Ui.WaitFor(Function() market.txtLog.Text.Contains("Store created successfully in #cardtests") AndAlso chat.StoresLayoutPanel.Controls.ContainsKey("Store_cardseller")))

            ' The peer opens the store and buys card 213 at the asked price, then tells the seller
            Dim strStore As String = buyer.GetText("store-get", "SellerNickname", "CardSeller", "ClientCached", "213,214")
            ' The greeting is sent with its length first: "Fresh cards!" is 12 characters, so
            ' "ok-12-" lets the reader take exactly 12 characters, then the card entries follow.
            Assert.StartsWith("ok-12-Fresh cards!213,Market Lantern,20,Test Deck,3-1-0-0-0,", strStore)
            Assert.StartsWith("ok-", buyer.GetText("card-buy", "CardID", "213", "SellerNickname", "CardSeller"))
            ' The purchase notice is a CTCP message, framed by character 1 on both sides; the
            ' seller's client answers by telling the channel "sold213".
            peer.Send("PRIVMSG CardSeller :" & ChrW(1) & "CardPurchased 213" & ChrW(1))
            Assert.NotNull(peer.WaitLine("NOTICE #cardtests :sold213"))
            Assert.Equal("Sold to CardPeer", CardStatus(market.FlowLayoutPanel1, "213"))
            ' The log reports the seller's points after the sale of card 213 at 3-1-0-0-0.
            Assert.True(Ui.WaitFor(Function() market.txtLog.Text.Contains("Your points are now R:3   G:1   B:0   P:0   Y:0")))

            ' The half-hourly ping finds the store still open (card 214 is unsold)
            Ui.Run(Sub() StorePing_timer = 1801)
            ' Three seconds give the timer time to tick on the UI thread before the counter is
            ' read back.
            Threading.Thread.Sleep(3000)
            ' A counter between 0 and 10 shows it started over after the ping instead of being
            ' stopped, which is taken to mean the store stayed open.
            Assert.InRange(Ui.Run(Function() StorePing_timer), 0S, 10S)

            Ui.Run(Sub() market.btnStopSelling.PerformClick())
            ' Stopping the store sends SECONDPART to the channel, the counterpart of the
            ' SECONDJOIN seen when it started.
            Assert.NotNull(peer.WaitLine("SECONDPART #cardtests"))
            Assert.True(Ui.WaitFor(Function() market.txtLog.Text.Contains("Store stopped successfully") AndAlso Not chat.StoresLayoutPanel.Controls.ContainsKey("Store_cardseller")))
        Finally
            ' The IRC peer is disposed first, then the windows are closed on the UI thread; each
            ' form is closed only if it is still open.
            peer.Dispose()
            Ui.Run(Sub()
                       If MarketSellFormOpen Then MarketSellForm.Close()
                       If CardViewerWindowOpen Then CardViewerForm.Close()
                       chat.Close()
                   End Sub)
        End Try
    End Sub

    ''' <summary>Buyer side: a peer's store already open in a channel shows as a link; the program opens it, buys, and sees another card sold.</summary>
    <Fact>
    Public Sub BuyFromAStoreInAChannel()
        Dim seller As New WebPeer("CardPeer", "peer123")
        Dim other As New WebPeer("CardPeer2", "peer2123")
        Session.SignOut()
        Session.SignIn("CardShopper", "shopper123")
        Dim peer As New IrcPeer("CardPeer")
        Dim chat As chatfrm = Nothing
        Dim store As buyfrm = Nothing
        Try
            ' create-store takes entries as "id;price" joined by commas and answers "ok-" with
            ' them as "id,price" joined by semicolons.
            Assert.Equal("ok-201,2-0-0-0-0;202,1-0-0-0-0", seller.GetText("create-store", "CardsToSell", "201;2-0-0-0-0,202;1-0-0-0-0", "WelcomeMessage", "Two cards only"))
            peer.Send("JOIN #cardmarket")
            Assert.NotNull(peer.WaitLine(" 366 "))
            ' The peer announces its store in the channel itself, in the same count-and-ids form
            ' the program sends when it sells.
            peer.Send("SECONDJOIN #cardmarket 2-201,202")
            chat = JoinChannel("#cardmarket")
            Assert.True(Ui.WaitFor(Function() chat.StoresLayoutPanel.Controls.ContainsKey("Store_cardpeer")))
            ' The link's key is "Store_" plus the seller's nickname in lower case, and its text
            ' shows the number of cards on sale.
            Assert.Equal("CardPeer (2)", Ui.Run(Function() chat.StoresLayoutPanel.Controls("Store_cardpeer").Text))
            Assert.Equal("1 Store", Ui.Run(Function() chat.lblCardSellerCount.Text))

            Ui.Run(Sub()
                       Dim lnk As Control = chat.StoresLayoutPanel.Controls("Store_cardpeer")
                       ' The store link is taken as a plain Control, so its protected OnClick is
                       ' called through reflection to raise Click as a user's click would.
                       GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lnk, {EventArgs.Empty})
                   End Sub)
            ' The window counts as ready only when both of the seller's cards have panels.
            Assert.True(Ui.WaitFor(Function() Application.OpenForms.OfType(Of buyfrm).Any(Function(b) b.strSellerNickname = "CardPeer" AndAlso b.FlowLayoutPanel1.Controls.Count = 2)))
            store = Ui.Run(Function() Application.OpenForms.OfType(Of buyfrm).First(Function(b) b.strSellerNickname = "CardPeer"))
            Assert.Equal("Two cards only", Ui.Run(Function() store.lblWelcomeMessage.Text))
            ' Prices show as "R:x   G:x   B:x   P:x   Y:x", read here from card 201 at 2-0-0-0-0.
            Assert.Equal("R:2   G:0   B:0   P:0   Y:0", Ui.Run(Function() store.FlowLayoutPanel1.Controls("Panel201").Controls.OfType(Of Label).First(Function(l) l.Name.StartsWith("TemplatelblPriceOfCardActualText")).Text))

            BuyButton(store, "201")
            Assert.True(Ui.WaitFor(Function() CardStatus(store.FlowLayoutPanel1, "201") = "Purchased successfully"))
            ' After a purchase the program sends the seller a CTCP "CardPurchased" message with
            ' the card id.
            Assert.NotNull(peer.WaitLine("PRIVMSG CardPeer :" & ChrW(1) & "CardPurchased 201" & ChrW(1)))
            ' 8 is what is left after the red 2 of card 201's price.
            Assert.Equal("8", Ui.Run(Function() consoleForm.lblRed.Text))

            ' Someone else buys 202; the seller's client tells the channel
            Assert.StartsWith("ok-", other.GetText("card-buy", "CardID", "202", "SellerNickname", "CardPeer"))
            ' The seller announces both sales; the card this program bought must keep "Purchased
            ' successfully" and not become "This card is sold".
            peer.Send("NOTICE #cardmarket :sold201")
            peer.Send("NOTICE #cardmarket :sold202")
            Assert.True(Ui.WaitFor(Function() CardStatus(store.FlowLayoutPanel1, "202") = "This card is sold"))
            Assert.Equal("Purchased successfully", CardStatus(store.FlowLayoutPanel1, "201"))
            ' The only button of a card sold to someone else is disabled along with its status
            ' change.
            Assert.False(Ui.Run(Function() store.FlowLayoutPanel1.Controls("Panel202").Controls.OfType(Of Button).First.Enabled))

            peer.Send("SECONDPART #cardmarket")
            ' SECONDPART removes the seller's link, and the count label shows the plural form for
            ' zero: "0 Stores".
            Assert.True(Ui.WaitFor(Function() chat.StoresLayoutPanel.Controls.Count = 0 AndAlso chat.lblCardSellerCount.Text = "0 Stores"))
        Finally
            peer.Dispose()
            Ui.Run(Sub()
                       ' chat and store stay Nothing if the test stopped before they were made, so
                       ' each is closed only when set.
                       If store IsNot Nothing Then store.Close()
                       If chat IsNot Nothing Then chat.Close()
                   End Sub)
        End Try
    End Sub

    ''' <summary>A card is submitted from "Submit a Card": picture, brand check, warning dialog, upload, result.</summary>
    <Fact>
    Public Sub SubmitACard()
        Session.SignOut()
        Session.SignIn("CardArtist", "artist123")
        Dim up As uploadstationfrm = OpenUploadStation()
        Try
            ' MakeJpg writes each picture into a folder of its own, and ChooseImage clears the
            ' older folders before the file dialog opens.
            ChooseImage(up, MakeJpg(400, 300))
            Assert.NotNull(Ui.Run(Function() up.PictureBox1.BackgroundImage))
            ' A 400x300 picture is shown at its own size as the PictureBox background.
            Assert.Equal(New Size(400, 300), Ui.Run(Function() up.PictureBox1.BackgroundImage.Size))
            Ui.Run(Sub()
                       up.txtCardName.Text = "Blue Moon"
                       up.txtCardSeries.Text = "Night Skies"
                       up.chkCopyrightNotAvailable.Checked = True
                   End Sub)

            ' A brand the user is not a member of is refused before anything is sent
            CheckBrand(up, "Studio Kumo")
            ' The click is posted with BeginInvoke so the message box it raises does not keep
            ' Ui.Run from returning; TakeMessage then reads it.
            Ui.Run(Sub() up.BeginInvoke(Sub() up.btnUpload.PerformClick()))
            ' A brand the user is not a member of still enables Upload after CheckBrand, and is
            ' refused only when Upload is clicked.
            Assert.Equal("You must be a member of the brand in order to use its name." & vbNewLine & "You don't seem to be part of that brand.", Ui.TakeMessage())

            CheckBrand(up, "Test Brand")
            Ui.Run(Sub() up.BeginInvoke(Sub() up.btnUpload.PerformClick()))
            AcceptWarning()
            Assert.Equal("Your card has been uploaded successfully!" & vbNewLine & vbNewLine & "Hikari staff members will check your card and upon approval, a price will be set for it.", Ui.TakeMessage())
            ' Answering Yes keeps the upload station open for a second card.
            Assert.Equal("Would you like to submit another card?", Ui.TakeMessage(DialogResult.Yes))

            ' Another card of the same brand, its name not in ASCII: the brand is checked again
            ChooseImage(up, MakeJpg(400, 300))
            Ui.Run(Sub()
                       ' The card name mixes Latin and Japanese text, and the upload is expected
                       ' to go through the same way as the first.
                       up.txtCardName.Text = "Red Sun 赤い太陽"
                       up.txtCardSeries.Text = "Night Skies"
                       up.chkCopyrightNotAvailable.Checked = True
                   End Sub)
            CheckBrand(up, "Test Brand")
            Ui.Run(Sub() up.BeginInvoke(Sub() up.btnUpload.PerformClick()))
            AcceptWarning()
            Assert.StartsWith("Your card has been uploaded successfully!", Ui.TakeMessage())
            ' Answering No closes the upload station, which the next wait checks.
            Assert.Equal("Would you like to submit another card?", Ui.TakeMessage(DialogResult.No))
            Assert.True(Ui.WaitFor(Function() Not UploadStationFormOpen))
        Finally
            Ui.Run(Sub() If UploadStationFormOpen Then up.Close())
            ' DeleteImages with no path to keep removes every folder MakeJpg made.
            DeleteImages("")
        End Try
    End Sub

    ''' <summary>Rules: a card-buy reply is read into level, points, price and the two images; a reply that cannot be read gives no images.</summary>
    <Fact>
    Public Sub CardBuyReplyIsRead()
        Dim bytThumb As Byte() = Png(2), bytFull As Byte() = Png(3)
        ' The text part holds the two image lengths, the new level, the buyer's points and the
        ' card's price: for images of 70 and 75 bytes it would be
        ' "70-75-6;7,9,10,10,10;2,1,0,0,0", 30 characters.
        Dim strText As String = bytThumb.Length & "-" & bytFull.Length & "-6;7,9,10,10,10;2,1,0,0,0"
        ' The reply is "ok-", the text length as two digits, "-", the text, then the thumbnail and
        ' full-size bytes; the 30-character example would start "ok-30-".
        Dim bytGood As Byte() = Latin1("ok-" & strText.Length.ToString("00") & "-" & strText).Concat(bytThumb).Concat(bytFull).ToArray
        Ui.Run(Sub()
                   Using frm As New buyfrm
                       ' ExtractPurchaseData is not public, so it is called through reflection on
                       ' a real buyfrm and its result is cast back to ExtractedData.
                       Dim extract As Func(Of Byte(), buyfrm.ExtractedData) = Function(b) CType(GetType(buyfrm).GetMethod("ExtractPurchaseData", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {b}), buyfrm.ExtractedData)
                       Dim good As buyfrm.ExtractedData = extract(bytGood)
                       Assert.Equal("6", good.NewCardLevel)
                       Assert.Equal("7,9,10,10,10", good.NewBuyerPoints_CommaSeparated)
                       Assert.Equal("2,1,0,0,0", good.MarketPriceOfCard_CommaSeparated)
                       ' The images are rebuilt from the byte ranges the two lengths give, so a
                       ' 2-pixel and a 3-pixel PNG show whether the ranges were split at the right
                       ' place.
                       Assert.Equal(2, good.ThumbnailImage.Width)
                       Assert.Equal(3, good.FullSizeImage.Width)
                       Assert.Null(extract(Latin1("error-sold")).FullSizeImage)
                       ' Dropping the last 10 bytes leaves the full-size image shorter than its
                       ' declared length, so no image must come out.
                       Assert.Null(extract(bytGood.Take(bytGood.Length - 10).ToArray).FullSizeImage)
                       ' A length field that is not a number ("xx") must also give no image.
                       Assert.Null(extract(Latin1("ok-xx-" & strText)).FullSizeImage)
                   End Using
               End Sub)
    End Sub

    ''' <summary>Rules: a thumbnails reply gives one entry per asked id, in the asked order; a broken reply gives Nothing.</summary>
    <Fact>
    Public Sub ThumbnailRepliesAreSplitPerCard()
        Dim bytImage As Byte() = Png(4)
        ' The reply lists "id:status:length;" entries, then the image bytes in that order; the
        ' result follows the asked order "40,12,99", not the reply's order.
        Dim lst As List(Of cardsmdl.SplitType) = general_2.SplitMultiByte(Latin1("ok-multi-2-12:v:" & bytImage.Length & ";40:n:0;").Concat(bytImage).ToArray, "40,12,99")
        Assert.Equal({"40", "12", "99"}, lst.Select(Function(s) s.strFileImageNumber).ToArray)
        ' Card 40 came with status "n" and length 0, so it has no stream and is NotVerified.
        Assert.Null(lst(0).FileStream)
        Assert.Equal(cardsmdl.ImageStatus.NotVerified, lst(0).ImgStatus)
        Assert.Equal(bytImage.Length, CInt(lst(1).FileStream.Length))
        Assert.Equal(cardsmdl.ImageStatus.Verified, lst(1).ImgStatus)
        ' Card 99 was asked for but is not in the reply; it still gets an entry with no stream,
        ' keeping its place.
        Assert.Null(lst(2).FileStream)
        ' A declared length that does not match the bytes after the header makes the whole reply
        ' unreadable, so Nothing comes back instead of a partial list.
        Assert.Null(general_2.SplitMultiByte(Latin1("ok-multi-1-12:v:900;").Concat(bytImage).ToArray, ""))
        ' An entry with no length field is unreadable too.
        Assert.Null(general_2.SplitMultiByte(Latin1("ok-multi-1-12:v;"), ""))
        Assert.Null(general_2.SplitMultiByte(Latin1("error-session"), ""))

        ' From the stand-in, an unknown card in the middle keeps the others in place
        Session.SignIn("CardKeeper", "keeper123")
        ' The download returns a Task, and Ui.Run only starts it on the UI thread; Result then
        ' blocks this test thread until it ends.
        Dim download As Task(Of List(Of cardsmdl.SplitType)) = Ui.Run(Function() cardsmdl.DownloadCardID_Thumbnails("213,9999,214"))
        lst = download.Result
        Assert.Equal({"213", "9999", "214"}, lst.Select(Function(s) s.strFileImageNumber).ToArray)
        Assert.Null(lst(1).FileStream)
        ' The unknown id 9999 in the middle gets an empty entry while both cards on either side
        ' keep their images.
        Assert.True(lst(0).FileStream.Length > 0 AndAlso lst(2).FileStream.Length > 0)
    End Sub

    ''' <summary>Rules: a store reply with a greeting that holds digits and dashes, a sold card and cached cards fills the buy window; buy errors show as statuses.</summary>
    <Fact>
    Public Sub StoreRepliesAndBuyErrorsInTheBuyWindow()
        Dim seller As New WebPeer("CardPeer", "peer123")
        Dim other As New WebPeer("CardPeer2", "peer2123")
        Session.SignOut()
        Session.SignIn("CardShopper", "shopper123")
        Dim store As buyfrm = Nothing
        Try
            Assert.StartsWith("ok-", seller.GetText("create-store", "CardsToSell", "203;1-0-0-0-0,204;0-1-0-0-0,205;0-0-1-0-0", "WelcomeMessage", "5-star cards - 3 left"))
            ' Card 203 is sold to the second peer before this program opens the store, so it has
            ' to show as sold.
            Assert.StartsWith("ok-", other.GetText("card-buy", "CardID", "203", "SellerNickname", "CardPeer"))
            ' Opened as a store link does it, twice: the second time every thumbnail is cached ("x" entries, sold as "sx")
            Assert.True(Ui.Run(Function() general_2.Download_OwnedCardList_IfNeeded()).Result)
            ' Opened together with Hikari's store, each window gets its own seller's cards
            Dim strShuffle As String = Ui.Run(Function() general.ASPClient.GetStringAsync(New Uri(general.strASPUrl & "user.ashx?action=shuffle-get"))).Result
            ' Both downloads are started together to show each window is filled with its own
            ' seller's cards even when they overlap.
            Dim tasks = Ui.Run(Function() {cardsmdl.DownloadSellerStore("CardPeer", "3-203,204,205"), cardsmdl.DownloadSellerStore("Hikari", strShuffle.Substring(3))})
            Assert.True(tasks.All(Function(t) t.Result))
            Assert.StartsWith("Welcome to my store!", Ui.Run(Function() Application.OpenForms.OfType(Of buyfrm).Single(Function(b) b.strSellerNickname = "Hikari").lblWelcomeMessage.Text))
            For i As Integer = 1 To 2
                ' The same store is downloaded twice more; every thumbnail is already cached by
                ' then.
                Assert.True(Ui.Run(Function() cardsmdl.DownloadSellerStore("CardPeer", "3-203,204,205")).Result)
            Next
            ' Single asserts that the repeated downloads reused one window for the seller instead
            ' of opening new ones.
            store = Ui.Run(Function() Application.OpenForms.OfType(Of buyfrm).Single(Function(b) b.strSellerNickname = "CardPeer"))
            ' The greeting holds digits and dashes, yet it comes out whole because its length is
            ' sent before it.
            Assert.Equal("5-star cards - 3 left", Ui.Run(Function() store.lblWelcomeMessage.Text))
            Assert.Equal({"203", "204", "205"}, Ui.Run(Function() store.FlowLayoutPanel1.Controls.Cast(Of Control).Select(Function(p) CStr(p.Tag)).ToArray))
            Assert.Equal("This card is sold", CardStatus(store.FlowLayoutPanel1, "203"))
            Assert.Equal("Available for sale", CardStatus(store.FlowLayoutPanel1, "204"))
            Assert.Equal("R:0   G:1   B:0   P:0   Y:0", Ui.Run(Function() store.FlowLayoutPanel1.Controls("Panel204").Controls.OfType(Of Label).First(Function(l) l.Name.StartsWith("TemplatelblPriceOfCardActualText")).Text))
            ' Every panel has a picture, including cards whose thumbnails were taken from the
            ' cache.
            Assert.True(Ui.Run(Function() store.FlowLayoutPanel1.Controls.Cast(Of Control).All(Function(p) p.Controls.OfType(Of PictureBox).First.Image IsNot Nothing)))

            ' Sold meanwhile, then the store closes
            Assert.StartsWith("ok-", other.GetText("card-buy", "CardID", "204", "SellerNickname", "CardPeer"))
            BuyButton(store, "204")
            ' The buy fails because card 204 was sold to another user a moment earlier, and the
            ' server's answer is shown as the card's status.
            Assert.True(Ui.WaitFor(Function() CardStatus(store.FlowLayoutPanel1, "204") = "This card is already sold"))
            Assert.Equal("ok", seller.GetText("store-stop", "StopStore", "#cardmarket"))
            BuyButton(store, "205")
            ' After store-stop the seller has nothing on sale, so buying card 205 fails with this
            ' status.
            Assert.True(Ui.WaitFor(Function() CardStatus(store.FlowLayoutPanel1, "205") = "Seller has no more cards for sell"))
            Assert.False(Ui.Run(Function() store.FlowLayoutPanel1.Controls.Cast(Of Control).SelectMany(Function(p) p.Controls.OfType(Of Button)).Any(Function(b) b.Enabled)))
        Finally
            Ui.Run(Sub()
                       ' ToList copies the open buy windows first, because closing a form changes
                       ' Application.OpenForms while it is being walked.
                       For Each frm As buyfrm In Application.OpenForms.OfType(Of buyfrm).ToList()
                           frm.Close()
                       Next
                   End Sub)
        End Try
    End Sub

    ''' <summary>Rules: what a user can afford is worked out per colour in every open buy window; sold and owned cards keep their status.</summary>
    <Fact>
    Public Sub AffordabilityIsRecheckedInEveryBuyWindow()
        ' Points belongs to general_2 and is shared with the rest of the program, so it is saved
        ' here and restored in the Finally block.
        Dim SavedPoints As general_2.PointsHolder = Ui.Run(Function() general_2.Points)
        Dim windows As New List(Of buyfrm)
        Try
            Ui.Run(Sub()
                       ' Owning card 905 must show as "You already own this card" even though it
                       ' costs nothing.
                       AllOwnedCards.Add("905")
                       windows.Add(BuyWindow("RuleShopA", {"901:2,0,1,0,0", "902:0,0,0,0,1", "903:0,0,0,0,0"}, "903"))
                       windows.Add(BuyWindow("RuleShopB", {"904:3,0,0,0,0", "905:0,0,0,0,0"}, ""))
                       ' Points R2 G0 B1 P0 Y0: card 901 at 2,0,1,0,0 fits, 902 needs a yellow
                       ' point, 904 needs 3 red, 903 is sold and 905 is owned.
                       general_2.Points.intRed = 2 : general_2.Points.intGreen = 0 : general_2.Points.intBlue = 1 : general_2.Points.intPurple = 0 : general_2.Points.intYellow = 0
                       general_2.CheckUserAfford_AllBuyForms()
                   End Sub)
            Assert.Equal(("Available for sale", True), CardState(windows(0), "901"))
            Assert.Equal(("Can't afford this card", False), CardState(windows(0), "902"))
            Assert.Equal(("This card is sold", False), CardState(windows(0), "903"))
            Assert.Equal(("Can't afford this card", False), CardState(windows(1), "904"))
            Assert.Equal(("You already own this card", False), CardState(windows(1), "905"))

            Ui.Run(Sub()
                       ' With red raised to 3 and yellow to 1, cards 902 and 904 become
                       ' affordable, while the sold and owned cards keep their statuses.
                       general_2.Points.intRed = 3 : general_2.Points.intYellow = 1
                       general_2.CheckUserAfford_AllBuyForms()
                   End Sub)
            Assert.Equal(("Available for sale", True), CardState(windows(0), "902"))
            Assert.Equal(("Available for sale", True), CardState(windows(1), "904"))
            Assert.Equal(("This card is sold", False), CardState(windows(0), "903"))
            Assert.Equal(("You already own this card", False), CardState(windows(1), "905"))
        Finally
            Ui.Run(Sub()
                       general_2.Points = SavedPoints
                       AllOwnedCards.Remove("905")
                       For Each frm As buyfrm In windows
                           frm.Close()
                       Next
                   End Sub)
        End Try
    End Sub

    ''' <summary>A buy window filled as a store reply fills it; entries are "id:R,G,B,P,Y".</summary>
    Private Shared Function BuyWindow(strSeller As String, strCards() As String, strSoldID As String) As buyfrm
        ' The window is filled directly instead of from a server reply: the sold list, the
        ' cards-for-sale dictionary, then one panel per card.
        Dim frm As New buyfrm With {.strSellerNickname = strSeller}
        frm.lstSoldCards.Add(strSoldID)
        For Each strCard As String In strCards
            Dim strID As String = strCard.Split(":"c)(0)
            ' "901:2,0,1,0,0" splits at the colon into id "901" and cost "2,0,1,0,0", kept as a
            ' comma-separated string.
            frm.dictionary_CardsForSale.Add(strID, New cardsmdl.CardDetailsHolder With {.strCardID = strID, .strCardName = "Rule card " & strID, .strCardCost = strCard.Split(":"c)(1)})
            frm.AddCardToList(strID)
        Next
        ' Showing the form puts it in Application.OpenForms, where CheckUserAfford_AllBuyForms
        ' finds every open buy window.
        frm.Show()
        Return frm
    End Function

    ''' <summary>
    ''' A card's state is its status text and whether its first button is enabled; both parts are
    ''' read on the UI thread.
    ''' </summary>
    Private Shared Function CardState(frm As buyfrm, strCardID As String) As (String, Boolean)
        Return (CardStatus(frm.FlowLayoutPanel1, strCardID), Ui.Run(Function() frm.FlowLayoutPanel1.Controls("Panel" & strCardID).Controls.OfType(Of Button).First.Enabled))
    End Function

    ''' <summary>Rules: at most 5 cards go on the selling list; prices start at the market value, may rise by 15, and follow the server's approved prices.</summary>
    <Fact>
    Public Sub SellingListLimitsAndPrices()
        Session.SignOut()
        Session.SignIn("CardSeller", "seller123")
        Dim chat As chatfrm = JoinChannel("#cardrules")
        Try
            OpenMyCards("Test Deck")
            ' Five cards are added; on the sixth, 208, the menu is only opened and read, to check
            ' that the limit text is shown.
            For Each strID As String In {"215", "216", "217", "218", "207", "208"}
                ClickLink(Function() PanelLink(CardViewerForm.FlowLayoutPanel1.Controls.Find("Panel" & strID, False)(0), "TemplateMoreLink"))
                Assert.True(Ui.WaitFor(Function() CStr(CardViewerForm.RightClickMenuStrip1.Tag) = strID))
                If strID = "208" Then Exit For
                Ui.Run(Sub() CardViewerForm.AddToSellingListToolStripMenuItem.PerformClick())
                Assert.True(Ui.WaitFor(Function() MarketSellFormOpen AndAlso MarketSellForm.FlowLayoutPanel1.Controls.ContainsKey("Panel" & strID)))
            Next
            ' With five cards on the list the menu item becomes a disabled notice instead of an
            ' action.
            Assert.Equal(("(Limit 5 cards max reached)", False), Ui.Run(Function() (CardViewerForm.AddToSellingListToolStripMenuItem.Text, CardViewerForm.AddToSellingListToolStripMenuItem.Enabled)))
            ClickLink(Function() PanelLink(CardViewerForm.FlowLayoutPanel1.Controls("Panel215"), "TemplateMoreLink"))
            Assert.True(Ui.WaitFor(Function() CStr(CardViewerForm.RightClickMenuStrip1.Tag) = "215"))
            ' A card already on the selling list cannot be added again or deleted from the viewer.
            Assert.Equal(("(Already in selling list)", False, False), Ui.Run(Function() (CardViewerForm.AddToSellingListToolStripMenuItem.Text, CardViewerForm.AddToSellingListToolStripMenuItem.Enabled, CardViewerForm.DeleteSelectedCardsToolStripMenuItem.Enabled)))
            Ui.Run(Sub() CardViewerForm.RightClickMenuStrip1.Close())

            ' Card 215 (market value 1-1-0-0-0): red starts at 1 and may go up to 16
            Dim market As marketfrm = Ui.Run(Function() MarketSellForm)
            Dim red As NumericUpDown = Ui.Run(Function() market.FlowLayoutPanel1.Controls("Panel215").Controls.OfType(Of NumericUpDown).First(Function(n) n.Name.StartsWith("TemplateNumericUpDownRed")))
            ' The red value starts at card 215's market value of 1; the maximum is 1 plus 15, that
            ' is 16.
            Assert.Equal((1D, 0D, 16D), Ui.Run(Function() (red.Value, red.Minimum, red.Maximum)))
            ' The server's approved prices replace the asked ones
            Ui.Run(Sub() GetType(marketfrm).GetMethod("SetApprovedPrices_InNumericControls", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(market, {"215,4-1-0-0-0;216,1-1-0-0-0;217,1-1-0-0-0;218,1-1-0-0-0;207,1-0-0-0-0"}))
            Assert.Equal(4D, Ui.Run(Function() red.Value))
            Assert.Contains("The Red point for card ID #215 has been changed from 1 to 4, to reflect a server-approved selling price.", Ui.Run(Function() market.txtLog.Text))

            ' A sixth card that still gets on the list is refused when the store starts
            Ui.Run(Sub() market.AddCardToSellingList("208"))
            ' Six panels are now on the list: the five added through the menu plus card 208.
            Assert.True(Ui.WaitFor(Function() market.FlowLayoutPanel1.Controls.Count = 6))
            Ui.Run(Sub()
                       CreateStoreDelay_timer = -1
                       market.ComboBox1.SelectedItem = "#cardrules"
                       market.btnStartSelling.PerformClick()
                   End Sub)
            ' The five-card rule is checked again when the store starts, and its refusal is the
            ' last line written to the log.
            Assert.True(Ui.WaitFor(Function() market.txtLog.Text.EndsWith("The maximum cards for sell cannot exceed 5 per store.")))
        Finally
            Ui.Run(Sub()
                       If MarketSellFormOpen Then MarketSellForm.Close()
                       If CardViewerWindowOpen Then CardViewerForm.Close()
                       chat.Close()
                   End Sub)
        End Try
    End Sub

    ''' <summary>Rules: a picture too small once scaled to 512x512 is refused; the server's size replies are told to the user.</summary>
    <Fact>
    Public Sub UploadSizeChecks()
        Session.SignOut()
        Session.SignIn("CardArtist", "artist123")
        Dim up As uploadstationfrm = OpenUploadStation()
        Try
            ' At 3000x600 the picture is five times wider than it is tall, and it is refused as
            ' too small, while the 300x300 picture below is accepted.
            ChooseImage(up, MakeJpg(3000, 600))
            Assert.Equal("The image you selected is too small." & vbNewLine & "Try selecting an image with bigger dimensions.", Ui.TakeMessage())
            ' After a refusal the file label goes back to "<No image specified>" and the preview
            ' is cleared.
            Assert.True(Ui.WaitFor(Function() up.lblImageFile.Text = "<No image specified>" AndAlso up.PictureBox1.BackgroundImage Is Nothing), "image refused")

            ChooseImage(up, MakeJpg(300, 300))
            Ui.Run(Sub()
                       up.txtCardName.Text = "Tiny"
                       up.txtCardSeries.Text = "Sizes"
                       ' Ticking "brand not available" means no brand has to be checked before the
                       ' upload.
                       up.chkBrandNotAvailable.Checked = True
                   End Sub)
            ' 1000 bytes is refused as too small; 1048577 is one byte more than 1048576, that is 1
            ' MiB, and is refused as too big.
            For Each pair In {(1000, "The file size of the image is too small." & vbNewLine & "Try selecting a bigger image."),
                              (1048577, "The file size of the image is too big." & vbNewLine & "Try selecting a smaller image.")}
                ' A VB array is declared with its upper bound, so pair.Item1 - 1 gives exactly
                ' pair.Item1 bytes.
                Dim bytUpload(pair.Item1 - 1) As Byte
                Ui.Run(Sub()
                           ' MainByteUpload is not public; setting it through reflection puts
                           ' bytes of a chosen size in place of the picture's file bytes.
                           GetType(uploadstationfrm).GetField("MainByteUpload", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(up, bytUpload)
                           up.BeginInvoke(Sub() up.btnUpload.PerformClick())
                       End Sub)
                AcceptWarning()
                Assert.Equal(pair.Item2, Ui.TakeMessage())
            Next
        Finally
            ' Dialogs still open after a failed assertion are closed first, so closing the upload
            ' station is not blocked by them.
            Ui.CloseDialogs()
            Ui.Run(Sub() up.Close())
            Ui.WaitFor(Function() Not Application.OpenForms.OfType(Of uploadstationfrm).Any)
            DeleteImages("")
        End Try
    End Sub

    Private Shared Function Png(intSize As Integer) As Byte()
        ' A blank square PNG whose width equals intSize, so tests can tell which image was decoded
        ' from its width.
        Using bmp As New Bitmap(intSize, intSize), ms As New IO.MemoryStream
            bmp.Save(ms, Imaging.ImageFormat.Png)
            Return ms.ToArray
        End Using
    End Function

    Private Shared Function Latin1(strText As String) As Byte()
        ' ISO-8859-1 maps each character 0-255 to the byte of the same value, so text headers and
        ' binary image bytes can share one array and lengths count bytes.
        Return System.Text.Encoding.GetEncoding("ISO-8859-1").GetBytes(strText)
    End Function

    Private Shared Function OpenUploadStation() As uploadstationfrm
        ClickLink(Function() consoleForm.lblSubmitACard)
        Assert.True(Ui.WaitFor(Function() Application.OpenForms.OfType(Of uploadstationfrm).Any))
        ' The posted click returns before the window exists, so the wait above comes before the
        ' form is looked up.
        Return Ui.Run(Function() Application.OpenForms.OfType(Of uploadstationfrm).First)
    End Function

    ''' <summary>
    ''' A JPG picture of the given size, made with System.Drawing, in a temporary file. Its JFIF header
    ''' says 96 dpi, as a camera's or an editor's does (Mono writes none, and reads that back as 0 dpi,
    ''' which the upload station's resizer cannot copy).
    ''' </summary>
    Private Shared Function MakeJpg(intWidth As Integer, intHeight As Integer) As String
        ' Each picture goes in a new folder named with a GUID, so DeleteImages can remove that
        ' whole folder later.
        Dim strPath As String = IO.Path.Combine(IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "cardtests-" & Guid.NewGuid.ToString("N"))).FullName, "card.jpg")
        Using bmp As New Bitmap(intWidth, intHeight), g As Graphics = Graphics.FromImage(bmp), ms As New IO.MemoryStream
            g.Clear(Color.MidnightBlue)
            ' An ellipse over the middle half gives the picture some content besides a flat
            ' background.
            g.FillEllipse(Brushes.LightYellow, intWidth \ 4, intHeight \ 4, intWidth \ 2, intHeight \ 2)
            bmp.Save(ms, Imaging.ImageFormat.Jpeg)
            Dim bytJpg As Byte() = ms.ToArray
            ' Offsets 13, 15 and 17 are the units byte and the low bytes of the X and Y density in
            ' a JFIF APP0 segment that starts right after the start-of-image marker.
            bytJpg(13) = 1 ' density in dots per inch
            bytJpg(15) = 96
            bytJpg(17) = 96
            IO.File.WriteAllBytes(strPath, bytJpg)
        End Using
        ' The folder is recorded so that DeleteImages can remove it later.
        lstImageDirs.Add(IO.Path.GetDirectoryName(strPath))
        Return strPath
    End Function

    ''' <summary>
    ''' The folder list is shared by every test in this class and outlives each test, until
    ''' DeleteImages removes the entries.
    ''' </summary>
    Private Shared ReadOnly lstImageDirs As New List(Of String)

    ''' <summary>
    ''' Removes the pictures made so far except strKeep. The file dialog opens in the folder of the last
    ''' picture; with pictures in it, Mono's dialog makes thumbnails on a thread that can deadlock with Open.
    ''' </summary>
    Private Shared Sub DeleteImages(strKeep As String)
        For Each strDir As String In lstImageDirs.ToList
            ' The folder of the picture about to be chosen is kept, because the dialog has to open
            ' that file; every other folder is removed.
            If strKeep <> "" AndAlso IO.Path.GetDirectoryName(strKeep) = strDir Then Continue For
            If IO.Directory.Exists(strDir) Then IO.Directory.Delete(strDir, True)
            ' The entry is removed even when the folder no longer exists, so the list holds only
            ' folders that may still need deleting.
            lstImageDirs.Remove(strDir)
        Next
    End Sub

    ''' <summary>Browse..., then types the path into the file dialog and clicks Open.</summary>
    Private Shared Sub ChooseImage(up As uploadstationfrm, strPath As String)
        DeleteImages(strPath)
        Dim bolRead As Boolean = False
        ' Browse opens a modal dialog, so its click is posted; bolRead turns True only when
        ' PerformClick returns, after the dialog closes and the picture is read.
        Ui.Run(Sub() up.BeginInvoke(Sub()
                                        up.btnBrowse.PerformClick()
                                        bolRead = True
                                    End Sub))
        Assert.True(Ui.WaitFor(Function() Application.OpenForms.Cast(Of Form).Any(Function(f) f.Text = "Choose image")))
        Ui.Run(Sub()
                   Dim dlg As Form = Application.OpenForms.Cast(Of Form).First(Function(f) f.Text = "Choose image")
                   ' The editable combo box (DropDown style) is where a path can be typed, and
                   ' Open then takes the picture from that path.
                   dlg.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = strPath
                   dlg.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
               End Sub)
        ' The picture is read once the dialog has closed: wait for that, or for the message it brings.
        Assert.True(Ui.WaitFor(Function() bolRead OrElse Application.OpenForms.Cast(Of Form).Any(Function(f) f.GetType().Name = "MessageBoxForm")), "image read")
    End Sub

    ''' <summary>Types a brand and leaves the box, which checks it with the server.</summary>
    Private Shared Sub CheckBrand(up As uploadstationfrm, strBrand As String)
        Ui.Run(Sub()
                   up.txtBrand.Text = strBrand
                   ' OnLostFocus is protected, so it is called through reflection to raise
                   ' LostFocus as leaving the box would.
                   GetType(Control).GetMethod("OnLostFocus", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(up.txtBrand, {EventArgs.Empty})
               End Sub)
        ' Upload becomes enabled once the brand check has run, whether or not the user belongs to
        ' the brand.
        Assert.True(Ui.WaitFor(Function() up.btnUpload.Enabled))
    End Sub

    Private Shared Sub AcceptWarning()
        Assert.True(Ui.WaitFor(Function() Application.OpenForms.OfType(Of uploadstationwarningfrm).Any))
        ' The warning's own Upload button confirms it and lets the upload go on.
        Ui.Run(Sub() Application.OpenForms.OfType(Of uploadstationwarningfrm).First.btnUpload.PerformClick())
    End Sub

    ''' <summary>Opens My Cards from the console and shows one category.</summary>
    Private Shared Sub OpenMyCards(strCategory As String)
        ClickLink(Function() consoleForm.lblViewCards)
        Assert.True(Ui.WaitFor(Function() CardViewerWindowOpen AndAlso CardViewerForm.ListView1.Items.ContainsKey(strCategory)))
        ' Selecting the item by key loads that category's cards into the flow panel.
        Ui.Run(Sub() CardViewerForm.ListView1.Items(strCategory).Selected = True)
        ' The total label ends with " in " and the category name once that category's cards are
        ' shown, which tells them apart from the previous list.
        Assert.True(Ui.WaitFor(Function() CardViewerForm.FlowLayoutPanel1.Controls.Count > 0 AndAlso CardViewerForm.lblStatusTotalCards.Text.EndsWith(" in " & strCategory)))
    End Sub

    ' The status line of a card's panel in a buy or sell window.
    Private Shared Function CardStatus(flow As FlowLayoutPanel, strCardID As String) As String
        ' First throws if no panel has this id, so a missing card fails the test there; the status
        ' label is the one named with the TemplatelblStatus prefix.
        Return Ui.Run(Function() flow.Controls.Find("Panel" & strCardID, False).First.Controls.OfType(Of Label).First(Function(l) l.Name.StartsWith("TemplatelblStatus")).Text)
    End Function

    Private Shared Sub BuyButton(frm As buyfrm, strCardID As String)
        ' The buy button is picked by name prefix, since a panel may hold other buttons.
        Ui.Run(Sub() frm.FlowLayoutPanel1.Controls.Find("Panel" & strCardID, False).First.Controls.OfType(Of Button).First(Function(b) b.Name.StartsWith("TemplatebtnBuyCard")).PerformClick())
    End Sub

    ''' <summary>Joins a channel as the program does and returns its window.</summary>
    Private Shared Function JoinChannel(strChannel As String) As chatfrm
        Ui.Run(Sub() HikariClient.cmdJoinChannel(strChannel))
        ' A window alone is not enough; bolUserIsInAChannel must also be set before the join
        ' counts as done.
        Assert.True(Ui.WaitFor(Function() FindChatWindow(strChannel) IsNot Nothing AndAlso bolUserIsInAChannel))
        Return Ui.Run(Function() CType(FindChatWindow(strChannel), chatfrm))
    End Function

    Private Shared Sub DeleteWithPassword(strPassword As String)
        ' A click while the viewer is still busy loading is ignored by the program: click again then.
        Dim bolAsked As Boolean = False
        For intTry As Integer = 1 To 5
            ' The menu click is posted, so the password box it opens does not block Ui.Run.
            Ui.Run(Sub() CardViewerForm.BeginInvoke(Sub() CardViewerForm.DeleteSelectedCardsToolStripMenuItem.PerformClick()))
            ' The second argument sets how long WaitFor waits for the box; if no box appears, the
            ' click was ignored and is tried again, up to five times.
            bolAsked = Ui.WaitFor(Function() Application.OpenForms.OfType(Of inputboxfrm).Any, 6)
            If bolAsked Then Exit For
        Next
        Assert.True(bolAsked)
        Ui.Run(Sub()
                   Dim box As inputboxfrm = Application.OpenForms.OfType(Of inputboxfrm).First
                   box.txtInput.Text = strPassword
                   ' OK submits the password; a wrong one leads to the "Wrong password." message,
                   ' the right one to the delete.
                   box.btnOK.PerformClick()
               End Sub)
    End Sub

    Private Shared Function PanelLink(pnl As Control, strTemplateName As String) As LinkLabel
        ' Link names start with their template's name, so a prefix match finds the link inside a
        ' given card panel.
        Return pnl.Controls.OfType(Of LinkLabel).First(Function(l) l.Name.StartsWith(strTemplateName))
    End Function

    ''' <summary>
    ''' Another user's web calls to the stand-in, through its proxy as the client makes them. The stand-in
    ''' keeps one session per calling process and matches a call without a cookie to it; the program runs
    ''' in this process, so the peer logs in from a process of its own (curl) and then sends its cookie
    ''' with every call.
    ''' </summary>
    Private Class WebPeer
        ''' <summary>
        ''' Cookies are not handled by the client, so the Cookie header added in GetText is the one
        ''' sent.
        ''' </summary>
        Private ReadOnly Client As New Net.Http.HttpClient(New Net.Http.HttpClientHandler With {.UseCookies = False})
        Private ReadOnly strCookie As String

        Public Sub New(strNick As String, strPassword As String)
            ' With -D - the reply's headers are written to standard output before its body, so
            ' both the cookie and the result can be read from one string.
            Dim psi As New ProcessStartInfo("curl", "-s -k -D - -H ""Authorization: Authorization " & strNick & ":" & strPassword & """ https://portal.example/app4/membership.ashx?action=user-login") With {.UseShellExecute = False, .RedirectStandardOutput = True}
            Dim strReply As String = Process.Start(psi).StandardOutput.ReadToEnd()
            ' The body of a good login is "ok", and it comes last in the output, after the
            ' headers.
            Assert.EndsWith(vbCrLf & "ok", strReply)
            ' "Set-Cookie:" is 11 characters; after it only the part before the first ';' is kept,
            ' so "Set-Cookie: sid=abc; path=/" gives "sid=abc".
            strCookie = strReply.Split({vbCrLf}, StringSplitOptions.None).First(Function(l) l.StartsWith("Set-Cookie:")).Substring(11).Split(";"c)(0).Trim
        End Sub

        ''' <summary>A user.ashx action with header name/value pairs; the reply's text (one char per byte).</summary>
        Public Function GetText(strAction As String, ParamArray strHeaders() As String) As String
            Dim req As New Net.Http.HttpRequestMessage(Net.Http.HttpMethod.Get, "https://service.example/app4/user.ashx?action=" & strAction)
            req.Headers.Add("Cookie", strCookie)
            ' Names and values alternate; stopping at Length - 2 in steps of 2 takes each pair, so
            ' ("CardID","213","SellerNickname","CardSeller") uses i = 0 and 2.
            For i As Integer = 0 To strHeaders.Length - 2 Step 2
                req.Headers.Add(strHeaders(i), strHeaders(i + 1))
            Next
            ' Result blocks until the reply arrives; decoding ISO-8859-1 gives one character per
            ' byte, so lengths in the reply still match its binary parts.
            Return System.Text.Encoding.GetEncoding("ISO-8859-1").GetString(Client.SendAsync(req).Result.Content.ReadAsByteArrayAsync().Result)
        End Function
    End Class

    ''' <summary>Clicks a link label as the user does (posted, so a dialog it opens does not block).</summary>
    Private Shared Sub ClickLink(getLink As Func(Of LinkLabel))
        Ui.Run(Sub()
                   Dim lnk As LinkLabel = getLink()
                   ' OnLinkClicked is protected, so it is called through reflection with the
                   ' label's first link; BeginInvoke posts it so that a dialog it opens does not
                   ' block Ui.Run.
                   lnk.BeginInvoke(Sub() GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lnk, {New LinkLabelLinkClickedEventArgs(lnk.Links(0))}))
               End Sub)
    End Sub
End Class
