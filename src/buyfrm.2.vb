' Handles a click on any card's buy button. It blocks overlapping purchases and rejects card IDs
' that are non-numeric or already owned. It then sends the card ID and seller nickname as default
' headers on the shared web client and reads the service's reply. Each reply prefix maps to a
' status text on the card. On success it updates the cached card details, the buyer's points and
' card level, the owned and bought lists and the related forms, and notifies the seller. Finally
' always clears the headers and the busy flag, and may close the form.
Imports System.Net.Http
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class buyfrm
    Inherits System.Windows.Forms.Form

    Private Async Sub btnBuyWildcard_Click(sender As Object, e As EventArgs)
        ' bolPurchaseHappening is a form-wide busy flag, so a click while the awaited request is
        ' pending is ignored. Finally resets it.
        If bolPurchaseHappening = True Then
            Exit Sub
        Else
            bolPurchaseHappening = True
        End If


        '' Declarations
        Dim bolCardPurchased As Boolean = False
        ' The button comes from sender, so one handler serves every card's button. Its Tag holds
        ' the card ID.
        Dim btnBuyWildcard As Button = DirectCast(sender, Button)

        '' Detailed Declarations
        Dim CardDetailsForCache As New CardDetailsHolder

        Try
            Dim strCardIDClicked As String = btnBuyWildcard.Tag.ToString
            ' An Exit Sub inside Try still runs Finally, so the busy flag is cleared.
            ' bolCardPurchased stays False, which leaves the button enabled.
            If String.IsNullOrWhiteSpace(strCardIDClicked) = True Then Exit Sub
            If IsNumeric(strCardIDClicked) = False Then Exit Sub
            If AllOwnedCards.Contains(strCardIDClicked) = True Then
                MessageBox.Show("You already own card #" & strCardIDClicked, "You already own this card", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Exit Sub
            End If

            '' Header and Uri
            Dim DataLink As New Uri("https://petalportal.example/app4/user.ashx?action=card-buy")
            ' These are added to the client's defaults. If Finally did not remove them, they would
            ' go out with later requests on the same client, and a repeated Add would stack
            ' values.
            ASPClient.DefaultRequestHeaders.Add("CardID", strCardIDClicked)
            ASPClient.DefaultRequestHeaders.Add("SellerNickname", strSellerNickname)

            '' Get Data
            Dim bytesHikariResponse() As Byte = Await ASPClient.GetByteArrayAsync("https://petalportal.example/app4/user.ashx?action=card-buy")
            '' Convert to String
            Dim strHikariResponse As String = BytesToString(bytesHikariResponse)

            ' Each non-success reply also sets bolCardPurchased to True. The button therefore ends
            ' up disabled for any definite answer from the service, not only for a real purchase.
            If strHikariResponse.StartsWith("error-sold") = True Then
                '' Card is sold
                AlterStatusTextForCard(strCardIDClicked, "This card is already sold")
                bolCardPurchased = True
            ElseIf strHikariResponse.StartsWith("error-sellernocards") = True Then
                AlterStatusTextForCard(strCardIDClicked, "Seller has no more cards for sell")
                bolCardPurchased = True
            ElseIf strHikariResponse.StartsWith("error-idlocate") = True Or
                    strHikariResponse.StartsWith("error-idnotforsale1") = True Then
                AlterStatusTextForCard(strCardIDClicked, "This card is no longer available for sale")
                bolCardPurchased = True
            ElseIf strHikariResponse.StartsWith("ok-") = True Then
                '' Grab relevant data from the seller
                Dim PurchaseCardBuyerData As PurchaseCardDataSellerArray = ExtractPurchaseData(bytesHikariResponse)
                If IsNothing(PurchaseCardBuyerData) = True Then
                    AlterStatusTextForCard(strCardIDClicked, "Purchase error. Try re-opening this window.")
                    bolCardPurchased = True
                    ' Exit Try skips the rest of the block but still runs Finally.
                    Exit Try
                End If
                '' Now we can update the card information in cache
                If dictionary_Cards.TryGetValue(strCardIDClicked, CardDetailsForCache) = True Then
                    '' Update
                    CardDetailsForCache.imgThumbnail = PurchaseCardBuyerData.ThumbnailImage
                    CardDetailsForCache.imgFullSize = PurchaseCardBuyerData.FullSizeImage
                    CardDetailsForCache.strCardCost = PurchaseCardBuyerData.MarketPriceOfCard_CommaSeparated
                    dictionary_Cards(strCardIDClicked) = CardDetailsForCache

                    '' Category Number
                    Await GetCategoryCount_PurchasedCard(CardDetailsForCache.strCardCategory)

                End If

                ''USE DATA

                '' New Flower Points for the buyer
                RecordFlowerPoints(PurchaseCardBuyerData.NewBuyerPoints_CommaSeparated)

                '' Update Level for buyer
                CardLevel = PurchaseCardBuyerData.NewCardLevel
                If CardViewerWindowOpen = True Then
                    CardViewerForm.UpdateCardLevel() '' Card Level Update Here
                End If


                '' Card is successfully purchased
                bolCardPurchased = True

                '' Add this card to our list of cards
                AllOwnedCards.Add(strCardIDClicked)

                '' Card is successfully purchased
                AlterStatusTextForCard(strCardIDClicked, "Purchased successfully")
                '' throw it on the list so we can send the CTCP card-purchased
                lstClientBoughtCardIDs.Add(strCardIDClicked)

                UpdateCardRelatedForms(True, False, strCardIDClicked)  '' updates thumbnails and stuff

                '' Check afford
                CheckUserAfford_AllBuyForms()

                ' The seller is sent the CardPurchased notice only when a channel origin is
                ' recorded.
                If String.IsNullOrWhiteSpace(strChannelOriginLCase) = False Then
                    Await HikariClient.cmdSendCTCP(strSellerNickname, "CardPurchased", strCardIDClicked)
                End If

            Else
                '' Anything else
                AlterStatusTextForCard(strCardIDClicked, "Purchase error. Try again later.")
                bolCardPurchased = True
            End If
        Catch ex As Exception
            ' Any exception is swallowed without a message, and the button is disabled as if the
            ' card were handled.
            bolCardPurchased = True
        Finally
            btnBuyWildcard.Enabled = (bolCardPurchased = False)
            ASPClient.DefaultRequestHeaders.Remove("CardID")
            ASPClient.DefaultRequestHeaders.Remove("SellerNickname")

            bolPurchaseHappening = False

            ' The form closes only after the flag and headers have been reset.
            If bolCloseAfterPurchase = True Then
                Close()
            End If

        End Try

    End Sub

End Class
