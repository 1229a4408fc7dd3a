Imports Hikari

''' <summary>Channel Control Panel (adminconsolefrm), against the stand-in's services.</summary>
Public Class ControlPanelTests

    <Fact>
    Public Sub ControlPanelRegistersTheChannelAndShowsTheReplies()
        FlowerTests.SignInAsOper("Hanako", "hanako123", "hanakooper")
        Dim frm As chatfrm = FlowerTests.JoinChannel("#cptests")
        Dim panel As adminconsolefrm = OpenPanel()
        Assert.Equal("Channel Control Panel #cptests", Ui.Run(Function() panel.Text))
        Assert.True(Ui.Run(Function() panel.GroupBox1.Visible))

        Click(panel.btnRegisterChanServ)
        FlowerTests.TakeInput("cppass1")
        FlowerTests.TakeInput("cppass1")
        FlowerTests.TakeInput("Control panel tests")
        Assert.True(ConsoleShows(panel, "-ChanServ- Channel #cptests registered under your nickname: Hanako"))
        Click(panel.btnGetChannelInfo)
        Assert.True(ConsoleShows(panel, "-ChanServ-     Description: Control panel tests"))
        Click(panel.btnListAllChannels)
        Assert.True(ConsoleShows(panel, "#cptests 1"))
        Ui.Run(Sub()
                   panel.Close()
                   frm.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' Drives the checks the panel makes on typed answers before anything is sent, then checks the
    ''' replies of the commands that pass, with a second member in the channel to see the MODE
    ''' lines.
    ''' </summary>
    <Fact>
    Public Sub ChanServButtonsCheckWhatIsTyped()
        FlowerTests.SignInAsOper("Hanako", "hanako123", "hanakooper")
        Dim frm As chatfrm = FlowerTests.JoinChannel("#cprules")
        ' A second member joins the channel, and the test waits for numeric 366, the end of the
        ' NAMES list. That way the peer is in the channel before the MODE lines it must later see
        ' are sent.
        Using peer As New IrcPeer("Aoi")
            peer.Send("JOIN #cprules")
            Assert.NotNull(peer.WaitLine(" 366 "))
            Dim panel As adminconsolefrm = OpenPanel()

            ' Register: a password with a space, or typed differently twice, is refused before anything is sent.
            Click(panel.btnRegisterChanServ)
            ' Only one answer is given because the password with a space is refused at the first
            ' prompt. The refusal then comes as a message box, not as a second input box.
            FlowerTests.TakeInput("two words")
            Assert.Equal("Password should not contain any spaces.", Ui.TakeMessage())
            Click(panel.btnRegisterChanServ)
            FlowerTests.TakeInput("rulespw")
            FlowerTests.TakeInput("rulespx")
            Assert.Equal("Passwords did not match. Please try again.", Ui.TakeMessage())
            Click(panel.btnRegisterChanServ)
            FlowerTests.TakeInput("rulespw")
            FlowerTests.TakeInput("rulespw")
            FlowerTests.TakeInput("Rules channel")
            Assert.True(ConsoleShows(panel, "Channel #cprules registered under your nickname"))

            ' A wrong password still reaches the service; the refusal shown is the service's own
            ' notice in the console.
            Click(panel.btnIdentify)
            FlowerTests.TakeInput("wrongpw")
            Assert.True(ConsoleShows(panel, "-ChanServ- Password incorrect."))

            ' Topic lock: Yes locks, Cancel sends nothing. Mode lock: 'off', quoted as the prompt shows it, clears the lock.
            Click(panel.btnLockTopic)
            ' Answers the confirmation box with Yes. The lock is sent, and the panel's buttons go
            ' into their pause.
            Ui.TakeMessage(DialogResult.Yes)
            Assert.True(ConsoleShows(panel, "-ChanServ- Topic lock option for #cprules is now ON."))
            Click(panel.btnLockTopic)
            Ui.TakeMessage(DialogResult.Cancel)
            ' A two-second wait that must time out: after Cancel, btnLockModes never turns
            ' disabled, so no command was sent.
            Assert.False(Ui.WaitFor(Function() Not panel.btnLockModes.Enabled, 2), "Cancel starts no pause")
            Click(panel.btnLockModes)
            FlowerTests.TakeInput("'off'")
            Assert.True(ConsoleShows(panel, "-ChanServ- Mode lock on channel #cprules removed."))
            ' Exactly one "Topic lock option" line means the cancelled second lock added no reply.
            Assert.Single(Text.RegularExpressions.Regex.Matches(Ui.Run(Function() panel.txtConsole.Text), "Topic lock option"))

            ' Access lists: the button picks the list the menu works on.
            Assert.True(Ui.WaitFor(Function() panel.btnAutoOp.Enabled, 10))
            ' The whole sequence runs on the UI thread. The Add item is posted with BeginInvoke so
            ' its modal input box opens after Ui.Run returns; otherwise Ui.Run would block and
            ' TakeInput could not answer it.
            Ui.Run(Sub()
                       panel.btnAutoOp.PerformClick()
                       panel.ContextAutoCommandsMenu.Close()
                       panel.BeginInvoke(Sub() panel.AddToolStripMenuItem.PerformClick())
                   End Sub)
            FlowerTests.TakeInput("Mikan")
            Assert.True(ConsoleShows(panel, "-ChanServ- Mikan added to #cprules AOP list."))

            ' Redirect: no spaces, only a channel of the channel list, "none" clears it.
            Click(panel.btnRedirectIfFull)
            FlowerTests.TakeInput("#a b")
            Assert.Equal("No spaces allowed in channel names.", Ui.TakeMessage())
            Click(panel.btnRedirectIfFull)
            FlowerTests.TakeInput("#nowhere")
            Assert.StartsWith("The channel name you specified is not a registered channel name.", Ui.TakeMessage())
            Click(panel.btnRedirectIfFull)
            FlowerTests.TakeInput("#Lobby")
            ' The peer in the channel sees the redirect as a +L mode naming the chosen channel.
            Assert.NotNull(peer.WaitLine("MODE #cprules +L #Lobby"))
            Click(panel.btnRedirectIfFull)
            ' "None" is accepted in any letter case here. It clears the redirect with -L and
            ' reports it in a message box.
            FlowerTests.TakeInput("None")
            Assert.Equal("Limit has been cleared", Ui.TakeMessage())
            Assert.NotNull(peer.WaitLine("MODE #cprules -L"))
            Ui.Run(Sub() panel.Close())
        End Using
        Ui.Run(Sub() frm.Close())
    End Sub

    ''' <summary>
    ''' A console line goes to the service picked by the option buttons, with its first word
    ''' dropped. "/cs INFO #nowhere" sends "INFO #nowhere" to ChanServ and echoes the full line
    ''' after "&gt;&gt;". With NickServ chosen, "ns INFO Mikan" sends "INFO Mikan" even without a
    ''' slash.
    ''' </summary>
    <Fact>
    Public Sub ConsoleLineGoesToTheChosenServiceWithoutItsFirstWord()
        FlowerTests.SignInAsOper("Hanako", "hanako123", "hanakooper")
        Dim panel As adminconsolefrm = OpenPanel()
        TypeLine(panel, "/cs INFO #nowhere")
        Assert.True(ConsoleShows(panel, ">>/cs INFO #nowhere"))
        Assert.True(ConsoleShows(panel, "-ChanServ- Channel #nowhere isn't registered."))
        Ui.Run(Sub() panel.optionNickServ.Checked = True)
        TypeLine(panel, "ns INFO Mikan")
        Assert.True(ConsoleShows(panel, "-NickServ- Mikan is a Hikari account."))
        Ui.Run(Sub() panel.Close())
    End Sub

    <Fact>
    Public Sub SysopCommandsForceAJoinSetModesAndGLine()
        FlowerTests.SignInAsOper("Hanako", "hanako123", "hanakooper")
        ' The first peer is the one forced to join; the second is the one G-lined and
        ' disconnected.
        Using target As New IrcPeer("Kiku"), spammer As New IrcPeer("Gonbe")
            Dim panel As adminconsolefrm = OpenPanel()

            ' SA Join: a nick with a space is dropped; the channel gets its "#".
            Post(Sub() panel.btnSaJoin.PerformClick())
            ' A nick with a space ends the command after the first prompt, so the next press
            ' starts again from the nick prompt.
            FlowerTests.TakeInput("Ki ku")
            Post(Sub() panel.btnSaJoin.PerformClick())
            ' TakeInput returns each box's message, so these asserts also fix the order of the
            ' prompts.
            Assert.Equal("Type the nickname of the person:", FlowerTests.TakeInput("Kiku"))
            ' Typed without "#", the channel name reaches the target as #cpsysop.
            Assert.Equal("Force to which channel?:", FlowerTests.TakeInput("cpsysop"))
            Assert.NotNull(target.WaitLine("You were forced to join #cpsysop"))
            Assert.NotNull(target.WaitLine("JOIN #cpsysop"))

            ' SA Mode: only one word of modes.
            Post(Sub() panel.btnSaMode.PerformClick())
            FlowerTests.TakeInput("cpsysop")
            ' "+l 50" is two words and is refused, so no +l mode is ever sent.
            FlowerTests.TakeInput("+l 50")
            Post(Sub() panel.btnSaMode.PerformClick())
            Assert.Equal("Type the channel name to change modes:", FlowerTests.TakeInput("cpsysop"))
            FlowerTests.TakeInput("+m")
            Assert.NotNull(target.WaitLine("MODE #cpsysop +m"))
            ' With no wait, this checks that no +l line is among what the target has received,
            ' after +m has already arrived.
            Assert.Null(target.WaitLine("+l", 0))

            ' G-Line: never oneself; a G-lined user is disconnected and listed.
            Post(Sub() panel.btnGlineAdd.PerformClick())
            ' The signed-in nick typed in lower case is still refused, so the self-check ignores
            ' case.
            FlowerTests.TakeInput("hanako")
            Post(Sub() panel.btnGlineAdd.PerformClick())
            Assert.Equal("Type the nickname or hostname to G-Line (for 30d):", FlowerTests.TakeInput("Gonbe"))
            Assert.Equal("Reason for G-Line:", FlowerTests.TakeInput("spamming the channel"))
            ' The G-Line is placed on *@ and the user's host, not on the nick typed.
            Assert.True(ConsoleShows(panel, "-irc.hikari- *** G-Line added for *@Gonbe.users.hikari"))
            Assert.NotNull(spammer.WaitLine("ERROR"))
            Post(Sub() panel.btnGline.PerformClick())
            Assert.True(ConsoleShows(panel, "G *@Gonbe.users.hikari"))
            ' Searching from the last "G *@Gonbe" checks that the reason is on the listed entry,
            ' not only in the earlier notice.
            Assert.Contains("spamming the channel", Ui.Run(Function() panel.txtConsole.Text.Substring(panel.txtConsole.Text.LastIndexOf("G *@Gonbe"))))

            Post(Sub() panel.btnListAllChannels.PerformClick())
            Assert.True(ConsoleShows(panel, "#cpsysop 1"))
            ' Right after the list arrives, the list button is already disabled for its pause.
            Assert.False(Ui.Run(Function() panel.btnListAllChannels.Enabled))
            Ui.Run(Sub() panel.Close())
        End Using
    End Sub

    ''' <summary>
    ''' The status strip's context menu serves as the admin menu. It is set only while the signed-in
    ''' user is a network admin.
    ''' </summary>
    <Fact>
    Public Sub OnlyTheNetworkAdminGetsTheAdminMenu()
        FlowerTests.SignInAsOper("Hanako", "hanako123", "hanakooper")
        Assert.True(Ui.Run(Function() FlowerTests.Mdi.StatusStrip1.ContextMenuStrip Is FlowerTests.Mdi.mnuAdmin))
        ' Signing in again signs out first: the menu goes with the oper status.
        Session.SignIn("Tsubaki", "tsubaki123")
        Assert.Null(Ui.Run(Function() FlowerTests.Mdi.StatusStrip1.ContextMenuStrip))
    End Sub

