Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>
''' Chat, flower, points and login helpers. The card and profile members of this module are in
''' general_2_cards.vb.
''' </summary>
Partial Module general_2

    Public lstVIPFriends As New List(Of String) 'lowercase nicknames
    Public BadWordLst As New List(Of String)
    Public WordFilterEnabled As Boolean
    Public UserIsNetworkAdmin As Boolean 'set when the IRC server grants oper status (381 / user mode +o)
    Public UserIsAdminASPNET As Boolean 'set by GetConnectInfo: the account may request oper status
    Public strOperPassword As String = String.Empty
    Public bolWhereIsBusy As Boolean
    Public bolAwayMode As Boolean
    Public HikariHasPrivileges As Boolean

    'Flowers
    Public bolFlowerCatchBusy As Boolean
    Public SecondFlowerCatchAttempt As Boolean

    'Harmonization
    Public bolPointHarmonizationBusy As Boolean

    'Nick mentions ("My Mentions")
    Public EnableNickLogging As Boolean
    Public lstNickMentionCaptures As New List(Of String)
    Public lstNickMentionIgnoreChannels As New List(Of String)
    Public lstNickMentionLog As New List(Of String) ' "time;channel;who;message"
    Public intNickMentionUnreadCounter As Integer
    Public lstChannelMessages As New List(Of String) ' "time;channel;text"

    'Flood protection: five lines in the window counted down by mdifrm's one second timer
    Public bolFloodTimerEnabled As Boolean
    Public intFloodCountsSoFar As Integer
    Public intFloodSecondCounter As Integer = 6
    Private Const MaxLinesPerFloodWindow As Integer = 5

    Public AdInfo As AdInformation
    Private objRandom As New Random

    Public Structure AdInformation
        Public strAdDescription As String
        Public strLinkText As String
        Public strLinkURL As String
    End Structure

    Public Enum HikariEncryptionKey
        OnlinePasswordKey
        SettingsKey
        CardTextKey
    End Enum

    Public Enum ConnectResult
        NoDownload
        NewVersion
        Success
    End Enum

#Region "Encryption"
    Private Sub GetEncryptionPassAndSalt(ByVal EncryptionKey As HikariEncryptionKey, ByRef strPassPhrase As String, ByRef strSalt As String)
        Select Case EncryptionKey
            Case HikariEncryptionKey.OnlinePasswordKey
                strPassPhrase = "HikariOnlinePassphrase"
                strSalt = "HikariOnlineSalt"
            Case HikariEncryptionKey.SettingsKey
                strPassPhrase = "HikariSettingsPassphrase"
                strSalt = "HikariSettingsSalt"
            Case HikariEncryptionKey.CardTextKey
                strPassPhrase = "HikariCardTextPassphrase"
                strSalt = "HikariCardTextSalt"
        End Select
    End Sub

    ''' <summary>
    ''' strOut is changed only on success (strIn and strOut may be the same variable).
    ''' </summary>
    Public Function EncryptText(ByVal strIn As String, ByRef strOut As String, ByVal EncryptionKey As HikariEncryptionKey) As Boolean
        Dim strPassPhrase As String = String.Empty
        Dim strSalt As String = String.Empty
        Try
            GetEncryptionPassAndSalt(EncryptionKey, strPassPhrase, strSalt)
            Dim strResult As String = Sha1Encryption.EncryptSHA1(strIn, strPassPhrase, strSalt)
            If String.IsNullOrEmpty(strResult) Then Return False
            strOut = strResult
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' strOut is changed only on success (strIn and strOut may be the same variable).
    ''' </summary>
    Public Function DecryptText(ByVal strIn As String, ByRef strOut As String, ByVal EncryptionKey As HikariEncryptionKey) As Boolean
        Dim strPassPhrase As String = String.Empty
        Dim strSalt As String = String.Empty
        Try
            GetEncryptionPassAndSalt(EncryptionKey, strPassPhrase, strSalt)
            Dim strResult As String = Sha1Encryption.DecryptSHA1(strIn, strPassPhrase, strSalt)
            If String.IsNullOrEmpty(strResult) Then Return False
            strOut = strResult
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

#Region "Text"
    ''' <summary>
    ''' Nicknames: letters, numbers and [ ] ^ _ only.
    ''' </summary>
    Public Function TextCharactersOKNew(ByVal strText As String) As Boolean
        If String.IsNullOrEmpty(strText) Then Return False
        For Each c As Char In strText
            Select Case c
                Case "A"c To "Z"c, "a"c To "z"c, "0"c To "9"c, "["c, "]"c, "^"c, "_"c
                Case Else
                    Return False
            End Select
        Next
        Return True
    End Function

    Public Function RemoveAllSpacesString(ByVal strText As String) As String
        If String.IsNullOrEmpty(strText) Then Return String.Empty
        Return New String(strText.Where(Function(c) Not Char.IsWhiteSpace(c)).ToArray())
    End Function

    ''' <summary>
    ''' Drops the first word and the spaces after it, e.g. "chanserv info #anime" gives "info #anime".
    ''' A single word gives "".
    ''' </summary>
    Public Function RemoveFirstWord(ByVal strText As String) As String
        If String.IsNullOrWhiteSpace(strText) Then Return String.Empty
        strText = strText.TrimStart
        Dim intSpace As Integer = strText.IndexOf(" ")
        If intSpace = -1 Then Return String.Empty
        Return strText.Substring(intSpace + 1).TrimStart
    End Function

    ''' <summary>
    ''' A hexadecimal integer as decimal text, e.g. "1A" gives "26". Bad input gives "".
    ''' </summary>
    Public Function HexIntegerToString(ByVal strHex As String) As String
        Try
            If String.IsNullOrWhiteSpace(strHex) Then Return String.Empty
            Return Convert.ToInt64(strHex.Trim, 16).ToString
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Both bounds included.
    ''' </summary>
    Public Function GenerateRandomNumber(ByVal intMin As Integer, ByVal intMax As Integer) As Integer
        If intMax < intMin Then Return intMin
        Return objRandom.Next(intMin, intMax + 1)
    End Function

    ''' <summary>
    ''' Masks every word of BadWordLst found in strText (any case) with one * per character.
    ''' </summary>
    Public Sub WordFilter(ByRef strText As String)
        If String.IsNullOrEmpty(strText) Then Exit Sub
        Try
            For Each strBadWord As String In BadWordLst
                If String.IsNullOrWhiteSpace(strBadWord) Then Continue For
                strText = Regex.Replace(strText, Regex.Escape(strBadWord.Trim), New String("*"c, strBadWord.Trim.Length), RegexOptions.IgnoreCase)
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Allows five lines; the sixth within the flood window is refused. mdifrm's timer resets the
    ''' count after six seconds.
    ''' </summary>
    Public Function AntiFloodAllowsChat() As Boolean
        If intFloodCountsSoFar >= MaxLinesPerFloodWindow Then
            bolFloodTimerEnabled = True
            Return False
        End If
        intFloodCountsSoFar += 1
        bolFloodTimerEnabled = True
        Return True
    End Function

    Public Sub DisplayToolTip(ByVal ctrlControl As Control, ByVal strText As String, ByVal intDuration As Integer)
        Try
            formhandling.ObjectToolTip.Show(strText, ctrlControl, 0, ctrlControl.Height, intDuration)
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Windows"
    Public Sub ShowForgotPasswordWindow()
        If Not (formhandling.RegisterFormOpen) Then
            formhandling.RegisterForm = New registerfrm
            formhandling.RegisterForm.TopMost = True
            formhandling.RegisterForm.Show()
        End If
        formhandling.RegisterForm.Show_ResetPassword()
        formhandling.RegisterForm.Activate()
    End Sub

    ''' <summary>
    ''' Opens the Channel Control Panel for the active channel window (network admins may open it
    ''' without one, for the Sysop commands).
    ''' </summary>
    Public Sub ShowChannelControlPanel()
        If Verify_Hikari_Online() = False Then Exit Sub
        Dim strChannel As String = formhandling.strActiveChannelOrPM_LCase
        If String.IsNullOrWhiteSpace(strChannel) OrElse Not strChannel.StartsWith("#") Then
            If Not UserIsNetworkAdmin Then
                MessageBox.Show("Please click on the window of the channel you want to manage first.", "Channel Control Panel", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            strChannel = String.Empty
        End If
        strChannel = strChannel.ToLower

        If formhandling.ChanServConsoleWindowOpen AndAlso Not IsNothing(formhandling.ChanServForm) Then
            formhandling.ChanServForm.strChannelConsoleLCase = strChannel
            formhandling.ChanServForm.Text = "Channel Control Panel " & strChannel
            formhandling.ChanServForm.Activate()
            Exit Sub
        End If

        formhandling.ChanServForm = New adminconsolefrm
        formhandling.ChanServForm.strChannelConsoleLCase = strChannel
        formhandling.ChanServForm.Text = "Channel Control Panel " & strChannel
        formhandling.ChanServForm.MdiParent = mdifrm
        formhandling.ChanServForm.Show()
    End Sub

    ''' <summary>
    ''' Shows the operator items of a channel window only to its operators (and network admins), and
    ''' the G-line/Shun buttons only to network admins. Nick menu items tagged "op" are operator
    ''' items, items tagged "admin" are network admin items.
    ''' </summary>
    Public Sub ShowOpMenusBasedOnOpStatus(ByVal strChannel As String, Optional ByVal frmChat As chatfrm = Nothing)
        Try
            If IsNothing(frmChat) Then frmChat = DirectCast(FindChatWindow(strChannel), chatfrm)
            If IsNothing(frmChat) Then Exit Sub
            Dim bolOp As Boolean = UserIsNetworkAdmin OrElse ClientIsOpInChannel(strChannel)

            frmChat.btnGLine.Visible = UserIsNetworkAdmin
            frmChat.btnShun.Visible = UserIsNetworkAdmin
            For Each mnuItem As ToolStripItem In frmChat.ContextMenuStrip1.Items
                If IsNothing(mnuItem.Tag) Then Continue For
                Select Case mnuItem.Tag.ToString
                    Case "op"
                        mnuItem.Visible = bolOp
                    Case "admin"
                        mnuItem.Visible = UserIsNetworkAdmin
                End Select
            Next
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Flowers and points"
    ''' <summary>
    ''' Hides the flower band and forgets the flower's secret.
    ''' </summary>
    Public Sub ResetFlower()
        FlowerTimer_timer = -1
        SecondFlowerCatchAttempt = False
        mdifrm.lblFlowerCatch.Tag = String.Empty
        mdifrm.lblFlowerCatch.Text = String.Empty
        mdifrm.lblFlowerDescription.Text = String.Empty
        mdifrm.Splitter_Flower_Area.Visible = False
    End Sub

    ''' <summary>
    ''' Records the point totals "R,G,B,P,Y" (the new totals, not an addition) and shows them on the
    ''' console.
    ''' </summary>
    Public Sub RecordFlowerPoints(ByVal strPoints As String)
        If String.IsNullOrWhiteSpace(strPoints) Then Exit Sub
        Dim strSplit() As String = strPoints.Trim.Split(",".ToCharArray)
        If strSplit.Length < 5 Then Exit Sub
        Dim intValues(4) As Integer
        For i As Integer = 0 To 4
            If Int32.TryParse(strSplit(i).Trim, intValues(i)) = False Then Exit Sub
        Next

        Points.intRed = intValues(0)
        Points.intGreen = intValues(1)
        Points.intBlue = intValues(2)
        Points.intPurple = intValues(3)
        Points.intYellow = intValues(4)
        Points.strPointsTextHolder = "My points are: Red " & intValues(0).ToString & ", Green " & intValues(1).ToString &
                                     ", Blue " & intValues(2).ToString & ", Purple " & intValues(3).ToString &
                                     ", Yellow " & intValues(4).ToString
        Points.DownloadedAlready = True

        Try
            consoleForm.lblRed.Text = intValues(0).ToString
            consoleForm.lblGreen.Text = intValues(1).ToString
            consoleForm.lblBlue.Text = intValues(2).ToString
            consoleForm.lblPurple.Text = intValues(3).ToString
            consoleForm.lblYellow.Text = intValues(4).ToString
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Downloads the user's points (and privilege) from the server. bolReportInSellWindow: the points
    ''' changed because of a sale, so the new totals are written in the open sell window.
    ''' </summary>
    Public Async Sub GetPoints(ByVal bolReportInSellWindow As Boolean)
        Dim uriPoints As New Uri(strASPUrl + "user.ashx?action=points-get")
        Dim strResponse As String
        Try
            strResponse = Await ASPClient.GetStringAsync(uriPoints)
            strResponse = strResponse.Trim
            If strResponse.StartsWith("ok-") = False And strResponse.StartsWith("pr-") = False Then Exit Sub
            HikariHasPrivileges = strResponse.StartsWith("pr-")
            strResponse = strResponse.Substring(3)
            RecordFlowerPoints(strResponse)
            CheckUserAfford_AllBuyForms()
            If bolReportInSellWindow AndAlso MarketSellFormOpen Then
                MarketSellForm.AppendStatus("Your points are now " & cardsmdl.GetPointInitials(strResponse))
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Answers a harmonize request (CTCP HARMONIZEME) from strRemoteNick: the server harmonizes the
    ''' points, the result is shown here and sent back to strRemoteNick.
    ''' </summary>
    Public Async Sub PointHarmonizationRequest(ByVal strRemoteNick As String)
        If String.IsNullOrWhiteSpace(strRemoteNick) Then Exit Sub
        If bolPointHarmonizationBusy = True Then Exit Sub
        Dim HarmonizeUri As New Uri(strASPUrl + "user.ashx?action=points-harmonize")
        Dim strResponse As String
        Try
            bolPointHarmonizationBusy = True
            strResponse = Await GetStringWithHeaderAsync(HarmonizeUri, "HarmonizeUser", strRemoteNick)
            If strResponse.StartsWith("ok-") = False Then Exit Sub

            ' "ok-<kind>;<text>", e.g. "ok-colormatch;Harmonization between ..."
            strResponse = strResponse.Substring(3).Trim
            Dim intSemicolon As Integer = strResponse.IndexOf(";")
            If intSemicolon = -1 Then Exit Sub
            Dim strKind As String = strResponse.Substring(0, intSemicolon).ToLower
            Dim strText As String = strResponse.Substring(intSemicolon + 1)

            CreateChatBox(strActiveChannelOrPM_LCase, strText, TextType.Notice)
            If strKind = "colormatch" Then GetPoints(False)
            Await cmdSendCTCP(strRemoteNick, "harmonize" & strKind, strText)
        Catch ex As Exception
        Finally
            ASPClient.DefaultRequestHeaders.Remove("HarmonizeUser")
            bolPointHarmonizationBusy = False
        End Try
    End Sub
#End Region

#Region "Connection"
    ''' <summary>
    ''' After the HTTP login: gets the IRC server address, the admin flag, the bot's nickname, the
    ''' advertisement address and the startup message; refuses an outdated client.
    ''' </summary>
    Public Async Function GetConnectInfo() As Task(Of ConnectResult)
        Dim uriConnectInfo As New Uri(strASPUrl + "user.ashx?action=connect-info")
        Dim strResponse As String
        strStartupMessage = String.Empty
        Try
            strResponse = Await ASPClient.GetStringAsync(uriConnectInfo)
            If strResponse.StartsWith("ok-") = False Then Throw New Exception(strResponse)

            ' "ok-<version>;<server>;<admin>;<bot nick>;<ad url>;<startup message>"
            Dim strSplit() As String = strResponse.Substring(3).Split(";".ToCharArray, 6)
            If strSplit.Length < 6 Then Throw New Exception(strResponse)

            Dim intLatestVersion As Short
            If Short.TryParse(strSplit(0).Trim, intLatestVersion) = False Then Throw New Exception(strResponse)
            If intLatestVersion > intHikariVersion Then
                MessageBox.Show("A new version of Hikari Anime Chat is available." & vbNewLine & "Please download the latest version to continue.", "New version available", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return ConnectResult.NewVersion
            End If

            strServerIP = strSplit(1).Trim
            If String.IsNullOrWhiteSpace(strServerIP) Then Throw New Exception(strResponse)
            UserIsAdminASPNET = (strSplit(2).Trim = "1")
            EggdropNickname = strSplit(3).Trim
            If Uri.TryCreate(strSplit(4).Trim, UriKind.Absolute, AdvertisementURI) Then
                mdifrm.DownloadLatestAd(AdvertisementURI)
            Else
                AdvertisementURI = Nothing
            End If
            strStartupMessage = strSplit(5).Trim

            Return ConnectResult.Success
        Catch ex As Exception
            MessageBox.Show("Could not download the connection information." & vbNewLine & "Please try again later.", "Connection Problem", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return ConnectResult.NoDownload
        End Try
    End Function
#End Region

End Module
