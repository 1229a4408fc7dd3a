Imports System.Net.Http
Imports HikariClientLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class mdifrm
    Inherits System.Windows.Forms.Form

    Private Async Sub mdifrm_FormClosing(sender As Object, e As FormClosingEventArgs)
        Try
            If bolIgnoreList_SaveOnExit = True Then
                Ignore_SaveData()
            End If
            consoleForm.RecentJoinedChannels_Save()

            If HikariClient.HikariConnected = True Then
                Await HikariClient.SendRawText("QUIT")
            End If

            'Save in local My.Settings the window state
            My.Settings.WindowState = Me.WindowState
            'Save in local My.Settings the maximums 
            If Me.WindowState = FormWindowState.Normal Then
                My.Settings.ClientSize = Me.Size
                My.Settings.ClientLocation = Me.Location
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Async Sub ConnectionSuccess()
        consoleForm.ShowDisconnectButton()

        Call consoleForm.DownloadChannelsList()
        My.Settings.Nickname = HikariClient.Nickname

        Dim strPassword As String = ""
        If consoleForm.chkRememberPassword.CheckState = CheckState.Checked Then
            EncryptText(HikariClient.NickPassword, strPassword, HikariEncryptionKey.OnlinePasswordKey)
            My.Settings.NicknamePassword = strPassword
        Else
            My.Settings.NicknamePassword = ""
        End If
        LoadNickMention_Captures()

        LoadNickMention_IgnoreChannels()
        VIP_LoadList()

        VIP_PrivateMessagesList_Enabled = My.Settings.chkPrivateFromFriendsOnly
        VIP_HarmonizationList_Enabled = My.Settings.chkHarmonizationFromFriendsOnly

        BadWordList_LoadList()

        Ignore_LoadData()
        Reconnect_timer = -1
        intReconnect_Tries = 0
        If lstRejoinChannels.Count > 0 Then
            JoinAutoChannels(lstRejoinChannels.ToList)
            lstRejoinChannels.Clear()
        End If

        If Not String.IsNullOrWhiteSpace(strOperPassword) Then
            If UserIsAdminASPNET = True Then
                'request Sysop status
                Await HikariClient.SendRawText("OPER " & HikariClient.Nickname & " " & strOperPassword)
            End If
        End If

        bolReadyforJoiningChannels = True

        UpdateConsoleDisplay("Connected to Hikari :" & Now.ToString)

        'reset timers
        ExpireIcons_timer = 0
        ExpireProfileImages_timer = 0
        ExpireCards_timer = 0
        HttpPingCounter_timer = 0
    End Sub

    Private Async Sub JoinAutoChannels(ByVal lstChannels As List(Of String))
        Dim strChannel As String

        Try
            If lstChannels.Count > 0 Then
                For intIndex As Int32 = 0 To lstChannels.Count - 1
                    strChannel = lstChannels(intIndex)
                    If Not strChannel.StartsWith("#") Then
                        strChannel = "#" & strChannel
                    End If
                    strChannel = strChannel.Trim
                    If strChannel.Length > 1 Then
                        Await HikariClient.cmdJoinChannel(strChannel)
                        'wait between joins, except after the last channel
                        If intIndex <> lstChannels.Count - 1 Then
                            System.Threading.Thread.Sleep(1000)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            PrintTextNoticeAll("Join channel error: " & ex.Message)
        End Try
    End Sub

    Private Async Sub CheckForAdFileASYNC(ByVal strAdUrl As String)
        Dim bytesResult() As Byte
        Dim streamMemory As IO.MemoryStream
        Dim strResult, strDetails(), strDetailsHeader As String
        Dim intFoundSeparator As Int32

        Try

            bytesResult = Await ASPClient.GetByteArrayAsync(strAdUrl)
            strResult = System.Text.Encoding.UTF8.GetString(bytesResult)

            If strResult.StartsWith("text-") = True Then
                strResult = strResult.Remove(0, 5)
                strDetails = strResult.Split("|".ToCharArray, StringSplitOptions.RemoveEmptyEntries)

                If strDetails.Count <> 3 Then
                    Exit Sub
                End If

                'load new information
                AdInfo.strAdDescription = strDetails(0)
                AdInfo.strLinkText = strDetails(1)
                AdInfo.strLinkURL = strDetails(2)

                consoleForm.lblAdMessage1.Text = AdInfo.strAdDescription
                consoleForm.lblAdLink1.Text = AdInfo.strLinkText

                consoleForm.pb_AdBanner.Image = Nothing
                consoleForm.pb_AdBanner.Tag = Nothing
                consoleForm.pb_AdBanner.Visible = False

                consoleForm.lblAdMessage1.Visible = True
                consoleForm.lblAdLink1.Visible = True

            ElseIf strResult.StartsWith("image-") = True Then
                intFoundSeparator = strResult.IndexOf(";")
                If intFoundSeparator = -1 Then
                    Exit Sub
                End If
                strDetailsHeader = strResult.Substring(6, (intFoundSeparator - 6))

                Dim templist As New List(Of Byte)
                templist = bytesResult.ToList
                templist.RemoveRange(0, intFoundSeparator + 1)
                bytesResult = templist.ToArray

                streamMemory = New IO.MemoryStream(bytesResult)

                consoleForm.lblAdMessage1.Visible = False
                consoleForm.lblAdLink1.Visible = False

                consoleForm.pb_AdBanner.Image = Image.FromStream(streamMemory)
                consoleForm.pb_AdBanner.Tag = strDetailsHeader
                consoleForm.pb_AdBanner.Visible = True
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Async Sub HttpPing()
        Dim strResult As String = String.Empty
        Dim urlPing As New Uri("https://service.example/app4/user.ashx?action=ping")
        Try
            strResult = Await ASPClient.GetStringAsync(urlPing)
        Catch ex As Exception

        Finally
            If strResult.StartsWith("ok") = False Then
                Call CreateChatBox(strActiveChannelOrPM_LCase, "The connection to the server seems to have timed out. Please reconnect to Hikari Anime Chat.", TextType.NoticeRed)
            End If
        End Try
    End Sub

    Private Async Sub HttpStorePing()
        Dim urlPingStore As Uri
        Dim strResult As String

        Try
            urlPingStore = New Uri("https://service.example/app4/user.ashx?action=create-store")
            ASPClient.DefaultRequestHeaders.Add("PingFromSeller", "ok")
            strResult = Await ASPClient.GetStringAsync(urlPingStore)
            If strResult.StartsWith("ok") = False Then
                If StorePing_timer > -1 Then
                    StorePing_timer = 1500
                End If
            End If
        Catch ex As Exception
            If StorePing_timer > -1 Then
                StorePing_timer = 1500
            End If
        Finally
            ASPClient.DefaultRequestHeaders.Remove("PingFromSeller")
        End Try
    End Sub

End Class
