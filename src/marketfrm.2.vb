' Starts and stops the user's market store in a chat channel. Starting reads the card panels,
' sends their prices and the optional welcome text to the web service as request headers, applies
' the prices it returns, then announces the store to the channel with SECONDJOIN. Closing the form
' sends SECONDPART and calls StopMarketStore. Both paths share Market.bolStoreIsActive and
' Market.strChanName: the start path sets them only after the join succeeds, and the close path
' reads them to find the channel. Headers added to the shared ASPClient are removed in Finally
' blocks so later requests do not carry them.
Imports System.Net.Http

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class marketfrm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Teardown runs only while a store is active. A blank channel name returns before the Try, so
    ''' the Finally block is skipped in that case. Local state is reset only after SECONDPART is
    ''' reported sent.
    ''' </summary>
    Private Async Sub marketfrm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        btnStopSelling.Enabled = False

        If Market.bolStoreIsActive Then
            If String.IsNullOrWhiteSpace(Market.strChanName) Then Exit Sub
            Dim tmpChatWindow As chatfrm = Nothing

            Try
                RemoveCardPanels_ThatAreSold()
                tmpChatWindow = general.FindChatWindow(Market.strChanName)
                If IsNothing(tmpChatWindow) Then Exit Sub

                ' If this send reports failure, nothing is reset and Market.bolStoreIsActive stays
                ' True.
                If Await HikariClient.SendRawText("SECONDPART " & Market.strChanName) Then
                    Market.bolStoreIsActive = False
                    tmpChatWindow.MarketPanelRemove(HikariClient.Nickname)
                    ModifyControls(True)
                    ' With the create delay at 0, btnStartSelling_Click refuses a new store until
                    ' the counter is -1 or lower again.
                    CreateStoreDelay_timer = 0
                    StorePing_timer = -1
                    Dim bolStoreStopped As Boolean = Await StopMarketStore()
                    ' Either result of StopMarketStore is reported as a stop; only the wording
                    ' differs. Status and buttons are left alone when the close has been
                    ' cancelled.
                    If bolStoreStopped Then
                        If Not e.Cancel Then AppendStatus("Store stopped successfully")
                    Else
                        If Not e.Cancel Then AppendStatus("Store stopped")
                    End If

                    If Not e.Cancel Then
                        btnStartSelling.Enabled = True
                        GroupBox_ChannelToSellIn.Enabled = True
                        GroupBox_StoreDescription.Enabled = True
                    End If

                End If
            Catch ex As Exception
            Finally
                ' Runs on every exit from the Try, including the early Exit Sub when no chat
                ' window is found. The stop button always ends up as the opposite of the start
                ' button.
                ASPClient.DefaultRequestHeaders.Remove("StopStore")
                If Not e.Cancel Then btnStopSelling.Enabled = Not btnStartSelling.Enabled
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Every early Exit Sub still passes through Finally. There bolContinue is False, so the start
    ''' button is re-enabled, and only a fully successful run locks the store controls.
    ''' </summary>
    Private Async Sub btnStartSelling_Click(sender As System.Object, e As System.EventArgs)
        Dim strChanName As String = String.Empty
        Dim strCard_IDsOnly As String = String.Empty
        Dim bolContinue As Boolean
        Try
            ' A counter of 0 or more means a store was created or stopped recently.
            If CreateStoreDelay_timer > -1 Then
                AppendStatus("Please wait a short while before making another store")
                Exit Sub
            End If

            btnStartSelling.Enabled = False
            If Not bolUserIsInAChannel Then
                AppendStatus("You must be in a channel to sell cards.")
                Exit Sub
            End If

            ' This counts every control in the flow panel, and the count must be between 1 and 5.
            If FlowLayoutPanel1.Controls.Count = 0 Then
                AppendStatus("No cards to sell! Add cards to the list.")
                Exit Sub
            End If

            If FlowLayoutPanel1.Controls.Count > 5 Then
                AppendStatus("The maximum cards for sell cannot exceed 5 per store.")
                Exit Sub
            End If

            strChanName = ComboBox1.Text
            If String.IsNullOrWhiteSpace(strChanName) Then
                AppendStatus("Please choose a channel to sell in.")
                Exit Sub
            End If

            Dim strStoreMessage As String

            If txtStoreDescription.Text.Length > 0 Then
                strStoreMessage = txtStoreDescription.Text
            Else
                strStoreMessage = String.Empty
            End If

            Dim lstApprovedPrice As New List(Of String)
            Dim lstIDs As New List(Of String)

            ' Each card panel keeps its card ID in Tag. Its NumericUpDown values are copied into
            ' the shared app.ApprovedPrices by name prefix, so a panel missing one colour reuses
            ' the previous panel's value for it.
            For Each FML1Panel As Panel In FlowLayoutPanel1.Controls.OfType(Of Panel)()
                For Each numctrl As NumericUpDown In FML1Panel.Controls.OfType(Of NumericUpDown)()
                    If numctrl.Name.StartsWith("TemplateNumericUpDownRed") Then
                        app.ApprovedPrices.intRed = Convert.ToInt32(numctrl.Value)
                    ElseIf numctrl.Name.StartsWith("TemplateNumericUpDownGreen") Then
                        app.ApprovedPrices.intGreen = Convert.ToInt32(numctrl.Value)
                    ElseIf numctrl.Name.StartsWith("TemplateNumericUpDownBlue") Then
                        app.ApprovedPrices.intBlue = Convert.ToInt32(numctrl.Value)
                    ElseIf numctrl.Name.StartsWith("TemplateNumericUpDownPurple") Then
                        app.ApprovedPrices.intPurple = Convert.ToInt32(numctrl.Value)
                    ElseIf numctrl.Name.StartsWith("TemplateNumericUpDownYellow") Then
                        app.ApprovedPrices.intYellow = Convert.ToInt32(numctrl.Value)
                    End If
                Next

                ' For Tag 12 and values 1, 2, 3, 4, 5 this gives "12;1-2-3-4-5". The entries for
                ' all panels are then joined with commas.
                Dim strTmpCardHolder As String = FML1Panel.Tag.ToString() & ";" & String.Join("-", {app.ApprovedPrices.intRed.ToString(), app.ApprovedPrices.intGreen.ToString(), app.ApprovedPrices.intBlue.ToString(), app.ApprovedPrices.intPurple.ToString(), app.ApprovedPrices.intYellow.ToString()})
                lstApprovedPrice.Add(strTmpCardHolder)
                lstIDs.Add(FML1Panel.Tag.ToString())
            Next
            Dim strCardsToSell As String = String.Join(",", lstApprovedPrice)
            Dim uriRequest As Uri = New Uri("https://chat-service.example/app4/user.ashx?action=create-store")
            ASPClient.DefaultRequestHeaders.Add("CardsToSell", strCardsToSell)
            If Not String.IsNullOrWhiteSpace(strStoreMessage) Then
                ' A description longer than 99 characters is not sent at all, rather than being
                ' shortened.
                If strStoreMessage.Length <= 99 Then
                    ASPClient.DefaultRequestHeaders.Add("WelcomeMessage", strStoreMessage)
                End If
            End If
            AppendStatus("Creating a new store...")
            Dim rawresponse As String = Await ASPClient.GetStringAsync(uriRequest)
            Dim strResponse As String = rawresponse
            ' Any reply that does not start with "ok" aborts. Otherwise the first three
            ' characters, "ok" and the character after it, are dropped, and the rest goes to
            ' SetApprovedPrices_InNumericControls.
            If Not strResponse.StartsWith("ok") Then
                AppendStatus("Could not setup your store. Try again later.")
                Exit Sub
            End If
            strResponse = strResponse.Remove(0, 3)
            strResponse = strResponse.Trim()
            SetApprovedPrices_InNumericControls(strResponse)

            Dim intCardCount As Integer = lstIDs.Count
            ' The count comes first, then the IDs, so cards 12 and 40 give "2-12,40".
            strCard_IDsOnly = intCardCount.ToString() & "-" & String.Join(",", lstIDs)
            ' bolContinue becomes True only when this join is reported sent. A failed send is
            ' handled in Finally like any other failure.
            If Await HikariClient.SendRawText("SECONDJOIN " & strChanName & " " & strCard_IDsOnly) Then
                AppendStatus("Store created successfully in " & strChanName)
                StorePing_timer = 0
                bolContinue = True
            End If

        Catch ex As Exception
            AppendStatus("Error: " & ex.Message)
        Finally
            ASPClient.DefaultRequestHeaders.Remove("CardsToSell")
            ASPClient.DefaultRequestHeaders.Remove("WelcomeMessage")

            ' Store state is recorded here, after the headers are removed. OnSecondListJoined
            ' receives the same ID string that was sent with SECONDJOIN.
            If bolContinue Then
                btnStopSelling.Enabled = True
                GroupBox_ChannelToSellIn.Enabled = False
                GroupBox_StoreDescription.Enabled = False
                ModifyControls(False)
                CreateStoreDelay_timer = 0 'keeps the timer going and no cards can be added nor store can be started
                Market.strChanName = strChanName
                Market.bolStoreIsActive = True
                Hikari.Events.OnSecondListJoined(HikariClient.Nickname, strChanName, strCard_IDsOnly)
            Else
                btnStartSelling.Enabled = True
                If txtLog.CanFocus Then txtLog.Focus()
            End If


        End Try

    End Sub
End Class
