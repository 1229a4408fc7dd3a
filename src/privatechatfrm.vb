''' <summary>
''' A private-message window for one other user. Activating it makes that user the shared active
''' conversation and clears the unread asterisk from the title; closing it clears that shared value
''' only when no chat windows remain. Enter checks the connection, ignore list and flood limit,
''' handles a few slash commands locally, echoes the line into the panel and then sends it
''' asynchronously. Up and Down walk a per-window history list whose slot 0 holds the browse index
''' as text and slot 1 the unsent draft, with saved lines from index 2 on.
''' </summary>
Public Class privatechatfrm
    ''' <summary>
    ''' Lowercase key for this conversation: it is used for sends, ignore checks and the chat boxes
    ''' written to the panel.
    ''' </summary>
    Public strActivePrivateUserLCase As String
    ''' <summary>
    ''' Display form of the same nickname, used in notices and handed to the profile, harmonize and
    ''' ignore helpers.
    ''' </summary>
    Public strActivePrivateUser As String

    ''' <summary>
    ''' Layout as read by the arrow-key code: slot 0 holds the current index as a string, slot 1
    ''' holds the draft, and slots 2 and up hold sent lines.
    ''' </summary>
    Private lstChatHistory As New List(Of String)

    Private Sub privatechatfrm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Points the shared active target at this user, so code outside the form addresses this
        ' conversation while it has focus.
        strActiveChannelOrPM_LCase = strActivePrivateUserLCase

        'Remove the * from the window title
        If Me.Text.StartsWith("*") Then
            Dim strTempStripAsterisk As String = Me.Text
            ' Replace removes every asterisk in the title, not only the leading one.
            strTempStripAsterisk = strTempStripAsterisk.Replace("*", "")
            Me.Text = strTempStripAsterisk
        End If

        If txtChat.CanFocus Then
            txtChat.Focus()
        End If
    End Sub

    Private Sub privatechatfrm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
    End Sub

    Private Sub privatechatfrm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The shared target is reset only when no public or private chat window is left, so it
        ' stays set for windows that remain open.
        If PublicOrPrivateStillOpen() = False Then
            strActiveChannelOrPM_LCase = ""
        End If
    End Sub

    Private Sub privatechatfrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    Private Sub privatechatfrm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Must run before any arrow key is pressed, since Up and Down parse slot 0 of this list.
        InitializeChatHistoryList(lstChatHistory)
        ApplyColorsToChatLoad(MainFlowLayoutPanel, Nothing, Nothing, ShortcutPanel, txtChat, Nothing, Nothing)
    End Sub

    Private Sub privatechatfrm_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ParentChanged
    End Sub

    Private Sub privatechatfrm_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the newest message in view after the panel changes size.
        ScrollEnd2(MainFlowLayoutPanel)
    End Sub

    Private Sub txtChat_KeyPress1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtChat.KeyPress
        ' Suppresses the Enter and Tab characters so they never land in the box; sending itself is
        ' handled in KeyDown.
        If e.KeyChar = Chr(13) Or e.KeyChar = Chr(9) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtChat_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtChat.TextChanged
    End Sub

    Private Sub ViewProfileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewProfileToolStripMenuItem.Click
        ViewProfile(Me.strActivePrivateUser)
    End Sub

    Private Sub HarmonizePointsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HarmonizePointsToolStripMenuItem.Click
        HarmonizeWithNickname(Me.strActivePrivateUser)
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        If txtChat.CanFocus Then txtChat.Focus()
        ViewProfile(strActivePrivateUser)
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        If txtChat.CanFocus Then txtChat.Focus()
        HarmonizeWithNickname(strActivePrivateUser)
    End Sub

    Private Sub lblLinkLabelBlock_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblLinkLabelBlock.LinkClicked
        If txtChat.CanFocus Then txtChat.Focus()
        ShowIgnoreUserDialog(strActivePrivateUser)
    End Sub

    Private Sub LinkLabel3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        If txtChat.CanFocus Then txtChat.Focus()
        SaveChatAs(MainFlowLayoutPanel)
    End Sub

    Private Sub MainFlowLayoutPanel_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MainFlowLayoutPanel.Paint
    End Sub

    Private Sub pb_Shortcut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pb_Shortcut.Click
    End Sub

    Private Async Sub txtChat_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtChat.KeyDown
        If e.KeyCode = Keys.Enter Then

            ' The checks run in this order: offline and ignored stop the send, away mode only
            ' shows a tip, and the flood limit stops it.
            If Not HikariClient.HikariConnected Then
                CreateChatBox(strActivePrivateUserLCase, "Hikari Anime Chat is offline", TextType.Notice, "", MainFlowLayoutPanel)
                Exit Sub
            End If

            'block any private messages from ignored
            If IsUserIgnored(strActivePrivateUserLCase, IgnoreType.PrivateType) = True Then
                CreateChatBox(strActivePrivateUserLCase, strActivePrivateUser & " is in your ignore list. Your message cannot be delivered", TextType.Notice, "", MainFlowLayoutPanel)
                Exit Sub
            End If

            If bolAwayMode = True Then
                ' The tip shows for 6000 ms and does not block the message.
                DisplayToolTip(txtChat, "Note: You're currently set to away." & vbNewLine & "To turn off away mode, right-click the chat area and click on the 'Away' menu", 6000)
            End If

            'check if they can actually chat first
            If AntiFloodAllowsChat() = False Then
                CreateChatBox(strActivePrivateUserLCase, "You're chatting too quickly! Please wait a few moments.", TextType.Notice, "", MainFlowLayoutPanel)
                Exit Sub
            End If

            Dim strChatText As String = txtChat.Text
            strChatText = strChatText.Trim
            Dim bolIsAction As Boolean = False

            If String.IsNullOrWhiteSpace(strChatText) Then
                Exit Sub
            End If

            ' Collapses each run of exactly ten spaces into one, so twelve spaces become three
            ' (one plus the two left over).
            strChatText = strChatText.Replace("          ", " ")

            Dim strChatText_Lower As String = strChatText.ToLower

            ' The box is cleared before commands are checked, so a rejected command still empties
            ' it.
            txtChat.Text = ""

            ' Every line except /catch goes into history, other commands included.
            If strChatText_Lower.StartsWith("/catch") = False Then
                SaveChatHistory(lstChatHistory, strChatText)
            End If

            '-------------------------------------------------------
            'commands
            '-------------------------------------------------------
            If strChatText_Lower.StartsWith("/") Then

                ' /catch is handled locally and never sent.
                If strChatText_Lower.StartsWith("/catch") Then
                    FlowerCatch(strChatText_Lower)
                    Exit Sub
                End If

                'me
                If strChatText_Lower.StartsWith("/me ") = True Then
                    bolIsAction = True
                    strChatText = strChatText.Substring(4, strChatText.Length - 4)
                End If

                ' Any text starting with "/p" matches. The typed line is swapped for the prepared
                ' points text and then sent as a normal message.
                If strChatText_Lower.StartsWith("/points") Or strChatText_Lower.StartsWith("/p") Then
                    If Points.DownloadedAlready = False Then
                        CreateChatBox(strActivePrivateUserLCase, "Your points aren't downloaded yet. Try again in a few seconds.", TextType.Notice, "", MainFlowLayoutPanel)
                        Exit Sub
                    Else
                        strChatText = Points.strPointsTextHolder
                    End If

                    'clear - clear the whole screen of chat
                ElseIf strChatText_Lower.StartsWith("/clear") Then
                    ' Link handlers are detached before the panel's controls are disposed.
                    MainChatRemoveAllLinkLabelHandlers(MainFlowLayoutPanel)
                    ClearAndDisposeControls(MainFlowLayoutPanel)
                    txtChat.Text = ""

                    Exit Sub
                End If

            End If

            ' The line is echoed locally before the awaited send. Unrecognised slash text such as
            ' "/foo" reaches here and is sent as typed.
            If bolIsAction = True Then 'post a me statement
                CreateChatBox(strActivePrivateUserLCase, strChatText, TextType.Action, HikariClient.Nickname, MainFlowLayoutPanel)
                Await HikariClient.CmdSendMessage(strActivePrivateUserLCase, strChatText, True)
            Else 'standard say
                CreateChatBox(strActivePrivateUserLCase, strChatText, TextType.Normal, HikariClient.Nickname, MainFlowLayoutPanel)
                Await HikariClient.CmdSendMessage(strActivePrivateUserLCase, strChatText, False)
            End If


        ElseIf e.KeyCode = Keys.Up Then
            ' Fewer than three items means there are only the two bookkeeping slots and no saved
            ' line.
            If lstChatHistory.Count < 3 Then
                Exit Sub
            End If

            Dim intCurrentIndex As Integer = Integer.Parse(lstChatHistory(0))

            ' Index 2 is the oldest saved line, so Up stops there.
            If intCurrentIndex <= 2 Then
                Exit Sub
            End If

            ' An index equal to Count means the user is not browsing. The draft is saved to slot 1
            ' before history replaces it. With Count 5, index 5 saves the draft and shows slot 4.
            If intCurrentIndex = lstChatHistory.Count Then
                lstChatHistory(1) = txtChat.Text
            End If

            intCurrentIndex -= 1

            txtChat.Text = lstChatHistory(intCurrentIndex)
            ' Moves the caret to the end of the recalled text.
            txtChat.SelectionStart = txtChat.TextLength
            lstChatHistory(0) = intCurrentIndex.ToString()
            Exit Sub

        ElseIf e.KeyCode = Keys.Down Then
            If lstChatHistory.Count < 3 Then
                Exit Sub
            End If

            Dim intCurrentIndex As Integer = Integer.Parse(lstChatHistory(0))

            ' Down moves toward newer lines. From the newest line (Count - 1) it restores the
            ' draft and sets the index back to Count; when the index already equals Count, nothing
            ' changes.
            If intCurrentIndex < lstChatHistory.Count - 1 Then
                intCurrentIndex += 1
                txtChat.Text = lstChatHistory(intCurrentIndex)
                txtChat.SelectionStart = txtChat.TextLength
                lstChatHistory(0) = intCurrentIndex.ToString()
            ElseIf intCurrentIndex = lstChatHistory.Count - 1 Then
                txtChat.Text = lstChatHistory(1).ToString()
                txtChat.SelectionStart = txtChat.TextLength
                lstChatHistory(0) = lstChatHistory.Count.ToString()
            End If

            Exit Sub
        End If
    End Sub


End Class
