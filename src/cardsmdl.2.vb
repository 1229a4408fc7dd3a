' Downloads card data from the chat service over the shared general.ASPClient and turns the
' replies into cached card records and open forms. GetCardsList returns a category's thumbnails
' split into parts, GetCardFromID opens a detail window for one card, and GetSellerStore fills a
' seller's buy form. All three read and write the module-level dictionary_Cards cache. Per-call
' values travel as request headers, which the Finally blocks strip from the client's default
' headers so they do not leak into later calls.
Imports System.Net.Http

Partial Public Module cardsmdl
    ''' <summary>
    ''' A blank category returns Nothing before any request is made. Any exception, including a
    ''' failed download, also returns Nothing, so callers cannot tell an error from an empty result.
    ''' </summary>
    Public Async Function GetCardsList(ByVal _CardCategory As String) As Task(Of List(Of cardsmdl.SplitType))
        If String.IsNullOrWhiteSpace(_CardCategory) Then Return Nothing
        Try
            Dim myURI As New Uri("https://chatservice.example/app4/user.ashx")
            Dim bytCards As Byte()
            ' The category is sent as a header on the shared client rather than in the query
            ' string, so it stays on every request made through that client until the Finally
            ' block removes it.
            general.ASPClient.DefaultRequestHeaders.Add("Cards", _CardCategory)
            bytCards = Await general.ASPClient.GetByteArrayAsync("https://chatservice.example/app4/user.ashx?action=thumbnails-get")
            If IsNothing(bytCards) Then Return Nothing
            Dim N_MBObj As New List(Of cardsmdl.SplitType)
            ' SplitMultiByte splits the single downloaded buffer into the separate thumbnails,
            ' using the category as its second argument.
            N_MBObj = general_2.SplitMultiByte(bytCards, _CardCategory)
            Return N_MBObj
        Catch ex As Exception
            Return Nothing
        Finally
            general.ASPClient.DefaultRequestHeaders.Remove("Cards")
        End Try
    End Function
    ''' <summary>
    ''' Shows a card's full-size image in a new carddetailsfrm. The image comes from
    ''' imgStruct.imgFullSize when it is already present, otherwise from the server. Either way, the
    ''' record is stamped with the current time and written back to dictionary_Cards.
    ''' </summary>
    Public Async Function GetCardFromID(ByVal imgStruct As cardsmdl.CardDetailsHolder, ByVal strSellerNickname As String) As Task
        Dim bytResult As Byte()
        Dim strResult As String
        Dim IMG As Image = Nothing
        ' bolBusyDownloadingCard is a module-wide guard that lets only one card open at a time. A
        ' second call made while the first is still awaiting returns here, before the Try, so it
        ' leaves the flag alone; returns from inside the Try still reach the Finally and clear it.
        If bolBusyDownloadingCard = True Then
            Return
        End If
        Try
            bolBusyDownloadingCard = True
            If String.IsNullOrWhiteSpace(imgStruct.strCardID) = True Then Return
            If IsCardAlreadyBeingViewed(imgStruct.strCardID) = True Then Return
            ' A record that already holds a full-size image skips the network request and goes
            ' straight to building the form.
            If IsNothing(imgStruct.imgFullSize) = False Then GoTo SkipDownload
            Dim myURI = New Uri("https://chatservice.example/app4/user.ashx?action=get-specific-card&id=" & imgStruct.strCardID)
            If String.IsNullOrWhiteSpace(strSellerNickname) = False Then general.ASPClient.DefaultRequestHeaders.Add("StoreSellerNickname", strSellerNickname)
            bytResult = Await general.ASPClient.GetByteArrayAsync(myURI)
            strResult = System.Text.Encoding.UTF8.GetString(bytResult)
            ' The reply is checked as UTF-8 text. Anything not starting with "ok-" is treated as
            ' an error message and shown to the user in full.
            If strResult.StartsWith("ok-") = False Then
                MessageBox.Show("Unable to display card #" & imgStruct.strCardID & vbNewLine & "Please try again later." & vbNewLine & vbNewLine & "Error description: " & strResult, "Error #259", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
            Dim bytList As New List(Of Byte)
            bytList = bytResult.ToList
            ' This drops the three "ok-" bytes so that only the image data is passed to
            ' ByteToImage.
            bytList.RemoveRange(0, 3)
            bytResult = Nothing
            bytResult = bytList.ToArray
            general.ByteToImage(IMG, bytResult)
            If IMG Is Nothing Then
                MessageBox.Show("Unable to display card #" & imgStruct.strCardID & vbNewLine & "Please try again later.", "Error #258", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            Else
                imgStruct.imgFullSize = IMG
                dictionary_Cards(imgStruct.strCardID) = imgStruct
            End If
            GoTo SkipAssigning
SkipDownload:
            IMG = imgStruct.imgFullSize
SkipAssigning:
            imgStruct.LastViewedDate = Date.Now
            ' The record is stored again on both paths so that the cached entry carries the new
            ' LastViewedDate.
            dictionary_Cards(imgStruct.strCardID) = imgStruct
            Dim frm = New carddetailsfrm
            frm.lblTitle.Text = imgStruct.strCardName
            frm.lblCategory.Text = imgStruct.strCardCategory
            ' The case-insensitive "NA" marker is replaced with readable text before the tooltip
            ' is built.
            If String.Compare(imgStruct.strCardCopyright, "NA", True) = 0 Then imgStruct.strCardCopyright = "Copyright info not available"
            Dim strToolTipText As String = "Title: " & imgStruct.strCardName & vbNewLine & "Category: " & imgStruct.strCardCategory & vbNewLine & "Uploaded by: " & imgStruct.strUploadedBy & vbNewLine & "Brand: " & imgStruct.strCardBrand & vbNewLine & "---------------------" & vbNewLine & imgStruct.strCardCopyright
            frm.ToolTip1.ToolTipIcon = ToolTipIcon.Info
            frm.ToolTip1.ToolTipTitle = "Card ID: " & imgStruct.strCardID
            frm.ToolTip1.SetToolTip(frm.lblInfo, strToolTipText)
            frm.CardDetails = imgStruct
            frm.Text = "Card ID #" & imgStruct.strCardID
            frm.PictureBox1.Image = IMG
            ' The open form is registered under the card ID. Dictionary-style Add throws on a
            ' duplicate key, and that exception would be caught below and shown as a display
            ' error.
            lstCardDetailsfrm.Add(imgStruct.strCardID, frm)
            If lstReportedCardIDs.Contains(imgStruct.strCardID) = True Then
                With frm.LinkLabelReport
                    .Enabled = False
                    .Text = "Reported"
                End With
            End If
            frm.Show()
            Return
        Catch ex As Exception
            MessageBox.Show("Unable to display card #" & imgStruct.strCardID & vbNewLine & "Please try again later." & vbNewLine & vbNewLine & "Error description: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        Finally
            general.ASPClient.DefaultRequestHeaders.Remove("StoreSellerNickname")
            ' Clearing the flag here means every path through the Try unblocks later calls,
            ' including early returns and exceptions.
            bolBusyDownloadingCard = False
        End Try
    End Function
    ''' <summary>
    ''' Builds a seller's store window from one response that holds text details followed by binary
    ''' thumbnails. Returns True once the form is shown, and False on a malformed reply or any
    ''' exception.
    ''' </summary>
    Public Async Function GetSellerStore(ByVal _ChannelOriginLCase As String, ByVal _Seller As String, ByVal _SentThumbnails As String) As Task(Of Boolean)
        Dim sentThumbnails As String = String.Empty
        Dim bytResult As Byte()
        Dim strResult As String
        Dim strFromToCache As String = _Seller.ToLower
        Dim cdhStruct As New CardDetailsHolder
        Dim frmNew As buyfrm = Nothing
        Dim intIterator As Short = -1
        Dim N_MB As List(Of SplitType) = Nothing
        Dim tmpHolder As New CardDetailsHolder
        Try
            Dim bolHaveForm As Boolean
            sentThumbnails = _SentThumbnails
            ' _SentThumbnails is expected to look like "prefix-id1,id2,...". Everything up to and
            ' including the first "-" is dropped, and input without a "-" returns False.
            Dim intColonLocation As Integer = sentThumbnails.IndexOf("-")
            If intColonLocation = -1 Then Return False
            sentThumbnails = sentThumbnails.Remove(0, intColonLocation + 1)
            Dim strlistCheck As New List(Of String)
            strlistCheck = sentThumbnails.Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries).ToList
            Dim lstRetVal As New List(Of String)
            ' Each listed ID that already has a cached thumbnail is sent with an "x" prefix, which
            ' tells the server it can skip that image. For example, if only B is cached, "A,B"
            ' becomes "A,x B" with no space, that is "A,xB".
            For Each item In strlistCheck
                If cardsmdl.dictionary_Cards.TryGetValue(item, cdhStruct) Then
                    If IsNothing(cdhStruct.imgThumbnail) = False Then
                        lstRetVal.Add("x" & item)
                    Else
                        lstRetVal.Add(item)
                    End If
                Else
                    lstRetVal.Add(item)
                End If
            Next
            Dim strCachedToSend As String = String.Join(",", lstRetVal)
            ' These headers are placed on this request message only, not on the shared client.
            Using reqStore As New HttpRequestMessage(HttpMethod.Get, New Uri("https://chatservice.example/app4/user.ashx?action=store-get"))
                reqStore.Headers.Add("SellerNickname", strFromToCache)
                reqStore.Headers.Add("ClientCached", strCachedToSend)
                Using respStore As HttpResponseMessage = Await general.ASPClient.SendAsync(reqStore)
                    respStore.EnsureSuccessStatusCode()
                    bytResult = Await respStore.Content.ReadAsByteArrayAsync()
                End Using
            End Using
            strResult = general_2.BytesToString(bytResult)
            If String.IsNullOrWhiteSpace(strResult) = True Then Return False
            If strResult.StartsWith("error-cardfilenotfound") = True Then
                MessageBox.Show("Card not found. Perhaps it's missing?" & vbNewLine & "Please report this error to a Sysop", "Server problem", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            If strResult.StartsWith("ok") = False Then Return False
            ' The text header ends at "-enddetails". intEndDetails is the offset just past that
            ' marker, and the binary thumbnail data begins there.
            intColonLocation = strResult.IndexOf("-enddetails")
            If intColonLocation = -1 Then Return False
            Dim intEndDetails As Integer = intColonLocation + "-enddetails".Length
            Dim strWelcomeMessage As String
            strWelcomeMessage = strResult.Substring(0, intEndDetails)
            strWelcomeMessage = strWelcomeMessage.Remove(0, 3)
            ' After "ok-" is removed, the welcome message is length-prefixed. For "5-Hello;..."
            ' the digits before the first "-" give 5, and the next 5 characters give "Hello". A
            ' missing "-" or non-numeric digits return False.
            intColonLocation = strWelcomeMessage.IndexOf("-")
            If intColonLocation = -1 Then Return False
            Dim intInfoLength As Short
            If Int16.TryParse(strWelcomeMessage.Substring(0, intColonLocation), intInfoLength) = False Then Return False
            strWelcomeMessage = strWelcomeMessage.Substring(intColonLocation + 1, intInfoLength)
            ' An open buyfrm for the same seller, matched case-insensitively, is reused and its
            ' card panel emptied. If none matches, a new form is created.
            For Each frm In My.Application.OpenForms.OfType(Of buyfrm)
                frmNew = frm
                If String.Compare(_Seller, frm.strSellerNickname, True) = 0 Then
                    bolHaveForm = True
                    frmNew.FlowLayoutPanel1.Controls.Clear()
                    Exit For
                End If
            Next
            If bolHaveForm = False Then frmNew = New buyfrm
            Dim bolGetMulti As Boolean
            If strResult.Contains("ok-multi-") = True Then
                bolGetMulti = True
                N_MB = New List(Of SplitType)
            End If
            Dim ttt As New List(Of Byte)
            ttt = bytResult.ToList
            ' Trimming intEndDetails bytes relies on every header character being one byte, so
            ' that the character offset and the byte offset match.
            ttt.RemoveRange(0, intEndDetails)
            bytResult = ttt.ToArray
            If bolGetMulti = True Then
                N_MB = general_2.SplitMultiByte(bytResult, "")
            End If
            strResult = strResult.Substring(0, intEndDetails)
            strResult = strResult.Remove(0, 3)
            strResult = strResult.Substring(0, strResult.Length - "-enddetails".Length)
            ' This strips the length prefix, its "-" and the message itself from the header. For
            ' "5-Hello" that is 1 + 1 + 5 = 7 characters, which leaves only the ";"-separated card
            ' records.
            strResult = strResult.Remove(0, intInfoLength.ToString.Length + 1 + intInfoLength)
            frmNew.dictionary_CardsForSale.Clear()
            Dim strArray = strResult.Split(";".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)
            For Each item In strArray
                cdhStruct = Nothing
                Dim bolSoldCard As Boolean = False
                Dim strThisCard = item.Split(",".ToCharArray())
                ' An "s" prefix marks a sold card and is removed before the "x" check, so the
                ' combined prefix order is "s" then "x".
                If strThisCard(0).StartsWith("s") = True Then
                    strThisCard(0) = strThisCard(0).Remove(0, 1)
                    bolSoldCard = True
                End If
                Dim Retrieval As cardsmdl.ServerSent
                If strThisCard(0).StartsWith("x") = True Then
                    strThisCard(0) = strThisCard(0).Remove(0, 1)
                    Retrieval = ServerSent.DetailsOnly
                Else
                    ' Only records without "x" have a thumbnail in the binary part. intIterator
                    ' starts at -1, so the first such record takes part 0 of N_MB, and the parts
                    ' are used in order.
                    intIterator = intIterator + 1
                    Retrieval = ServerSent.ThumbnailAndDetails
                End If
                cdhStruct.strCardID = strThisCard(0)
                cdhStruct.strCardName = strThisCard(1)
                cdhStruct.strCardCategory = strThisCard(2)
                ' The cost field stores "-" in place of "," because "," already separates the
                ' fields.
                cdhStruct.strCardCost = strThisCard(3).Replace("-", ",")
                cdhStruct.strCardDate = strThisCard(4)
                cdhStruct.strUploadedBy = strThisCard(5)
                cdhStruct.strCardBrand = strThisCard(6)
                cdhStruct.strCardCopyright = strThisCard(7)
                cdhStruct.LastViewedDate = Date.Now
                If Retrieval = ServerSent.ThumbnailAndDetails Then
                    cdhStruct.imgThumbnail = Image.FromStream(N_MB(intIterator).FileStream)
                    If dictionary_Cards.TryGetValue(strThisCard(0), tmpHolder) = False Then
                        dictionary_Cards.Add(strThisCard(0), cdhStruct)
                    Else
                        ' When the card is already cached, the cached copy keeps its old cost
                        ' while getting the new details and thumbnail, and the seller's cost is
                        ' then restored for this form's entry. sentThumbnails is reused here only
                        ' as a temporary variable.
                        sentThumbnails = cdhStruct.strCardCost
                        cdhStruct.strCardCost = tmpHolder.strCardCost
                        dictionary_Cards(strThisCard(0)) = cdhStruct
                        cdhStruct.strCardCost = sentThumbnails
                    End If
                ElseIf Retrieval = ServerSent.DetailsOnly Then
                    ' A details-only record borrows the cached thumbnail and refreshes that cache
                    ' entry's LastViewedDate. A card that is not cached is listed without an
                    ' image.
                    If dictionary_Cards.TryGetValue(strThisCard(0), tmpHolder) = True Then
                        cdhStruct.imgThumbnail = tmpHolder.imgThumbnail
                        tmpHolder.LastViewedDate = Date.Now
                        dictionary_Cards(strThisCard(0)) = tmpHolder
                    End If
                End If
                ' dictionary_CardsForSale was cleared above, so a card ID repeated in one reply
                ' throws and makes the call return False.
                frmNew.dictionary_CardsForSale.Add(cdhStruct.strCardID, cdhStruct)
                If bolSoldCard = True Then frmNew.lstSoldCards.Add(cdhStruct.strCardID)
                frmNew.AddCardToList(cdhStruct.strCardID)
            Next
            frmNew.MdiParent = mdifrm
            frmNew.lblWelcomeMessage.Text = strWelcomeMessage
            frmNew.lblSeller.Text = "Seller: " & _Seller
            frmNew.strSellerNickname = _Seller
            frmNew.strChannelOriginLCase = _ChannelOriginLCase
            ' One nickname uses a built-in resource icon. Other sellers get an icon only if
            ' IconsCache has an entry under the lowercased nickname.
            If String.Compare(strFromToCache, "hikari", True) = 0 Then
                frmNew.pb_SellerIcon.Image = My.Resources.hikari_icon_48x48
            Else
                If cardsmdl.IconsCache.Images.ContainsKey(strFromToCache) Then
                    frmNew.pb_SellerIcon.Image = cardsmdl.IconsCache.Images(strFromToCache)
                End If
            End If
            frmNew.Visible = False
            frmNew.Visible = True
            frmNew.Show()
            ' The affordability check runs after this form is shown and filled, so the new cards
            ' are included in its pass over all buy forms.
            general_2.CheckUserAfford_AllBuyForms()
            Return True
        Catch ex As Exception
            Return False
        Finally
            ' The shared client's default headers are cleared of both names on every exit path.
            general.ASPClient.DefaultRequestHeaders.Remove("SellerNickname")
            general.ASPClient.DefaultRequestHeaders.Remove("ClientCached")
        End Try
    End Function

End Module
