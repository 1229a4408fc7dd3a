Imports System.Reflection
Imports Hikari

''' <summary>Channel and private chat, operator and admin actions, blocks, options, mentions, saving a chat.</summary>
Public Class ChatTests
    ''' <summary>
    ''' Channel shared by most tests below. Each test closes its windows at the end, so the next
    ''' test joins this channel afresh.
    ''' </summary>
    Private Const Chan As String = "#chattests"

    ' ---- helpers -------------------------------------------------------------------------------

    ''' <summary>Joins a channel as the program does (cmdJoinChannel) and waits for its window.</summary>
    Private Shared Function JoinChannel(strChannel As String) As chatfrm
        ' The join runs on the UI thread as the program's own command. The window is looked up by
        ' the lowercased name, because general.lstChatfrms is keyed that way.
        Ui.Run(Sub() HikariClient.cmdJoinChannel(strChannel))
        ' The window's existence alone is not enough. The wait also needs a filled nick list, so
        ' the join reply and the names have been handled before the caller reads or types into the
        ' window.
        Assert.True(Ui.WaitFor(Function() general.lstChatfrms.ContainsKey(strChannel.ToLower) AndAlso general.lstChatfrms(strChannel.ToLower).ListView1.Items.Count > 0), "window of " & strChannel)
        ' Taken on the UI thread again so the dictionary is read where the program writes it.
        Return Ui.Run(Function() general.lstChatfrms(strChannel.ToLower))
    End Function

    ''' <summary>
    ''' Closes every form of the kinds these tests open, so that a later test starts with no
    ''' leftover channel, private, dialog or Options window.
    ''' </summary>
    Private Shared Sub CloseWindows()
        ' The body runs on the UI thread because closing a form must happen there.
        Ui.Run(Sub()
                   ' ToList copies the open forms first. Closing a form removes it from
                   ' Application.OpenForms, which would otherwise change the collection during the
                   ' loop.
                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                       ' Only the listed form types are closed. Forms of any other type, such as
                       ' the console form, stay open for the next test.
                       If TypeOf f Is chatfrm OrElse TypeOf f Is privatechatfrm OrElse TypeOf f Is channeldialogfrm OrElse TypeOf f Is ignorefrm OrElse TypeOf f Is optionsfrm OrElse TypeOf f Is badwordlistfrm OrElse TypeOf f Is nickmentionfrm OrElse TypeOf f Is profileviewerfrm Then f.Close()
                   Next
               End Sub)
    End Sub

    ''' <summary>Raises the text box's KeyDown as a key press does.</summary>
    Private Shared Sub PressKey(txt As TextBox, key As Keys)
        ' The protected OnKeyDown is invoked through reflection, so the text box's KeyDown
        ' handlers run exactly as for a real key press. The caller must already be on the UI
        ' thread.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(txt, {New KeyEventArgs(key)})
    End Sub

    ''' <summary>Types a line in a chat box and presses Enter (the flood window is reset first, as the timer does).</summary>
    Private Shared Sub Say(txt As TextBox, strText As String)
        ' All three steps run in one UI call, so the text and the Enter press cannot be split by
        ' other UI work.
        Ui.Run(Sub()
                   ' The flood counter is set to zero before each line. Without this, tests that
                   ' send more than the flood limit in quick succession would have lines refused.
                   ' TypedLinesFollowTheInputRules avoids Say where it wants the limit to apply.
                   general_2.intFloodCountsSoFar = 0
                   txt.Text = strText
                   ' Return is handled by the box's KeyDown, which sends the text and clears or
                   ' keeps the box according to the program's rules.
                   PressKey(txt, Keys.Return)
               End Sub)
    End Sub

    ''' <summary>The lines a chat area shows: "&lt;nick&gt; text" for chat, the text for the other kinds.</summary>
    Private Shared Function Lines(pnlChat As Panel) As List(Of String)
        ' Each direct child Panel of the chat area is one shown line. Its labels are found by name
        ' prefix, since every line is built from named template controls.
        Return Ui.Run(Function()
                          Dim lst As New List(Of String)
                          For Each pnl As Panel In pnlChat.Controls.OfType(Of Panel)()
                              ' A line with no nickname label, such as a join, mode or notice
                              ' line, gives Nothing here, and only its text is used.
                              Dim strNick = pnl.Controls.OfType(Of LinkLabel).Where(Function(l) l.Name.StartsWith("TemplateLinklblNickname")).Select(Function(l) l.Text).FirstOrDefault()
                              Dim strText = pnl.Controls.OfType(Of LinkLabel).Where(Function(l) l.Name.StartsWith("TemplateLinkLabelChat")).Select(Function(l) l.Text).FirstOrDefault()
                              ' With neither label present the entry is Nothing. AssertShows
                              ' therefore skips null entries.
                              lst.Add(If(strNick Is Nothing, strText, "<" & strNick & "> " & strText))
                          Next
                          Return lst
                      End Function)
    End Function

    ''' <summary>Waits until the chat area shows a line holding the text; fails with the lines it shows.</summary>
    Private Shared Sub AssertShows(pnlChat As Panel, strText As String)
        ' The lines are polled for up to 10 seconds. A substring match is used, so callers may
        ' pass only part of a line.
        If Ui.WaitFor(Function() Lines(pnlChat).Any(Function(l) l IsNot Nothing AndAlso l.Contains(strText)), 10) Then Return
        ' On timeout the message lists every shown line, separated by " | ", to make the failure
        ' readable.
        Assert.Fail("'" & strText & "' not in: " & String.Join(" | ", Lines(pnlChat)))
    End Sub

    ''' <summary>Waits for a line the peer receives; fails with the lines it has.</summary>
    Private Shared Function Received(peer As IrcPeer, strContains As String) As String
        ' Waits up to 10 seconds for a received line containing the text, and returns Nothing if
        ' none comes.
        Dim strLine = peer.WaitLine(strContains, 10)
        If strLine Is Nothing Then
            ' The peer's line list is joined under a lock on that list, so it is not read while
            ' being added to.
            SyncLock peer.Lines
                Assert.Fail("'" & strContains & "' not received; got: " & String.Join(" | ", peer.Lines))
            End SyncLock
        End If
        ' The returned line is the one that matched, for callers that want to inspect it. Most
        ' callers use the wait only.
        Return strLine
    End Function

    ''' <summary>
    ''' Nick list texts, including their @ or + prefix, sorted so that comparisons do not depend on
    ''' the order the list view keeps.
    ''' </summary>
    Private Shared Function NickList(w As chatfrm) As List(Of String)
        Return Ui.Run(Function() w.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(s) s).ToList())
    End Function

    ''' <summary>Runs an action on the UI thread without waiting for it (for handlers that open a modal input box).</summary>
    Private Shared Sub Later(a As Action)
        ' Waits for the previous Later action first, so at most one posted action is pending and
        ' arLater always refers to the newest.
        Settle()
        ' BeginInvoke on any open form posts the action to the UI message loop and returns at
        ' once. The test thread is therefore not blocked when the action opens a modal input box.
        ' It assumes at least one form is open, normally the console.
        arLater = Ui.Run(Function() Application.OpenForms(0).BeginInvoke(a))
    End Sub

    ''' <summary>
    ''' The result of the last posted Later action. Settle and Answer use it to tell when that
    ''' action has returned.
    ''' </summary>
    Private Shared arLater As IAsyncResult

    ''' <summary>Waits until the action started last with Later has returned (its dialogs answered).</summary>
    Private Shared Sub Settle()
        ' Before the first Later call this is Nothing and there is nothing to wait for.
        If arLater IsNot Nothing Then Assert.True(Ui.WaitFor(Function() arLater.IsCompleted), "the last action has finished")
    End Sub

    ''' <summary>Answers the program's input box (InputBox2) when it comes up (Nothing presses Cancel); returns its message.</summary>
    Private Shared Function Answer(strText As String) As String
        ' These two locals are filled by the wait condition below when it finds a visible input
        ' box.
        Dim strMessage As String = Nothing
        Dim frmAnswered As inputboxfrm = Nothing
        Assert.True(Ui.WaitFor(Function()
                                   Dim frm = Application.OpenForms.OfType(Of inputboxfrm)().FirstOrDefault()
                                   ' A hidden box is skipped, because a box that is closing may
                                   ' still be listed among the open forms.
                                   If frm Is Nothing OrElse Not frm.Visible Then Return False
                                   strMessage = frm.lblMessage.Text
                                   ' Nothing means Cancel. Any other string, including an empty
                                   ' one, is typed and confirmed with OK.
                                   If strText Is Nothing Then
                                       frm.btnCancel.PerformClick()
                                   Else
                                       frm.txtInput.Text = strText
                                       frm.btnOK.PerformClick()
                                   End If
                                   ' This box is remembered so that the next wait does not mistake
                                   ' it for a following prompt.
                                   frmAnswered = frm
                                   Return True
                               End Function), "input box for " & strText)
        ' Done when the action has returned or has put up its next input box.
        Assert.True(Ui.WaitFor(Function() arLater.IsCompleted OrElse Application.OpenForms.OfType(Of inputboxfrm)().Any(Function(f) f IsNot frmAnswered AndAlso f.Visible)))
        ' The returned prompt text lets each test check which question was asked.
        Return strMessage
    End Function

    ''' <summary>Selects one nick in the channel window's list, as a click does.</summary>
    Private Shared Sub SelectNick(w As chatfrm, strNick As String)
        ' Clearing the selection first leaves exactly one nick selected, which the nick menu
        ' actions act on.
        Ui.Run(Sub()
                   w.ListView1.SelectedItems.Clear()
                   ' The list items are keyed by the lowercased nick, and the key carries no @ or
                   ' + prefix.
                   w.ListView1.Items(strNick.ToLower).Selected = True
               End Sub)
    End Sub

    ''' <summary>
    ''' Signs in as the network admin the way its owner does: holding Ctrl while clicking Sign in, so the
    ''' program asks for the special login password and sends OPER once connected.
    ''' </summary>
    Private Shared Sub SignInAdmin()
        ' An existing admin session is reused, since signing in again takes long and changes
        ' nothing for the tests.
        If Ui.Run(Function() HikariClient.HikariConnected AndAlso general_2.UserIsNetworkAdmin) Then Return
        Session.SignOut()
        Ui.Run(Sub()
                   consoleForm.txtNickName.Text = "NetAdmin"
                   consoleForm.txtPassword.Text = "adminpass"
               End Sub)
        ' Ctrl is pressed at system level through xdotool, because Control.ModifierKeys reads the
        ' real keyboard state rather than a raised event.
        Diagnostics.Process.Start("xdotool", "keydown ctrl").WaitForExit()
        ' The Finally block below always releases Ctrl, even if an assert fails. Otherwise the key
        ' would stay down for every later test.
        Try
            Assert.True(Ui.WaitFor(Function() Control.ModifierKeys = Keys.Control, 5), "Ctrl held")
            ' The click goes through Later because the handler opens a modal input box for the
            ' special password.
            Later(Sub() consoleForm.btnConnect.PerformClick())
            Assert.Equal("Special login process password:", Answer("operpass"))
        Finally
            Diagnostics.Process.Start("xdotool", "keyup ctrl").WaitForExit()
        End Try
        ' Waiting for the release to be seen keeps a still-held Ctrl from changing the behaviour
        ' of the next click in another test.
        Assert.True(Ui.WaitFor(Function() Control.ModifierKeys = Keys.None, 5), "Ctrl released")
        ' Up to 40 seconds are allowed here, because connecting and the OPER step both have to
        ' finish.
        Assert.True(Ui.WaitFor(Function() HikariClient.HikariConnected AndAlso general_2.UserIsNetworkAdmin, 40), "signed in as network admin")
    End Sub

    ''' <summary>Clicks a link label's link, as the mouse does.</summary>
    Private Shared Sub ClickLink(lnk As LinkLabel)
        ' A LinkLabel with no links gets a new, empty Link, so the event arguments are never built
        ' from Nothing.
        Dim lnkTarget As LinkLabel.Link = If(lnk.Links.Count > 0, lnk.Links(0), New LinkLabel.Link())
        ' OnLinkClicked is protected, so it is reached through reflection. This runs the label's
        ' LinkClicked handlers as a mouse click would.
        GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lnk, {New LinkLabelLinkClickedEventArgs(lnkTarget)})
    End Sub

    ''' <summary>Opens Options from the console's link and returns the window.</summary>
    Private Shared Function OpenOptions() As optionsfrm
        ' The Options window is opened from the console's own link, so it goes through the same
        ' code as for a user.
        Ui.Run(Sub() ClickLink(consoleForm.lblOptions))
        Assert.True(Ui.WaitFor(Function() Application.OpenForms.OfType(Of optionsfrm).Any()), "Options window")
        ' Returns the first Options window found. The tests keep only one open at a time.
        Return Ui.Run(Function() Application.OpenForms.OfType(Of optionsfrm).First())
    End Function

    Private Shared Function PrivateWindow(strNick As String) As privatechatfrm
        ' The program keys private sessions in a way the tests address with lowercase nicks.
        ' Callers pass those, such as "chatpal" for Chatpal.
        Assert.True(Ui.WaitFor(Function() HikariClient.GetPrivateChatSession(strNick) IsNot Nothing), "private window of " & strNick)
        Return Ui.Run(Function() HikariClient.GetPrivateChatSession(strNick))
    End Function

    ''' <summary>
    ''' Answers the file dialog that comes up (Mono's own dialog form): types the full path in its file name
    ''' box and presses its Save/Open button.
    ''' </summary>
    Private Shared Sub ChooseFile(strPath As String)
        ' The open forms are scanned on each poll for a visible one whose private "owner" field
        ' holds a FileDialog. That form is the dialog's own window.
        Assert.True(Ui.WaitFor(Function()
                                   For Each f As Form In Application.OpenForms
                                       Dim fldOwner = f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance)
                                       ' Forms without an "owner" field, or not yet visible, give
                                       ' Nothing and are passed over.
                                       Dim dlg = If(fldOwner Is Nothing OrElse Not f.Visible, Nothing, TryCast(fldOwner.GetValue(f), FileDialog))
                                       If dlg Is Nothing Then Continue For
                                       ' The full path is set in the dialog's private file name
                                       ' box, so no folder navigation is needed.
                                       DirectCast(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dlg), ComboBox).Text = strPath
                                       ' Pressing the Save/Open button closes the dialog with that
                                       ' path as its result.
                                       DirectCast(GetType(FileDialog).GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dlg), Button).PerformClick()
                                       Return True
                                   Next
                                   Return False
                               End Function), "file dialog for " & strPath)
        ' The dialog was opened by a Later action. Settle waits until that action has used the
        ' chosen file and returned.
        Settle()
    End Sub

    ''' <summary>
    ''' Set once Chatpal's icon is known to be accepted. It is a shared field, so the upload happens
    ''' at most once per test run.
    ''' </summary>
    Private Shared bolPalIcon As Boolean

    ''' <summary>
    ''' Gives the Chatpal account an approved icon, once per run: uploaded as Chatpal through the program's
    ''' web client (as the profile manager does), then accepted by the stand-in's review a few seconds later.
    ''' </summary>
    Private Shared Sub EnsurePalIcon()
        ' A later call returns at once, so tests may call this freely before they need the icon.
        If bolPalIcon Then Return
        Session.SignIn("Chatpal", "chatpal123")
        ' A 48 by 48 image: a solid red square from pixel 9 to 39 on each axis, in a border of
        ' random colours. The fixed seed of 7 gives the same image each run.
        Dim bmpIcon As New Drawing.Bitmap(48, 48)
        Dim rnd As New Random(7)
        For x As Integer = 0 To 47
            For y As Integer = 0 To 47
                bmpIcon.SetPixel(x, y, If(x > 8 AndAlso x < 40 AndAlso y > 8 AndAlso y < 40, Drawing.Color.FromArgb(200, 30, 60), Drawing.Color.FromArgb(rnd.Next(256), rnd.Next(256), rnd.Next(256))))
            Next
        Next
        ' The image is written as PNG into memory and sent as the form part "ProfileImage" with
        ' file name "File".
        Dim msIcon As New IO.MemoryStream
        bmpIcon.Save(msIcon, Drawing.Imaging.ImageFormat.Png)
        Dim content As New Net.Http.MultipartFormDataContent()
        content.Add(New Net.Http.ByteArrayContent(msIcon.ToArray()), "ProfileImage", "File")
        ' The program's own web client is used, so the upload carries Chatpal's signed-in session.
        Dim client = Ui.Run(Function() general.ASPClient)
        Dim reply = client.PostAsync("https://chat.example/app4/user.ashx?action=icon-submit", content).Result
        ' Success is read from the UploadReply header, which must start with "ok".
        Assert.StartsWith("ok", reply.Headers.GetValues("UploadReply").First())
        ' Polls up to 60 times at 500 ms, about 30 seconds, until the icons-get reply for Chatpal
        ' no longer starts with the shown prefix. The code treats that change as the icon being
        ' accepted.
        For i As Integer = 1 To 60
            Dim req As New Net.Http.HttpRequestMessage(Net.Http.HttpMethod.Get, "https://chat.example/app4/user.ashx?action=icons-get")
            req.Headers.Add("RequestedNicks", "Chatpal")
            bolPalIcon = Not Text.Encoding.ASCII.GetString(client.SendAsync(req).Result.Content.ReadAsByteArrayAsync().Result).StartsWith("ok-multi-1-Chatpal:v:0;")
            If bolPalIcon Then Exit For
            Threading.Thread.Sleep(500)
        Next
        ' If the reply never changed in time, the test fails here rather than later on a missing
        ' icon.
        Assert.True(bolPalIcon, "Chatpal's icon accepted")
    End Sub

    ''' <summary>True when the last chat line shows the icon uploaded for Chatpal (red in the middle; the image list keeps 8-bit colour).</summary>
    Private Shared Function LastLineHasPalIcon(pnlChat As Panel) As Boolean
        Return Ui.Run(Function()
                          ' Only the newest line, the last child panel, is checked. Single()
                          ' asserts that the line has exactly one picture box.
                          Dim pnl = pnlChat.Controls.OfType(Of Panel).Last()
                          ' A line without a bitmap image gives False rather than an exception.
                          Dim bmp = TryCast(pnl.Controls.OfType(Of PictureBox).Single().Image, Drawing.Bitmap)
                          If bmp Is Nothing Then Return False
                          ' The centre pixel falls inside the red square at any scale. With 48
                          ' pixels it is pixel 24, between 9 and 39.
                          Dim clr = bmp.GetPixel(bmp.Width \ 2, bmp.Height \ 2)
                          ' Loose bounds are used instead of the exact 200, 30, 60, because the
                          ' stored image loses colour depth.
                          Return clr.R > 150 AndAlso clr.G < 80 AndAlso clr.B < 110
                      End Function)
    End Function

    ''' <summary>Raises a control's DoubleClick, as a double click does.</summary>
    Private Shared Sub ClickDouble(ctl As Control)
        ' OnDoubleClick is protected, so reflection raises the DoubleClick handlers as a real
        ' double click would.
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {EventArgs.Empty})
    End Sub

    ' ---- channel window ------------------------------------------------------------------------

    <Fact>
    Public Sub ChannelWindowSendsReceivesAndListsNicks()
        ' The icon must be accepted before Chatpal's lines are checked for it further down.
        EnsurePalIcon()
        Session.SignIn("Sakura", "sakura123")
        Using peer As New IrcPeer("Chatpal")
            ' Chatpal joins the fresh channel first and so is listed as its operator. It sets the
            ' topic before Sakura joins.
            peer.Send("JOIN " & Chan)
            peer.Send("TOPIC " & Chan & " :Welcome to the tests")
            ' Waiting for the TOPIC echo makes sure the topic exists before the join, so the join
            ' reply carries it.
            Received(peer, " TOPIC ")
            Dim w = JoinChannel(Chan)
            Assert.Equal({"@Chatpal", "Sakura"}, NickList(w))
            ' The count label counts every nick, Sakura included.
            Assert.Equal("2 Chatters", Ui.Run(Function() w.lblNicknameCount.Text))
            Assert.Equal("Chat Topic: Welcome to the tests", Ui.Run(Function() w.lblTopic.Text))

            Say(w.txtChat, "hello peer")
            Received(peer, "PRIVMSG " & Chan & " :hello peer")
            Say(w.txtChat, "/me waves")
            ' /me is sent as a CTCP ACTION: the text wrapped in Chr(1) and prefixed with ACTION.
            Received(peer, "PRIVMSG " & Chan & " :" & Chr(1) & "ACTION waves" & Chr(1))
            AssertShows(w.MainFlowLayoutPanel, "<Sakura> hello peer")
            AssertShows(w.MainFlowLayoutPanel, "* Sakura waves")

            peer.Send("PRIVMSG " & Chan & " :hi Sakura")
            AssertShows(w.MainFlowLayoutPanel, "<Chatpal> hi Sakura")
            peer.Send("MODE " & Chan & " +v Sakura")
            ' The nick list is rebuilt from the mode change, so Sakura gains the + prefix.
            Assert.True(Ui.WaitFor(Function() NickList(w).Contains("+Sakura")))
            AssertShows(w.MainFlowLayoutPanel, "Chatpal sets mode: +v Sakura")

            Using peer2 As New IrcPeer("Chatpeer2")
                peer2.Send("JOIN " & Chan)
                AssertShows(w.MainFlowLayoutPanel, "Chatpeer2 has joined " & Chan)
                ' The count includes the newcomer, so it rises to 3.
                Assert.True(Ui.WaitFor(Function() w.lblNicknameCount.Text = "3 Chatters"))
                peer.Send("KICK " & Chan & " Chatpeer2 :out")
                AssertShows(w.MainFlowLayoutPanel, "Chatpeer2 has been kicked by Chatpal (out)")
                peer2.Send("JOIN " & Chan)
                ' After the kick, Chatpeer2 rejoins and each count is awaited. This makes the
                ' kick, part and rejoin each show before the next step.
                Assert.True(Ui.WaitFor(Function() w.lblNicknameCount.Text = "3 Chatters"))
                peer2.Send("PART " & Chan & " :later")
                AssertShows(w.MainFlowLayoutPanel, "Chatpeer2 has left " & Chan & " (later)")
                peer2.Send("JOIN " & Chan)
                Assert.True(Ui.WaitFor(Function() w.lblNicknameCount.Text = "3 Chatters"))
            End Using
            ' Leaving the Using block disconnects peer2. The program shows that as a quit and the
            ' count drops back to 2.
            AssertShows(w.MainFlowLayoutPanel, "Chatpeer2 has quit")
            Assert.Equal("2 Chatters", Ui.Run(Function() w.lblNicknameCount.Text))

            ' Input history: Up goes back through the sent lines, Down forward to the draft.
            Ui.Run(Sub()
                       w.txtChat.Text = "draft"
                       ' The draft is kept when history is entered. The first Up shows the newest
                       ' sent line.
                       PressKey(w.txtChat, Keys.Up)
                   End Sub)
            Assert.Equal("/me waves", Ui.Run(Function() w.txtChat.Text))
            Ui.Run(Sub() PressKey(w.txtChat, Keys.Up))
            Assert.Equal("hello peer", Ui.Run(Function() w.txtChat.Text))
            Ui.Run(Sub() PressKey(w.txtChat, Keys.Down))
            ' Two Down presses step past "hello peer" to "/me waves" and then back to the draft
            ' typed before.
            Ui.Run(Sub() PressKey(w.txtChat, Keys.Down))
            Assert.Equal("draft", Ui.Run(Function() w.txtChat.Text))

            ' /points needs the points to be downloaded, or the reply line would not be built.
            Assert.True(Ui.WaitFor(Function() general_2.Points.DownloadedAlready))
            Say(w.txtChat, "/points")
            ' The program sends the user's point totals as a normal channel line, and the peer
            ' receives it as one.
            Received(peer, "PRIVMSG " & Chan & " :My points are: Red 12, Green 6, Blue 4, Purple 2, Yellow 1")
            Say(w.txtChat, "/clear")
            ' /clear removes every line panel from the chat area.
            Assert.Empty(Lines(w.MainFlowLayoutPanel))

            ' The user's icon beside the line.
            peer.Send("PRIVMSG " & Chan & " :again")
            AssertShows(w.MainFlowLayoutPanel, "<Chatpal> again")
            ' This line is the newest, so LastLineHasPalIcon checks it. Its picture shows the icon
            ' uploaded by EnsurePalIcon.
            Assert.True(LastLineHasPalIcon(w.MainFlowLayoutPanel))

            ' Nick menu: the op items only for operators.
            Assert.False(Ui.Run(Function() w.KickToolStripMenuItem.Available))
            peer.Send("MODE " & Chan & " +o Sakura")
            Assert.True(Ui.WaitFor(Function() NickList(w).Contains("@Sakura")))
            Assert.True(Ui.Run(Function() w.KickToolStripMenuItem.Available))

            ' Closing the window parts the channel.
            Ui.Run(Sub() w.Close())
            ' The peer sees the PART with Sakura's full prefix, which shows the host form the
            ' server gives users.
            Received(peer, "Sakura!Sakura@Sakura.users.hikari PART " & Chan)
            ' Closing the window also removes it from general.lstChatfrms. Chan is already
            ' lowercase, so it matches the key.
            Assert.False(Ui.Run(Function() general.lstChatfrms.ContainsKey(Chan)))
        End Using
        ' Also closes any dialog a failed step left open.
        CloseWindows()
    End Sub

    ' ---- operator actions ----------------------------------------------------------------------

    <Fact>
    Public Sub OperatorActionsAndChannelSettings()
        Const OpChan As String = "#chatops"
        Session.SignIn("Sakura", "sakura123")
        ' Sakura joins #chatops first and so becomes its operator. The menu actions below need
        ' that.
        Dim w = JoinChannel(OpChan)
        ' Opswatch only watches. It stays in the channel and receives each MODE and KICK that
        ' Sakura sends.
        Using watch As New IrcPeer("Opswatch"), peer As New IrcPeer("Opspeer"), peer2 As New IrcPeer("Opspeer2")
            For Each p In {watch, peer, peer2}
                p.Send("JOIN " & OpChan)
            Next
            Assert.True(Ui.WaitFor(Function() w.lblNicknameCount.Text = "4 Chatters"))
            Assert.Contains("@Sakura", NickList(w))

            SelectNick(w, "Opspeer")
            ' Each menu item acts on the nick chosen by SelectNick, which stays selected for the
            ' following items.
            Ui.Run(Sub() w.OpToolStripMenuItem.PerformClick())
            Received(watch, "MODE " & OpChan & " +o Opspeer")
            Assert.True(Ui.WaitFor(Function() NickList(w).Contains("@Opspeer")))
            Ui.Run(Sub() w.DeopToolStripMenuItem.PerformClick())
            Received(watch, "MODE " & OpChan & " -o Opspeer")
            Ui.Run(Sub() w.VoiceToolStripMenuItem.PerformClick())
            Received(watch, "MODE " & OpChan & " +v Opspeer")
            Assert.True(Ui.WaitFor(Function() NickList(w).Contains("+Opspeer")))
            Ui.Run(Sub() w.DevoiceToolStripMenuItem.PerformClick())
            Received(watch, "MODE " & OpChan & " -v Opspeer")
            ' After the devoice the nick shows with no prefix at all.
            Assert.True(Ui.WaitFor(Function() NickList(w).Contains("Opspeer")))

            Ui.Run(Sub() w.BanToolStripMenuItem.PerformClick())
            ' The nick ban uses the lowercased nick, for example opspeer!*@*. The host ban below
            ' uses the user's host.
            Received(watch, "MODE " & OpChan & " +b opspeer!*@*")
            Ui.Run(Sub() w.BanHostToolStripMenuItem.PerformClick())
            Received(watch, "MODE " & OpChan & " +b *!*@Opspeer.users.hikari")
            ' Cancelling the reason kicks no one.
            Later(Sub() w.KickToolStripMenuItem.PerformClick())
            Assert.Equal("Reason for kick:", Answer(Nothing))
            Later(Sub() w.KickToolStripMenuItem.PerformClick())
            Assert.Equal("Reason for kick:", Answer("too loud"))
            Received(watch, "KICK " & OpChan & " Opspeer :too loud")
            AssertShows(w.MainFlowLayoutPanel, "Opspeer has been kicked by Sakura (too loud)")

            Say(w.txtChat, "/ban Nobody")
            ' A typed /ban keeps the nick's case as typed, unlike the menu's lowercased form.
            Received(watch, "MODE " & OpChan & " +b Nobody!*@*")
            Say(w.txtChat, "/banhost Opspeer2")
            ' /banhost looks up Opspeer2's host, giving a *!*@host mask.
            Received(watch, "MODE " & OpChan & " +b *!*@Opspeer2.users.hikari")
            SelectNick(w, "Opspeer2")
            ' Kick and ban first sets the nick ban and then kicks with the given reason, in that
            ' order.
            Later(Sub() w.KickBanToolStripMenuItem.PerformClick())
            Answer("bye")
            Received(watch, "MODE " & OpChan & " +b opspeer2!*@*")
            Received(watch, "KICK " & OpChan & " Opspeer2 :bye")
            ' After both kicks, only Sakura and the watcher remain in the list.
            Assert.Equal({"@Sakura", "Opswatch"}, NickList(w))

            ' Ban list: the Channel Settings dialog lists the bans; one is removed, modes and topic changed.
            Ui.Run(Sub() w.btnBanList.PerformClick())
            Assert.True(Ui.WaitFor(Function() Application.OpenForms.OfType(Of channeldialogfrm).Any()), "channel dialog")
            Dim dlg = Ui.Run(Function() Application.OpenForms.OfType(Of channeldialogfrm).First())
            Dim lstBans = Ui.Run(Function() dlg.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text).ToList())
            ' Both sides are sorted, because the dialog's row order is not the order the bans were
            ' set. Each row is "mask setter".
            Assert.Equal({"opspeer!*@* Sakura", "*!*@Opspeer.users.hikari Sakura", "Nobody!*@* Sakura", "*!*@Opspeer2.users.hikari Sakura", "opspeer2!*@* Sakura"}.OrderBy(Function(x) x), lstBans.OrderBy(Function(x) x))
            Assert.Equal(CheckState.Checked, Ui.Run(Function() dlg.chkOpsChangeTopic.CheckState))
            Ui.Run(Sub()
                       ' The first row's mask is removed. The expected -b therefore uses
                       ' lstBans(0), read in the dialog's own order.
                       dlg.ListView1.Items(0).Selected = True
                       dlg.btnRemoveBan.PerformClick()
                   End Sub)
            Received(watch, "MODE " & OpChan & " -b " & lstBans(0).Split(" "c)(0))
            ' Five bans less the removed one leaves four rows.
            Assert.Equal(4, Ui.Run(Function() dlg.ListView1.Items.Count))
            Ui.Run(Sub()
                       dlg.chkModerated.Checked = True
                       dlg.chkOpsChangeTopic.Checked = False
                       dlg.chkLimitUsers.Checked = True
                       dlg.NumericUpDown1.Value = 25
                       dlg.txtTopic.Text = "Settings changed"
                       ' OK sends the limit as its own MODE line, then the moderated and topic
                       ' flags together, then the topic. The three Received calls follow that
                       ' order.
                       dlg.btnOK.PerformClick()
                   End Sub)
            Received(watch, "MODE " & OpChan & " +l 25")
            Received(watch, "MODE " & OpChan & " +m-t")
            Received(watch, "TOPIC " & OpChan & " :Settings changed")
            Assert.True(Ui.WaitFor(Function() w.lblTopic.Text = "Chat Topic: Settings changed"))
            Dim modes = Ui.Run(Function() HikariClient.GetIRCChannel(OpChan).ChanModes)
            ' The channel's stored modes are read back, so the program has applied its own changes
            ' from the server's echo.
            Assert.True(modes.bolModerated AndAlso Not modes.bolTopicLock AndAlso modes.bolLimit AndAlso modes.intLimit = 25)
        End Using
        CloseWindows()
    End Sub

    ' ---- network admin --------------------------------------------------------------------------

    <Fact>
    Public Sub NetworkAdminGlinesShunsAndFindsUsers()
        Const AdminChan As String = "#chatadmin"
        ' The G-line, shun and where-is controls are shown only to a network admin.
        SignInAdmin()
        Dim w = JoinChannel(AdminChan)
        Assert.True(Ui.Run(Function() w.btnGLine.Visible AndAlso w.btnShun.Visible AndAlso w.WhereIsToolStripMenuItem.Available))
        Using watch As New IrcPeer("Adminwatch"), victim As New IrcPeer("Glinepeer"), shunned As New IrcPeer("Shunpeer")
            ' The watcher is also in a second channel, so the where-is answer lists more than one
            ' channel.
            watch.Send("JOIN #chatelse")
            For Each p In {watch, victim, shunned}
                p.Send("JOIN " & AdminChan)
            Next
            Assert.True(Ui.WaitFor(Function() w.lblNicknameCount.Text = "4 Chatters"))

            Later(Sub() w.WhereIsToolStripMenuItem.PerformClick())
            Assert.Equal("Which nickname are you looking for?", Answer("Adminwatch"))
            AssertShows(w.MainFlowLayoutPanel, "Adminwatch is chatting in: ")
            ' The answer line lists every channel the nick is in, here both #chatelse and the
            ' admin channel.
            Assert.Contains("#chatelse", Lines(w.MainFlowLayoutPanel).Last())
            Assert.Contains(AdminChan, Lines(w.MainFlowLayoutPanel).Last())
            ' This second request comes too soon. It is run directly, not through Later, because
            ' it shows a wait line instead of an input box.
            Ui.Run(Sub() w.WhereIsToolStripMenuItem.PerformClick())
            AssertShows(w.MainFlowLayoutPanel, "Please wait a little before the next search request")

            SelectNick(w, "Glinepeer")
            Later(Sub() w.btnGLine.PerformClick())
            Assert.Equal("Reason for G-line", Answer("spamming"))
            ' A G-line disconnects the user. The victim's connection receives the server's closing
            ' ERROR.
            Received(victim, "ERROR :Closing Link")
            AssertShows(w.MainFlowLayoutPanel, "G-Line added for *@Glinepeer.users.hikari")
            AssertShows(w.MainFlowLayoutPanel, "Glinepeer has quit")

            SelectNick(w, "Shunpeer")
            Later(Sub() w.btnShun.PerformClick())
            Assert.Equal("Reason for Shun", Answer("flooding"))
            ' The shun asks a second question. Answer's final wait returns as soon as this second
            ' box is up.
            Assert.Equal("Shun for how long?", Answer("10m"))
            AssertShows(w.MainFlowLayoutPanel, "Shun added for *@Shunpeer.users.hikari")
            shunned.Send("PRIVMSG " & AdminChan & " :can anyone hear me")
            ' The watcher's line is sent after the shunned one. Once it shows, the shunned line
            ' would have shown too if it had been let through.
            watch.Send("PRIVMSG " & AdminChan & " :after the shun")
            AssertShows(w.MainFlowLayoutPanel, "<Adminwatch> after the shun")
            Assert.DoesNotContain(Lines(w.MainFlowLayoutPanel), Function(l) l.Contains("can anyone hear me"))
        End Using
        CloseWindows()
    End Sub

    ' ---- private chat ---------------------------------------------------------------------------

    <Fact>
    Public Sub PrivateChatOpensTalksAndObeysOptions()
        Session.SignIn("Sakura", "sakura123")
        Using pal As New IrcPeer("Chatpal"), other As New IrcPeer("Pmpeer")
            ' The first private message from a nick opens a private window by itself.
            pal.Send("PRIVMSG Sakura :hello there")
            Dim pw = PrivateWindow("chatpal")
            AssertShows(pw.MainFlowLayoutPanel, "<Chatpal> hello there")
            Assert.Equal("Chatpal", Ui.Run(Function() pw.lblRemoteNickname.Text))
            Say(pw.txtChat, "hi back")
            Received(pal, "PRIVMSG Chatpal :hi back")
            Say(pw.txtChat, "/me smiles")
            Received(pal, "PRIVMSG Chatpal :" & Chr(1) & "ACTION smiles" & Chr(1))
            pal.Send("PRIVMSG Sakura :" & Chr(1) & "ACTION bows" & Chr(1))
            AssertShows(pw.MainFlowLayoutPanel, "* Chatpal bows")

            ' The window's links: view profile, harmonize, block.
            Ui.Run(Sub() ClickLink(pw.LinkLabel1))
            ' The profile viewer is matched by its description text, so this assumes Chatpal's
            ' profile carries exactly that text.
            Assert.True(Ui.WaitFor(Function() Application.OpenForms.OfType(Of profileviewerfrm).Any(Function(f) f.txtProfileDescription.Text = "Chat tests: the private-chat partner.")), "profile of Chatpal")
            Ui.Run(Sub()
                       ' Harmonize is refused while its wait timer runs. Setting the timer to -1
                       ' lets this request go out.
                       timervariables.HarmonizeAgain_timer = -1 'an earlier test's harmonize may still be in its wait
                       ' The window is activated first, so the harmonize response lines show in
                       ' this private window.
                       pw.Activate()
                       ClickLink(pw.LinkLabel2)
                   End Sub)
            ' The request is sent as a CTCP, wrapped in Chr(1).
            Received(pal, "PRIVMSG Chatpal :" & Chr(1) & "harmonizeme" & Chr(1))
            AssertShows(pw.MainFlowLayoutPanel, "Harmonize request sent to Chatpal...")
            Ui.Run(Sub() ClickLink(pw.lblLinkLabelBlock))
            Assert.True(Ui.WaitFor(Function() Application.OpenForms.OfType(Of ignorefrm).Any(Function(f) f.lblIgnoreNickname.Text = "Chatpal")), "block dialog")
            ' The block dialog is cancelled, so no block is made here. BlocksAreObeyedAndSaved
            ' tests blocking.
            Ui.Run(Sub() Application.OpenForms.OfType(Of ignorefrm).First().btnCancel.PerformClick())

            ' From the nick menu of a channel.
            other.Send("JOIN " & Chan)
            Dim w = JoinChannel(Chan)
            SelectNick(w, "Pmpeer")
            ' Opening a private chat from the nick menu creates the session without any message
            ' from the peer.
            Ui.Run(Sub() w.PrivateChatToolStripMenuItem.PerformClick())
            Dim pw2 = PrivateWindow("pmpeer")
            Say(pw2.txtChat, "psst")
            Received(other, "PRIVMSG Pmpeer :psst")
            Ui.Run(Sub() pw2.Close())

            ' Options: private messages disabled (with notice), then only from VIP friends.
            Dim opt = OpenOptions()
            Ui.Run(Sub()
                       opt.chkDisablePrivateMessages.Checked = True
                       opt.chkNotifyDisablePM.Checked = True
                       opt.btnOK.PerformClick()
                   End Sub)
            ' The channel window is made active, because the notice about a refused message shows
            ' in the active window.
            Ui.Run(Sub() w.Activate())
            other.Send("PRIVMSG Sakura :are you there")
            AssertShows(w.MainFlowLayoutPanel, "Pmpeer tried to send you a private message, but private messages are disabled (Options).")
            opt = OpenOptions()
            Ui.Run(Sub()
                       opt.chkDisablePrivateMessages.Checked = False
                       opt.chkNotifyDisablePM.Checked = False
                       opt.chkPrivateFromFriendsOnly.Checked = True
                       ' The VIP tab is selected so its add button is usable. The add goes through
                       ' Later because it asks for a nick.
                       opt.TabControl1.SelectedTab = opt.tabVIPFriends
                   End Sub)
            Later(Sub() opt.btnAddVIP.PerformClick())
            Answer("Chatpal")
            Ui.Run(Sub() opt.btnOK.PerformClick())
            ' The VIP list stores nicks lowercased, so "Chatpal" becomes "chatpal".
            Assert.Equal({"chatpal"}, Ui.Run(Function() general_2.lstVIPFriends.ToArray()))
            ' With friends-only on, Pmpeer's message opens no window. The friend's line is awaited
            ' first, then Pmpeer's missing session is checked.
            other.Send("PRIVMSG Sakura :only friends?")
            pal.Send("PRIVMSG Sakura :friend here")
            AssertShows(pw.MainFlowLayoutPanel, "<Chatpal> friend here")
            Assert.Null(Ui.Run(Function() HikariClient.GetPrivateChatSession("pmpeer")))

            opt = OpenOptions()
            Ui.Run(Sub()
                       opt.chkPrivateFromFriendsOnly.Checked = False
                       opt.TabControl1.SelectedTab = opt.tabVIPFriends
                       opt.VIPListBox.SelectedIndex = 0
                   End Sub)
            Later(Sub() opt.btnRemoveSelection.PerformClick())
            ' The remove button asks for confirmation. Ui.TakeMessage answers Yes and returns the
            ' message text.
            Assert.Equal("Do you wish to remove 'chatpal' from your VIP list?", Ui.TakeMessage(DialogResult.Yes))
            ' Waits until the remove handler has returned, before OK reads the list.
            Settle()
            Ui.Run(Sub() opt.btnOK.PerformClick())
            Assert.Empty(Ui.Run(Function() general_2.lstVIPFriends.ToArray()))
        End Using
        ' Reset again so that a harmonize wait started here cannot block a later test.
        Ui.Run(Sub() timervariables.HarmonizeAgain_timer = -1)
        CloseWindows()
    End Sub

    ' ---- save a chat ----------------------------------------------------------------------------

    <Fact>
    Public Sub SavesAChatToATextFile()
        Session.SignIn("Sakura", "sakura123")
        ' A unique temporary file name, so runs never clash. The file is deleted after reading.
        Dim strFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "chattests-" & Guid.NewGuid().ToString("N") & ".txt")
        Using pal As New IrcPeer("Chatpal")
            pal.Send("PRIVMSG Sakura :a line to keep")
            Dim pw = PrivateWindow("chatpal")
            AssertShows(pw.MainFlowLayoutPanel, "<Chatpal> a line to keep")
            Say(pw.txtChat, "kept too")
            ' Saving is started through Later because it opens a modal save dialog. ChooseFile
            ' answers it.
            Later(Sub() ClickLink(pw.LinkLabel3))
            ChooseFile(strFile)
            AssertShows(pw.MainFlowLayoutPanel, "Chat session saved to: " & strFile)
        End Using
        ' Read only after the Using block, once the program has confirmed the save in the chat.
        Dim strSaved As String = IO.File.ReadAllText(strFile)
        IO.File.Delete(strFile)
        Assert.StartsWith("Date saved to file: ", strSaved)
        ' Each saved line is a time stamp with no spaces, optionally followed by AM or PM, then
        ' "<nick> text". Lines may end in \r\n or \n, and both lines must appear in order.
        Assert.Matches("\n\S+( [AP]M)? <Chatpal> a line to keep\r?\n\S+( [AP]M)? <Sakura> kept too", strSaved)
        CloseWindows()
    End Sub

    ' ---- My Mentions ----------------------------------------------------------------------------

    Private Shared Function OpenMentions() As nickmentionfrm
        ' The console's link opens My Mentions. Opening it also resets the unread counter, as
        ' checked further down.
        Ui.Run(Sub() ClickLink(consoleForm.lblNickMentions))
        Assert.True(Ui.WaitFor(Function() Application.OpenForms.OfType(Of nickmentionfrm).Any()), "My Mentions window")
        Return Ui.Run(Function() Application.OpenForms.OfType(Of nickmentionfrm).First())
    End Function

    <Fact>
    Public Sub MyMentionsLogsMentionsAndCaptureWords()
        Session.SignIn("Sakura", "sakura123")
        Dim strFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "chattests-" & Guid.NewGuid().ToString("N") & ".txt")
        Using peer As New IrcPeer("Mentionpeer")
            peer.Send("JOIN " & Chan)
            peer.Send("JOIN #chatquiet")
            Dim w = JoinChannel(Chan)
            ' #chatquiet is joined as well, so the test can check that a channel on the ignore
            ' list is not captured.
            JoinChannel("#chatquiet")

            Dim nm = OpenMentions()
            Ui.Run(Sub() nm.chkEnableNickLogging.Checked = True)
            Later(Sub() ClickLink(nm.lblAdditionalCaptures))
            ' The entered words are trimmed and lowercased, so "Sailor , Moon" is stored as sailor
            ' and moon.
            Assert.Equal("Words to capture in chat. Separate with commas.", Answer("Sailor , Moon"))
            Later(Sub() ClickLink(nm.lblIgnoreChannels))
            ' A channel given without # is stored with it, so "chatquiet" becomes "#chatquiet".
            Assert.Equal("Channels to ignore when capturing words. Separate with commas.", Answer("chatquiet"))
            Assert.Equal({"sailor", "moon"}, Ui.Run(Function() general_2.lstNickMentionCaptures.ToArray()))
            Assert.Equal({"#chatquiet"}, Ui.Run(Function() general_2.lstNickMentionIgnoreChannels.ToArray()))
            Ui.Run(Sub() nm.Close())

            ' The unread count is read before the messages, since earlier tests may have left it
            ' above zero.
            Dim intUnread As Integer = Ui.Run(Function() general_2.intNickMentionUnreadCounter)
            peer.Send("PRIVMSG " & Chan & " :hi SAKURA!")
            peer.Send("PRIVMSG " & Chan & " :nothing for you")
            peer.Send("PRIVMSG #chatquiet :sakura, in the quiet room")
            peer.Send("PRIVMSG " & Chan & " :a sailor passes by")
            ' This is the last line sent. Once it shows, all four have been handled.
            AssertShows(w.MainFlowLayoutPanel, "<Mentionpeer> a sailor passes by")
            ' Two lines count as new: the nick in capitals and the capture word sailor. The
            ' ignored channel and the unrelated line add nothing.
            Assert.Equal(intUnread + 2, Ui.Run(Function() general_2.intNickMentionUnreadCounter))

            nm = OpenMentions()
            Assert.Equal(0, Ui.Run(Function() general_2.intNickMentionUnreadCounter))
            Dim lstRows = Ui.Run(Function() nm.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text & " " & i.SubItems(2).Text & " " & i.SubItems(3).Text).ToList())
            ' The rows are newest first. Only the first two are compared, because older mentions
            ' may already be in the log.
            Assert.Equal({"#chattests Mentionpeer a sailor passes by", "#chattests Mentionpeer hi SAKURA!"}, lstRows.Take(2))
            ' The message column's header shows the number of logged rows.
            Assert.Equal("Message (" & lstRows.Count & ")", Ui.Run(Function() nm.ListView1.Columns(3).Text))
            Ui.Run(Sub() nm.ListView1.Items(1).Selected = True)
            Dim strLine As String = Ui.Run(Function() nm.txtMessage.Text)
            ' Selecting a row fills the message box with "(time) (channel) <nick> text".
            Assert.Matches("^\(.+\) \(#chattests\) <Mentionpeer> hi SAKURA!$", strLine)
            Later(Sub() ClickLink(nm.lblSaveLog))
            ChooseFile(strFile)
            Assert.True(Ui.WaitFor(Function() IO.File.Exists(strFile)))
            ' The saved file holds exactly the selected message.
            Assert.Equal(strLine, IO.File.ReadAllText(strFile))
            IO.File.Delete(strFile)

            Ui.Run(Sub() nm.chkEnableNickLogging.Checked = False)
            Later(Sub() ClickLink(nm.lblAdditionalCaptures))
            ' An empty answer clears the capture list and, below, the ignored channels.
            Answer("")
            Later(Sub() ClickLink(nm.lblIgnoreChannels))
            Answer("")
            Assert.Empty(Ui.Run(Function() general_2.lstNickMentionCaptures.ToArray()))
        End Using
        CloseWindows()
    End Sub

    ' ---- blocks ---------------------------------------------------------------------------------

    <Fact>
    Public Sub BlocksAreObeyedAndSaved()
        EnsurePalIcon()
        Session.SignIn("Sakura", "sakura123")
        Using pal As New IrcPeer("Chatpal"), watch As New IrcPeer("Blockwatch")
            pal.Send("JOIN " & Chan)
            watch.Send("JOIN " & Chan)
            Dim w = JoinChannel(Chan)
            pal.Send("PRIVMSG " & Chan & " :with my icon")
            AssertShows(w.MainFlowLayoutPanel, "<Chatpal> with my icon")
            ' The icon cache is keyed by the lowercased nick. Its entry shows the icon was fetched
            ' for Chatpal.
            Assert.True(Ui.WaitFor(Function() cardsmdl.IconsCache.Images.ContainsKey("chatpal")))
            pal.Send("PRIVMSG " & Chan & " :icon again")
            AssertShows(w.MainFlowLayoutPanel, "<Chatpal> icon again")
            ' The second line is checked for the icon, since it arrives after the icon is cached.
            Assert.True(LastLineHasPalIcon(w.MainFlowLayoutPanel))

            ' Block everything from Chatpal through the nick menu.
            SelectNick(w, "Chatpal")
            Ui.Run(Sub() w.BlockToolStripMenuItem.PerformClick())
            Assert.True(Ui.WaitFor(Function() Application.OpenForms.OfType(Of ignorefrm).Any(Function(f) f.lblIgnoreNickname.Text = "Chatpal")), "block dialog")
            Ui.Run(Sub()
                       Dim dlg = Application.OpenForms.OfType(Of ignorefrm).First()
                       dlg.chkNoPublicMessages.Checked = True
                       dlg.chkNoPrivateMessages.Checked = True
                       dlg.chkNoHarmonization.Checked = True
                       ' All four kinds of block are checked: public, private, harmonization and
                       ' icon.
                       dlg.chkNoIcon.Checked = True
                       dlg.btnOK.PerformClick()
                   End Sub)
            pal.Send("PRIVMSG " & Chan & " :you cannot read me")
            pal.Send("PRIVMSG Sakura :nor in private")
            ' Chatpal parts and rejoins. This is the point where an icon would be fetched again if
            ' icons were not blocked.
            pal.Send("PART " & Chan)
            pal.Send("JOIN " & Chan)
            ' The watcher's line is sent last. Once it shows, Chatpal's blocked lines would have
            ' shown by then.
            watch.Send("PRIVMSG " & Chan & " :still here")
            AssertShows(w.MainFlowLayoutPanel, "<Blockwatch> still here")
            Assert.DoesNotContain(Lines(w.MainFlowLayoutPanel), Function(l) l.Contains("you cannot read me"))
            Assert.Null(Ui.Run(Function() HikariClient.GetPrivateChatSession("chatpal")))
            ' The blocked icon must not reappear in the cache within 3 seconds of the rejoin.
            Assert.False(Ui.WaitFor(Function() cardsmdl.IconsCache.Images.ContainsKey("chatpal"), 3), "icon fetched again after the rejoin")
            SelectNick(w, "Chatpal")
            Ui.Run(Sub()
                       ' The timer is reset so that the harmonize is refused by the block and not
                       ' by the wait.
                       timervariables.HarmonizeAgain_timer = -1
                       w.Activate()
                       w.HarmonizePointsToolStripMenuItem.PerformClick()
                   End Sub)
            AssertShows(w.MainFlowLayoutPanel, "Harmonization with 'Chatpal' is blocked by your request.")

            ' The block is listed in Options and kept when signing in again.
            Dim opt = OpenOptions()
            ' The Options row shows the lowercased nick and one "Blocked" column for each of the
            ' four kinds.
            Assert.Equal({"chatpal", "Blocked", "Blocked", "Blocked", "Blocked"}, Ui.Run(Function() opt.lvBlocks.Items("chatpal").SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(i) i.Text).ToArray()))
            Ui.Run(Sub() opt.btnCancel.PerformClick())
            Session.SignOut()
            Session.SignIn("Sakura", "sakura123")
            ' The saved code lists the nick and one digit for each blocked kind.
            ' IgnoreCodesAreReadAndWrittenPerFlag traces the digits.
            Assert.Contains("chatpal;0123", Ui.Run(Function() Hikari.My.Settings.IgnoreCodes.Cast(Of String).ToArray()))
            Assert.True(Ui.Run(Function() ignoremodule.IsUserIgnored("chatpal", ignoremodule.IgnoreType.PublicType)))

            ' Unblocked from Options: nothing checked removes the block.
            opt = OpenOptions()
            Ui.Run(Sub()
                       opt.TabControl1.SelectedTab = opt.tabBlockedUsers
                       opt.lvBlocks.Items("chatpal").Selected = True
                       ' A double click on the selected row opens the block dialog for that nick.
                       ClickDouble(opt.lvBlocks)
                   End Sub)
            Assert.True(Ui.WaitFor(Function() Application.OpenForms.OfType(Of ignorefrm).Any()), "block dialog from Options")
            Ui.Run(Sub()
                       Dim dlg = Application.OpenForms.OfType(Of ignorefrm).First()
                       ' The dialog reloads the saved flags, so the icon block is still checked
                       ' here.
                       Assert.True(dlg.chkNoIcon.Checked)
                       dlg.chkNoPublicMessages.Checked = False
                       dlg.chkNoPrivateMessages.Checked = False
                       dlg.chkNoHarmonization.Checked = False
                       dlg.chkNoIcon.Checked = False
                       dlg.btnOK.PerformClick()
                   End Sub)
            ' Saving with no box checked removes the row rather than keeping an empty block.
            Assert.Equal(0, Ui.Run(Function() opt.lvBlocks.Items.Count))
            Ui.Run(Sub() opt.btnOK.PerformClick())
            Assert.False(Ui.Run(Function() ignoremodule.IsUserIgnored("chatpal", ignoremodule.IgnoreType.PublicType)))
        End Using
        Ui.Run(Sub() timervariables.HarmonizeAgain_timer = -1)
        CloseWindows()
    End Sub

    ' ---- Options --------------------------------------------------------------------------------

    Private Shared Function NoticeBackColors(w As chatfrm) As List(Of Drawing.Color)
        ' Notice lines are the panels tagged "Notice". Their back colours show the notice colour
        ' option.
        Return Ui.Run(Function() w.MainFlowLayoutPanel.Controls.OfType(Of Panel).Where(Function(p) CStr(p.Tag) = "Notice").Select(Function(p) p.BackColor).ToList())
    End Function

    <Fact>
    Public Sub OptionsChangeOpenWindowsAndFilterWords()
        Session.SignIn("Sakura", "sakura123")
        ' A blank 64 by 64 PNG in the temp folder, used only as a chat background image.
        Dim strImage As String = IO.Path.Combine(IO.Path.GetTempPath(), "chattests-" & Guid.NewGuid().ToString("N") & ".png")
        Using bmp As New Drawing.Bitmap(64, 64)
            bmp.Save(strImage, Drawing.Imaging.ImageFormat.Png)
        End Using
        Using peer As New IrcPeer("Optpeer")
            peer.Send("JOIN " & Chan)
            Dim w = JoinChannel(Chan)
            ' The join has shown at least one notice line, so the colour checks below have lines
            ' to test.
            Assert.NotEmpty(NoticeBackColors(w))

            Dim opt = OpenOptions()
            ' Colours: the notices' background made transparent.
            Ui.Run(Sub()
                       opt.TabControl1.SelectedTab = opt.tabColors
                       opt.btnNoticeBackcolor.PerformClick()
                       ' The notice background button opens a menu, and its Transparent item sets
                       ' the colour.
                       opt.TransparentToolStripMenuItem.PerformClick()
                       opt.btnChangeChatBackgroundImage.PerformClick()
                   End Sub)
            ' A background image for the chat.
            Later(Sub() opt.BrowseForFileToolStripMenuItem.PerformClick())
            ChooseFile(strImage)
            ' Joins no longer shown; the word filter on, with a word added to its list.
            Ui.Run(Sub()
                       opt.chkShowJoins.Checked = False
                       opt.chkWordFilterEnabled.Checked = True
                       opt.TabControl1.SelectedTab = opt.tabBadWordFilter
                       opt.btnEditBadWords.PerformClick()
                   End Sub)
            Assert.True(Ui.WaitFor(Function() Application.OpenForms.OfType(Of badwordlistfrm).Any()), "word filter list")
            Ui.Run(Sub()
                       Dim bw = Application.OpenForms.OfType(Of badwordlistfrm).First()
                       bw.txtNewWord.Text = "Pudding"
                       bw.btnAdd.PerformClick()
                       ' The added word is stored lowercased and left selected.
                       Assert.Equal("pudding", CStr(bw.lstBadWords.SelectedItem))
                       bw.btnOK.PerformClick()
                       ' OK on Options applies the changes to windows that are already open, which
                       ' the next asserts check.
                       opt.btnOK.PerformClick()
                   End Sub)
            ' Existing notice lines are recoloured, not only new ones.
            Assert.All(NoticeBackColors(w), Sub(c) Assert.Equal(Drawing.Color.Transparent, c))
            Assert.NotNull(Ui.Run(Function() w.MainFlowLayoutPanel.BackgroundImage))
            peer.Send("PRIVMSG " & Chan & " :I love PUDDING")
            ' The word is matched in any case and replaced by one * per letter: seven for
            ' "pudding".
            AssertShows(w.MainFlowLayoutPanel, "<Optpeer> I love *******")
            Using peer2 As New IrcPeer("Optpeer2")
                peer2.Send("JOIN " & Chan)
                ' The join is awaited through the count, because with joins hidden no join line
                ' shows.
                Assert.True(Ui.WaitFor(Function() w.lblNicknameCount.Text = "3 Chatters"))
            End Using
            Assert.DoesNotContain(Lines(w.MainFlowLayoutPanel), Function(l) l.Contains("Optpeer2 has joined"))

            ' Back as they were: colours restored, no image, joins shown, the word taken out, the filter off.
            opt = OpenOptions()
            Later(Sub()
                      opt.TabControl1.SelectedTab = opt.tabColors
                      opt.RestoreButton.PerformClick()
                  End Sub)
            ' Restore asks first. Answering Yes through TakeMessage and then settling lets its
            ' handler finish before the other changes.
            Assert.Equal("Restore Hikari colors to what they were originally?", Ui.TakeMessage(DialogResult.Yes))
            Settle()
            Ui.Run(Sub()
                       opt.NoImageToolStripMenuItem.PerformClick()
                       opt.chkShowJoins.Checked = True
                       opt.chkWordFilterEnabled.Checked = False
                       opt.TabControl1.SelectedTab = opt.tabBadWordFilter
                       opt.btnEditBadWords.PerformClick()
                       Dim bw = Application.OpenForms.OfType(Of badwordlistfrm).First()
                       bw.lstBadWords.SelectedItem = "pudding"
                       bw.btnRemove.PerformClick()
                       bw.btnOK.PerformClick()
                       opt.btnOK.PerformClick()
                   End Sub)
            ' Orange is what the restore gives notice backgrounds, so the test checks against
            ' that.
            Assert.All(NoticeBackColors(w), Sub(c) Assert.Equal(Drawing.Color.Orange, c))
            Assert.Null(Ui.Run(Function() w.MainFlowLayoutPanel.BackgroundImage))
            Assert.DoesNotContain("pudding", Ui.Run(Function() general_2.BadWordLst.ToArray()))
        End Using
        IO.File.Delete(strImage)
        CloseWindows()
    End Sub

    ' ---- rules ----------------------------------------------------------------------------------

    ''' <summary>Hands a server line to the program's IRC line handler, as its read loop does.</summary>
    Private Shared Sub FromServer(strLine As String)
        ' HandleServerLine is private and shared, so it is called through reflection on the UI
        ' thread, as the read loop hands it lines.
        Ui.Run(Sub() GetType(HikariClient).GetMethod("HandleServerLine", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, {strLine}))
    End Sub

    <Fact>
    Public Sub ServerLinesAreAppliedToTheChannel()
        Const RuleChan As String = "#chatrules"
        Session.SignIn("Sakura", "sakura123")
        Dim w = JoinChannel(RuleChan)
        ' The channel object is kept so its users, modes and bans can be read straight after each
        ' server line.
        Dim irc = Ui.Run(Function() HikariClient.GetIRCChannel(RuleChan))
        ' Names: ~ & @ % ! make an operator, + a voice.
        FromServer(":irc.hikari 353 Sakura = #chatrules :~Owner &Admin %Half !Bang +Voice @+Both Plain")
        ' Sakura is left out, since the own entry comes from the join. Both prefixes on @+Both
        ' give operator and voice.
        Assert.Equal("Owner:o Admin:o Half:o Bang:o Voice:v Both:ov Plain:", Ui.Run(Function() String.Join(" ", irc.dictionary_Users.Values.Where(Function(u) u.strNickOriginalCase <> "Sakura").Select(Function(u) u.strNickOriginalCase & ":" & If(u.HasOpStatus, "o", "") & If(u.HasVoiceStatus, "v", "")))))
        ' A mode line: o v b k take their argument in order, l and L only when set.
        FromServer(":Op!op@op.users.hikari MODE #chatrules +ov-o+bkl+mt Sakura Sakura Sakura *!*@bad.host key 7")
        Assert.Contains("+Sakura", NickList(w))
        Assert.Equal("m t l7 *!*@bad.host/Op", Ui.Run(Function() If(irc.ChanModes.bolModerated, "m", "-") & " " & If(irc.ChanModes.bolTopicLock, "t", "-") & " " & If(irc.ChanModes.bolLimit, "l" & irc.ChanModes.intLimit, "-") & " " & String.Join(",", irc.lstBanList.Select(Function(b) b.strBanInfo & "/" & b.strBannedByNick))))
        ' -l takes no argument but +L does. So #other goes to L, and the mask goes to -b, which
        ' empties the ban list.
        FromServer(":Op!op@op.users.hikari MODE #chatrules -l+L-m-b #other *!*@bad.host")
        Assert.Equal("- t - ", Ui.Run(Function() If(irc.ChanModes.bolModerated, "m", "-") & " " & If(irc.ChanModes.bolTopicLock, "t", "-") & " " & If(irc.ChanModes.bolLimit, "l", "-") & " " & String.Join(",", irc.lstBanList.Select(Function(b) b.strBanInfo))))
        ' The current modes (324) replace what was known; a ban list entry (367) keeps the setter's nick.
        FromServer(":irc.hikari 324 Sakura #chatrules +ml 12")
        ' The setter's full prefix is cut down to the nick Op.
        FromServer(":irc.hikari 367 Sakura #chatrules *!*@x.host Op!op@op.users.hikari 1700000000")
        Assert.Equal("m - l12 *!*@x.host/Op", Ui.Run(Function() If(irc.ChanModes.bolModerated, "m", "-") & " " & If(irc.ChanModes.bolTopicLock, "t", "-") & " " & If(irc.ChanModes.bolLimit, "l" & irc.ChanModes.intLimit, "-") & " " & String.Join(",", irc.lstBanList.Select(Function(b) b.strBanInfo & "/" & b.strBannedByNick))))

        ' A channel notice shows as -nick- text; a seller's sold notice and other CTCPs do not show.
        Ui.Run(Sub() w.Activate())
        ' This NOTICE to the channel is hidden by the program, as the assert below checks.
        FromServer(":Seller!s@s.users.hikari NOTICE #chatrules :sold12")
        FromServer(":Peer!p@p.users.hikari PRIVMSG #chatrules :" & Chr(1) & "VERSION" & Chr(1))
        FromServer(":Peer!p@p.users.hikari NOTICE #chatrules :hear ye")
        ' Services talk in every window, errors (400 and up) in the active one.
        FromServer(":ChanServ!services@services.hikari NOTICE Sakura :Channel registered.")
        ' Numeric 482 is an error reply, shown as the channel and message text in the active
        ' window.
        FromServer(":irc.hikari 482 Sakura #chatrules :You're not channel operator")
        AssertShows(w.MainFlowLayoutPanel, "-Peer- hear ye")
        AssertShows(w.MainFlowLayoutPanel, "-ChanServ- Channel registered.")
        AssertShows(w.MainFlowLayoutPanel, "#chatrules You're not channel operator")
        ' The hidden sold notice and the VERSION CTCP must not appear anywhere in the chat.
        Assert.DoesNotContain(Lines(w.MainFlowLayoutPanel), Function(l) l.Contains("sold12") OrElse l.Contains("VERSION"))

        ' Kicked: the window stays with the reason and an empty list.
        FromServer(":Op!op@op.users.hikari KICK #chatrules Sakura :bye")
        AssertShows(w.MainFlowLayoutPanel, "You have been kicked from #chatrules by Op (bye)")
        ' The window stays open but its list is emptied, and the channel object is dropped.
        Assert.Equal("0 Chatters", Ui.Run(Function() w.lblNicknameCount.Text))
        Assert.Null(Ui.Run(Function() HikariClient.GetIRCChannel(RuleChan)))
        CloseWindows()
    End Sub

    <Fact>
    Public Sub TypedLinesFollowTheInputRules()
        Session.SignIn("Sakura", "sakura123")
        Using peer As New IrcPeer("Inputpeer")
            peer.Send("JOIN " & Chan)
            Dim w = JoinChannel(Chan)
            ' Only a line that starts with "/" is a command; others are sent as typed (trimmed).
            Say(w.txtChat, "  /me is not an action")
            Received(peer, "PRIVMSG " & Chan & " :/me is not an action")
            Say(w.txtChat, "/unknown is sent as chat")
            ' An unknown command is not swallowed. The whole line is sent as chat.
            Received(peer, "PRIVMSG " & Chan & " :/unknown is sent as chat")
            ' Runs of ten spaces collapse to one: 25 spaces become 7.
            Say(w.txtChat, "a" & New String(" "c, 25) & "b")
            Received(peer, "PRIVMSG " & Chan & " :a" & New String(" "c, 7) & "b")
            ' A line repeated is kept once in the history.
            Say(w.txtChat, "same")
            Say(w.txtChat, "same")
            Ui.Run(Sub()
                       PressKey(w.txtChat, Keys.Up)
                       PressKey(w.txtChat, Keys.Up)
                   End Sub)
            ' Two Up presses pass "same" once, then reach the spaced line. So a repeated line was
            ' stored only once.
            Assert.StartsWith("a ", Ui.Run(Function() w.txtChat.Text))

            ' Flood limit: five lines in the window, the sixth refused (and kept in the box) until the timer frees it.
            Assert.True(Ui.WaitFor(Function() Not general_2.bolFloodTimerEnabled, 10), "flood window over")
            For i As Integer = 1 To 6
                ' Enter is pressed directly, not through Say, so the flood counter is not reset
                ' between lines.
                Ui.Run(Sub()
                           w.txtChat.Text = "line " & i
                           PressKey(w.txtChat, Keys.Return)
                       End Sub)
            Next
            Received(peer, " :line 5")
            AssertShows(w.MainFlowLayoutPanel, "You're chatting too quickly! Please wait a few moments.")
            ' The refused line stays in the box, so pressing Enter after the window ends sends it.
            Assert.Equal("line 6", Ui.Run(Function() w.txtChat.Text))
            Assert.True(Ui.WaitFor(Function() Not general_2.bolFloodTimerEnabled, 10), "flood window over")
            Ui.Run(Sub() PressKey(w.txtChat, Keys.Return))
            Received(peer, " :line 6")
        End Using
        CloseWindows()
    End Sub

    <Fact>
    Public Sub WordFilterMasksListedWordsWhenOn()
        ' A list never edited gets the built-in words once, however often one signs in.
        Session.SignIn("Sakura", "sakura123")
        ' The saved list is kept aside so the test can restore it. Clearing it makes sign-in treat
        ' the list as never edited.
        Dim colSaved = Ui.Run(Function() Hikari.My.Settings.lstWordFilter)
        Ui.Run(Sub() Hikari.My.Settings.lstWordFilter = Nothing)
        Session.SignOut()
        Session.SignIn("Sakura", "sakura123")
        Dim lstSaved = Ui.Run(Function() general_2.BadWordLst)
        ' No word may appear twice after the built-in words are added.
        Assert.Equal(lstSaved.Distinct().Count(), lstSaved.Count)
        Ui.Run(Sub() Hikari.My.Settings.lstWordFilter = colSaved)
        Using peer As New IrcPeer("Filterpeer")
            peer.Send("JOIN " & Chan)
            Dim w = JoinChannel(Chan)
            Ui.Run(Sub()
                       ' The list is set directly. "a.c" tests that entries match as literal text.
                       ' The single space tests that a whitespace entry does not mask spaces.
                       general_2.BadWordLst = New List(Of String) From {"pudding", "a.c", " "}
                       general_2.WordFilterEnabled = True
                   End Sub)
            peer.Send("PRIVMSG " & Chan & " :Pudding, PUDDING and puddings")
            peer.Send("PRIVMSG " & Chan & " :abc but a.c")
            peer.Send("PRIVMSG Sakura :private pudding")
            ' Every case is masked, and so is the word inside "puddings", whose extra s stays.
            AssertShows(w.MainFlowLayoutPanel, "<Filterpeer> *******, ******* and *******s")
            ' "abc" is left alone and only the literal "a.c" is masked.
            AssertShows(w.MainFlowLayoutPanel, "<Filterpeer> abc but ***")
            ' The filter also applies in the private window that Filterpeer's message opens.
            AssertShows(PrivateWindow("filterpeer").MainFlowLayoutPanel, "<Filterpeer> private *******")
            Ui.Run(Sub() general_2.WordFilterEnabled = False)
            peer.Send("PRIVMSG " & Chan & " :pudding unfiltered")
            AssertShows(w.MainFlowLayoutPanel, "<Filterpeer> pudding unfiltered")
        End Using
        ' The list taken after the second sign-in is put back, so later tests see the same words.
        Ui.Run(Sub() general_2.BadWordLst = lstSaved)
        CloseWindows()
    End Sub

    <Fact>
    Public Sub IgnoreCodesAreReadAndWrittenPerFlag()
        Session.SignIn("Sakura", "sakura123")
        Dim strResult As String = Ui.Run(Function()
                                             Dim colSaved = Hikari.My.Settings.IgnoreCodes
                                             ' The live list is emptied so that only the codes
                                             ' given here are loaded.
                                             ignoremodule.dictionary_IgnoreList.Clear()
                                             Dim colCodes As New Specialized.StringCollection
                                             ' Each entry is a nick and digits after a semicolon.
                                             ' "no-codes" has no semicolon, and "z;9" has an
                                             ' out-of-range digit.
                                             colCodes.AddRange({"Bob;03", "x;13", "z;9", "no-codes", "w;0123"})
                                             Hikari.My.Settings.IgnoreCodes = colCodes
                                             ignoremodule.Ignore_LoadData()
                                             ' For each nick the numbers of its blocked kinds are
                                             ' printed. The expected "bob:14" from code 03 shows
                                             ' digit d marks kind d + 1.
                                             Dim strFlags = String.Join(" ", {"bob", "x", "z", "w"}.Select(Function(n) n & ":" & String.Concat({ignoremodule.IgnoreType.PublicType, ignoremodule.IgnoreType.PrivateType, ignoremodule.IgnoreType.Harmonization, ignoremodule.IgnoreType.Icon}.Select(Function(t) If(ignoremodule.IsUserIgnored(n, t), CInt(t).ToString, "")))))
                                             ' Saving drops z, which has no blocked kind, and
                                             ' "no-codes", and writes the nicks lowercased.
                                             ignoremodule.Ignore_SaveData()
                                             Dim strSaved = String.Join(" ", Hikari.My.Settings.IgnoreCodes.Cast(Of String))
                                             ignoremodule.dictionary_IgnoreList.Clear()
                                             Hikari.My.Settings.IgnoreCodes = colSaved
                                             ' The original codes are reloaded, so the user's real
                                             ' blocks are back after the test.
                                             ignoremodule.Ignore_LoadData()
                                             Return strFlags & " | " & strSaved
                                         End Function)
        Assert.Equal("bob:14 x:24 z: w:1234 | bob;03 x;13 w;0123", strResult)
    End Sub

    <Fact>
    Public Sub MentionsAreCapturedByNickOrWordOutsideIgnoredChannels()
        Session.SignIn("Sakura", "sakura123")
        Using peer As New IrcPeer("Capturepeer")
            peer.Send("JOIN " & Chan)
            peer.Send("JOIN #chatquiet")
            Dim w = JoinChannel(Chan)
            JoinChannel("#chatquiet")
            ' Mention logging is turned on in code, with "moon" as the only capture word and
            ' #chatquiet ignored. The log's current length is kept.
            Dim intLogged As Integer = Ui.Run(Function()
                                                  general_2.EnableNickLogging = True
                                                  general_2.lstNickMentionCaptures = New List(Of String) From {"moon"}
                                                  general_2.lstNickMentionIgnoreChannels = New List(Of String) From {"#chatquiet"}
                                                  Return general_2.lstNickMentionLog.Count
                                              End Function)
            ' "SaKuRa?" and "sakuras" match the nick in any case and inside a word. MOONLIGHT
            ' matches the word. #chatquiet and the private line are not logged.
            For Each strLine In {Chan & " :SaKuRa?", Chan & " :sakuras", Chan & " :MOONLIGHT", Chan & " :nothing", "#chatquiet :sakura", "Sakura :sakura in private"}
                peer.Send("PRIVMSG " & strLine)
            Next
            ' A channel notice naming the nick is logged too. Its shown line also marks that every
            ' earlier line was handled.
            peer.Send("NOTICE " & Chan & " :notice to sakura")
            AssertShows(w.MainFlowLayoutPanel, "-Capturepeer- notice to sakura")
            Ui.Run(Sub() general_2.EnableNickLogging = False)
            ' Sent with logging off, so it must add nothing. Seeing it shown proves it was
            ' handled.
            peer.Send("PRIVMSG " & Chan & " :sakura while off")
            AssertShows(w.MainFlowLayoutPanel, "<Capturepeer> sakura while off")
            ' Each log entry's first field, up to the first semicolon, is cut off. The rest is
            ' channel;nick;text.
            Dim lstNew = Ui.Run(Function() general_2.lstNickMentionLog.Skip(intLogged).Select(Function(e) e.Substring(e.IndexOf(";"c) + 1)).ToArray())
            Assert.Equal({"#chattests;Capturepeer;SaKuRa?", "#chattests;Capturepeer;sakuras", "#chattests;Capturepeer;MOONLIGHT", "#chattests;Capturepeer;notice to sakura"}, lstNew)
            Ui.Run(Sub()
                       ' The lists are cleared in place, so the program's shared lists are left
                       ' empty for later tests.
                       general_2.lstNickMentionCaptures.Clear()
                       general_2.lstNickMentionIgnoreChannels.Clear()
                   End Sub)
        End Using
        CloseWindows()
    End Sub
End Class
