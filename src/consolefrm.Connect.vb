' Drives the login screen of a chat client form, together with its ad links, store link and the
' downloads of the channel list and talk scripts. MainConnect validates the nickname, sends the
' login over HTTP, checks the result of GetConnectInfo and then opens the chat connection. Every
' failure path restores the cursor, clears the status display and calls ForceWaitSignin. Both ad
' handlers open a browser only after TryGetWebLink accepts an absolute http or https address.
' DownloadChannelsList and DownloadChatDialog both expect a service reply framed as "ok-" ...
' "-end", strip that frame and parse what is left.
Imports System.Net.Sockets
Imports System.Drawing.Imaging

Partial Public Class consolefrm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Counts the login delay down, enabling the login panel again at 0
    ''' </summary>
    Private Sub ReconnectTimer_Tick(sender As Object, e As EventArgs) Handles ReconnectTimer.Tick
        ' The panel is enabled again on the tick after LoginCounter reaches zero, so a start value
        ' of 3 unlocks it on the fourth tick (3→2, 2→1, 1→0, then enable).
        If LoginCounter = 0 Then
            LoginDetailsPanel.Enabled = True
            ReconnectTimer.Enabled = False
        Else
            LoginCounter -= 1
        End If
    End Sub


    Private Sub btnSignup_Click(sender As Object, e As EventArgs) Handles btnSignup.Click

        ' A new register form is created only when formhandling reports none open, and TopMost
        ' keeps it above the main window.
        If Not (formhandling.RegisterFormOpen) Then
            formhandling.RegisterForm = New registerfrm
            formhandling.RegisterForm.TopMost = True
            formhandling.RegisterForm.Show()
        End If

    End Sub

    Private Sub lblSubmitACard_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblSubmitACard.LinkClicked
        Try


            ' Both the online check and the UploadCards privilege check must pass, and any
            ' exception while opening the upload form is swallowed without a message.
            If general.Verify_Hikari_Online = False Then Exit Sub
            If Not (general_2.HasEnoughPrivilegesToEditProfile(general_2.PrivilegeType.UploadCards)) Then Exit Sub

            If formhandling.UploadStationFormOpen = False Then
                Dim UploadStationForm As New uploadstationfrm()
                ' The upload form opens as an MDI child of mdifrm, not as a free window.
                UploadStationForm.MdiParent = mdifrm
                UploadStationForm.Show()

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DelayTimer_Tick(sender As Object, e As EventArgs) Handles DelayTimer.Tick
        ' DelayTimer switches itself off on its first tick, so it only delays the start of
        ' TalkTimer once each time it is enabled.
        DelayTimer.Enabled = False
        TalkTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Opens the advertisement's link
    ''' </summary>
    Private Sub lblAdLink1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblAdLink1.LinkClicked
        If general.Verify_Hikari_Online = False Then Exit Sub
        ' The link is ignored when there is no ad info, when its URL is empty, or when
        ' TryGetWebLink rejects it.
        If IsNothing(general_2.AdInfo) Then Exit Sub
        If String.IsNullOrEmpty(general_2.AdInfo.strLinkURL) Then Exit Sub
        Dim linkUri As Uri = Nothing
        If Not TryGetWebLink(general_2.AdInfo.strLinkURL, linkUri) Then Exit Sub
        ' The normalized AbsoluteUri is passed to the shell, not the raw string from the ad info.
        Process.Start(linkUri.AbsoluteUri)
    End Sub

    Private Shared Function TryGetWebLink(link As String, ByRef linkUri As Uri) As Boolean
        linkUri = Nothing
        If String.IsNullOrWhiteSpace(link) Then Return False
        If Not Uri.TryCreate(link.Trim(), UriKind.Absolute, linkUri) Then Return False
        Return linkUri.Scheme = Uri.UriSchemeHttp OrElse linkUri.Scheme = Uri.UriSchemeHttps
    End Function

    Private Sub ChannelsPanel_Paint(sender As Object, e As PaintEventArgs) Handles ChannelsPanel.Paint

    End Sub

    Private Sub lvChannels_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvChannels.SelectedIndexChanged
    End Sub

    Private Sub pb_AdBanner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pb_AdBanner.Click
        Try


            ' The banner's Tag holds its target URL, and a missing Tag, a blank string or a
            ' rejected URL each do nothing. Exceptions from Process.Start are swallowed.
            If IsNothing(pb_AdBanner.Tag) Then Exit Sub
            Dim thisURL As String = pb_AdBanner.Tag.ToString()
            If String.IsNullOrWhiteSpace(thisURL) Then Exit Sub
            Dim linkUri As Uri = Nothing
            If Not TryGetWebLink(thisURL, linkUri) Then Exit Sub
            Process.Start(linkUri.AbsoluteUri)
        Catch ex As Exception

        End Try

    End Sub


    Private Async Sub ShowHikariStore()
        If Not (general.Verify_Hikari_Online) Then Exit Sub
        ' A user who is in no channel gets an information message, and the store download is not
        ' started.
        If Not (formhandling.bolUserIsInAChannel) Then
            MessageBox.Show("You need to be in at least one channel to buy cards from Hikari.", "Must be in a channel", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' download store (or at least its config information)
        Try
            Dim storeConfigInformation As String =
                        Await general.ASPClient.GetStringAsync(New Uri("https://service.example/app4/user.ashx?action=shuffle-get"))

            ' Only an "ok-" reply is used, and the rest of it is passed on as store config, so
            ' "ok-xyz" gives "xyz". Any other reply ends without a message, and only exceptions
            ' show the error box.
            If storeConfigInformation.StartsWith("ok-") Then
                storeConfigInformation = storeConfigInformation.Remove(0, 3)
                Await cardsmdl.DownloadSellerStore("Hikari", storeConfigInformation, "")
            End If

        Catch ex As Exception
            MessageBox.Show("The Hikari store could not be loaded. Please try again later.", "Store", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Async Sub MainConnect()

        ' This silent exit happens before the Try block, so the Finally that clears the captcha
        ' answer does not run here.
        If String.IsNullOrWhiteSpace(txtNickName.Text) Or String.IsNullOrWhiteSpace(txtPassword.Text) Then Exit Sub
        Dim strNickNameOS As String = ""
        Try
            strOperPassword = String.Empty
            ' Holding Ctrl during login prompts for a special password. Login stops if InputBox2
            ' returns the literal "0cancelled0" or a blank answer.
            If Control.ModifierKeys = Keys.Control Then
                strOperPassword = (formhandling.InputBox2("Special login process password:", "Password", "", 15, True, False))
                If String.Compare(strOperPassword, "0cancelled0") = 0 Then Exit Sub
                If String.IsNullOrWhiteSpace(strOperPassword) Then Exit Sub
            End If

            'this is getting nickname information
            strNickNameOS = txtNickName.Text
            ' The password is copied out before the box may be cleared below, so it is still sent
            ' when Remember Password is unchecked.
            Dim strPasswordOS As String = txtPassword.Text

            ' blank password box if necessary
            If chkRememberPassword.CheckState = CheckState.Unchecked Then
                txtPassword.Text = ""
            End If

            If String.IsNullOrWhiteSpace(strNickNameOS) Then
                MsgBox("Nickname cannot be blank", MsgBoxStyle.Exclamation, "Nickname")
                Exit Sub
            Else
                If String.IsNullOrWhiteSpace(strPasswordOS) Then
                    MsgBox("Password cannot be blank", MsgBoxStyle.Exclamation, "Password")
                    Exit Sub
                Else
                    ' The nickname rules are checked in order (at most 14 characters, no space, no
                    ' "|", no "\" or "/", then TextCharactersOKNew), and the first one that fails
                    ' shows its message. For example, "john doe" passes the length check but stops
                    ' at the space check.
                    If strNickNameOS.Length > 14 Then
                        MsgBox("Nickname too long, it must be 14 characters or less", MsgBoxStyle.Exclamation, "Nickname")
                        Exit Sub
                    End If
                    If strNickNameOS.Contains(" ") Then
                        MsgBox("Nickname cannot contain any spaces", MsgBoxStyle.Exclamation, "Nickname")
                        Exit Sub
                    End If
                    If strNickNameOS.Contains("|") Then
                        MsgBox("Character | cannot be used in nick", MsgBoxStyle.Exclamation, "Invalid character")
                        Exit Sub
                    End If
                    If strNickNameOS.Contains("\") Or strNickNameOS.Contains("/") Then
                        MsgBox("\ or / characters cannot be used in nick", MsgBoxStyle.Exclamation, "Invalid character")
                        Exit Sub
                    End If
                    If general_2.TextCharactersOKNew(strNickNameOS) = False Then
                        MsgBox("Invalid character(s) found in nickname. Please use only letters and numbers or these characters: [ ] ^ _", MsgBoxStyle.Exclamation, "Invalid character")
                        Exit Sub
                    End If

                    ' set hourglass mouse icon to indicate login is in progress

                    general.MousePointerBusy()
                    ' The panel stays disabled while login runs. Each failure branch below resets
                    ' the cursor and the display, and re-enabling is left to ForceWaitSignin or
                    ' the reconnect timer.
                    LoginDetailsPanel.Enabled = False
                    mdifrm.UpdateConsoleDisplay("Preparing to connect...")

                    'these are login steps! yay
                    ' send new connection attempt over HTTP
                    If Not Await CreateCookieNewHttp(ConnectType.LoggingIn, strNickNameOS, strPasswordOS, Nothing, Nothing, Nothing, Nothing, general.CaptchaAnswerForServer, "", "") Then
                        formhandling.consoleForm.ForceWaitSignin()
                        general.MousePointerDefault()
                        mdifrm.UpdateConsoleDisplay("")
                        Exit Sub
                    End If

                    ' NoDownload is handled like a failed login. NewVersion keeps the login panel
                    ' disabled, so no retry is possible, and every other result goes on to the
                    ' chat connection.
                    Dim connectionResult As ConnectResult = Await GetConnectInfo()

                    Select Case connectionResult
                        Case ConnectResult.NoDownload
                            formhandling.consoleForm.ForceWaitSignin()
                            general.MousePointerDefault()
                            mdifrm.UpdateConsoleDisplay("")
                            Exit Sub

                        Case ConnectResult.NewVersion
                            general.MousePointerDefault()
                            LoginDetailsPanel.Enabled = False
                            mdifrm.UpdateConsoleDisplay("")
                            Exit Sub
                    End Select

                    ' The startup message box is modal, so the chat connection starts only after
                    ' the user dismisses it.
                    If Not String.IsNullOrWhiteSpace(general.strStartupMessage) Then
                        MessageBox.Show("Message from Hikari:" & ControlChars.NewLine & ControlChars.NewLine & strStartupMessage, "Message from Hikari", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

                    ' connect to chat
                    mdifrm.UpdateConsoleDisplay("Connecting...")
                    HikariClient.ConnectIRC()

                End If


            End If

        Catch
            ' Any exception in the login steps gets the same reset as a failed cookie request,
            ' plus an error message.
            formhandling.consoleForm.ForceWaitSignin()
            general.MousePointerDefault()
            mdifrm.UpdateConsoleDisplay("")
            MessageBox.Show("Login failed. Please try again.", "Login", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Finally also runs on the Exit Sub paths inside the Try, so a captcha answer is
            ' cleared after every login attempt that reaches the Try.
            CaptchaAnswerForServer = String.Empty
        End Try
    End Sub


    Private Async Sub lblBuyCard_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblBuyCard.LinkClicked
        ' The owned card list is awaited first. ShowHikariStore is an Async Sub, so this handler
        ' returns once that call reaches its first Await.
        Await Download_OwnedCardList_IfNeeded()
        ShowHikariStore()
    End Sub

    ''' <summary>
    ''' Retrieves list of channels
    ''' </summary>
    Public Async Sub DownloadChannelsList()
        Dim strResultFromASP As String
        Dim full_uri As New Uri("https://service.example/app4/user.ashx?action=get-channels")
        Dim channel_status As ChannelProperties = New ChannelProperties
        Try

            pb_Load.Visible = True
            ' The dictionary is cleared before the request, so it stays empty if the download or
            ' parsing fails. The list view is cleared only after a valid frame arrives.
            dictionaryChannels.Clear()

            strResultFromASP =
                Await ASPClient.GetStringAsync(full_uri)

            ' The body must start with "ok-" and end exactly with "-end", with no trim here, so
            ' "ok-a;b;default;c;d-end" gives "a;b;default;c;d". Any other reply leaves the list
            ' view untouched.
            If strResultFromASP.StartsWith("ok-") Then
                strResultFromASP = strResultFromASP.Remove(0, 3)

                If strResultFromASP.EndsWith("-end") Then
                    strResultFromASP = strResultFromASP.Remove(strResultFromASP.Length - 4, 4)

                Else
                    Exit Sub
                End If

                ' process results and store in dictionary
                Dim strLines() As String
                lvChannels.Items.Clear()

                ' Splitting on both CR and LF with empty entries removed means CRLF line ends
                ' produce no blank lines.
                strLines = strResultFromASP.Split(vbCrLf.ToCharArray(), StringSplitOptions.RemoveEmptyEntries)

                Dim shtLoop1 As Int16

                For shtLoop1 = 0 To strLines.GetUpperBound(0)
                    ' The fields are name;website;default flag;short description;long description.
                    ' Empty fields are removed, so a line with fewer than five non-empty fields,
                    ' or a duplicate name at Add, throws and ends parsing silently.
                    Dim strOneChannelInfo As String() = strLines(shtLoop1).Split(";".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                    channel_status.strWebsite = strOneChannelInfo(1)
                    ' "default" is compared without regard to case, so "Default" also marks the
                    ' channel as default.
                    If String.Compare(strOneChannelInfo(2), "default", True) = 0 Then
                        channel_status.bolDefaultOrNot = True
                    Else
                        channel_status.bolDefaultOrNot = False
                    End If
                    channel_status.strShortDescription = strOneChannelInfo(3)
                    ' The marker "<new>" in the long description becomes a line break, because a
                    ' newline inside a field would have split the line.
                    channel_status.strLongDescription = strOneChannelInfo(4).Replace("<new>", vbNewLine)

                    dictionaryChannels.Add(strOneChannelInfo(0), channel_status)
                Next shtLoop1

                ' put recent channels at top of the list
                For shtLoop1 = lstRecentChannelsList.Count - 1 To 0 Step -1
                    If dictionaryChannels.ContainsKey(lstRecentChannelsList(shtLoop1)) Then

                        Dim thisListViewItem As ListViewItem
                        thisListViewItem = lvChannels.Items.Add(lstRecentChannelsList.Item(shtLoop1), 0)
                        ' TryGetValue reuses channel_status to read back the stored properties for
                        ' the short description column.
                        If dictionaryChannels.TryGetValue(lstRecentChannelsList.Item(shtLoop1), channel_status) Then
                            thisListViewItem.SubItems.Add(channel_status.strShortDescription)
                        End If
                    End If
                Next shtLoop1

                'then show the rest of channels
                For Each kvPair In dictionaryChannels

                    'showing only non non-recent channels
                    If lstRecentChannelsList.Contains(kvPair.Key) = False Then

                        Dim thisListViewItem As ListViewItem

                        thisListViewItem = lvChannels.Items.Add(kvPair.Key, 0)
                        thisListViewItem.SubItems.Add(kvPair.Value.strShortDescription)

                    End If
                Next

                ' The channel list timer is reset only after a complete successful parse.
                ChannelList_timer = 0

            End If

        Catch
        Finally
            ' The loading image is hidden on every path, including the exception and bad-frame
            ' exits.
            pb_Load.Visible = False
        End Try


    End Sub

    ''' <summary>
    ''' Retrieves the talk dialog and stores it as a script
    ''' </summary>
    ''' <remarks>
    ''' Returns boolean to signify success or failure
    ''' </remarks>
    Public Async Function DownloadChatDialog() As Task(Of Boolean)
        Dim strResultFromASP As String
        Dim full_uri As New Uri("https://service.example/app4/user.ashx?action=get-script")

        Try
            ' All talk state and UI are reset before the request, so a failed download leaves the
            ' dialog hidden and the timers stopped.
            bolLoadedScript = False
            ChatDialogPanel.Visible = False
            lblTalkToHikari.Visible = False
            lstOptionsListBox.Items.Clear()
            lblChat.Text = ""
            TalkTimer.Enabled = False
            Arrow_Movement_Timer.Enabled = False
            bolBusy = False
            strResultFromASP =
                Await ASPClient.GetStringAsync(full_uri)

            If strResultFromASP.StartsWith("ok-") Then
                strResultFromASP = strResultFromASP.Remove(0, 3)
                ' TrimEnd allows trailing whitespace after the end marker, so "ok-script-end"
                ' followed by CRLF yields "script". DownloadChannelsList does not trim this way.
                strResultFromASP = strResultFromASP.TrimEnd()

                If strResultFromASP.EndsWith("-end") Then
                    strResultFromASP = strResultFromASP.Remove(strResultFromASP.Length - 4, 4)
                    LoadAllScripts(strResultFromASP)
                End If

            End If

            ' The result is whatever LoadAllScripts left in bolLoadedScript. It stays False when
            ' the frame is wrong, because the flag was reset above.
            Return bolLoadedScript

        Catch
            ' Any exception, including a network failure, reports failure without a message.
            bolLoadedScript = False
            Return False
        End Try
    End Function
End Class
