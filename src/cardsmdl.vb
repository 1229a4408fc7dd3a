Imports System.Collections.Specialized
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Net.Http
Imports System.Runtime.CompilerServices

Public Module cardsmdl

    Public CardsCategoryResponse As String
    Private bolBusyDownloadingCard As Boolean
    Public ProfileManager_LastServerResponses As String ' stores server response when retrieving user profile data (icon/prof pic)
    Public LastMerchantCardsResponse As String
    Public ReceivedCardList As Boolean ' if true, then my client ('hikari') received cardlist from server
    Public ReceivedCategoryMySQLCounts As Boolean

    'stores profile images (of users) - i hope i use it only for profiles.. so i can manage all the garbage =D
    Public dictionary_ProfileImageThumbnails As New Dictionary(Of String, List(Of SplitType)) ' stores thumbnail data
    Public dictionary_ProfileImagesFullSize As New Dictionary(Of String, List(Of SplitType)) ' stores full size data
    'more info: when I use user.ashx file for getting the profile icons/pics, I check in this
    'dictionary how many images are cached
    Public dictionary_ProfileImageServerResponses As New Dictionary(Of String, LastServerResponseAndExpiry)
    Public lstProfileManager_Thumbnails As New List(Of SplitType)
    Public lstPendingIconDownloads As New List(Of String) ' nicknames
    Public IconsCache As New ImageList
    'stores expiration dates for imagelist icons
    Public dictionary_IconCacheExpiry As New Dictionary(Of String, Date) ' nickname --> expiry date

    Public lst_SplitMerchantCardThumbnails As New List(Of SplitType)
    Private CardControlCounter As Int16
    ''' <summary>
    ''' Used to store most recent Merchant card details
    ''' The array has max 5 elements. This allows 5 options when exiting a Merchant
    ''' (saving his data, 4 settings, etc...etc)
    ''' </summary>
    ''' <remarks></remarks>
    Public LastMerchantCardDetails(4) As CardDetailsHolder
    ''' <summary>
    ''' Stores all cards downloaded on client side.
    ''' We don't want to re-download an icon _again_ if we already have it in here.
    ''' Of course _first_ check if the card still exists here.
    ''' </summary>
    ''' <remarks></remarks>
    Public AllOwnedCards As New List(Of String)
    ''' <summary>
    ''' Stores all cards viewed at least once on client PC
    ''' Every card stored here should have the [strCardName] field, the [image]
    '''  So that this can be used across forms (and save us a lot of troubles
    ''' as far as I can see now... in case i decide to put this into a file, save it or send it over)
    ''' </summary>
    Public dictionary_Cards As New Dictionary(Of String, cardsmdl.CardDetailsHolder) ' key = card # (as in database), cards = cardname

    Public dictionary_CategoryMySQLCounts As New Dictionary(Of String, CategoryCountAndID)

    ''' <summary>
    ''' Copies the most important design variables from the TemplateControl object
    ''' </summary>
    Private Sub CopySomeProperties(ByRef TemplateControl As Control, ByRef NewControl As Control, bolCopyTextProperty As Boolean)
        'store relevant properties on TemplateControl and copy them to NewControl
        If CardControlCounter = 9999 Then CardControlCounter = 0
        ' The counter wraps from 9999 back to 1, so clone names are unique only across 9999
        ' consecutive clones.
        CardControlCounter += 1
        Dim strControlType As String = TypeName(TemplateControl)
        ' A new control starts with an empty Name, so each clone is named as the template name
        ' plus this counter. For example, "TemplatelblStatus" with counter 12 becomes
        ' "TemplatelblStatus12".
        Dim strCounter As String = CardControlCounter.ToString

        'some controls may have the same names: give them unique names (i just use name + X + counter)
        NewControl.Name += TemplateControl.Name + strCounter
        NewControl.Size = TemplateControl.Size
        NewControl.Location = TemplateControl.Location
        If bolCopyTextProperty Then NewControl.Text = TemplateControl.Text

        'set border style
        If strControlType <> "PictureBox" Then NewControl.Font = TemplateControl.Font
        ' PictureBox is the only type that gets BorderStyle, and the only one that skips Font
        ' above.
        If strControlType = "PictureBox" Then CType(NewControl, PictureBox).BorderStyle = CType(TemplateControl, PictureBox).BorderStyle
        If strControlType = "Label" Then
            With CType(NewControl, Label)
                .TextAlign = CType(TemplateControl, Label).TextAlign
                .AutoSize = CType(TemplateControl, Label).AutoSize
                .MaximumSize = CType(TemplateControl, Label).MaximumSize
                .BackColor = CType(TemplateControl, Label).BackColor
            End With
        End If
        If strControlType = "Button" Then
            With CType(NewControl, Button)
                .Image = CType(TemplateControl, Button).Image
                .ImageAlign = CType(TemplateControl, Button).ImageAlign
                .TextAlign = CType(TemplateControl, Button).TextAlign
            End With
            Exit Sub
        End If
        If strControlType = "LinkLabel" Then
            With CType(NewControl, LinkLabel)
                .Image = CType(TemplateControl, LinkLabel).Image
                .MaximumSize = CType(TemplateControl, LinkLabel).MaximumSize
                .ImageAlign = CType(TemplateControl, LinkLabel).ImageAlign
                .TextAlign = CType(TemplateControl, LinkLabel).TextAlign
                .AutoSize = CType(TemplateControl, LinkLabel).AutoSize
                .LinkArea = CType(TemplateControl, LinkLabel).LinkArea
                .LinkBehavior = CType(TemplateControl, LinkLabel).LinkBehavior
            End With
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Allows you to put both Labels and PictureBox controls INSIDE the FlowLayoutPanel
    ''' </summary>
    ''' <returns></returns>
    Public Function CreateNewControl(ByRef TemplateControl As Control, Optional ByRef bolTriviaBot As Boolean = False) As Control
        'get control type
        Dim strControlType As String = TypeName(TemplateControl)
        ' Only these five types are cloned; any other type returns Nothing. PictureBox and
        ' NumericUpDown clones do not take the template's Text.
        If strControlType = "Label" Then
            Dim NewControl0 As New Label
            CopySomeProperties(TemplateControl, NewControl0, True)
            Dim NewControl As Control = NewControl0
            CreateNewControl = NewControl
        ElseIf strControlType = "LinkLabel" Then
            Dim NewControl0 As New LinkLabel
            CopySomeProperties(TemplateControl, NewControl0, True)
            Dim NewControl As Control = NewControl0
            CreateNewControl = NewControl
        ElseIf strControlType = "PictureBox" Then
            Dim NewControl0 As New PictureBox
            CopySomeProperties(TemplateControl, NewControl0, False)
            Dim NewControl As Control = NewControl0
            CreateNewControl = NewControl
        ElseIf strControlType = "Button" Then
            Dim NewControl0 As New Button
            CopySomeProperties(TemplateControl, NewControl0, True)
            Dim NewControl As Control = NewControl0
            CreateNewControl = NewControl
        ElseIf strControlType = "NumericUpDown" Then
            Dim NewControl0 As New NumericUpDown
            CopySomeProperties(TemplateControl, NewControl0, False)
            Dim NewControl As Control = NewControl0
            CreateNewControl = NewControl
        End If

    End Function

    ''' <summary>
    ''' Borrowed code from StackOverFlow.
    ''' I remember I edited this function for many hours in order to get the nicest greyscale code.....
    ''' </summary>
    ''' <param name="original"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeGrayscale3(original As Bitmap) As Bitmap
        'create new image?
        Dim newBitmap As New Bitmap(original.Width, original.Height)

        'color matrix
        Dim newColorMatrix As New ColorMatrix(New Single()() _
                                                 {
                                                     New Single() {0.3F, 0.3F, 0.3F, 0, 0},
                                                     New Single() {0.59F, 0.59F, 0.59F, 0, 0},
                                                     New Single() {0.11F, 0.11F, 0.11F, 0, 0},
                                                     New Single() {0, 0, 0, 1, 0},
                                                     New Single() {0, 0, 0, 0, 1}
                                                 })

        'image attributes
        Dim attributes As New ImageAttributes()

        ' Each output channel is 0.3 R + 0.59 G + 0.11 B. The weights sum to 1, so white stays
        ' white, and pure red (255,0,0) becomes a grey of about 76. Alpha passes through
        ' unchanged.
        attributes.SetColorMatrix(newColorMatrix)

        Dim g As Graphics = Graphics.FromImage(newBitmap)
        g.DrawImage(original, New Rectangle(0, 0, original.Width, original.Height), 0, 0, original.Width, original.Height, GraphicsUnit.Pixel, attributes)

        g.Dispose()

        ' Returns a new bitmap that the caller owns; original is left undisposed.
        Return newBitmap

    End Function

    ''' <summary>
    ''' Formats "1,2,3,4,5" as "R:1   G:2   B:3   P:4   Y:5". With fewer than five values, the code
    ''' throws inside the Try and yields "". Values past the fifth are appended with no label or
    ''' spacing.
    ''' </summary>
    Public Function GetPointInitials(strPoints As String) As String
        ' o weare pentru un anumit seller Store
        If strPoints = "" Then Return ""
        If strPoints.Contains(",") = False Then Return ""
        ' so the default points will be 0,0,0,0,0
        ' let's split it now
        '0 = red
        '1 = green
        '2 = blue
        '3 = purple
        '4 = yellow
        Dim strSplit() As String
        Dim intCounter As Integer
        Dim strFinal As String = ""
        Try
            strSplit = strPoints.Split(",")
            strSplit(0) = "R:" + strSplit(0) + "   "
            strSplit(1) = "G:" + strSplit(1) + "   "
            strSplit(2) = "B:" + strSplit(2) + "   "
            strSplit(3) = "P:" + strSplit(3) + "   "
            strSplit(4) = "Y:" + strSplit(4)

            For intCounter = 0 To strSplit.GetUpperBound(0)
                strFinal += strSplit(intCounter)
            Next

            Return strFinal
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Function IsCardAlreadyBeingViewed(strID As String) As Boolean
        If String.IsNullOrWhiteSpace(strID) Then Return False
        Return formhandling.lstCardDetailsfrm.ContainsKey(strID)
    End Function

    ''' <summary>
    ''' Refreshes open buy forms, the matching card window and the card viewer after a purchase or
    ''' sale. A card absent from dictionary_Cards updates nothing, and any exception silently ends
    ''' the update part-way.
    ''' </summary>
    Public Sub UpdateCardRelatedForms(bolBecauseOfPurchase As Boolean, bolBecauseOfSell As Boolean, strCardID As String)
        Dim CardData As New CardDetailsHolder
        Dim bolCanAfford As Boolean
        Dim AvailablePoints As New general_2.PointsHolder

        'they can keep stacking the points sell->sell->sell and get easy money if there's no error checking
        ' ok i think its good now
        Try
            If Not dictionary_Cards.TryGetValue(strCardID, CardData) Then Exit Sub
            If bolBecauseOfSell Then
                ' CardData is a copy of the dictionary entry, so each grey image is stored back at
                ' once. Selling again greys an already grey image, which leaves it as it is.
                If Not IsNothing(CardData.imgThumbnail) Then CardData.imgThumbnail = MakeGrayscale3(CardData.imgThumbnail) : dictionary_Cards(CardData.strCardID) = CardData
                If Not IsNothing(CardData.imgFullSize) Then CardData.imgFullSize = MakeGrayscale3(CardData.imgFullSize) : dictionary_Cards(CardData.strCardID) = CardData
            End If
            For Each _buyform As buyfrm In My.Application.OpenForms.OfType(Of buyfrm)()
                Dim ForSaleCardDetails As New CardDetailsHolder
                'enable the button (users can buy the card again)
                If bolBecauseOfSell = True Then
                    If _buyform.dictionary_CardsForSale.TryGetValue(strCardID, ForSaleCardDetails) = True Then
                        If StringPointsToChatPoints(ForSaleCardDetails.strCardCost, AvailablePoints) = True Then
                            bolCanAfford = CanAffordCard(AvailablePoints)
                        End If
                    End If
                End If

                'UI main:
                For Each CardPanel As Panel In _buyform.FlowLayoutPanel1.Controls.OfType(Of Panel)()
                    'don't make this case sensitive because i'll use this code for updating GIF links
                    If String.Compare(CardPanel.Tag.ToString, strCardID, True) = 0 Then
                        If bolBecauseOfSell = True Then
                            ' this Buy window now contains a card owned by me (since one sells it, the card is no longer considered a "Bought card")
                            ' another note: no need to update here if the seller thinks highly enough of us to hand us some freebies =P
                            If String.Compare(_buyform.strSellerNickname, "hikari", True) = 0 And _buyform.lstClientBoughtCardIDs.Contains(strCardID) = True Then _buyform.lstClientBoughtCardIDs.Remove(strCardID)
                        End If
                        For Each c As Control In CardPanel.Controls
                            If TypeOf c Is Label Then
                                If bolBecauseOfPurchase = True Then
                                    If _buyform.lstClientBoughtCardIDs.Contains(strCardID) = False Then
                                        ' Cloned controls are named as the template name plus a
                                        ' counter (see CopySomeProperties), hence StartsWith
                                        ' rather than equality.
                                        If c.Name.StartsWith("TemplatelblStatus") = True Then
                                            If _buyform.lstSoldCards.Contains(strCardID) = True Then
                                                ' self explanatory =3
                                                c.Text = "This card is sold (but you own it any way)"
                                            Else
                                                c.Text = "You own this card"
                                            End If
                                        End If
                                    End If
                                ElseIf bolBecauseOfSell Then
                                    ' Hmm.. the client is selling a card. But will the receiving buy form (with prev. bought card) do the status update for us?!
                                    If c.Name.StartsWith("TemplatelblStatus") = True Then
                                        If _buyform.lstSoldCards.Contains(strCardID) = True Then
                                            c.Text = "This card is sold"
                                        ElseIf bolCanAfford = False Then
                                            c.Text = "Can't afford this card"
                                        ElseIf Not _buyform.lstClientBoughtCardIDs.Contains(strCardID) Then
                                            c.Text = "Available for sale"
                                        End If
                                    End If
                                End If
                            ElseIf TypeOf c Is Button Then
                                If c.Name.StartsWith("TemplatebtnBuyCard") = True Then
                                    If bolBecauseOfPurchase Then
                                        'wait: what if the user has bought it from a different seller? Then buyfrm will have 2 controls (or more) with same cardID...
                                        ' at purchase, seller always made sure he keeps a copy of the prev. bought card at server side
                                        'this is only possible to have a 'sold' card here,
                                        ' becoz 'sold' cards are products that were offered by seller to client for a ridiculous price,   
                                        c.Enabled = False
                                    ElseIf bolBecauseOfSell Then
                                        If Not _buyform.lstSoldCards.Contains(strCardID) Then c.Enabled = bolCanAfford
                                    End If
                                End If
                            ElseIf TypeOf c Is PictureBox Then
                                ' On a sale, this is the greyed thumbnail stored above.
                                CType(c, PictureBox).Image = CardData.imgThumbnail
                            End If
                        Next
                    End If

                Next
            Next

            'update card porduct window(s)
            Dim windows = My.Application.OpenForms.OfType(Of carddetailsfrm)()
            For Each Window As carddetailsfrm In windows
                ' Only the first matching window is updated; DisplayCard opens at most one window
                ' per card ID.
                If String.Compare(Window.CardDetails.strCardID, strCardID, True) = 0 Then
                    Window.PictureBox1.Image = CardData.imgFullSize
                    Exit For
                End If
            Next
            'if the card was purchased from the Cardviewer window and viewing triggered "No Product Window",
            'we no longer need to display the card in CardViewerphoto
            If bolBecauseOfSell Then
                ' Remove does nothing when the ID is absent.
                AllOwnedCards.Remove(strCardID)
                'cardviewer
                If formhandling.CardViewerWindowOpen Then
                    formhandling.CardViewerForm.RefreshCardData_AfterDeletion(strCardID)
                End If
            ElseIf bolBecauseOfPurchase Then
                If formhandling.CardViewerWindowOpen Then
                    formhandling.CardViewerForm.RefreshData_AfterCardPurchase(CardData)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes into ChatPointsVariable while parsing, so a failed parse can leave earlier colours
    ''' already set. Missing trailing values leave those fields untouched, and values past the fifth
    ''' are ignored. For example, "3,x" sets red to 3, then returns False.
    ''' </summary>
    Private Function StringPointsToChatPoints(ByRef StringPoints As String, ByRef ChatPointsVariable As general_2.PointsHolder) As Boolean
        If String.IsNullOrWhiteSpace(StringPoints) Then Return False
        ' A single value with no comma is rejected.
        If StringPoints.Contains(",") = False Then Return False 'user need at least one point
        Try
            Dim intNewPoints As Integer
            Dim strSplit() As String = StringPoints.Split(",".ToCharArray)
            For i = 0 To strSplit.GetUpperBound(0)
                If Int32.TryParse(strSplit(i), intNewPoints) = False Then Return False
                Select Case i
                    Case 0
                        ChatPointsVariable.intRed = intNewPoints
                    Case 1
                        ChatPointsVariable.intGreen = intNewPoints
                    Case 2
                        ChatPointsVariable.intBlue = intNewPoints
                    Case 3
                        ChatPointsVariable.intPurple = intNewPoints
                    Case 4
                        ChatPointsVariable.intYellow = intNewPoints
                End Select
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Lists the files of the folder and of its immediate subfolders, one level deep only. A
    ''' missing folder gives an empty list, and an IO error returns whatever was gathered so far.
    ''' </summary>
    Public Function GetAllFilesSub(strFolderPath As String) As List(Of String)
        Dim lst As New List(Of String)
        Dim files As IEnumerable(Of String) = Nothing
        Dim lstDirs As IEnumerable(Of String) = Nothing
        Dim intCount As Integer

        Try
            If Directory.Exists(strFolderPath) Then
                files = Directory.EnumerateFiles(strFolderPath)
                If files.Count > 0 Then lst.AddRange(files)
                lstDirs = Directory.EnumerateDirectories(strFolderPath)
                If lstDirs.Count > 0 Then
                    ' lstDirs is lazy: Count and each index enumerate the directory again, so this
                    ' loop reads the folder list once per subfolder.
                    For intCount = 0 To lstDirs.Count - 1
                        files = Directory.EnumerateFiles(lstDirs(intCount))
                        If files.Count > 0 Then lst.AddRange(files)
                    Next
                End If
            End If
            Return lst
        Catch ex As Exception
            Return lst
        End Try

    End Function


    ''' <summary>
    ''' Immediate subfolders only; a missing folder gives an empty list.
    ''' </summary>
    Public Function GetSubFolders(strFolderPath As String) As List(Of String)
        Dim lstDirs As IEnumerable(Of String) = Enumerable.Empty(Of String)()
        Try
            If Directory.Exists(strFolderPath) Then
                lstDirs = Directory.EnumerateDirectories(strFolderPath)
            End If
            Return lstDirs.ToList
        Catch ex As Exception
            Return lstDirs.ToList
        End Try
    End Function

    ''' <summary>
    ''' A Nothing list throws here.
    ''' </summary>
    <Extension()>
    Public Function GenericListToStringCollection(ByRef GenericList As List(Of String)) As StringCollection
        Dim col As New StringCollection
        col.AddRange(GenericList.ToArray)
        Return col
    End Function

    Public Async Function DownloadCardID_Thumbnails(strCardIDs_CommaSeparated As String) As Task(Of List(Of SplitType))
        If String.IsNullOrWhiteSpace(strCardIDs_CommaSeparated) Then Return Nothing
        Try

            Dim bytes As Byte()
            Dim _uri As New Uri("https://cards-service.example/app4/user.ashx")
            Dim strURL As String = "https://cards-service.example/app4/user.ashx?action=thumbnails-get"
            bytes = Await GetBytesWithHeadersAsync(New Uri(strURL), "Cards", strCardIDs_CommaSeparated)
            If IsNothing(bytes) Then Return Nothing
            Return general_2.SplitMultiByte(bytes, strCardIDs_CommaSeparated)

        Catch ex As Exception
            Return Nothing
        Finally
            ASPClient.DefaultRequestHeaders.Remove("Cards")
        End Try
    End Function

    ''' <summary>
    ''' Async Sub, so callers cannot await it and every exception is swallowed. Errors reach the
    ''' user only through the message boxes below.
    ''' </summary>
    Public Async Sub DisplayCard(ByVal CardDetails As CardDetailsHolder, Optional strSeller_Nickname As String = "")
        Dim img As Image = Nothing
        ' Only one card loads at a time. A click while a download is running is dropped, not
        ' queued.
        If bolBusyDownloadingCard Then Exit Sub
        Try
            ' Set inside the Try so that every Exit Sub below still clears it in Finally.
            bolBusyDownloadingCard = True
            'the user clicked on the card again? don't display it again, let him do something else =P
            If String.IsNullOrWhiteSpace(CardDetails.strCardID) Then Exit Sub
            ' The busy flag keeps this check valid across the Await below. The Add into
            ' lstCardDetailsfrm further down therefore cannot meet a duplicate key from a second
            ' run of this method.
            If IsCardAlreadyBeingViewed(CardDetails.strCardID) = True Then Exit Sub

            Dim bytes As Byte()
            If IsNothing(CardDetails.imgFullSize) Then
                Dim _uri As New Uri("https://cards-service.example/app4/user.ashx?action=get-specific-card&id=" + CardDetails.strCardID)
                'the client is buying from seller?  then request the full size card (if available) from the merchant store and, besides the 
                ' default cached cards, merchant give user the specific card requested
                If String.IsNullOrWhiteSpace(strSeller_Nickname) = False Then ASPClient.DefaultRequestHeaders.Add("StoreSellerNickname", strSeller_Nickname)
                bytes = Await ASPClient.GetByteArrayAsync(_uri)
                'OK, I should now catch the response and populate a public dictionary with key=card numbers
                ' and value= image

                Dim strResponse As String = Text.Encoding.UTF8.GetString(bytes)
                ' The whole reply, image bytes included, is decoded as UTF-8 only to test the
                ' prefix. On failure, the reply text is shown as is.
                If strResponse.StartsWith("ok-") = False Then
                    MessageBox.Show("Unable to display card #" + CardDetails.strCardID + vbNewLine + "Please try again later." + vbNewLine + vbNewLine + "Error description: " + strResponse,
                                    "Error #259", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                Dim lstFileData As New List(Of Byte)

                lstFileData = bytes.ToList ' new list
                ' The reply is "ok-" followed by the raw image bytes, so the three prefix bytes
                ' are cut before the image is decoded.
                lstFileData.RemoveRange(0, 3)
                bytes = Nothing
                bytes = lstFileData.ToArray

                general.ByteToImage(img, bytes)
                If img Is Nothing Then
                    MessageBox.Show("Unable to display card #" + CardDetails.strCardID + vbNewLine + "Please try again later.",
                                    "Error #258", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                Else
                    CardDetails.imgFullSize = img
                    dictionary_Cards(CardDetails.strCardID) = CardDetails
                End If
            Else
                img = CardDetails.imgFullSize
            End If
            ' A card view form will use the buy form thumbnails too.  Since  we've just displayed a full sized card, let's update the dictionary here
            'just to be sure we update things always
            CardDetails.LastViewedDate = Date.Now
            ' CardDetails is a ByVal copy, so the dictionary is rewritten here to keep the new
            ' LastViewedDate.
            dictionary_Cards(CardDetails.strCardID) = CardDetails

            Dim NewProductWindow As New carddetailsfrm
            NewProductWindow.lblTitle.Text = CardDetails.strCardName
            NewProductWindow.lblCategory.Text = CardDetails.strCardCategory

            ' This runs after the dictionary write, so the substitute text reaches only this
            ' window; dictionary_Cards keeps "NA".
            If String.Compare(CardDetails.strCardCopyright, "NA", True) = 0 Then CardDetails.strCardCopyright = "Copyright info not available"
            Dim strTooltip As String = _
                "Title: " + CardDetails.strCardName + vbNewLine + _
                "Category: " + CardDetails.strCardCategory + vbNewLine + _
                "Uploaded by: " + CardDetails.strUploadedBy + vbNewLine + _
                "Brand: " + CardDetails.strCardBrand + vbNewLine + _
                "---------------------" + vbNewLine + _
                CardDetails.strCardCopyright

            NewProductWindow.ToolTip1.ToolTipIcon = ToolTipIcon.Info
            NewProductWindow.ToolTip1.ToolTipTitle = "Card ID: " + CardDetails.strCardID
            NewProductWindow.ToolTip1.SetToolTip(NewProductWindow.lblInfo, strTooltip)
            NewProductWindow.CardDetails = CardDetails
            NewProductWindow.Text = "Card ID #" + CardDetails.strCardID
            NewProductWindow.PictureBox1.Image = img

            lstCardDetailsfrm.Add(CardDetails.strCardID, NewProductWindow)

            '//report button setup
            If general.lstReportedCardIDs.Contains(CardDetails.strCardID) Then
                With NewProductWindow.LinkLabelReport
                    .Enabled = False
                    .Text = "Reported"
                End With

            End If

            NewProductWindow.Show()

        Catch ex As Exception
            MessageBox.Show("Unable to display card #" + CardDetails.strCardID + vbNewLine + "Please try again later." + vbNewLine + vbNewLine + "Error description: " + ex.Message,
                            "Error #259", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' Removes the header from the shared client even when it was never added, so no later
            ' request carries a stale seller.
            ASPClient.DefaultRequestHeaders.Remove("StoreSellerNickname")
            bolBusyDownloadingCard = False
        End Try
    End Sub

    ' Note: gotta create an update function that takes all images stored in dictionaries and update the
    ' buttons/pictures
    Public Async Function DownloadSellerStore(strSellerNickname As String, strStoreData As String, Optional strChatChannelLCase As String = "") As Task(Of Boolean)

        ' e.g. of data you can receive:
        ' store-hikari-2,3,4,6,
        Try

            ' allowed: ignore cards already in client memory (if response does not contain given cardordernumber then the card is valid: use an empty thumbnail for it)
            ' I will correctly associate each thumbnail with its own ordernumber now, since some cards may not exist/valid. (account for missing cards)
            ' a better place to put a code like this is in the default class rather in the dictionary objects

            'WAIT: should i request the store data first?...
            Dim strCards As String = String.Empty
            Dim strNick As String = strSellerNickname.ToLower
            Dim CardData As New CardDetailsHolder
            Dim bolAlreadyExists As Boolean
            Dim b As buyfrm = Nothing
            Dim n As Int16 = -1
            Dim lstThumbnails As List(Of SplitType) = Nothing
            Dim bolMulti As Boolean
            Dim ExistingCardData As New CardDetailsHolder
            ' EXAMPLE:   store-nickname-1,4,5,6,7
            strCards = strStoreData
            ' Everything up to and including the first "-" is dropped. The rest is split on ",",
            ' and empty entries are removed, so a trailing comma is harmless.
            Dim X As Integer = strCards.IndexOf("-")
            If X = -1 Then Return False
            strCards = strCards.Remove(0, X + 1)
            'OK NOW WE GOT lisT OF CARD IDS

            Dim lst As New List(Of String)
            lst = strCards.Split(",".ToCharArray, StringSplitOptions.RemoveEmptyEntries).ToList

            Dim lstX As New List(Of String)
            Dim CardToDownload As String
            For Each CardToDownload In lst
                'thumbnail already exists? then tell the server so it won't send it over
                If dictionary_Cards.TryGetValue(CardToDownload, CardData) = True Then
                    ' Cards whose thumbnail is already held are sent with an "x" prefix, e.g.
                    ' "x2,3,x4". Entries that come back with "x" take no thumbnail from the
                    ' payload.
                    If IsNothing(CardData.imgThumbnail) = False Then lstX.Add("x" + CardToDownload) Else lstX.Add(CardToDownload)
                Else ' new card
                    lstX.Add(CardToDownload)
                End If

            Next

            Dim strX As String = String.Join(",", lstX)
            Dim strURL As New Uri("https://cards-service.example/app4/user.ashx?action=store-get")
            Dim bytes As Byte() = Await GetBytesWithHeadersAsync(strURL, "SellerNickname", strNick, "ClientCached", strX)
            Dim strText As String = BytesToString(bytes)
            ' we also need to receive the thumbnails! SURPRISE HOUR (I aws hoping to have 10 lines only!) =D
            ' you must receive the buy window name and cost for each card too

            If String.IsNullOrWhiteSpace(strText) Then Return False
            If strText.StartsWith("error-cardfilenotfound") Then MessageBox.Show("Card not found. Perhaps it's missing?" & vbNewLine & "Please report this error to a Sysop", "Server problem", MessageBoxButtons.OK, MessageBoxIcon.Warning) : Return False

            If strText.StartsWith("ok") = False Then Return False

            ' "-enddetails" is 11 characters long, so LastCharOfCardDetails points just past it.
            X = strText.IndexOf("-enddetails")
            If X = -1 Then Return False
            ' now, we also received the chat welcome message... there we go
            ' welcome msg length
            ' IN THIS ORDER: -enddetails (11 chars above)

            Dim LastCharOfCardDetails As Integer = X + 11
            'also found the oredr number here
            Dim strFirst_CardDetails As String = strText.Substring(0, LastCharOfCardDetails)
            ' Drops the three-character "ok-" prefix. What remains starts with the greeting
            ' length, a "-", then the greeting; for example, "5-Hello..." yields "Hello".
            strFirst_CardDetails = strFirst_CardDetails.Remove(0, 3)
            X = strFirst_CardDetails.IndexOf("-")

            Dim MerchantGreetingLength As Int16
            Dim strGreeting As String
            If X = -1 Then Return False
            If Int16.TryParse(strFirst_CardDetails.Substring(0, X), MerchantGreetingLength) = False Then Return False
            strGreeting = strFirst_CardDetails.Substring(X + 1, MerchantGreetingLength)

            'get me the buy form if it's open... check for the sellernickname variable
            For Each f As buyfrm In My.Application.OpenForms.OfType(Of buyfrm)()
                If String.Compare(strSellerNickname, f.strSellerNickname, True) = 0 Then
                    bolAlreadyExists = True
                    b = f
                    b.FlowLayoutPanel1.Controls.Clear()
                    Exit For
                End If
            Next

            If bolAlreadyExists = False Then b = New buyfrm
            If strText.Contains("ok-multi-") = True Then bolMulti = True : lstThumbnails = New List(Of SplitType)

            Dim lstFileData As New List(Of Byte)

            ' remove all file name length, file name, file size
            ' now start reading until you reach cardownership for our guy
            lstFileData = bytes.ToList ' new list
            ' LastCharOfCardDetails is a character index in the decoded text but is used here as a
            ' byte offset. This holds only while everything up to "-enddetails" is one byte per
            ' character. The bytes left over are the thumbnail payload.
            lstFileData.RemoveRange(0, LastCharOfCardDetails)
            bytes = Nothing
            bytes = lstFileData.ToArray

            ' Without "ok-multi-" in the response, lstThumbnails stays Nothing. Any entry without
            ' the "x" prefix then throws, and the whole call returns False.
            If bolMulti Then

                lstThumbnails = general_2.SplitMultiByte(bytes, "")
            End If
            Dim ResponseString As String = strText.Substring(0, LastCharOfCardDetails)
            ResponseString = ResponseString.Remove(0, 3)
            ResponseString = ResponseString.Substring(0, ResponseString.Length - 11)
            ' Removes the length digits, the "-" and the greeting, leaving only the ";"-separated
            ' card entries. For "ok-5-Hello1,...;-enddetails" this leaves "1,...;". The digit
            ' count is taken from MerchantGreetingLength.ToString, so a zero-padded length such as
            ' "05" would leave one character too many.
            ResponseString = ResponseString.Remove(0, MerchantGreetingLength.ToString.Length + 1 + MerchantGreetingLength)
            b.dictionary_CardsForSale.Clear()
            Dim bolSold As Boolean
            For Each p As String In ResponseString.Split(";".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                ' Resets the structure so that fields, imgThumbnail above all, never carry over
                ' from the previous entry.
                CardData = Nothing
                bolSold = False
                ' Each entry needs at least nine comma-separated fields. A shorter entry throws,
                ' and the whole store fails to load.
                Dim strCardCredentials() As String = p.Split(",".ToCharArray)
                Dim ThType As ServerSent
                ' The "s" (sold) prefix is stripped before the "x" check, so a sold cached card
                ' must arrive as "sx12", not "xs12".
                If strCardCredentials(0).StartsWith("s") = True Then strCardCredentials(0) = strCardCredentials(0).Remove(0, 1) : bolSold = True

                If strCardCredentials(0).StartsWith("x") = True Then
                    strCardCredentials(0) = strCardCredentials(0).Remove(0, 1)
                    ThType = ServerSent.DetailsOnly
                Else
                    ' n counts only entries without the "x" prefix, so the n-th such entry takes
                    ' the n-th thumbnail. The thumbnails must therefore arrive in the same order
                    ' as those entries.
                    n += 1
                    ThType = ServerSent.ThumbnailAndDetails
                End If
                CardData.strCardID = strCardCredentials(0)
                CardData.strCardName = strCardCredentials(1)
                CardData.strCategoryID = strCardCredentials(2)
                CardData.strCardCategory = strCardCredentials(3)
                ' The cost arrives with "-" separators because "," already separates fields. For
                ' example, "1-0-0-2-0" becomes "1,0,0,2,0", the form StringPointsToChatPoints
                ' reads.
                CardData.strCardCost = strCardCredentials(4).Replace("-", ",")
                CardData.strCardDate = strCardCredentials(5)
                CardData.strUploadedBy = strCardCredentials(6)
                CardData.strCardBrand = strCardCredentials(7)
                CardData.strCardCopyright = strCardCredentials(8)
                CardData.LastViewedDate = Date.Now

                If ThType = ServerSent.ThumbnailAndDetails Then
                    'make sure to read the list count first before taking the file from the list
                    CardData.imgThumbnail = Image.FromStream(lstThumbnails(n).FileStream)

                    If dictionary_Cards.TryGetValue(strCardCredentials(0), ExistingCardData) = False Then
                        dictionary_Cards.Add(strCardCredentials(0), CardData)
                    Else
                        strCards = CardData.strCardCost
                        ' but what if the merchant only sends server data for a thumbnail?  it means he's trying to
                        'update a product (i.e. price change, card changed category as happened on 10th of jan 2015)
                        CardData.strCardCost = ExistingCardData.strCardCost
                        ' The dictionary gets a copy holding the previously known cost. Restoring
                        ' strCardCost on the next line changes only the for-sale copy, so the buy
                        ' form shows the new price while dictionary_Cards keeps the old one.
                        ' strCards serves here only as a temporary.
                        dictionary_Cards(strCardCredentials(0)) = CardData
                        CardData.strCardCost = strCards
                    End If


                ElseIf ThType = ServerSent.DetailsOnly Then
                    ' A details-only card unknown to dictionary_Cards gets no thumbnail. A known
                    ' card keeps its stored details; only its LastViewedDate is refreshed.
                    If dictionary_Cards.TryGetValue(strCardCredentials(0), ExistingCardData) = True Then
                        CardData.imgThumbnail = ExistingCardData.imgThumbnail 'ideally this should no longer become, i'm planning to avoid this defensive coding
                        ' because the merchant has (most probably) updated a product by uploading it again
                        ' NOTE TO SELF: Investigate why I get "x" prefix when launching buy window.  maybe I'm expecting it in too many places =/
                        ExistingCardData.LastViewedDate = Date.Now
                        dictionary_Cards(strCardCredentials(0)) = ExistingCardData
                    End If
                End If

                ' Add throws if a card ID is listed twice in one response, which abandons the
                ' whole store.
                b.dictionary_CardsForSale.Add(CardData.strCardID, CardData)
                If bolSold Then b.lstSoldCards.Add(CardData.strCardID)
                b.AddCardToList(CardData.strCardID)

            Next

            b.MdiParent = mdifrm
            b.lblWelcomeMessage.Text = strGreeting
            b.lblSeller.Text = "Seller: " + strSellerNickname
            b.strSellerNickname = strSellerNickname
            b.strChannelOriginLCase = strChatChannelLCase
            ' The "hikari" store uses the built-in icon. Other stores show an icon only if
            ' IconsCache already holds one under the lowercased nickname.
            If String.Compare(strNick, "hikari", True) = 0 Then
                b.pb_SellerIcon.Image = My.Resources.hikari_icon_48x48
            Else
                If IconsCache.Images.ContainsKey(strNick) = True Then b.pb_SellerIcon.Image = IconsCache.Images.Item(strNick)
            End If
            b.Visible = False


            b.Visible = True
            b.Show()

            general_2.CheckUserAfford_AllBuyForms()

            Return True
        Catch ex As Exception
            Return False
        Finally
            ASPClient.DefaultRequestHeaders.Remove("SellerNickname")
            ASPClient.DefaultRequestHeaders.Remove("ClientCached")
        End Try
    End Function

#Region "Structures"
    ''' <summary>
    ''' A Structure, so every read from a dictionary or a ByVal parameter is a copy. A change counts
    ''' only after the copy is written back, which is why callers reassign dictionary_Cards(id)
    ''' after each edit.
    ''' </summary>
    Public Structure CardDetailsHolder
        Public strCardID As String ' the card order number (database)
        Public strCardName As String
        Public strCategoryID As String
        Public strCardCategory As String
        Public strCardCost As String
        Public strCardDate As String
        Public strCardBrand As String
        Public strCardCopyright As String
        Public strUploadedBy As String
        Public imgThumbnail As Image
        Public imgFullSize As Image
        ''' <summary>
        ''' This variable lets me know if a card is still valuable or not. This is to save memory (RAM). 
        ''' This will also tell me if they bought it recently or not.
        ''' Therefore, some array may be automatically updated (RAM/data is deleted at minimal cost) if the data is:
        ''' -not used in a while on the user PC (outdated)
        ''' -user is buying a lot of cards (thumbnails) over the network. Most of the times user does't look at all of
        ''' the thumbnails (which substantially helps to save network bandwidth/cost)
        ''' </summary>
        Public LastViewedDate As Date?
    End Structure

    Public Structure LastServerResponseAndExpiry
        Public strLastServerResponse As String
        Public LastViewedProfile As Date
    End Structure

    Public Structure CategoryCountAndID
        Public strCategoryCount As String
        Public strCategoryID As String
    End Structure

    Public Enum ImageStatus
        Verified
        NotVerified
    End Enum

    Public Enum ImageUploadType
        Icon = 0
        [Image] = 1
    End Enum

    Public Structure SplitType
        Public FileStream As MemoryStream
        Public ImgStatus As ImageStatus
        Public strFileImageNumber As String  'This is the order number of the card downloaded from the server, e.g. 1,2,3,4,5...
    End Structure

    ''' <summary>
    ''' Tells buy form if he shall send back both full-size card and thumbnails (or just one of them)
    ''' When a full sized card was requested, no need to send back the thumbnails for that card
    ''' But in list view we obviously don't download the full sized card (Only the thumbnail).
    ''' This Enumeration is THE PERFECT CHOICE for this variable.
    ''' NOTE: hikari client will then check the card thumbnail dictionary to see if a given card is downloaded or not.
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum ServerSent
        DetailsOnly
        ThumbnailAndDetails
    End Enum
#End Region


End Module