#Region "Helpers"
    ''' <summary>Opens the panel from the admin menu of the main window's status strip.</summary>
    Private Shared Function OpenPanel() As adminconsolefrm
        ' The item name must match the menu item's Name, since ClickAdminMenu looks it up by key.
        FlowerTests.ClickAdminMenu("ChannelControlPanelToolStripMenuItem")
        ' The panel is reached through formhandling's open flag and form reference rather than
        ' Application.OpenForms.
        Assert.True(Ui.WaitFor(Function() formhandling.ChanServConsoleWindowOpen AndAlso formhandling.ChanServForm.Visible))
        Return Ui.Run(Function() formhandling.ChanServForm)
    End Function

    ''' <summary>
    ''' Clicks a panel button once the last prompt has closed and the five-second pause is over,
    ''' without waiting for the prompts it opens.
    ''' </summary>
    Private Shared Sub Click(btn As Button)
        ' Waits up to ten seconds for both the button's pause to end and every modal box to close.
        ' A click posted while a box is still modal would run inside that box's loop.
        Assert.True(Ui.WaitFor(Function() btn.Enabled AndAlso Not Application.OpenForms.Cast(Of Form).Any(Function(f) f.Modal), 10), btn.Name & " enabled")
        Post(Sub() btn.PerformClick())
    End Sub

    Private Shared Sub Post(a As Action)
        ' Posting through the main window's BeginInvoke lets Ui.Run return at once. A modal box
        ' opened by the action then runs later on the UI thread, where TakeInput or Ui.TakeMessage
        ' can answer it.
        Ui.Run(Sub() FlowerTests.Mdi.BeginInvoke(a))
    End Sub

    Private Shared Sub TypeLine(panel As adminconsolefrm, strText As String)
        Ui.Run(Sub()
                   panel.txtConsoleSend.Text = strText
                   ' OnKeyDown is protected, so it is invoked through reflection. This raises
                   ' KeyDown with Enter on the send box, as a real key press would.
                   GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(panel.txtConsoleSend, {New KeyEventArgs(Keys.Enter)})
               End Sub)
    End Sub

    Private Shared Function ConsoleShows(panel As adminconsolefrm, strText As String) As Boolean
        ' Polls the console text until it contains the string or the WaitFor default timeout ends;
        ' the result is false on timeout.
        Return Ui.WaitFor(Function() panel.txtConsole.Text.Contains(strText))
    End Function
#End Region
End Class
