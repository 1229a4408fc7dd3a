Imports System.Reflection
Imports Hikari

''' <summary>Channel and private chat, operator and admin actions, blocks, options, mentions, saving a chat.</summary>
Public Class ChatTests
    Private Const Chan As String = "#chattests"

    ' ---- helpers -------------------------------------------------------------------------------

    ''' <summary>Joins a channel as the program does (cmdJoinChannel) and waits for its window.</summary>
    Private Shared Function JoinChannel(strChannel As String) As chatfrm
        Ui.Run(Sub() HikariClient.cmdJoinChannel(strChannel))
        Assert.True(Ui.WaitFor(Function() general.lstChatfrms.ContainsKey(strChannel.ToLower) AndAlso general.lstChatfrms(strChannel.ToLower).ListView1.Items.Count > 0), "window of " & strChannel)
        Return Ui.Run(Function() general.lstChatfrms(strChannel.ToLower))
    End Function

    Private Shared Sub CloseWindows()
        Ui.Run(Sub()
                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                       If TypeOf f Is chatfrm OrElse TypeOf f Is privatechatfrm OrElse TypeOf f Is channeldialogfrm OrElse TypeOf f Is ignorefrm OrElse TypeOf f Is optionsfrm OrElse TypeOf f Is badwordlistfrm OrElse TypeOf f Is nickmentionfrm Then f.Close()
                   Next
               End Sub)
    End Sub

    ''' <summary>Raises the text box's KeyDown as a key press does.</summary>
    Private Shared Sub PressKey(txt As TextBox, key As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(txt, {New KeyEventArgs(key)})
    End Sub

    ''' <summary>Types a line in a chat box and presses Enter (the flood window is reset first, as the timer does).</summary>
    Private Shared Sub Say(txt As TextBox, strText As String)
        Ui.Run(Sub()
                   general_2.intFloodCountsSoFar = 0
                   txt.Text = strText
                   PressKey(txt, Keys.Return)
               End Sub)
    End Sub

    ''' <summary>The lines a chat area shows: "&lt;nick&gt; text" for chat, the text for the other kinds.</summary>
    Private Shared Function Lines(pnlChat As Panel) As List(Of String)
        Return Ui.Run(Function()
                          Dim lst As New List(Of String)
                          For Each pnl As Panel In pnlChat.Controls.OfType(Of Panel)()
                              Dim strNick = pnl.Controls.OfType(Of LinkLabel).Where(Function(l) l.Name.StartsWith("TemplateLinklblNickname")).Select(Function(l) l.Text).FirstOrDefault()
                              Dim strText = pnl.Controls.OfType(Of LinkLabel).Where(Function(l) l.Name.StartsWith("TemplateLinkLabelChat")).Select(Function(l) l.Text).FirstOrDefault()
                              lst.Add(If(strNick Is Nothing, strText, "<" & strNick & "> " & strText))
                          Next
                          Return lst
                      End Function)
    End Function

    ''' <summary>Waits until the chat area shows a line holding the text; fails with the lines it shows.</summary>
    Private Shared Sub AssertShows(pnlChat As Panel, strText As String)
        If Ui.WaitFor(Function() Lines(pnlChat).Any(Function(l) l IsNot Nothing AndAlso l.Contains(strText)), 10) Then Return
        Assert.Fail("'" & strText & "' not in: " & String.Join(" | ", Lines(pnlChat)))
    End Sub

    ''' <summary>Waits for a line the peer receives; fails with the lines it has.</summary>
    Private Shared Function Received(peer As IrcPeer, strContains As String) As String
        Dim strLine = peer.WaitLine(strContains, 10)
        If strLine Is Nothing Then
            SyncLock peer.Lines
                Assert.Fail("'" & strContains & "' not received; got: " & String.Join(" | ", peer.Lines))
            End SyncLock
        End If
        Return strLine
    End Function

    Private Shared Function NickList(w As chatfrm) As List(Of String)
        Return Ui.Run(Function() w.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(s) s).ToList())
    End Function

    ''' <summary>Runs an action on the UI thread without waiting for it (for handlers that open a modal input box).</summary>
    Private Shared Sub Later(a As Action)
        Ui.Run(Sub() Application.OpenForms(0).BeginInvoke(a))
    End Sub

    ''' <summary>Answers the program's input box (InputBox2) when it comes up; returns its message.</summary>
    Private Shared Function Answer(strText As String) As String
        Dim strMessage As String = Nothing
        Assert.True(Ui.WaitFor(Function()
                                   Dim frm = Application.OpenForms.OfType(Of inputboxfrm)().FirstOrDefault()
                                   If frm Is Nothing OrElse Not frm.Visible Then Return False
                                   strMessage = frm.lblMessage.Text
                                   frm.txtInput.Text = strText
                                   frm.btnOK.PerformClick()
                                   Return True
                               End Function), "input box for " & strText)
        Return strMessage
    End Function

    ''' <summary>Selects one nick in the channel window's list, as a click does.</summary>
    Private Shared Sub SelectNick(w As chatfrm, strNick As String)
        Ui.Run(Sub()
                   w.ListView1.SelectedItems.Clear()
                   w.ListView1.Items(strNick.ToLower).Selected = True
               End Sub)
    End Sub

    ' ---- J9 channel window ---------------------------------------------------------------------

    <Fact>
    Public Sub ChannelWindowSendsReceivesAndListsNicks()
        Session.SignIn("Sakura", "sakura123")
        Using peer As New IrcPeer("Chatpeer")
            peer.Send("JOIN " & Chan)
            peer.Send("TOPIC " & Chan & " :Welcome to the tests")
            Received(peer, " TOPIC ")
            Dim w = JoinChannel(Chan)
            Assert.Equal({"@Chatpeer", "Sakura"}, NickList(w))
            Assert.Equal("2 Chatters", Ui.Run(Function() w.lblNicknameCount.Text))
            Assert.Equal("Chat Topic: Welcome to the tests", Ui.Run(Function() w.lblTopic.Text))

            Say(w.txtChat, "hello peer")
            Received(peer, "PRIVMSG " & Chan & " :hello peer")
            Say(w.txtChat, "/me waves")
            Received(peer, "PRIVMSG " & Chan & " :" & Chr(1) & "ACTION waves" & Chr(1))
            AssertShows(w.MainFlowLayoutPanel, "<Sakura> hello peer")
            AssertShows(w.MainFlowLayoutPanel, "* Sakura waves")

            peer.Send("PRIVMSG " & Chan & " :hi Sakura")
            AssertShows(w.MainFlowLayoutPanel, "<Chatpeer> hi Sakura")
            peer.Send("MODE " & Chan & " +v Sakura")
            Assert.True(Ui.WaitFor(Function() NickList(w).Contains("+Sakura")))
            AssertShows(w.MainFlowLayoutPanel, "Chatpeer sets mode: +v Sakura")

            Using peer2 As New IrcPeer("Chatpeer2")
                peer2.Send("JOIN " & Chan)
                AssertShows(w.MainFlowLayoutPanel, "Chatpeer2 has joined " & Chan)
                Assert.True(Ui.WaitFor(Function() w.lblNicknameCount.Text = "3 Chatters"))
                peer.Send("KICK " & Chan & " Chatpeer2 :out")
                AssertShows(w.MainFlowLayoutPanel, "Chatpeer2 has been kicked by Chatpeer (out)")
                peer2.Send("JOIN " & Chan)
                Assert.True(Ui.WaitFor(Function() w.lblNicknameCount.Text = "3 Chatters"))
                peer2.Send("PART " & Chan & " :later")
                AssertShows(w.MainFlowLayoutPanel, "Chatpeer2 has left " & Chan & " (later)")
                peer2.Send("JOIN " & Chan)
                Assert.True(Ui.WaitFor(Function() w.lblNicknameCount.Text = "3 Chatters"))
            End Using
            AssertShows(w.MainFlowLayoutPanel, "Chatpeer2 has quit")
            Assert.Equal("2 Chatters", Ui.Run(Function() w.lblNicknameCount.Text))

            ' Input history: Up goes back through the sent lines, Down forward to the draft.
            Ui.Run(Sub()
                       w.txtChat.Text = "draft"
                       PressKey(w.txtChat, Keys.Up)
                   End Sub)
            Assert.Equal("/me waves", Ui.Run(Function() w.txtChat.Text))
            Ui.Run(Sub() PressKey(w.txtChat, Keys.Up))
            Assert.Equal("hello peer", Ui.Run(Function() w.txtChat.Text))
            Ui.Run(Sub() PressKey(w.txtChat, Keys.Down))
            Ui.Run(Sub() PressKey(w.txtChat, Keys.Down))
            Assert.Equal("draft", Ui.Run(Function() w.txtChat.Text))

            Assert.True(Ui.WaitFor(Function() general_2.Points.DownloadedAlready))
            Say(w.txtChat, "/points")
            Received(peer, "PRIVMSG " & Chan & " :My points are: Red 12, Green 6, Blue 4, Purple 2, Yellow 1")
            Say(w.txtChat, "/clear")
            Assert.Empty(Lines(w.MainFlowLayoutPanel))

            ' The icon beside a line: the default icon for a user without one.
            peer.Send("PRIVMSG " & Chan & " :again")
            AssertShows(w.MainFlowLayoutPanel, "<Chatpeer> again")
            Assert.True(Ui.Run(Function() w.MainFlowLayoutPanel.Controls.OfType(Of Panel).Last().Controls.OfType(Of PictureBox).Single().Image IsNot Nothing))

            ' Nick menu: the op items only for operators.
            Assert.False(Ui.Run(Function() w.KickToolStripMenuItem.Available))
            peer.Send("MODE " & Chan & " +o Sakura")
            Assert.True(Ui.WaitFor(Function() NickList(w).Contains("@Sakura")))
            Assert.True(Ui.Run(Function() w.KickToolStripMenuItem.Available))

            ' Closing the window parts the channel.
            Ui.Run(Sub() w.Close())
            Received(peer, "Sakura!Sakura@Sakura.users.hikari PART " & Chan)
            Assert.False(Ui.Run(Function() general.lstChatfrms.ContainsKey(Chan)))
        End Using
        CloseWindows()
    End Sub
End Class
