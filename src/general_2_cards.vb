Imports System.Drawing.Imaging
Imports System.IO
Imports System.Net.Http
Imports System.Text

''' <summary>
''' Card, point and profile helpers of general_2. The chat, flower and login members are in
''' general_2.vb. The web-service calls and the multi-image reply are the ones the stand-in in stubs/Server answers.
''' </summary>
Partial Module general_2

    ''' <summary>
    ''' The user's own points (filled by RecordFlowerPoints).
    ''' </summary>
    Public Points As PointsHolder
    ''' <summary>
    ''' The card level as the server sent it ("0" until the owned-card list or a purchase says
    ''' otherwise).
    ''' </summary>
    Public CardLevel As String = "0"

    ''' <summary>
    ''' Five point colours. Used for the user's own points and for card prices alike.
    ''' </summary>
    Public Structure PointsHolder
        Public intRed As Integer
        Public intGreen As Integer
        Public intBlue As Integer
        Public intPurple As Integer
        Public intYellow As Integer
        ''' <summary>
        ''' True once the server's totals were recorded; reset on disconnect.
        ''' </summary>
        Public DownloadedAlready As Boolean
        ''' <summary>
        ''' The line /points sends, e.g. "My points are: Red 1, Green 0, ...".
        ''' </summary>
        Public strPointsTextHolder As String
    End Structure

    Public Enum PrivilegeType
        EditProfile
        UploadCards
    End Enum

