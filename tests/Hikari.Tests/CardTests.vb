Imports System.Drawing
Imports System.Reflection
Imports Hikari

Public Class CardTests
    ''' <summary>J20: My Cards shows the categories, pages of 10, search, the full-size card, and deletes a card.</summary>
    <Fact>
    Public Sub MyCardsPagesSearchesShowsAndDeletes()
        Session.SignOut()
        Session.SignIn("CardKeeper", "keeper123")
        ClickLink(Function() consoleForm.lblViewCards)
        Assert.True(Ui.WaitFor(Function() CardViewerWindowOpen AndAlso CardViewerForm.ListView1.Items.Count = 2))
        Try
            Assert.Equal({"Slice of Life (1 of 3 collected)", "Test Deck (12 of 18 collected)"}, Ui.Run(Function() CardViewerForm.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray))
            Assert.Equal("Your card level is 13", Ui.Run(Function() CardViewerForm.lblCardLevel.Text))

            Ui.Run(Sub() CardViewerForm.ListView1.Items.Find("Test Deck", False)(0).Selected = True)
            Assert.True(Ui.WaitFor(Function() CardViewerForm.FlowLayoutPanel1.Controls.Count = 10 AndAlso CardViewerForm.lblStatusPages.Text = "Page 1 of 2"))
            Assert.True(Ui.Run(Function() CardViewerForm.btnNextPage.Enabled AndAlso Not CardViewerForm.btnPreviousPage.Enabled))
            Ui.Run(Sub() CardViewerForm.btnNextPage.PerformClick())
            Assert.True(Ui.WaitFor(Function() CardViewerForm.FlowLayoutPanel1.Controls.Count = 2 AndAlso CardViewerForm.lblStatusPages.Text = "Page 2 of 2"))
            Assert.Equal({"211", "212"}, Ui.Run(Function() CardViewerForm.FlowLayoutPanel1.Controls.Cast(Of Control).Select(Function(p) p.Tag.ToString).ToArray))

            Ui.Run(Sub()
                       CardViewerForm.txtSearch.Text = "deck card 1"
                       CardViewerForm.btnSearch.PerformClick()
                   End Sub)
            Assert.True(Ui.WaitFor(Function() CardViewerForm.FlowLayoutPanel1.Controls.Count = 4))
            Ui.Run(Sub()
                       CardViewerForm.txtSearch.Text = "7"
                       CardViewerForm.btnSearch.PerformClick()
                   End Sub)
            Assert.True(Ui.WaitFor(Function() CardViewerForm.FlowLayoutPanel1.Controls.Count = 1 AndAlso CStr(CardViewerForm.FlowLayoutPanel1.Controls(0).Tag) = "7"))

            ' The full-size card, its more-info and a report
            ClickLink(Function() PanelLink(CardViewerForm.FlowLayoutPanel1.Controls(0), "TemplateViewFullSizeLink"))
            Assert.True(Ui.WaitFor(Function() Application.OpenForms.OfType(Of carddetailsfrm).Any))
            Dim details As carddetailsfrm = Ui.Run(Function() Application.OpenForms.OfType(Of carddetailsfrm).First)
            Assert.Equal("School Roof", Ui.Run(Function() details.lblTitle.Text))
            Assert.NotNull(Ui.Run(Function() details.PictureBox1.Image))
            Assert.Contains("Category: Slice of Life", Ui.Run(Function() details.ToolTip1.GetToolTip(details.lblInfo)))
            ClickLink(Function() details.LinkLabelReport)
            Assert.True(Ui.WaitFor(Function() details.LinkLabelReport.Text = "Reported"))
            Ui.Run(Sub() details.Close())

            ' Delete it: a wrong password is refused, the right one deletes
            ClickLink(Function() PanelLink(CardViewerForm.FlowLayoutPanel1.Controls(0), "TemplateMoreLink"))
            Assert.True(Ui.WaitFor(Function() CStr(CardViewerForm.RightClickMenuStrip1.Tag) = "7"))
            DeleteWithPassword("wrong")
            Assert.Equal("Wrong password.", Ui.TakeMessage())
            DeleteWithPassword("keeper123")
            Assert.True(Ui.WaitFor(Function() CardViewerForm.lblCardLevel.Text = "Your card level is 12" AndAlso CardViewerForm.ListView1.Items.Count = 1))
            Assert.DoesNotContain("7", Ui.Run(Function() AllOwnedCards.ToList))
        Finally
            Ui.Run(Sub()
                       CardViewerForm.RightClickMenuStrip1.Close()
                       CardViewerForm.Close()
                   End Sub)
        End Try
    End Sub

    ''' <summary>J21: Hikari's store opens from "Buy Cards"; buying a card updates its status, the points, the level and what is still affordable.</summary>
    <Fact>
    Public Sub BuyFromHikarisStore()
        Session.SignOut()
        Session.SignIn("CardBuyer", "buyer123")
        Dim chat As chatfrm = JoinChannel("#cardbuy")
        Dim store As buyfrm = Nothing
        Try
            ClickLink(Function() consoleForm.lblBuyCard)
            Assert.True(Ui.WaitFor(Function() Application.OpenForms.OfType(Of buyfrm).Any(Function(b) b.strSellerNickname = "Hikari" AndAlso b.FlowLayoutPanel1.Controls.Count > 0)))
            store = Ui.Run(Function() Application.OpenForms.OfType(Of buyfrm).First)
            Assert.Equal("Welcome to my store! Pick any card you like.", Ui.Run(Function() store.lblWelcomeMessage.Text))
            ' 1,0,0,0,0 points: cards 1 and 6 (market value 1-0-0-0-0) are the ones it can buy
            Assert.Equal("Available for sale", CardStatus(store.FlowLayoutPanel1, "6"))
            Dim strOthers() As String = Ui.Run(Function() store.FlowLayoutPanel1.Controls.Cast(Of Control).Select(Function(p) CStr(p.Tag)).Where(Function(id) id <> "6").ToArray)
            BuyButton(store, "6")
            Assert.True(Ui.WaitFor(Function() CardStatus(store.FlowLayoutPanel1, "6") = "Purchased successfully"))
            Assert.Equal("0", Ui.Run(Function() consoleForm.lblRed.Text))
            Assert.Equal("25", Ui.Run(Function() CardLevel))
            ' Nothing else is affordable now
            For Each strID As String In strOthers
                Assert.Equal("Can't afford this card", CardStatus(store.FlowLayoutPanel1, strID))
            Next
            Assert.False(Ui.Run(Function() store.FlowLayoutPanel1.Controls.Cast(Of Control).SelectMany(Function(p) p.Controls.OfType(Of Button)).Any(Function(b) b.Enabled)))
        Finally
            Ui.Run(Sub()
                       If store IsNot Nothing Then store.Close()
                       chat.Close()
                   End Sub)
        End Try
    End Sub

    ''' <summary>J22, seller side: the program sells two cards in a channel; a peer sees the store, buys one and says so.</summary>
    <Fact>
    Public Sub SellCardsInAChannel()
        Dim buyer As New WebPeer("CardPeer", "peer123")
        Session.SignOut()
        Session.SignIn("CardSeller", "seller123")
        Dim chat As chatfrm = JoinChannel("#cardtests")
        Dim peer As New IrcPeer("CardPeer")
        Try
            peer.Send("JOIN #cardtests")
            Assert.NotNull(peer.WaitLine(" 366 "))
            Ui.Run(Sub() CreateStoreDelay_timer = -1)

            ' Put cards 213 and 214 on the selling list from My Cards
            OpenMyCards("Test Deck")
            For Each strID As String In {"213", "214"}
                ClickLink(Function() PanelLink(CardViewerForm.FlowLayoutPanel1.Controls.Find("Panel" & strID, False)(0), "TemplateMoreLink"))
                Assert.True(Ui.WaitFor(Function() CStr(CardViewerForm.RightClickMenuStrip1.Tag) = strID))
                Ui.Run(Sub() CardViewerForm.AddToSellingListToolStripMenuItem.PerformClick())
                Assert.True(Ui.WaitFor(Function() MarketSellFormOpen AndAlso MarketSellForm.FlowLayoutPanel1.Controls.ContainsKey("Panel" & strID)))
            Next
            Dim market As marketfrm = Ui.Run(Function() MarketSellForm)
            Ui.Run(Sub()
                       CardViewerForm.RightClickMenuStrip1.Close()
                       market.FlowLayoutPanel1.Controls("Panel213").Controls.OfType(Of NumericUpDown).First(Function(n) n.Name.StartsWith("TemplateNumericUpDownRed")).Value = 3
                       market.ComboBox1.SelectedItem = "#cardtests"
                       market.txtStoreDescription.Text = "Fresh cards!"
                       market.btnStartSelling.PerformClick()
                   End Sub)
            Assert.NotNull(peer.WaitLine("SECONDJOIN #cardtests 2-213,214"))
            Assert.True(Ui.WaitFor(Function() market.txtLog.Text.Contains("Store created successfully in #cardtests") AndAlso chat.StoresLayoutPanel.Controls.ContainsKey("Store_cardseller")))

            ' The peer opens the store and buys card 213 at the asked price, then tells the seller
            Dim strStore As String = buyer.GetText("store-get", "SellerNickname", "CardSeller", "ClientCached", "213,214")
            Assert.StartsWith("ok-12-Fresh cards!213,Market Lantern,20,Test Deck,3-1-0-0-0,", strStore)
            Assert.StartsWith("ok-", buyer.GetText("card-buy", "CardID", "213", "SellerNickname", "CardSeller"))
            peer.Send("PRIVMSG CardSeller :" & ChrW(1) & "CardPurchased 213" & ChrW(1))
            Assert.NotNull(peer.WaitLine("NOTICE #cardtests :sold213"))
            Assert.Equal("Sold to CardPeer", CardStatus(market.FlowLayoutPanel1, "213"))
            Assert.True(Ui.WaitFor(Function() market.txtLog.Text.Contains("Your points are now R:3   G:1   B:0   P:0   Y:0")))

            ' The half-hourly ping finds the store still open (card 214 is unsold)
            Ui.Run(Sub() StorePing_timer = 1801)
            Threading.Thread.Sleep(3000)
            Assert.InRange(Ui.Run(Function() StorePing_timer), 0S, 10S)

            Ui.Run(Sub() market.btnStopSelling.PerformClick())
            Assert.NotNull(peer.WaitLine("SECONDPART #cardtests"))
            Assert.True(Ui.WaitFor(Function() market.txtLog.Text.Contains("Store stopped successfully") AndAlso Not chat.StoresLayoutPanel.Controls.ContainsKey("Store_cardseller")))
        Finally
            peer.Dispose()
            Ui.Run(Sub()
                       If MarketSellFormOpen Then MarketSellForm.Close()
                       If CardViewerWindowOpen Then CardViewerForm.Close()
                       chat.Close()
                   End Sub)
        End Try
    End Sub

    ''' <summary>J22, buyer side: a peer's store already open in a channel shows as a link; the program opens it, buys, and sees another card sold.</summary>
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
            Assert.Equal("ok-201,2-0-0-0-0;202,1-0-0-0-0", seller.GetText("create-store", "CardsToSell", "201;2-0-0-0-0,202;1-0-0-0-0", "WelcomeMessage", "Two cards only"))
            peer.Send("JOIN #cardmarket")
            Assert.NotNull(peer.WaitLine(" 366 "))
            peer.Send("SECONDJOIN #cardmarket 2-201,202")
            chat = JoinChannel("#cardmarket")
            Assert.True(Ui.WaitFor(Function() chat.StoresLayoutPanel.Controls.ContainsKey("Store_cardpeer")))
            Assert.Equal("CardPeer (2)", Ui.Run(Function() chat.StoresLayoutPanel.Controls("Store_cardpeer").Text))
            Assert.Equal("1 Store", Ui.Run(Function() chat.lblCardSellerCount.Text))

            Ui.Run(Sub()
                       Dim lnk As Control = chat.StoresLayoutPanel.Controls("Store_cardpeer")
                       GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lnk, {EventArgs.Empty})
                   End Sub)
            Assert.True(Ui.WaitFor(Function() Application.OpenForms.OfType(Of buyfrm).Any(Function(b) b.strSellerNickname = "CardPeer" AndAlso b.FlowLayoutPanel1.Controls.Count = 2)))
            store = Ui.Run(Function() Application.OpenForms.OfType(Of buyfrm).First(Function(b) b.strSellerNickname = "CardPeer"))
            Assert.Equal("Two cards only", Ui.Run(Function() store.lblWelcomeMessage.Text))
            Assert.Equal("R:2   G:0   B:0   P:0   Y:0", Ui.Run(Function() store.FlowLayoutPanel1.Controls("Panel201").Controls.OfType(Of Label).First(Function(l) l.Name.StartsWith("TemplatelblPriceOfCardActualText")).Text))

            BuyButton(store, "201")
            Assert.True(Ui.WaitFor(Function() CardStatus(store.FlowLayoutPanel1, "201") = "Purchased successfully"))
            Assert.NotNull(peer.WaitLine("PRIVMSG CardPeer :" & ChrW(1) & "CardPurchased 201" & ChrW(1)))
            Assert.Equal("8", Ui.Run(Function() consoleForm.lblRed.Text))

            ' Someone else buys 202; the seller's client tells the channel
            Assert.StartsWith("ok-", other.GetText("card-buy", "CardID", "202", "SellerNickname", "CardPeer"))
            peer.Send("NOTICE #cardmarket :sold201")
            peer.Send("NOTICE #cardmarket :sold202")
            Assert.True(Ui.WaitFor(Function() CardStatus(store.FlowLayoutPanel1, "202") = "This card is sold"))
            Assert.Equal("Purchased successfully", CardStatus(store.FlowLayoutPanel1, "201"))
            Assert.False(Ui.Run(Function() store.FlowLayoutPanel1.Controls("Panel202").Controls.OfType(Of Button).First.Enabled))

            peer.Send("SECONDPART #cardmarket")
            Assert.True(Ui.WaitFor(Function() chat.StoresLayoutPanel.Controls.Count = 0 AndAlso chat.lblCardSellerCount.Text = "0 Stores"))
        Finally
            peer.Dispose()
            Ui.Run(Sub()
                       If store IsNot Nothing Then store.Close()
                       If chat IsNot Nothing Then chat.Close()
                   End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub Explore23()
        Session.SignOut()
        Session.SignIn("CardArtist", "artist123")
        ClickLink(Function() consoleForm.lblSubmitACard)
        Assert.True(Ui.WaitFor(Function() Application.OpenForms.OfType(Of uploadstationfrm).Any))
        Dim up As uploadstationfrm = Ui.Run(Function() Application.OpenForms.OfType(Of uploadstationfrm).First)
        Ui.Run(Sub() up.BeginInvoke(Sub() up.btnBrowse.PerformClick()))
        Threading.Thread.Sleep(3000)
        Ui.Run(Sub()
                   For Each f As Form In Application.OpenForms
                       Console.WriteLine("form " & f.GetType().FullName & " '" & f.Text & "'")
                       Dump(f, "  ")
                   Next
               End Sub)
        Process.Start("import", "-window root /tmp/cards23a.png").WaitForExit()
    End Sub
    Private Shared Sub Dump(c As Control, strIndent As String)
        For Each ch As Control In c.Controls
            Console.WriteLine(strIndent & ch.GetType().Name & " " & ch.Name & " '" & ch.Text & "' " & ch.Visible)
            If strIndent.Length < 8 Then Dump(ch, strIndent & "  ")
        Next
    End Sub

    ''' <summary>Opens My Cards from the console and shows one category.</summary>
    Private Shared Sub OpenMyCards(strCategory As String)
        ClickLink(Function() consoleForm.lblViewCards)
        Assert.True(Ui.WaitFor(Function() CardViewerWindowOpen AndAlso CardViewerForm.ListView1.Items.ContainsKey(strCategory)))
        Ui.Run(Sub() CardViewerForm.ListView1.Items(strCategory).Selected = True)
        Assert.True(Ui.WaitFor(Function() CardViewerForm.FlowLayoutPanel1.Controls.Count > 0 AndAlso CardViewerForm.lblStatusTotalCards.Text.EndsWith(" in " & strCategory)))
    End Sub

    ' The status line of a card's panel in a buy or sell window.
    Private Shared Function CardStatus(flow As FlowLayoutPanel, strCardID As String) As String
        Return Ui.Run(Function() flow.Controls.Find("Panel" & strCardID, False).First.Controls.OfType(Of Label).First(Function(l) l.Name.StartsWith("TemplatelblStatus")).Text)
    End Function

    Private Shared Sub BuyButton(frm As buyfrm, strCardID As String)
        Ui.Run(Sub() frm.FlowLayoutPanel1.Controls.Find("Panel" & strCardID, False).First.Controls.OfType(Of Button).First(Function(b) b.Name.StartsWith("TemplatebtnBuyCard")).PerformClick())
    End Sub

    ''' <summary>Joins a channel as the program does and returns its window.</summary>
    Private Shared Function JoinChannel(strChannel As String) As chatfrm
        Ui.Run(Sub() HikariClient.cmdJoinChannel(strChannel))
        Assert.True(Ui.WaitFor(Function() FindChatWindow(strChannel) IsNot Nothing AndAlso bolUserIsInAChannel))
        Return Ui.Run(Function() CType(FindChatWindow(strChannel), chatfrm))
    End Function

    Private Shared Sub DeleteWithPassword(strPassword As String)
        Ui.Run(Sub() CardViewerForm.BeginInvoke(Sub() CardViewerForm.DeleteSelectedCardsToolStripMenuItem.PerformClick()))
        Assert.True(Ui.WaitFor(Function() Application.OpenForms.OfType(Of inputboxfrm).Any))
        Ui.Run(Sub()
                   Dim box As inputboxfrm = Application.OpenForms.OfType(Of inputboxfrm).First
                   box.txtInput.Text = strPassword
                   box.btnOK.PerformClick()
               End Sub)
    End Sub

    Private Shared Function PanelLink(pnl As Control, strTemplateName As String) As LinkLabel
        Return pnl.Controls.OfType(Of LinkLabel).First(Function(l) l.Name.StartsWith(strTemplateName))
    End Function

    ''' <summary>
    ''' Another user's web calls to the stand-in, through its proxy as the client makes them. The stand-in
    ''' keeps one session per calling process and matches a call without a cookie to it; the program runs
    ''' in this process, so the peer logs in from a process of its own (curl) and then sends its cookie
    ''' with every call.
    ''' </summary>
    Private Class WebPeer
        Private ReadOnly Client As New Net.Http.HttpClient(New Net.Http.HttpClientHandler With {.UseCookies = False})
        Private ReadOnly strCookie As String

        Public Sub New(strNick As String, strPassword As String)
            Dim psi As New ProcessStartInfo("curl", "-s -k -D - -H ""Authorization: Authorization " & strNick & ":" & strPassword & """ https://portal.example/app4/membership.ashx?action=user-login") With {.UseShellExecute = False, .RedirectStandardOutput = True}
            Dim strReply As String = Process.Start(psi).StandardOutput.ReadToEnd()
            Assert.EndsWith(vbCrLf & "ok", strReply)
            strCookie = strReply.Split({vbCrLf}, StringSplitOptions.None).First(Function(l) l.StartsWith("Set-Cookie:")).Substring(11).Split(";"c)(0).Trim
        End Sub

        ''' <summary>A user.ashx action with header name/value pairs; the reply's text (one char per byte).</summary>
        Public Function GetText(strAction As String, ParamArray strHeaders() As String) As String
            Dim req As New Net.Http.HttpRequestMessage(Net.Http.HttpMethod.Get, "https://service.example/app4/user.ashx?action=" & strAction)
            req.Headers.Add("Cookie", strCookie)
            For i As Integer = 0 To strHeaders.Length - 2 Step 2
                req.Headers.Add(strHeaders(i), strHeaders(i + 1))
            Next
            Return System.Text.Encoding.GetEncoding("ISO-8859-1").GetString(Client.SendAsync(req).Result.Content.ReadAsByteArrayAsync().Result)
        End Function
    End Class

    ''' <summary>Clicks a link label as the user does (posted, so a dialog it opens does not block).</summary>
    Private Shared Sub ClickLink(getLink As Func(Of LinkLabel))
        Ui.Run(Sub()
                   Dim lnk As LinkLabel = getLink()
                   lnk.BeginInvoke(Sub() GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lnk, {New LinkLabelLinkClickedEventArgs(lnk.Links(0))}))
               End Sub)
    End Sub
End Class
