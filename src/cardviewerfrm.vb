''' <summary>
''' Shows the user's owned cards in a window, grouped by category and split into pages of ten
''' thumbnails. The category list is built from the shared owned-card list and card dictionary, with
''' server-side totals added when they are available. Picking a category or running a search fills
''' lstCurrentFileListing with card IDs. GoToPage then works out the slice for the page and
''' ShowThumbnailsFromCurrentIndex draws it. That method uses cached thumbnails where it can and
''' downloads the rest before cloning TemplatePanel for each card. The bolBusy, bolSearchBusy and
''' DeleteBusy flags keep paging, searching and deleting from overlapping while an awaited call is
''' still running.
''' </summary>
Public Class cardviewerfrm
    ''' <summary>
    ''' Page size. Every page offset and page count in this form is computed from it, and the
    ''' Previous button test against 9 assumes it is 10.
    ''' </summary>
    Const IconTotalDisplay As Integer = 10
    Const strWindowTitle As String = "My Cards"
    ''' <summary>
    ''' Card IDs of the category or search results now on view, in display order. Pages are
    ''' consecutive slices of ten taken from this list.
    ''' </summary>
    Dim lstCurrentFileListing As New List(Of String)
    Dim intCurrentPage As Integer
    ''' <summary>
    ''' Held as a Double because GetTotalPages divides before rounding up. It is compared directly
    ''' with the Int32 page numbers.
    ''' </summary>
    Dim intTotalPages As Double
    ''' <summary>
    ''' True while a page load is running. ShowThumbnailsFromCurrentIndex clears it in its Finally
    ''' block, and the callers clear it themselves when no load was started.
    ''' </summary>
    Dim bolBusy As Boolean
    Dim strCurrentCategory As String
    Dim DeleteBusy As Boolean
    ''' <summary>
    ''' Set by the first Timer1 tick during a button hold-down. While it is True, the Click that
    ''' follows MouseUp is ignored so the held navigation is not applied twice.
    ''' </summary>
    Dim bolFirstTickOccurred As Boolean
    ''' <summary>
    ''' Before a load this is the first index of the page. After the load it holds the last index
    ''' shown, which drives the button states and the status text.
    ''' </summary>
    Dim intFileListIndex As Int32
    Dim bolSearchBusy As Boolean
    ''' <summary>
    ''' Decrypted text block of the last stamped card file that passed the nickname check in
    ''' LoadStampedCardFile.
    ''' </summary>
    Dim strLastLoaded_CardDetails As String
    Dim HoldDown As HoldDownDirection
    Private Sub cardviewerfrm_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' The focus and open flags are kept in the shared formhandling module so that other forms
        ' can check this window's state.
        formhandling.CardViewerHasFocus = True
    End Sub
    Private Sub cardviewerfrm_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        formhandling.CardViewerHasFocus = False
    End Sub
    Private Sub cardviewerfrm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        formhandling.CardViewerWindowOpen = False
    End Sub
    Private Sub cardviewerfrm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'Remove handlers from all controls
        RemoveAllLinkLabelHandlers()
        'Save splitter settings
        My.Settings.CardViewerSplitter = Splitter1.SplitPosition
    End Sub
    Sub UpdateCardLevel()
        lblCardLevel.Text = "Your card level is " & CardLevel
    End Sub
    Private Sub cardviewerfrm_Load(sender As Object, e As EventArgs) Handles Me.Load
        formhandling.CardViewerWindowOpen = True
        ' 221 is kept only if reading the setting throws. Otherwise the saved setting replaces it.
        Dim spliternumb As Int32 = 221
        Try
            'Load splitter settings
            spliternumb = My.Settings.CardViewerSplitter
            Splitter1.SplitPosition = spliternumb
            ' Switching AutoScroll off first allows the horizontal scrollbar to be disabled.
            ' Switching it back on then gives vertical scrolling only.
            FlowLayoutPanel1.AutoScroll = False
            FlowLayoutPanel1.HorizontalScroll.Enabled = False
            FlowLayoutPanel1.AutoScroll = True
            UpdateCardLevel()
        Catch ex As Exception

        Finally
            ' Runs in Finally so the category list is filled even when restoring the splitter or
            ' layout settings throws.
            PopulateCategoriesListBox()
        End Try
    End Sub
    ''' <summary>
    ''' DeletedCardIDs is a comma-separated list of IDs. Empty entries are dropped, and an empty or
    ''' null argument only triggers the refresh steps.
    ''' </summary>
    Sub RefreshCardData_AfterDeletion(DeletedCardIDs As String)
        Try

            If Not String.IsNullOrEmpty(DeletedCardIDs) Then
                Dim strDeletedCardIDS() As String = DeletedCardIDs.Split(",".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                If lstCurrentFileListing.Count > 0 Then
                    Dim index As Int32
                    Dim RemoveList As New List(Of Int32)

                    ' Matching indices are collected first, because removing items while looping
                    ' forward would shift the items still to be checked.
                    For index = 0 To lstCurrentFileListing.Count - 1
                        If strDeletedCardIDS.Contains(lstCurrentFileListing(index)) Then
                            RemoveList.Add(index)
                        End If
                    Next
                    If RemoveList.Count > 0 Then
                        ' Removal runs from the highest index down. For example, with matches at 2
                        ' and 5, removing 5 first leaves index 2 still pointing at the right card.
                        For index = RemoveList.Count - 1 To 0 Step -1
                            lstCurrentFileListing.RemoveAt(RemoveList(index))
                        Next
                    End If
                End If
            End If
            'Refresh categories list  & update info in listview
            PopulateCategoriesListBox()
            'Refresh cards list
            If FlowLayoutPanel1.Controls.Count > 0 Then
                ' The same page is reloaded. GoToPage clamps it to the new page count if the
                ' deletion removed the last page, and clears the view if no cards are left.
                GoToPage(intCurrentPage)
            End If



        Catch ex As Exception
            MessageBox.Show("Error refreshing card data: " & ex.Message, "Error #9271", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    Sub RefreshData_AfterCardPurchase(CardDetails_OfPurchasedCard As CardDetailsHolder)
        'Refresh categories list  & update info in listview
        PopulateCategoriesListBox()
        'Refresh cards list
        If lstCurrentFileListing.Count > 0 Then
            ' The new card is appended only when a listing is already shown and the card's
            ' category matches it, ignoring case. Otherwise only the category counts are
            ' refreshed.
            If String.Compare(CardDetails_OfPurchasedCard.strCardCategory, strCurrentCategory, True) = 0 Then
                'load the new card that was just bought
                lstCurrentFileListing.Add(CardDetails_OfPurchasedCard.strCardID)
                If FlowLayoutPanel1.Controls.Count > 0 Then
                    GoToPage(intCurrentPage)
                End If
            Else
                'Don't need to do anything
            End If

        End If
    End Sub
    ''' <summary>
    ''' Case-insensitive test for whether the list box has an item whose text equals strText. Blank
    ''' or whitespace text always returns False.
    ''' </summary>
    Private Function ContainsListItem(strText As String, ByRef lstListBox As ListBox) As Boolean
        Dim bolFound As Boolean = False
        If String.IsNullOrWhiteSpace(strText) Then
            Return False
        End If
        For index As Int16 = 0 To lstListBox.Items.Count - 1
            If String.Compare(lstListBox.Items(index).ToString, strText, True) = 0 Then
                bolFound = True
                Exit For
            End If
        Next
        Return bolFound
    End Function
    ''' <summary>
    ''' Does the same case-insensitive, whole-string check as ContainsListItem, but against a
    ''' List(Of String). It is used to collect distinct category names.
    ''' </summary>
    Private Function ContainsGenericListItem(strText As String, ByRef GenericList As List(Of String)) As Boolean
        Dim bolFound As Boolean = False
        If String.IsNullOrWhiteSpace(strText) Then
            Return False
        End If
        For index As Int16 = 0 To GenericList.Count - 1
            If String.Compare(GenericList(index), strText, True) = 0 Then
                bolFound = True
                Exit For
            End If
        Next
        Return bolFound
    End Function
    ''' <summary>
    ''' Rebuilds the listing from every owned card whose category matches strCategory, ignoring
    ''' case, and starts drawing page 1.
    ''' </summary>
    Private Sub ShowCardThumbnailsInCategory(strCategory As String)
        Dim bolLoadStarted As Boolean = False
        Try
            lstCurrentFileListing.Clear()
            RemoveAllLinkLabelHandlers()
            ' Old panels and cached page images are removed before the new listing is drawn, so
            ' pages from different categories never mix.
            ClearAndDisposeControls(FlowLayoutPanel1)
            ImageList1.Images.Clear()
            Dim tmpCardDetails As New CardDetailsHolder
            For Each strCardID As String In AllOwnedCards
                tmpCardDetails = Nothing
                If dictionary_Cards.TryGetValue(strCardID, tmpCardDetails) Then
                    If String.Compare(tmpCardDetails.strCardCategory, strCategory, True) = 0 Then
                        lstCurrentFileListing.Add(tmpCardDetails.strCardID)
                    End If
                End If
            Next

            If lstCurrentFileListing.Count = 0 Then
                btnNextPage.Enabled = False
                btnPreviousPage.Enabled = False
                ' With no matching cards the panel is left empty and both paging buttons are
                ' disabled.
                Exit Sub
            Else
                intFileListIndex = 0
                intCurrentPage = 1
                bolBusy = True
                bolLoadStarted = True
                ShowThumbnailsFromCurrentIndex()
            End If

        Catch ex As Exception

        Finally
            ' Once started, the thumbnail load clears bolBusy when it finishes.
            If Not bolLoadStarted Then bolBusy = False
        End Try

    End Sub
    ''' <summary>
    ''' Builds one card panel by copying TemplatePanel's look and cloning each of its children
    ''' through CreateNewControl. Each child is then filled from the card's dictionary entry
    ''' according to the template control's name. The tmpCardImage argument is not used; the picture
    ''' comes from the cached imgThumbnail instead.
    ''' </summary>
    Private Sub AddCardListing(tmpCardImage As Image, strCardID As String)
        Dim TemplateDuplicatePanel As New Panel
        Dim ctlNew As Control
        Dim tmpDetails As New CardDetailsHolder
        If dictionary_Cards.TryGetValue(strCardID, tmpDetails) Then
        Else
            ' IDs with no dictionary entry get no panel at all.
            Exit Sub
        End If
        TemplateDuplicatePanel.Size = TemplatePanel.Size
        TemplateDuplicatePanel.BorderStyle = TemplatePanel.BorderStyle
        TemplateDuplicatePanel.BackColor = TemplatePanel.BackColor
        TemplateDuplicatePanel.AutoScroll = TemplatePanel.AutoScroll
        ' The ID "na" (any case) gets an "NA" prefix on its Name and Tag. That makes its Tag
        ' non-numeric, so the full-size and context-menu actions reject it.
        If String.Compare("na", strCardID, True) = 0 Then
            TemplateDuplicatePanel.Name = "PanelNA" & strCardID
            TemplateDuplicatePanel.Tag = "NA" & strCardID
        Else
            TemplateDuplicatePanel.Name = "Panel" & strCardID
            TemplateDuplicatePanel.Tag = strCardID
        End If

        For Each ctlOriginal As Control In TemplatePanel.Controls
            ctlNew = Nothing
            ctlNew = CreateNewControl(ctlOriginal)

            If ctlOriginal.Name = "TemplateCardNameActualText" Then
                ctlNew.Text = tmpDetails.strCardName
            ElseIf ctlOriginal.Name = "TemplateCardCategoryActualText" Then
                ctlNew.Text = tmpDetails.strCardCategory
            ElseIf ctlOriginal.Name = "TemplateCardIDActualText" Then
                ctlNew.Text = tmpDetails.strCardID
            ElseIf ctlOriginal.Name = "TemplateBrandActualText" Then
                ctlNew.Text = tmpDetails.strCardBrand
            ElseIf ctlOriginal.Name = "TemplateMarketValueActualText" Then
                ctlNew.Text = GetPointInitials(tmpDetails.strCardCost)
            ElseIf ctlOriginal.Name = "TemplateCardPictureBox" Then
                If Not IsNothing(tmpDetails.imgThumbnail) Then
                    DirectCast(ctlNew, PictureBox).Image = tmpDetails.imgThumbnail
                Else
                    DirectCast(ctlNew, PictureBox).Image = Nothing
                End If
            ElseIf ctlOriginal.Name = "TemplateViewFullSizeLink" Then
                ' The card ID is copied to the link's Tag. The click handlers only receive the
                ' LinkLabel, so this is how they learn which card was clicked.
                ctlNew.Tag = TemplateDuplicatePanel.Tag
                ' Every handler added here must be removed by RemoveAllLinkLabelHandlers before
                ' the panel is disposed.
                AddHandler DirectCast(ctlNew, LinkLabel).LinkClicked, AddressOf ViewFullSizeClicked

            ElseIf ctlOriginal.Name = "TemplateMoreLink" Then
                ctlNew.Tag = TemplateDuplicatePanel.Tag
                AddHandler DirectCast(ctlNew, LinkLabel).LinkClicked, AddressOf MoreClicked
            End If
            TemplateDuplicatePanel.Controls.Add(ctlNew)

        Next
        FlowLayoutPanel1.Controls.Add(TemplateDuplicatePanel)
    End Sub
    Private Sub MoreClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Dim locallink As LinkLabel = sender
        Try

            ' The card ID is stored on the menu's Tag so that the Opening handler and the menu
            ' item handlers can read it.
            RightClickMenuStrip1.Tag = locallink.Tag
            RightClickMenuStrip1.Show(MousePosition.X, MousePosition.Y)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ViewFullSizeClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Dim locallink As LinkLabel = sender
        Dim tmpCard As New CardDetailsHolder
        Dim LinkTagString As String = locallink.Tag.ToString
        If String.IsNullOrWhiteSpace(LinkTagString) Then
            Exit Sub
        End If
        ' Tags that are blank or non-numeric, such as the "NA" placeholder tags, open nothing.
        If Not IsNumeric(LinkTagString) Then
            Exit Sub
        End If
        If dictionary_Cards.TryGetValue(LinkTagString, tmpCard) Then
            DisplayCard(tmpCard, "")
        End If

    End Sub
    ''' <summary>
    ''' Walks every card panel and detaches the handlers that AddCardListing attached, telling the
    ''' links apart by name prefix. It is called before each clear-and-dispose of FlowLayoutPanel1.
    ''' </summary>
    Private Sub RemoveAllLinkLabelHandlers()
        Try
            For Each locP As Panel In FlowLayoutPanel1.Controls.OfType(Of Panel)
                For Each l As LinkLabel In locP.Controls.OfType(Of LinkLabel)
                    If l.Name.StartsWith("TemplateViewFullSizeLink") Then
                        RemoveHandler l.LinkClicked, AddressOf ViewFullSizeClicked
                    ElseIf l.Name.StartsWith("TemplateMoreLink") Then
                        RemoveHandler l.LinkClicked, AddressOf MoreClicked
                    End If
                Next
            Next
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Clears the current page and shows intNewPage. A page above the total is clamped to the last
    ''' page. An empty listing instead resets the status labels and drops the current category's
    ''' list view item.
    ''' </summary>
    Private Sub GoToPage(intNewPage As Int16)
        Dim bolLoadStarted As Boolean = False
        Try
            RemoveAllLinkLabelHandlers()
            ClearAndDisposeControls(FlowLayoutPanel1)
            ImageList1.Images.Clear()
            If lstCurrentFileListing.Count = 0 Then
                btnNextPage.Enabled = False
                btnPreviousPage.Enabled = False
                lblStatusPages.Text = "Ready"
                lblStatusTotalCards.Text = "No cards to show"
                If Not String.IsNullOrEmpty(strCurrentCategory) Then
                    ' Items.Find matches the item key, which is the category name passed to
                    ' Items.Add in PopulateCategoriesListBox. A category left with no cards after
                    ' deletions therefore disappears from the list.
                    Dim tmpLVitems() As ListViewItem = ListView1.Items.Find(strCurrentCategory, False)
                    If tmpLVitems.Count > 0 Then
                        ListView1.Items.RemoveAt(tmpLVitems(0).Index)
                    End If
                End If

                Exit Sub
            End If
            GetTotalPages()
            If intTotalPages < intNewPage Then intNewPage = intTotalPages
            intCurrentPage = intNewPage
            ' Page number to starting index. For example, page 3 starts at 10 * (3 - 1) = 20,
            ' which shows indices 20 to 29.
            intFileListIndex = IconTotalDisplay * (intNewPage - 1)
            bolLoadStarted = True
            ShowThumbnailsFromCurrentIndex()

        Catch ex As Exception

        Finally
            ' Once started, the thumbnail load clears bolBusy when it finishes.
            If Not bolLoadStarted Then bolBusy = False
        End Try

    End Sub

    Private Sub btnNextPage_Click(sender As Object, e As EventArgs) Handles btnNextPage.Click
        NextPage(False)
    End Sub
    ''' <summary>
    ''' Steps one page forward, or back when bolBack is set. bolBusy is set here before the load
    ''' begins, so clicks that arrive during the await are dropped.
    ''' </summary>
    Private Sub NextPage(Optional ByVal bolBack As Boolean = False)
        ' If the button was held long enough for a tick, MouseUp has already loaded the chosen
        ' page. The Click that WinForms raises after MouseUp must then do nothing.
        If bolFirstTickOccurred Then Exit Sub
        If bolBusy Then
            Exit Sub
        Else
            bolBusy = True
        End If

        If bolBack Then
            intCurrentPage -= 1
        Else
            intCurrentPage += 1
        End If

        GoToPage(intCurrentPage)
    End Sub
    Private Sub GetTotalPages()
        ' Divides by IconTotalDisplay (10). 25 cards give 2.5, rounded up below to 3; 20 cards give
        ' 2 with no fraction.
        intTotalPages = lstCurrentFileListing.Count / IconTotalDisplay

        Dim strTotalPages As String = intTotalPages.ToString(System.Globalization.CultureInfo.InvariantCulture)
        ' The fraction is written with a period whatever the current culture.
        Dim x As Integer = strTotalPages.IndexOf(".")
        ' A result without a period is already a whole number; zero cards give 0 pages. Otherwise
        ' it is rounded up through Decimal and Math.Ceiling.
        If x > -1 Then
            Dim aTmp As New Decimal(Double.Parse(strTotalPages, System.Globalization.CultureInfo.InvariantCulture))
            aTmp = Math.Ceiling(aTmp)
            intTotalPages = Convert.ToDouble(aTmp)
        End If

    End Sub
    ''' <summary>
    ''' Starting a hold-down: Timer1 ticks move intCurrentPage ahead without loading anything. If
    ''' the button is released before the first tick, this becomes an ordinary click.
    ''' </summary>
    Private Sub btnNextPage_MouseDown(sender As Object, e As MouseEventArgs) Handles btnNextPage.MouseDown
        bolFirstTickOccurred = False
        Me.HoldDown = HoldDownDirection.NextPage
        Timer1.Enabled = True
    End Sub
    Private Sub btnNextPage_MouseUp(sender As Object, e As MouseEventArgs) Handles btnNextPage.MouseUp
        ' A page is loaded only if at least one tick happened during this hold. The button
        ' captions, which showed the target page while it was held, are then restored.
        If bolFirstTickOccurred = True And Me.HoldDown = HoldDownDirection.NextPage Then
            Me.HoldDown = HoldDownDirection.NoHoldDown
            btnNextPage.Text = "Next Page..."
            btnPreviousPage.Text = "Go Back..."
            GoToPage(intCurrentPage)
        End If
        Timer1.Enabled = False
    End Sub
    ''' <summary>
    ''' Each tick moves the target page one step, staying within 1 to intTotalPages, and shows it on
    ''' the held button as "Page: n/total". The page itself is only loaded on MouseUp.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        bolFirstTickOccurred = True
        If Me.HoldDown = HoldDownDirection.NextPage Then
            If intCurrentPage < intTotalPages Then
                intCurrentPage += 1
                btnNextPage.Text = "Page: " & intCurrentPage.ToString & "/" & intTotalPages.ToString
            End If
        ElseIf Me.HoldDown = HoldDownDirection.PreviousPage Then
            If intCurrentPage > 1 Then
                intCurrentPage -= 1
                btnPreviousPage.Text = "Page: " & intCurrentPage.ToString & "/" & intTotalPages.ToString
            End If
        End If
    End Sub
    Private Enum HoldDownDirection
        NextPage
        PreviousPage
        NoHoldDown
    End Enum
    Private Sub btnPreviousPage_Click(sender As Object, e As EventArgs) Handles btnPreviousPage.Click
        NextPage(True)
    End Sub
    Private Sub btnPreviousPage_MouseDown(sender As Object, e As MouseEventArgs) Handles btnPreviousPage.MouseDown
        bolFirstTickOccurred = False
        Me.HoldDown = HoldDownDirection.PreviousPage
        Timer1.Enabled = True
    End Sub
    Private Sub btnPreviousPage_MouseUp(sender As Object, e As MouseEventArgs) Handles btnPreviousPage.MouseUp
        If bolFirstTickOccurred = True And Me.HoldDown = HoldDownDirection.PreviousPage Then
            Me.HoldDown = HoldDownDirection.NoHoldDown
            btnNextPage.Text = "Next Page..."
            btnPreviousPage.Text = "Go Back..."
            GoToPage(intCurrentPage)
        End If
        Timer1.Enabled = False
    End Sub

    Private Sub txtSearch_GotFocus(sender As Object, e As EventArgs) Handles txtSearch.GotFocus
        ' The gray hint text stands in for an empty box. It is cleared on focus so that typing
        ' does not append to it.
        If txtSearch.Text = "Card Name, Category, ID" Then
            txtSearch.Text = ""
        End If
        txtSearch.ForeColor = SystemColors.WindowText
        ' The Search button becomes the form's AcceptButton only while the search box has focus,
        ' so Enter runs a search from here and nowhere else.
        Me.AcceptButton = btnSearch
    End Sub

    Private Sub txtSearch_LostFocus(sender As Object, e As EventArgs) Handles txtSearch.LostFocus
        If txtSearch.Text = "" Then
            txtSearch.ForeColor = Color.LightGray
            txtSearch.Text = "Card Name, Category, ID"
        End If
        Me.AcceptButton = Nothing

    End Sub

    Private Sub txtSearch_TextChanged(sender As Object, e As EventArgs) Handles txtSearch.TextChanged
    End Sub
    ''' <summary>
    ''' Empties the listing and the thumbnail panel and resets the paging state to zero before a
    ''' search fills them again.
    ''' </summary>
    Private Sub ResetToDefault()
        lstCurrentFileListing.Clear()
        RemoveAllLinkLabelHandlers()
        ClearAndDisposeControls(FlowLayoutPanel1)
        lblStatusTotalCards.Text = "Click on a category to start viewing cards"
        lblStatusPages.Text = "Ready"
        btnPreviousPage.Enabled = False
        btnNextPage.Enabled = False
        intCurrentPage = 0
        intTotalPages = 0
        intFileListIndex = 0
    End Sub
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Dim strSearch As String = txtSearch.Text
        Dim tmpCardDetails As New CardDetailsHolder
        strSearch = strSearch.Trim
        ' Blank input, or the placeholder text left in the box, does nothing.
        If (String.IsNullOrWhiteSpace(strSearch) Or strSearch = "Card Name, Category, ID") Then Exit Sub
        'Searching begin - reset everything to default and show and change listview directory back to original icon
        ChangeListViewIcons_ToClosed()

        ResetToDefault()
        ' Blocks category selection until the search has finished.
        bolSearchBusy = True
        ' A numeric query is treated as an exact card ID and is looked up only among owned cards.
        If IsNumericNew(strSearch) Then
            If AllOwnedCards.Contains(strSearch) Then
                If dictionary_Cards.TryGetValue(strSearch, tmpCardDetails) Then
                    lstCurrentFileListing.Add(tmpCardDetails.strCardID)
                    intCurrentPage = 1
                    ' "Search Results" becomes the label in the status text. It matches no list
                    ' view key, so the removal in GoToPage finds nothing to remove.
                    strCurrentCategory = "Search Results"
                    GoToPage(1)
                End If
            Else
                lblStatusTotalCards.Text = "0 Results for '" & strSearch & "'"
            End If

        Else
            For Each strCardID As String In AllOwnedCards
                If dictionary_Cards.TryGetValue(strCardID, tmpCardDetails) Then
                    ' Text queries match any owned card whose name, category or brand contains the
                    ' query, ignoring case. For example, "dra" matches a card named "Dragon".
                    If String.Compare(tmpCardDetails.strCardName, strSearch, True) = 0 Or
                       String.Compare(tmpCardDetails.strCardCategory, strSearch, True) = 0 Or
                       String.Compare(tmpCardDetails.strCardBrand, strSearch, True) = 0 Or
                       tmpCardDetails.strCardName.IndexOf(strSearch, StringComparison.CurrentCultureIgnoreCase) > -1 Or
                       tmpCardDetails.strCardCategory.IndexOf(strSearch, StringComparison.CurrentCultureIgnoreCase) > -1 Or
                       tmpCardDetails.strCardBrand.IndexOf(strSearch, StringComparison.CurrentCultureIgnoreCase) > -1 Then
                        lstCurrentFileListing.Add(tmpCardDetails.strCardID)
                    End If
                End If
            Next
            If lstCurrentFileListing.Count > 0 Then
                intCurrentPage = 1
                strCurrentCategory = "Search Results"
                GoToPage(1)
            Else
                lblStatusTotalCards.Text = "0 Results for '" & strSearch & "'"
            End If
        End If
        bolSearchBusy = False

    End Sub

    ''' <summary>
    ''' Reads a file laid out as "hikari-" followed by a text length, a dash, that many characters
    ''' of encrypted text, and then the image bytes. It returns the image only if the first
    ''' ';'-separated field of the decrypted text equals the client nickname, ignoring case. Nothing
    ''' is returned on any mismatch or exception.
    ''' </summary>
    Private Function LoadStampedCardFile(strPath As String) As Image
        Dim pTmp As New PictureBox
        Dim bArray As Byte()
        Dim lstBytes As New List(Of Byte)
        Try
            bArray = ReadBinaryData(strPath)
            ' Code page 1252 decodes one character per byte, so character positions in this string
            ' equal byte offsets in bArray.
            Dim strFileHeader As String = System.Text.Encoding.GetEncoding(1252).GetString(bArray)
            If Not strFileHeader.StartsWith("hikari-") Then Return Nothing
            ' The search starts at 7, just past "hikari-", to find the dash that ends the length
            ' digits.
            Dim index As Int32 = strFileHeader.IndexOf("-", 7)
            If index = -1 Then Return Nothing
            Dim lTextLength As Int32 = Int32.Parse(strFileHeader.Substring(7, index - 7))
            Dim strCardDetails As String = strFileHeader.Substring(index + 1, lTextLength)
            DecryptText(strCardDetails, strCardDetails, HikariEncryptionKey.CardTextKey)
            If Not strCardDetails.Contains(";") Then Return Nothing
            Dim strFields() As String = strCardDetails.Split(";"c)
            If String.Compare(HikariClient.NicknameLCase, strFields(0), True) <> 0 Then Return Nothing
            strLastLoaded_CardDetails = strCardDetails
            ' Counts the header bytes to strip. For example, "hikari-12-" puts the dash at 9, so 9
            ' + 1 + 12 = 22 bytes come off before the image data.
            Dim NewMinLength As Int32 = index + 1 + lTextLength
            lstBytes = bArray.ToList
            lstBytes.RemoveRange(0, NewMinLength)
            bArray = lstBytes.ToArray
            ByteToImage(pTmp.Image, bArray)
            Return pTmp.Image
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' The file length is converted with CInt, so a file too large for Int32 raises an
    ''' OverflowException.
    ''' </summary>
    Shared Function FileSize(path As String) As Int32
        Dim fi As New IO.FileInfo(path)
        Return CInt(fi.Length)
    End Function
    ''' <summary>
    ''' Reads the whole file into a byte array, using FileSize for the length. The stream and reader
    ''' are closed in Finally even when reading throws.
    ''' </summary>
    Shared Function ReadBinaryData(path As String) As Byte()
        ' Create a FileStream object.
        Dim fs As New IO.FileStream(path, IO.FileMode.Open, IO.FileAccess.Read)

        ' Use a BinaryReader.
        Dim br As New IO.BinaryReader(fs)
        Try
            ' Read the entire file data in one go.
            Dim fileSizeInBytes As Integer = FileSize(path)
            Dim data() As Byte = br.ReadBytes(fileSizeInBytes)

            ' Return the array.
            Return data
        Finally
            fs.Close()
            br.Close()
        End Try
    End Function
    Private Sub DoubleClickListView()


    End Sub

    ''' <summary>
    ''' Resets both menu items to enabled each time the menu opens, then applies the market form's
    ''' limits for the card stored in the menu's Tag. The add item is disabled while the store is
    ''' active or when it already has five panels. Both items are disabled when the card already has
    ''' a panel there.
    ''' </summary>
    Private Sub RightClickMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles RightClickMenuStrip1.Opening
        AddToSellingListToolStripMenuItem.Text = "Add to selling list"
        AddToSellingListToolStripMenuItem.Enabled = True
        DeleteSelectedCardsToolStripMenuItem.Enabled = True
        Dim strTagObject As String = String.Empty
        Try
            strTagObject = RightClickMenuStrip1.Tag.ToString
            ' A missing or non-numeric tag leaves the menu at its defaults.
            If (String.IsNullOrEmpty(strTagObject) Or Not IsNumeric(strTagObject)) Then Exit Sub
            AddToSellingListToolStripMenuItem.Tag = strTagObject
            If MarketSellFormOpen Then
                'Check if Market is online, if online then disable everything
                If MarketSellForm.Market.bolStoreIsActive Then
                    AddToSellingListToolStripMenuItem.Text = "(Current store is online)"
                    AddToSellingListToolStripMenuItem.Enabled = False
                ElseIf MarketSellForm.FlowLayoutPanel1.Controls.Count >= 5 Then
                    'Disable if already at card limit.
                    AddToSellingListToolStripMenuItem.Text = "(Limit 5 cards max reached)"
                    AddToSellingListToolStripMenuItem.Enabled = False
                End If
                For Each locP As Panel In MarketSellForm.FlowLayoutPanel1.Controls
                    If TypeOf (locP) Is Panel Then
                        ' Compares against the "Panel" & ID naming that this form also uses for
                        ' its own card panels.
                        If locP.Name = "Panel" & strTagObject Then
                            AddToSellingListToolStripMenuItem.Text = "(Already in selling list)"
                            AddToSellingListToolStripMenuItem.Enabled = False
                            DeleteSelectedCardsToolStripMenuItem.Enabled = False
                            Exit Sub
                        End If
                    End If
                Next
            Else
                'Let it default to "Add to sell list"
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub AddToSellingListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddToSellingListToolStripMenuItem.Click
        ' The market form is created as an MDI child when it is not open. Otherwise it is hidden
        ' before the card is added and shown again afterwards.
        If MarketSellFormOpen = False Then
            MarketSellForm = New marketfrm
            MarketSellForm.MdiParent = mdifrm
        Else
            MarketSellForm.Hide()
        End If
        MarketSellForm.AddCardToSellingList(RightClickMenuStrip1.Tag.ToString)
        MarketSellForm.Show()

    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        ' Selection changes are ignored while a page load or a search is running.
        If bolBusy Or bolSearchBusy Then Exit Sub
        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        strCurrentCategory = ListView1.SelectedItems(0).Text
        ShowOpenFolder_ForIndex(ListView1.SelectedItems(0).Index)
        ' The item's Text carries the count suffix, so the category name is read from the item's
        ' Name, which holds the key given in Items.Add.
        strCurrentCategory = ListView1.SelectedItems(0).Name

        ShowCardThumbnailsInCategory(strCurrentCategory)
    End Sub

    Private Sub ChangeListViewIcons_ToClosed()
        If ListView1.Items.Count = 0 Then Exit Sub
        For index As Int16 = 0 To ListView1.Items.Count - 1
            ListView1.Items.Item(index).ImageKey = "folderclosed"
        Next
    End Sub
    ''' <summary>
    ''' Marks only the item at intIndex as the open folder. An out-of-range index is swallowed by
    ''' the Catch.
    ''' </summary>
    Private Sub ShowOpenFolder_ForIndex(intIndex As Int16)
        Try
            If ListView1.Items.Count = 0 Then Exit Sub
            ChangeListViewIcons_ToClosed()
            ListView1.Items.Item(intIndex).ImageKey = "folderopen"
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Async Sub, so callers do not wait for it. It downloads the owned-card list if needed,
    ''' fetches the category totals once, and rebuilds the category list.
    ''' </summary>
    Private Async Sub PopulateCategoriesListBox()
        ListView1.Items.Clear()
        intFileListIndex = 0

        Dim CardDetails As New CardDetailsHolder
        Dim SQL_Resp As New CategoryCountAndID
        lblStatusTotalCards.Text = "Getting list of owned cards..."
        'Get the AllOwnedCards() list if it was never downloaded
        If Await Download_OwnedCardList_IfNeeded() = False Then
            lblStatusTotalCards.Text = "Could not download cards. Try again later."
            Exit Sub
        End If
        If AllOwnedCards.Count = 0 Then
            lblStatusTotalCards.Text = "No cards to show."
            Exit Sub
        ElseIf AllOwnedCards.Count = 1 Then
            lblStatusTotalCards.Text = "You have " & AllOwnedCards.Count.ToString & " card."
        Else
            lblStatusTotalCards.Text = "You have " & AllOwnedCards.Count.ToString & " cards."
        End If
        If Not ReceivedCategoryMySQLCounts Then
            ' Category totals are requested only until one request succeeds. After that the shared
            ' flag stays True and the cached counts are reused.
            ReceivedCategoryMySQLCounts = Await GetCategoryCounts_FirstLoad()
        End If
        Dim lstCategories As New List(Of String)
        ListView1.Sorting = Windows.Forms.SortOrder.Ascending
        ListView1.BeginUpdate()
        ' Counts cards per category, keyed by the lowercase name. lstCategories keeps the first
        ' spelling seen, so "Animals" and "animals" together appear once as "Animals (2)".
        Dim tmpDict As New Dictionary(Of String, Int16)
        For Each strCardID As String In AllOwnedCards
            CardDetails = Nothing
            If dictionary_Cards.TryGetValue(strCardID, CardDetails) Then
                If ContainsGenericListItem(CardDetails.strCardCategory, lstCategories) = False Then
                    lstCategories.Add(CardDetails.strCardCategory)
                    tmpDict.Add(CardDetails.strCardCategory.ToLower, 1)
                Else
                    tmpDict(CardDetails.strCardCategory.ToLower) += 1
                End If
            End If
        Next
        Dim strLVInfo As String
        For index As Int32 = 0 To lstCategories.Count - 1
            If dictionary_CategoryMySQLCounts.TryGetValue(lstCategories(index).ToLower, SQL_Resp) Then
                ' With a server total the item reads, for example, "Animals (2 of 40 collected)".
                ' Without one it shows only the owned count.
                strLVInfo = lstCategories(index) & " (" & tmpDict(lstCategories(index).ToLower).ToString & " of " & SQL_Resp.strCategoryCount & " collected)"
            Else
                strLVInfo = lstCategories(index) & " (" & tmpDict(lstCategories(index).ToLower).ToString & ")"
            End If

            ListView1.Items.Add(lstCategories(index), strLVInfo, "folderclosed")
        Next
        ListView1.Sort()
        ' The open folder icon is restored only if a category is set and cards are on display.
        ' Otherwise every folder stays closed.
        If String.IsNullOrWhiteSpace(strCurrentCategory) Then
        ElseIf FlowLayoutPanel1.Controls.Count = 0 Then
        Else
            Dim ltmp() As ListViewItem = ListView1.Items.Find(strCurrentCategory, False)
            If ltmp.Count > 0 Then
                ListView1.Items(ltmp(0).Index).ImageKey = "folderopen"
            End If
        End If
        ListView1.EndUpdate()


    End Sub
    ''' <summary>
    ''' Draws the page that starts at intFileListIndex. Thumbnails already cached in
    ''' dictionary_Cards are used directly, and the rest are downloaded in one request and cached.
    ''' The method then adds one panel per card and sets the paging buttons and status labels.
    ''' </summary>
    Private Async Sub ShowThumbnailsFromCurrentIndex()
        Dim downloadTask As Task(Of List(Of SplitType))
        Dim dictAlreadyHave As Dictionary(Of String, Image)
        Dim strInfo As String = String.Empty
        Dim strDownloadFiles As String
        Dim lstDownFiles As List(Of String)
        Dim locDels As List(Of SplitType)
        Dim tmpCardDetails As CardDetailsHolder
        Dim intFinishIndex As Int32
        Try
            dictAlreadyHave = New Dictionary(Of String, Image)
            intFinishIndex = intFileListIndex + IconTotalDisplay - 1
            lstDownFiles = New List(Of String)
            tmpCardDetails = New CardDetailsHolder
            ' Clamps the page end to the listing. For example, 25 cards on page 3 gives 20 + 10 -
            ' 1 = 29, cut to 24.
            If lstCurrentFileListing.Count - 1 < intFinishIndex Then intFinishIndex = lstCurrentFileListing.Count - 1
            For index As Int16 = intFileListIndex To intFinishIndex
                Dim bolHave As Boolean = False
                tmpCardDetails = Nothing
                If dictionary_Cards.TryGetValue(lstCurrentFileListing(index), tmpCardDetails) Then
                    If Not IsNothing(tmpCardDetails.imgThumbnail) Then
                        bolHave = True
                        tmpCardDetails.LastViewedDate = Date.Now
                        dictAlreadyHave.Add(lstCurrentFileListing(index), tmpCardDetails.imgThumbnail)
                    End If
                End If
                If bolHave = False Then
                    lstDownFiles.Add(lstCurrentFileListing(index))
                End If

            Next
            Dim ImageFromFile As Image = Nothing
            If lstDownFiles.Count > 0 Then
                strDownloadFiles = String.Join(",", lstDownFiles)
                locDels = New List(Of SplitType)

                downloadTask = DownloadCardID_Thumbnails(strDownloadFiles)
                locDels = Await downloadTask

                ' Nothing means the download failed; the cached thumbnails are still shown.
                If IsNothing(locDels) Then
                    btnNextPage.Enabled = False
                    btnPreviousPage.Enabled = False
                    locDels = New List(Of SplitType)
                End If
                ' Result positions are matched to lstDownFiles by index. The download must
                ' therefore return streams in the same order as the comma-separated IDs it was
                ' given.
                For indd As Int16 = 0 To locDels.Count - 1
                    ImageFromFile = Nothing
                    If Not locDels(indd).FileStream Is Nothing Then
                        ImageFromFile = Image.FromStream(locDels(indd).FileStream)
                        If Not IsNothing(ImageFromFile) Then
                            dictAlreadyHave.Add(lstDownFiles(indd), ImageFromFile)
                            If dictionary_Cards.TryGetValue(lstDownFiles(indd), tmpCardDetails) Then
                                tmpCardDetails.imgThumbnail = ImageFromFile
                                tmpCardDetails.LastViewedDate = Date.Now
                                dictionary_Cards(lstDownFiles(indd)) = tmpCardDetails
                            End If
                        End If
                    End If
                Next
            End If
            For index As Int16 = intFileListIndex To intFinishIndex
                If lstCurrentFileListing.Count - 1 < index Then Exit For
                intFileListIndex = index
                Dim strTes As String = intFileListIndex.ToString
                ImageFromFile = Nothing
                Dim strID As String = lstCurrentFileListing(index)

                If Not dictAlreadyHave.TryGetValue(strID, ImageFromFile) Then
                    ' A card whose thumbnail is neither cached nor downloaded gets the placeholder
                    ' ID "NA".
                    AddCardListing(Nothing, "NA")
                Else


                    If ImageList1.Images.ContainsKey(strID) = False Then
                        ImageList1.Images.Add(strID, ImageFromFile)
                    End If
                    AddCardListing(ImageFromFile, strID)
                End If

            Next
            GetTotalPages()
            ' Here intFileListIndex is the last index shown. Next is disabled when that is the
            ' final card; for example, on page 3 of 25 it is 24.
            If intFileListIndex = lstCurrentFileListing.Count - 1 Then
                btnNextPage.Enabled = False
            Else
                btnNextPage.Enabled = True
            End If
            ' Indices 0 to 9 form page 1, so a last shown index of 9 or below means there is no
            ' earlier page.
            If intFileListIndex <= 9 Then
                btnPreviousPage.Enabled = False
            Else
                btnPreviousPage.Enabled = True
            End If
        Catch ex As Exception
            MessageBox.Show("Could not load this page of cards." & Environment.NewLine & ex.Message, "Cards", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            ' The button states are set again here because the Try block may have thrown before
            ' reaching them.
            bolBusy = False
            If intFileListIndex = lstCurrentFileListing.Count - 1 Then
                btnNextPage.Enabled = False
            Else
                btnNextPage.Enabled = True
            End If
            If intFileListIndex <= 9 Then
                btnPreviousPage.Enabled = False
            Else
                btnPreviousPage.Enabled = True
            End If
            lblStatusPages.Text = "Page " & intCurrentPage.ToString & " of " & intTotalPages.ToString
            ' Because intFileListIndex ends on the last card drawn, page 2 of 25 reads "Showing 20
            ' of 25 cards".
            lblStatusTotalCards.Text = "   Showing " & (intFileListIndex + 1).ToString & " of " & lstCurrentFileListing.Count.ToString & " cards in " & Me.strCurrentCategory
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the card named by the menu's Tag after asking again for the user's password. It does
    ''' nothing while another delete, a search or a page load is running.
    ''' </summary>
    Private Async Sub DeleteSelectedCardsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteSelectedCardsToolStripMenuItem.Click
        Dim strTagObject As String = RightClickMenuStrip1.Tag.ToString
        If Not IsNumericNew(strTagObject) Then Exit Sub
        If bolSearchBusy Then Exit Sub
        If bolBusy Then Exit Sub
        If DeleteBusy Then Exit Sub

        Dim strPassword As String = String.Empty
        Try
            DeleteBusy = True
            Dim FormSubText As String = "Delete card #" & strTagObject & " ?"
            strPassword = InputBox2("Please re-type your password below:", FormSubText, "", 120, True, False)
            ' A blank entry, or the literal "0cancelled0", is treated as cancellation.
            If String.IsNullOrWhiteSpace(strPassword) Or strPassword = "0cancelled0" Then Exit Sub
            ' The comparison is case-sensitive, because String.Compare is called without its
            ' ignore-case argument.
            If String.Compare(HikariClient.NickPassword, strPassword) <> 0 Then
                MessageBox.Show("Wrong password.", "Security", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub

            End If
            Dim uriResult As Uri
            uriResult = New Uri("https://cards.example/app4/user.ashx?action=card-remove")

            Dim taskResult As String = String.Empty
            Dim strResults As String = String.Empty
            ' The card ID is sent as a request header on the shared client, so it is removed in
            ' Finally to keep later requests from carrying it.
            ASPClient.DefaultRequestHeaders.Add("DeleteCard", strTagObject)
            taskResult = Await ASPClient.GetStringAsync(uriResult)
            strResults = taskResult
            If strResults.StartsWith("ok-") Then
                strResults = strResults.Remove(0, 3) ' Format of "ok--999"
                Dim strCurrentCardListLastDeletions = String.Empty
                ' After "ok-" is removed the rest is split on dashes. For example, "ok-5-12,13"
                ' gives a card level of "5" and the deleted IDs "12,13".
                Dim strSplitResults() As String = strResults.Split("-".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                CardLevel = strSplitResults(0)
                strCurrentCardListLastDeletions = strSplitResults(1).Trim
                If CardViewerWindowOpen Then CardViewerForm.UpdateCardLevel()
                ' The other card-related forms are updated before this window reloads its listing
                ' without the deleted IDs.
                UpdateCardRelatedForms(False, True, strCurrentCardListLastDeletions)
                If CardViewerWindowOpen Then CardViewerForm.RefreshCardData_AfterDeletion(strCurrentCardListLastDeletions)
            End If

        Catch ex As Exception
            MessageBox.Show("Error #855" & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ASPClient.DefaultRequestHeaders.Remove("DeleteCard")
            DeleteBusy = False
        End Try


    End Sub

End Class