#Region "Points and affordability"
    ''' <summary>
    ''' True when the user has at least the price in every colour.
    ''' </summary>
    Public Function CanAffordCard(ByVal CardPrice As PointsHolder) As Boolean
        If Points.intRed < CardPrice.intRed Then Return False
        If Points.intGreen < CardPrice.intGreen Then Return False
        If Points.intBlue < CardPrice.intBlue Then Return False
        If Points.intPurple < CardPrice.intPurple Then Return False
        If Points.intYellow < CardPrice.intYellow Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Re-checks every card of every open buy window against the user's points. Only cards showing
    ''' "Available for sale" or "Can't afford this card" change; sold, owned and bought cards and
    ''' cards with an error status keep their text and button.
    ''' </summary>
    Public Sub CheckUserAfford_AllBuyForms()
        Try
            For Each _buyform As buyfrm In My.Application.OpenForms.OfType(Of buyfrm)()
                For Each CardPanel As Panel In _buyform.FlowLayoutPanel1.Controls.OfType(Of Panel)()
                    If IsNothing(CardPanel.Tag) Then Continue For
                    Dim strCardID As String = CardPanel.Tag.ToString
                    Dim CardData As New CardDetailsHolder
                    If Not _buyform.dictionary_CardsForSale.TryGetValue(strCardID, CardData) Then Continue For
                    If _buyform.lstSoldCards.Contains(strCardID) Then Continue For
                    If _buyform.lstClientBoughtCardIDs.Contains(strCardID) Then Continue For
                    If AllOwnedCards.Contains(strCardID) Then Continue For

                    ' A price that does not read as "R,G,B,P,Y" counts as not affordable.
                    Dim CardPrice As New PointsHolder
                    Dim bolCanAfford As Boolean = False
                    If StringToPoints(CardData.strCardCost, CardPrice) Then bolCanAfford = CanAffordCard(CardPrice)

                    Dim lblStatus As Label = CardPanel.Controls.OfType(Of Label).Where(Function(l) l.Name.StartsWith("TemplatelblStatus")).FirstOrDefault
                    If IsNothing(lblStatus) Then Continue For
                    If lblStatus.Text <> "Available for sale" AndAlso lblStatus.Text <> "Can't afford this card" Then Continue For
                    If bolCanAfford Then lblStatus.Text = "Available for sale" Else lblStatus.Text = "Can't afford this card"

                    For Each btnBuy As Button In CardPanel.Controls.OfType(Of Button)()
                        If btnBuy.Name.StartsWith("TemplatebtnBuyCard") Then btnBuy.Enabled = bolCanAfford
                    Next
                Next
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads "R,G,B,P,Y" into a PointsHolder; False when there are not five numbers.
    ''' </summary>
    Private Function StringToPoints(ByVal strPoints As String, ByRef PointsOut As PointsHolder) As Boolean
        If String.IsNullOrWhiteSpace(strPoints) Then Return False
        Dim strSplit() As String = strPoints.Split(",".ToCharArray)
        If strSplit.Length < 5 Then Return False
        Dim intValues(4) As Integer
        For i As Integer = 0 To 4
            If Int32.TryParse(strSplit(i).Trim, intValues(i)) = False Then Return False
        Next
        PointsOut.intRed = intValues(0)
        PointsOut.intGreen = intValues(1)
        PointsOut.intBlue = intValues(2)
        PointsOut.intPurple = intValues(3)
        PointsOut.intYellow = intValues(4)
        Return True
    End Function

    ''' <summary>
    ''' True when the user may edit the profile or upload cards (the "pr-" privilege of the points
    ''' reply). Otherwise tells the user why in needprivilegefrm and returns False.
    ''' </summary>
    Public Function HasEnoughPrivilegesToEditProfile(ByVal WhichPrivilege As PrivilegeType) As Boolean
        If HikariHasPrivileges Then Return True

        Dim NeedPrivilegeForm As New needprivilegefrm
        If WhichPrivilege = PrivilegeType.UploadCards Then
            NeedPrivilegeForm.lblMainMessage.Text = "Cannot upload cards, yet."
        Else
            NeedPrivilegeForm.lblMainMessage.Text = "Cannot edit your profile, yet."
        End If
        NeedPrivilegeForm.ShowDialog()
        NeedPrivilegeForm.Dispose()
        Return False
    End Function
#End Region

#Region "Owned cards and categories"
    ''' <summary>
    ''' Downloads the list of cards the user owns, once per session: fills AllOwnedCards, the card
    ''' details in dictionary_Cards (images already cached are kept) and CardLevel.
    ''' Reply: "ok-level-ID,Name,CategoryID,Category,R-G-B-P-Y,Date,UploadedBy,Brand,Copyright;..."
    ''' </summary>
    Public Async Function Download_OwnedCardList_IfNeeded() As Task(Of Boolean)
        If ReceivedCardList Then Return True
        Dim uriCardList As New Uri(strASPUrl + "user.ashx?action=cardlist-get")
        Dim strResponse As String
        Try
            strResponse = Await ASPClient.GetStringAsync(uriCardList)
            strResponse = strResponse.Trim
            If strResponse.StartsWith("ok-") = False Then Return False

            strResponse = strResponse.Remove(0, 3)
            Dim X As Integer = strResponse.IndexOf("-")
            If X = -1 Then Return False
            Dim strLevel As String = strResponse.Substring(0, X)
            strResponse = strResponse.Remove(0, X + 1)

            Dim lstOwned As New List(Of String)
            For Each strEntry As String In strResponse.Split(";".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                Dim strFields() As String = strEntry.Split(",".ToCharArray)
                If strFields.Length < 9 Then Continue For

                Dim CardData As New CardDetailsHolder
                ' Images (and the view date) already held for this card are kept.
                dictionary_Cards.TryGetValue(strFields(0), CardData)
                CardData.strCardID = strFields(0)
                CardData.strCardName = strFields(1)
                CardData.strCategoryID = strFields(2)
                CardData.strCardCategory = strFields(3)
                CardData.strCardCost = strFields(4).Replace("-", ",")
                CardData.strCardDate = strFields(5)
                CardData.strUploadedBy = strFields(6)
                CardData.strCardBrand = strFields(7)
                CardData.strCardCopyright = strFields(8)
                dictionary_Cards(CardData.strCardID) = CardData

                If Not lstOwned.Contains(CardData.strCardID) Then lstOwned.Add(CardData.strCardID)
            Next

            AllOwnedCards.Clear()
            AllOwnedCards.AddRange(lstOwned)
            CardLevel = strLevel
            If CardViewerWindowOpen Then CardViewerForm.UpdateCardLevel()
            ReceivedCardList = True
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Downloads how many cards exist in each category into dictionary_CategoryMySQLCounts (key =
    ''' lowercase category name). Reply: "ok-CategoryID,Count,Category;..."
    ''' </summary>
    Public Async Function GetCategoryCounts_FirstLoad() As Task(Of Boolean)
        Dim uriCounts As New Uri(strASPUrl + "user.ashx?action=category-counts-get")
        Dim strResponse As String
        Try
            strResponse = Await ASPClient.GetStringAsync(uriCounts)
            strResponse = strResponse.Trim
            If strResponse.StartsWith("ok-") = False Then Return False
            strResponse = strResponse.Remove(0, 3)

            Dim dictNewCounts As New Dictionary(Of String, CategoryCountAndID)
            For Each strEntry As String In strResponse.Split(";".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                ' The name comes last and may hold a comma, so only the first two commas split.
                Dim strFields() As String = strEntry.Split(",".ToCharArray, 3)
                If strFields.Length < 3 Then Continue For
                Dim CategoryData As New CategoryCountAndID
                CategoryData.strCategoryID = strFields(0)
                CategoryData.strCategoryCount = strFields(1)
                dictNewCounts(strFields(2).ToLower) = CategoryData
            Next

            dictionary_CategoryMySQLCounts.Clear()
            For Each pair As KeyValuePair(Of String, CategoryCountAndID) In dictNewCounts
                dictionary_CategoryMySQLCounts.Add(pair.Key, pair.Value)
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The two-hourly refresh of the category totals (mdifrm's timer).
    ''' </summary>
    Public Async Sub GetCategoryCounts_Update()
        Try
            If Await GetCategoryCounts_FirstLoad() Then ReceivedCategoryMySQLCounts = True
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' After a purchase: downloads the total of the bought card's category (by its ID in
    ''' CategoryData) and stores it under the category name.
    ''' </summary>
    Public Async Function GetCategoryCount_PurchasedCard(ByVal strCategory As String, ByVal CategoryData As CategoryCountAndID) As Task
        If String.IsNullOrWhiteSpace(strCategory) Then Exit Function
        If String.IsNullOrWhiteSpace(CategoryData.strCategoryID) Then Exit Function
        Dim uriCount As New Uri(strASPUrl + "user.ashx?action=category-count-get")
        Dim strResponse As String
        Try
            ASPClient.DefaultRequestHeaders.Add("CategoryID", CategoryData.strCategoryID)
            strResponse = Await ASPClient.GetStringAsync(uriCount)
            strResponse = strResponse.Trim
            If strResponse.StartsWith("ok-") = False Then Exit Function
            CategoryData.strCategoryCount = strResponse.Remove(0, 3)
            dictionary_CategoryMySQLCounts(strCategory.ToLower) = CategoryData
        Catch ex As Exception

        Finally
            ASPClient.DefaultRequestHeaders.Remove("CategoryID")
        End Try
    End Function
#End Region

#Region "Market"
    ''' <summary>
    ''' Tells the server to stop the user's market store (the channel of the sell window). True
    ''' when the server stopped one.
    ''' </summary>
    Public Async Function StopMarketStore() As Task(Of Boolean)
        Dim uriStopStore As New Uri(strASPUrl + "user.ashx?action=store-stop")
        Dim strResponse As String
        Dim strChannel As String = String.Empty
        Try
            If MarketSellFormOpen Then strChannel = MarketSellForm.Market.strChanName
            If String.IsNullOrWhiteSpace(strChannel) Then Return False
            ASPClient.DefaultRequestHeaders.Add("StopStore", strChannel)
            strResponse = Await ASPClient.GetStringAsync(uriStopStore)
            Return strResponse.Trim.StartsWith("ok")
        Catch ex As Exception
            Return False
        Finally
            ASPClient.DefaultRequestHeaders.Remove("StopStore")
        End Try
    End Function
#End Region

#Region "Bytes and images"
    ''' <summary>
    ''' One character per byte (byte value = character code), so character positions in the text
    ''' are byte positions in the data.
    ''' </summary>
    Public Function BytesToString(ByVal bytData As Byte()) As String
        If IsNothing(bytData) Then Return String.Empty
        Dim chrData(bytData.Length - 1) As Char
        For i As Integer = 0 To bytData.Length - 1
            chrData(i) = ChrW(bytData(i))
        Next
        Return New String(chrData)
    End Function

    ''' <summary>
    ''' The image's bytes in the format it was loaded in (JPEG, PNG, GIF or BMP); an image made in
    ''' memory is written as JPEG. Nothing throws.
    ''' </summary>
    Public Function ImageToByte(ByVal img As Image) As Byte()
        Dim ImgFormat As ImageFormat = img.RawFormat
        If Not (ImgFormat.Equals(ImageFormat.Jpeg) OrElse ImgFormat.Equals(ImageFormat.Png) OrElse
                ImgFormat.Equals(ImageFormat.Gif) OrElse ImgFormat.Equals(ImageFormat.Bmp)) Then
            ImgFormat = ImageFormat.Jpeg
        End If
        Using msImage As New MemoryStream
            img.Save(msImage, ImgFormat)
            Return msImage.ToArray
        End Using
    End Function

    ''' <summary>
    ''' Splits a multi-image reply "ok-multi-N-id:s:len;...;" + the images' bytes into one SplitType
    ''' per entry (FileStream Nothing when len is 0). With strIDs ("12,40") the result holds exactly
    ''' one entry per requested id, in that order; an id the reply lacks gets no FileStream.
    ''' Nothing when the reply is not such a reply.
    ''' </summary>
    Public Function SplitMultiByte(ByVal bytData As Byte(), ByVal strIDs As String) As List(Of cardsmdl.SplitType)
        Const strPrefix As String = "ok-multi-"
        Try
            If IsNothing(bytData) Then Return Nothing
            Dim strText As String = BytesToString(bytData)
            If strText.StartsWith(strPrefix) = False Then Return Nothing

            Dim intPos As Integer = strPrefix.Length
            Dim X As Integer = strText.IndexOf("-", intPos)
            If X = -1 Then Return Nothing
            Dim intCount As Integer
            If Int32.TryParse(strText.Substring(intPos, X - intPos), intCount) = False OrElse intCount < 0 Then Return Nothing
            intPos = X + 1

            ' The headers first: "id:s:len;" each.
            Dim lstIDs As New List(Of String)
            Dim lstVerified As New List(Of Boolean)
            Dim lstLengths As New List(Of Integer)
            For i As Integer = 1 To intCount
                X = strText.IndexOf(";", intPos)
                If X = -1 Then Return Nothing
                Dim strHeader() As String = strText.Substring(intPos, X - intPos).Split(":".ToCharArray)
                If strHeader.Length <> 3 Then Return Nothing
                Dim intLength As Integer
                If Int32.TryParse(strHeader(2), intLength) = False OrElse intLength < 0 Then Return Nothing
                lstIDs.Add(strHeader(0))
                lstVerified.Add(strHeader(1) = "v")
                lstLengths.Add(intLength)
                intPos = X + 1
            Next

            ' Then the images, one after the other in header order.
            Dim lstEntries As New List(Of cardsmdl.SplitType)
            For i As Integer = 0 To intCount - 1
                Dim Entry As New cardsmdl.SplitType
                Entry.strFileImageNumber = lstIDs(i)
                If lstVerified(i) Then Entry.ImgStatus = ImageStatus.Verified Else Entry.ImgStatus = ImageStatus.NotVerified
                If lstLengths(i) > 0 Then
                    If intPos + lstLengths(i) > bytData.Length Then Return Nothing
                    Dim bytImage(lstLengths(i) - 1) As Byte
                    Array.Copy(bytData, intPos, bytImage, 0, lstLengths(i))
                    Entry.FileStream = New MemoryStream(bytImage)
                    intPos += lstLengths(i)
                End If
                lstEntries.Add(Entry)
            Next

            If String.IsNullOrWhiteSpace(strIDs) Then Return lstEntries

            ' One entry per requested id, in request order.
            Dim lstResult As New List(Of cardsmdl.SplitType)
            For Each strID As String In strIDs.Split(",".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                Dim strWanted As String = strID.Trim
                Dim Found As cardsmdl.SplitType = lstEntries.Find(Function(s) String.Compare(s.strFileImageNumber, strWanted, True) = 0)
                If IsNothing(Found.strFileImageNumber) Then
                    Found = New cardsmdl.SplitType
                    Found.strFileImageNumber = strWanted
                    Found.ImgStatus = ImageStatus.NotVerified
                End If
                lstResult.Add(Found)
            Next
            Return lstResult
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
#End Region

#Region "Profiles and icons"
    ''' <summary>
    ''' Downloads the thumbnails of a user's profile images (file number = strFileImageNumber,
    ''' ImgStatus = approved or pending). bolIncludePending: the profile manager asks for the
    ''' user's own pending images too. The thumbnails are kept in the profile caches. Nothing on a
    ''' failed download; an unknown profile throws, so the viewer shows that it does not exist.
    ''' </summary>
    Public Async Function DownloadProfileThumbnailImages(ByVal strNickname As String, ByVal bolIncludePending As Boolean) As Task(Of List(Of cardsmdl.SplitType))
        If String.IsNullOrWhiteSpace(strNickname) Then Return Nothing
        Dim uriThumbnails As New Uri(strASPUrl + "user.ashx?action=profile-thumbnails-get")
        Dim strNickLCase As String = strNickname.ToLower
        Dim bytResponse As Byte()
        Try
            ASPClient.DefaultRequestHeaders.Add("DestinationProfile", strNickLCase)
            ASPClient.DefaultRequestHeaders.Add("IncludePending", bolIncludePending.ToString)
            bytResponse = Await ASPClient.GetByteArrayAsync(uriThumbnails)
        Catch ex As Exception
            Return Nothing
        Finally
            ASPClient.DefaultRequestHeaders.Remove("DestinationProfile")
            ASPClient.DefaultRequestHeaders.Remove("IncludePending")
        End Try

        Dim strResponse As String = BytesToString(bytResponse)
        If strResponse.StartsWith("error-notfound") Then Throw New Exception("Profile " & strNickname & " does not exist")

        Dim lstThumbnails As List(Of cardsmdl.SplitType) = SplitMultiByte(bytResponse, "")
        If IsNothing(lstThumbnails) Then Return Nothing

        ' The text part of the reply ("ok-multi-N-...;", without the image bytes) tells which
        ' images the cache holds.
        Dim lngImageBytes As Long = lstThumbnails.Sum(Function(s) If(IsNothing(s.FileStream), 0L, s.FileStream.Length))
        Dim strHeaders As String = strResponse.Substring(0, CInt(bytResponse.Length - lngImageBytes))

        If bolIncludePending Then
            lstProfileManager_Thumbnails = lstThumbnails
            ProfileManager_LastServerResponses = strHeaders
        Else
            dictionary_ProfileImageThumbnails(strNickLCase) = lstThumbnails
            Dim ServerResponse As New LastServerResponseAndExpiry
            ServerResponse.strLastServerResponse = strHeaders
            ServerResponse.LastViewedProfile = Date.Now
            dictionary_ProfileImageServerResponses(strNickLCase) = ServerResponse
        End If
        Return lstThumbnails
    End Function

    ''' <summary>
    ''' Makes sure the icons of the given users (comma-separated) are in IconsCache, keyed by the
    ''' lowercase nickname. Icons already cached are used as they are unless bolDownloadAgain; the
    ''' others are downloaded in one request. Users without an icon get none (the chat shows the
    ''' default icon).
    ''' </summary>
    Public Async Sub Download_Or_Use_Cache_UserIcons(ByVal strNicknames As String, ByVal bolDownloadAgain As Boolean)
        If String.IsNullOrWhiteSpace(strNicknames) Then Exit Sub
        Dim uriIcons As New Uri(strASPUrl + "user.ashx?action=icons-get")
        Dim lstDownload As New List(Of String)
        Try
            For Each strNick As String In strNicknames.Split(",".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                Dim strNickLCase As String = strNick.Trim.ToLower
                If String.IsNullOrEmpty(strNickLCase) Then Continue For
                ' A user whose icon is blocked keeps the default icon.
                If IsUserIgnored(strNickLCase, IgnoreType.Icon) Then Continue For
                If lstDownload.Contains(strNickLCase) Then Continue For
                ' An icon on its way already is not asked for twice.
                If lstPendingIconDownloads.Contains(strNickLCase) Then Continue For
                If Not bolDownloadAgain AndAlso IconsCache.Images.ContainsKey(strNickLCase) Then Continue For
                lstDownload.Add(strNickLCase)
            Next
            If lstDownload.Count = 0 Then Exit Sub
            lstPendingIconDownloads.AddRange(lstDownload)

            Dim strRequested As String = String.Join(",", lstDownload)
            ASPClient.DefaultRequestHeaders.Add("RequestedNicks", strRequested)
            Dim bytResponse As Byte() = Await ASPClient.GetByteArrayAsync(uriIcons)

            Dim lstIcons As List(Of cardsmdl.SplitType) = SplitMultiByte(bytResponse, strRequested)
            If IsNothing(lstIcons) Then Exit Sub
            For Each Icon As cardsmdl.SplitType In lstIcons
                If IsNothing(Icon.FileStream) OrElse Icon.FileStream.Length = 0 Then Continue For
                Dim strKey As String = Icon.strFileImageNumber.ToLower
                Dim imgIcon As Image = Nothing
                Try
                    imgIcon = Image.FromStream(Icon.FileStream)
                Catch ex As Exception
                    Continue For
                End Try
                If IconsCache.Images.ContainsKey(strKey) Then IconsCache.Images.RemoveByKey(strKey)
                IconsCache.Images.Add(strKey, imgIcon)
                dictionary_IconCacheExpiry(strKey) = Date.Now
            Next
        Catch ex As Exception

        Finally
            ASPClient.DefaultRequestHeaders.Remove("RequestedNicks")
            For Each strNick As String In lstDownload
                lstPendingIconDownloads.Remove(strNick)
            Next
        End Try
    End Sub
#End Region

End Module
