' Handles keys typed in the private chat input box. Enter checks the connection, the ignore list
' and the flood limit, cleans the text and runs slash commands. Otherwise it shows the message in
' the local chat panel, then sends it to the active private user, with /me sent as an action. Up
' and Down walk lstChatHistory: slot 0 holds the browse position as a string, slot 1 the unsent
' draft, and slots from 2 onward the saved lines. Any exception is swallowed by the empty Catch.
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class privatechatfrm
    Inherits System.Windows.Forms.Form

    Private Async Sub txtChat_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        Try
            If e.KeyCode = Keys.Enter Then
                Dim ActionCommand As Boolean

                ' Rejected input jumps to ExitTheClick so the typed text is still cleared.
                If Not HikariConnected Then
                    general.CreateChatBox(strActivePrivateUserLCase, "Hikari Anime Chat is offline", TextType.InformationType, vbNullString, MainFlowLayoutPanel)
                    GoTo ExitTheClick
                End If

                If IsUserIgnored(strActivePrivateUserLCase, IgnoreType.PrivateType) Then
                    general.CreateChatBox(strActivePrivateUserLCase, strActivePrivateUser & " is in your ignore list. Your message cannot be delivered", TextType.InformationType, vbNullString, MainFlowLayoutPanel)
                    GoTo ExitTheClick
                End If

                ' Away mode only shows a tip; the message is still sent.
                If bolAwayMode Then DisplayToolTip(txtChat, "Note: You're currently set to away." & vbNewLine & "To turn off away mode, right-click the chat area and click on the 'Away' menu", 6000)

                'anti-flood detection
                If Not AntiFloodAllowsChat() Then
                    general.CreateChatBox(strActivePrivateUserLCase, "You're chatting too quickly! Please wait a few moments.", TextType.InformationType, vbNullString, MainFlowLayoutPanel)
                    GoTo ExitTheClick
                End If

                Dim strChat As String = txtChat.Text
                strChat = strChat.Trim()
                If String.IsNullOrWhiteSpace(strChat) Then GoTo ExitTheClick
                ' Line feeds are removed, and each run of ten spaces becomes one space, so twelve
                ' spaces become three rather than one.
                strChat = strChat.Replace(Chr(10), "")
                strChat = strChat.Replace(Chr(32) & Chr(32) & Chr(32) & Chr(32) & Chr(32) & Chr(32) & Chr(32) & Chr(32) & Chr(32) & Chr(32), " ")
                ' Commands are matched on this lowercase copy, while strChat keeps the original
                ' case for sending.
                Dim strChatLC As String = strChat.ToLower
                txtChat.Text = ""

                ' /catch lines stay out of history. They go to FlowerCatch in lowercase and the
                ' method returns, since the box was already cleared above.
                If Not strChatLC.StartsWith("/catch") Then
                    SaveChatHistory(lstChatHistory, strChat)
                End If

                If strChatLC.StartsWith("/") Then ' commands
                    If strChatLC.StartsWith("/catch") Then
                        FlowerCatch(strChatLC)
                        Exit Sub
                    Else
                        If strChatLC.StartsWith("/me ") Then
                            ActionCommand = True
                            ' Drops the four characters "/me " so only the action text is sent.
                            strChat = strChat.Substring(4, strChat.Length - 4)
                        End If

                        ' Any input starting with /p, /points included, is replaced by
                        ' Points.strPointsTextHolder and sent as ordinary chat, but only once the
                        ' points have been downloaded.
                        If strChatLC.StartsWith("/points") Or strChatLC.StartsWith("/p") Then
                            If Points.DownloadedAlready = False Then
                                general.CreateChatBox(strActivePrivateUserLCase, "Your points aren't downloaded yet. Try again in a few seconds.", TextType.InformationType, vbNullString, MainFlowLayoutPanel)
                                GoTo ExitTheClick
                            End If

                            strChat = Points.strPointsTextHolder

                        ElseIf strChatLC.StartsWith("/clear") Then
                            general.MainChatRemoveAllLinkLabelHandlers(MainFlowLayoutPanel)
                            ' Link handlers are detached first. Controls are then disposed from
                            ' the last index down, because disposing a child removes it from the
                            ' collection and would shift later indexes in a forward loop.
                            For i As Integer = MainFlowLayoutPanel.Controls.Count - 1 To 0 Step -1
                                MainFlowLayoutPanel.Controls(i).Dispose()
                            Next
                            MainFlowLayoutPanel.Controls.Clear()
                            txtChat.Text = ""
                            Exit Sub
                        End If
                    End If


                End If

                ' Other slash commands fall through and are sent as plain chat. The local echo is
                ' added before the send is awaited.
                If ActionCommand Then 'me command
                    general.CreateChatBox(strActivePrivateUserLCase, strChat, TextType.ActionType, HikariClient.Nickname, MainFlowLayoutPanel)

                    Await HikariClient.CmdSendMessage(strActivePrivateUserLCase, strChat, True)
                Else
                    general.CreateChatBox(strActivePrivateUserLCase, strChat, TextType.ChatType, HikariClient.Nickname, MainFlowLayoutPanel)
                    Await HikariClient.CmdSendMessage(strActivePrivateUserLCase, strChat, False)
                End If

ExitTheClick:       'so the clean-up can be executed after error in some instances
                txtChat.Text = ""
                Exit Sub


            ElseIf e.KeyCode = Keys.Up Then ' command history
                ' Browsing needs the position slot, the draft slot and at least one saved line.
                If lstChatHistory.Count < 3 Then Exit Sub

                Dim intHistoryCount As Integer = Integer.Parse(lstChatHistory(0))
                ' With five entries and position "5" (not browsing), Up stores the current text in
                ' slot 1 as the draft and shows slot 4. Further presses show slot 3, then slot 2,
                ' and stop there.
                If intHistoryCount <= 2 Then Exit Sub
                If intHistoryCount = lstChatHistory.Count Then
                    lstChatHistory(1) = txtChat.Text
                End If
                intHistoryCount -= 1
                txtChat.Text = lstChatHistory(intHistoryCount)
                txtChat.SelectionStart = txtChat.TextLength
                lstChatHistory(0) = intHistoryCount.ToString

            ElseIf e.KeyCode = Keys.Down Then 'command history
                If lstChatHistory.Count < 3 Then Exit Sub

                Dim intHistoryCount As Integer = Integer.Parse(lstChatHistory(0))
                ' Down moves toward newer lines. From the last line, slot Count-1, it restores the
                ' draft from slot 1 and sets the position back to Count, so the next Up saves the
                ' draft again.
                If intHistoryCount < lstChatHistory.Count - 1 Then
                    intHistoryCount += 1
                    txtChat.Text = lstChatHistory(intHistoryCount)
                    txtChat.SelectionStart = txtChat.TextLength
                    lstChatHistory(0) = intHistoryCount.ToString

                ElseIf intHistoryCount = lstChatHistory.Count - 1 Then
                    txtChat.Text = lstChatHistory(1).ToString
                    txtChat.SelectionStart = txtChat.TextLength
                    lstChatHistory(0) = lstChatHistory.Count.ToString
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
