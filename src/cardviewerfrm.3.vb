Imports System.Net.Http

Partial Public Class cardviewerfrm
    Inherits Form

#Region "Declarations"

#End Region

    Private Async Function UpdateCategoryListAsync() As Task
        'Reset Listview in case its clicked again, so it doesnt keep adding to the listview
        ListView1.Items.Clear()
        'Reset File Listing
        intFileListIndex = 0
        Dim strCategoryMySQLCount As String = String.Empty
        'Get a list off all the cards currently 'owned' by the user
        lblStatusTotalCards.Text = "Getting list of owned cards..."
        Dim bolGotOwnedCardList = Await Download_OwnedCardList_IfNeeded()
        'If we can't get the list of all cards owned, we should probably not bother loading the listview
        If bolGotOwnedCardList = False Then
            lblStatusTotalCards.Text = "Could not download cards. Try again later."
            Exit Function
        End If
        If AllOwnedCards.Count = 0 Then
            lblStatusTotalCards.Text = "No cards to show."
        Else
            If AllOwnedCards.Count = 1 Then
                lblStatusTotalCards.Text = "You have " & AllOwnedCards.Count.ToString() & " card."
            Else
                lblStatusTotalCards.Text = "You have " & AllOwnedCards.Count.ToString() & " cards."
            End If
            ' Category totals are fetched once; later refreshes reuse
            ' dictionary_CategoryMySQLCounts while the flag stays set.
            If ReceivedCategoryMySQLCounts = False Then
                ReceivedCategoryMySQLCounts = Await GetCategoryCounts_FirstLoad()
            End If
        End If
        Dim AllCategoriesList As New List(Of String)
        ListView1.Sorting = Windows.Forms.SortOrder.Ascending
        ListView1.BeginUpdate()
        'Create a temp dic to store the counts of the cards with the same cat in
        Dim tempDic_CardCount As New Dictionary(Of String, Short)
        For Each strMySQLCardID In AllOwnedCards
            Dim objCardDetails As New CardDetailsHolder
            ' Owned IDs missing from dictionary_Cards are left out of every count.
            If dictionary_Cards.TryGetValue(strMySQLCardID, objCardDetails) Then
                If ContainsGenericListItem(objCardDetails.strCardCategory, AllCategoriesList) = False Then
                    'Add the new entry to the list and start its count
                    AllCategoriesList.Add(objCardDetails.strCardCategory)
                    ' Counts are keyed by the lower-case name so the lookup below matches the
                    ' lower-case keys used for dictionary_CategoryMySQLCounts. Short caps each
                    ' count at 32767.
                    tempDic_CardCount.Add(objCardDetails.strCardCategory.ToLower(), 1)
                Else
                    tempDic_CardCount(objCardDetails.strCardCategory.ToLower()) += 1
                End If
            End If
        Next
        'Next add all the category names to the listview
        For i = 0 To AllCategoriesList.Count - 1
            Dim strNEWMySQLCategoryDetails As String = String.Empty
            ' Categories without a total show only the owned count, e.g. "Name (3)" instead of
            ' "Name (3 of 40 collected)".
            If dictionary_CategoryMySQLCounts.TryGetValue(AllCategoriesList(i).ToLower(), strCategoryMySQLCount) Then
                strNEWMySQLCategoryDetails = AllCategoriesList(i) & " (" & tempDic_CardCount(AllCategoriesList(i).ToLower()).ToString & " of " & strCategoryMySQLCount & " collected)"
            Else
                'If reaching here, then the card category might be an NSFW category or something similar needing special access etc
                strNEWMySQLCategoryDetails = AllCategoriesList(i) & " (" & tempDic_CardCount(AllCategoriesList(i).ToLower()).ToString & ")"
            End If
            ' The category name is the item key, which Items.Find below relies on.
            Me.ListView1.Items.Add(AllCategoriesList(i), strNEWMySQLCategoryDetails, "folderclosed")
        Next
        Me.ListView1.Sort()
        ' Reopens the folder icon of the category whose cards are still on screen, since Clear
        ' dropped it.
        If String.IsNullOrWhiteSpace(strCurrentCategory) = False Then
            If Me.FlowLayoutPanel1.Controls.Count > 0 Then
                Dim FoundItem As ListViewItem() = ListView1.Items.Find(strCurrentCategory, False)
                If FoundItem.Count > 0 Then
                    Me.ListView1.Items(FoundItem(0).Index).ImageKey = "folderopen"
                End If
            End If
        End If
        ListView1.EndUpdate()
    End Function

    Private Async Function ReadFilesInFolderAsync() As Task

        '================================================
        'Read each files in the folder
        '================================================
        Dim strCardIDsToDownload As String = String.Empty
        Dim listStrListings As New List(Of String)
        Dim ObjCard As New CardDetailsHolder
        Try
            'We create a shortlist of the images to modify, which will be better for downloading also
            'minimize overhead of updating the data
            Dim dicShortList As New Dictionary(Of String, Image)
            'Loop though all filelisting of the category (or all cards) to find out which thumbs are cached or not
            Dim intEndOnIndex As Integer = intFileListIndex + IconTotalDisplay - 1
            ' Shows one page of IconTotalDisplay cards starting at intFileListIndex. With index
            ' 20, ten per page and 25 cards, the end is first 29 and then clamped to 24.
            If lstCurrentFileListing.Count - 1 < intEndOnIndex Then
                intEndOnIndex = lstCurrentFileListing.Count - 1
            End If
            ' Short loop counters limit the listing to 32767 entries.
            For i As Short = intFileListIndex To intEndOnIndex
                Dim ThumbnailExists As Boolean = False
                ObjCard = New CardDetailsHolder
                'Check this card is in the dictionary or not
                If dictionary_Cards.TryGetValue(lstCurrentFileListing(i), ObjCard) Then
                    'If it is, then check if there is a thumbnail alrdy cached (stored)
                    If IsNothing(ObjCard.imgThumbnail) = False Then
                        ThumbnailExists = True
                        'update the last accessed time
                        ObjCard.LastViewedDate = Date.Now
                        ' The short list is keyed by card ID, so the listing must not repeat an ID
                        ' within one page, or Add throws and the page is not drawn.
                        dicShortList.Add(lstCurrentFileListing(i), ObjCard.imgThumbnail)
                    End If
                End If
                If ThumbnailExists = False Then
                    listStrListings.Add(lstCurrentFileListing(i))
                End If
            Next

            If listStrListings.Count > 0 Then
                strCardIDsToDownload = String.Join(",", listStrListings)

                Dim listsplittypes As New List(Of SplitType)

                listsplittypes = Await DownloadCardID_Thumbnails(strCardIDsToDownload)

                Dim imgOut As Image = Nothing

                If IsNothing(listsplittypes) Then
                    'Issue downloading the list... so just show what WAS already cached anyway
                    btnNextPage.Enabled = False
                    btnPreviousPage.Enabled = False
                    ' The display loop below still runs, so cached thumbnails are shown; cards not
                    ' downloaded get no tile.
                Else
                    ' Downloaded entries are matched to the requested IDs by position, so the
                    ' reply must keep the requested order and hold no more entries than
                    ' listStrListings.
                    For iii As Short = 0 To listsplittypes.Count - 1
                        imgOut = Nothing
                        If listsplittypes(iii).FileStream IsNot Nothing Then
                            imgOut = Image.FromStream(listsplittypes(iii).FileStream)
                            If IsNothing(imgOut) = False Then
                                dicShortList.Add(listStrListings(iii), imgOut)

                                If dictionary_Cards.TryGetValue(listStrListings(iii), ObjCard) Then
                                    'Store the downloaded thumbnail in the cache
                                    ObjCard.imgThumbnail = imgOut
                                    'update the last accessed time
                                    ObjCard.LastViewedDate = Date.Now
                                    dictionary_Cards(listStrListings(iii)) = ObjCard
                                End If
                            End If
                        End If
                    Next
                End If
            End If
            For i As Short = intFileListIndex To intEndOnIndex
                '========================================
                'If this is true, that means we are about to load an index value that doesnt exist
                'More likely happens when a new category is touched
                '========================================
                If lstCurrentFileListing.Count - 1 < i Then
                    Exit For
                End If
                ' After the loop the index holds the last card shown, not the start of the next
                ' page. The Next button, the Previous check and the "Showing" label all read it
                ' that way: 25 cards with the last page shown leave it at 24, giving "Showing 25
                ' of 25" with Next off.
                intFileListIndex = i

                Dim intIndexToCurrentFileListing As String = intFileListIndex.ToString
                Dim imgOutput As Image = Nothing
                Dim strMySQLCardID$ = lstCurrentFileListing(i)
                '========================================
                'If we get nothing here that means something went wrong and that pic was not avalilable for downloading
                '========================================
                If dicShortList.TryGetValue(strMySQLCardID, imgOutput) = False Then
                    ' A missing image still gets a placeholder tile, so each listing index keeps
                    ' one tile.
                    AddCardListing(Nothing, "NA")
                Else
                    'Update the Card's pic to the image list
                    If ImageList1.Images.ContainsKey(strMySQLCardID) = False Then
                        ' The image list is keyed by card ID and each ID is added once, so
                        ' revisiting a page reuses the entry.
                        ImageList1.Images.Add(strMySQLCardID, imgOutput)
                    End If
                    'Update the flow layout panel in the UI
                    AddCardListing(imgOutput, strMySQLCardID)
                End If


            Next

            GetTotalPages()

            If intFileListIndex <> lstCurrentFileListing.Count - 1 Then
                btnNextPage.Enabled = True
            Else
                btnNextPage.Enabled = False
            End If
            ' Because the index is the last card shown, Previous stays off while it is 9 or less.
            If intFileListIndex <= 9 Then
                btnPreviousPage.Enabled = False
            Else
                btnPreviousPage.Enabled = True
            End If
        Catch ex As Exception
            MessageBox.Show("Could not load this page of cards." & Environment.NewLine & ex.Message, "Cards", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            ' Cleared in Finally so a failed or aborted load never leaves the form marked busy.
            bolBusy = False
            If intFileListIndex <> lstCurrentFileListing.Count - 1 Then
                btnNextPage.Enabled = True
            Else
                btnNextPage.Enabled = False
            End If
            If intFileListIndex <= 9 Then
                btnPreviousPage.Enabled = False
            Else
                btnPreviousPage.Enabled = True
            End If
            lblStatusPages.Text = "Page " & intCurrentPage.ToString() & " of " & intTotalPages.ToString()
            lblStatusTotalCards.Text = "   Showing " & (intFileListIndex + 1).ToString() & " of " & lstCurrentFileListing.Count.ToString() & " cards in " & strCurrentCategory
        End Try
    End Function

End Class
