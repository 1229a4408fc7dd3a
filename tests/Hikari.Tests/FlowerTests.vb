Imports Hikari

''' <summary>Flowers and harmonize, against the stand-in.</summary>
Public Class FlowerTests
    ''' <summary>
    ''' Each feature uses its own channel, so its window text holds only that feature's replies.
    ''' </summary>
    Private Const FlowerChannel As String = "#flowertests"
    Private Const HarmonyChannel As String = "#harmonytests"

    ''' <summary>
    ''' Throws a flower from the admin form, checks that the WALLOPS reaches another client, then
    ''' catches it and checks the red point count.
    ''' </summary>
    <Fact>
    Public Sub AdminThrowsAFlowerAndTheCatchAddsItsPoints()
        SignInAsOper("Hanako", "hanako123", "hanakooper")
        Using peer As New IrcPeer("Kiku")
            Dim frm As chatfrm = JoinChannel(FlowerChannel)
            ' lblRed shows the red point total as text. The catch must raise it by exactly one.
            Dim intRedBefore As Integer = Ui.Run(Function() CInt(consoleForm.lblRed.Text))

            ' The throw form opens from the admin menu's Send Flower.
            ClickAdminMenu("SendFlowerToolStripMenuItem")
            Dim frmFlower As adminsendflowerfrm = Ui.Run(Function()
                                                              Dim f As adminsendflowerfrm = Application.OpenForms.OfType(Of adminsendflowerfrm)().Last()
                                                              ' Selects the sixth entry of the list. The asserts
                                                              ' below expect it to give the Red hilltop flower.
                                                              f.ListBox1.SelectedIndex = 5
                                                              f.btnSendPoint.PerformClick()
                                                              Return f
                                                          End Function)
            Assert.True(Ui.WaitFor(Function() Mdi.Splitter_Flower_Area.Visible))
            Assert.Equal("A wild Red flower has appeared near the hilltop!", Ui.Run(Function() Mdi.lblFlowerDescription.Text))
            ' The catch line to type is kept in the Tag of lblFlowerCatch, not in its Text.
            Dim strCatch As String = Ui.Run(Function() CStr(Mdi.lblFlowerCatch.Tag))
            ' The WALLOPS line is colour, description and the catch secret, joined by ";".
            ' Dropping the seven characters of "/catch " from the Tag leaves the secret, e.g.
            ' "/catch 700001" gives "700001".
            Assert.NotNull(peer.WaitLine("WALLOPS :Red;A wild Red flower has appeared near the hilltop!;" & strCatch.Substring(7)))

            Type(frm, strCatch)
            Assert.True(Ui.WaitFor(Function() WindowText(frm).Contains("The Red flower was caught and 1 point has been added to your total!")))
            Assert.False(Ui.Run(Function() Mdi.Splitter_Flower_Area.Visible))
            Assert.Equal(intRedBefore + 1, Ui.Run(Function() CInt(consoleForm.lblRed.Text)))
            Ui.Run(Sub()
                       frmFlower.Close()
                       frm.Close()
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' Checks the catch text before any flower, with a wrong secret, and with the space missing,
    ''' then a match written in another letter case.
    ''' </summary>
    <Fact>
    Public Sub CatchTextMustMatchTheFlower()
        Session.SignIn("Hanako", "hanako123")
        Using admin As New IrcPeer("Botan")
            Dim frm As chatfrm = JoinChannel(FlowerChannel)
            Type(frm, "/catch 700001")
            Assert.True(Ui.WaitFor(Function() WindowText(frm).Contains("There are no flowers around to be caught!")))

            ' The peer needs oper rights to send WALLOPS; 381 is the numeric that confirms them.
            admin.Send("OPER Botan botanoper")
            Assert.NotNull(admin.WaitLine(" 381 "))
            ' The flower is first thrown through the web service under secret 700001, so the
            ' server can later accept a catch of it.
            Assert.Equal("ok", PeerWeb(PeerLogin("Botan", "botan123"), "flower-throw&color=yellow&secret=700001"))
            admin.Send("WALLOPS Yellow;A small, cute Yellow flower stands there and stares at you.;700001")
            Assert.True(Ui.WaitFor(Function() Mdi.Splitter_Flower_Area.Visible))
            ' A wrong secret and a missing space both count as client-side misses. Unlike a
            ' refused catch, they leave the flower showing after two tries.
            Type(frm, "/catch 700002")
            Type(frm, "/catch700001")
            Assert.True(Ui.WaitFor(Function() Text.RegularExpressions.Regex.Matches(WindowText(frm), "Flower catch missed. Try again!").Count = 2))
            Assert.True(Ui.Run(Function() Mdi.Splitter_Flower_Area.Visible))

            ' Any letter case, trailing spaces dropped; this catch brings Hanako to the privileges.
            Type(frm, "/CATCH 700001  ")
            ' Yellow is worth 13 points here, against 1 for Red above.
            Assert.True(Ui.WaitFor(Function() WindowText(frm).Contains("The Yellow flower was caught and 13 points have been added to your total!")))
            Assert.Contains("You have collected enough points to be able to edit your profile", Ui.Run(Function() WindowText(frm)))
            ' The same catch grants profile editing, as HikariHasPrivileges turns true.
            Assert.True(Ui.Run(Function() HikariHasPrivileges AndAlso Not Mdi.Splitter_Flower_Area.Visible))
            Ui.Run(Sub() frm.Close())
        End Using
    End Sub

    ''' <summary>
    ''' Covers the two ways a flower leaves: a second refused catch and the timeout. It also covers
    ''' the throw form's checks while a flower is showing or after one has left.
    ''' </summary>
    <Fact>
    Public Sub AFlowerRunsAwayOnTheSecondMissOrAfter28Seconds()
        Session.SignIn("Hanako", "hanako123")
        Using admin As New IrcPeer("Botan")
            admin.Send("OPER Botan botanoper")
            Assert.NotNull(admin.WaitLine(" 381 "))
            Dim frm As chatfrm = JoinChannel(FlowerChannel)

            ' Never thrown over the web service, so the server refuses both catches.
            admin.Send("WALLOPS Blue;Out of nowhere, a Blue flower shows up and stands beside you.;700002")
            Assert.True(Ui.WaitFor(Function() Mdi.Splitter_Flower_Area.Visible))
            Type(frm, "/catch 700002")
            Assert.True(Ui.WaitFor(Function() WindowText(frm).Contains("Oops! I missed the flower! Try again.")))
            Assert.True(Ui.Run(Function() Mdi.Splitter_Flower_Area.Visible))
            Type(frm, "/catch 700002")
            Assert.True(Ui.WaitFor(Function() WindowText(frm).Contains("Oops! I missed again, and the Blue flower ran away!")))
            Assert.False(Ui.Run(Function() Mdi.Splitter_Flower_Area.Visible))

            ' Left alone, it runs away after 28 seconds; meanwhile the throw form refuses another one.
            admin.Send("WALLOPS Green;A Green flower has appeared from the jungle!;700003")
            ' Taken as soon as the WALLOPS is sent, so the measured time includes the delay before
            ' the band appears.
            Dim dateShown As Date = Now
            Assert.True(Ui.WaitFor(Function() Mdi.Splitter_Flower_Area.Visible))
            Dim frmFlower As adminsendflowerfrm = Ui.Run(Function() New adminsendflowerfrm())
            Ui.Run(Sub()
                       frmFlower.Show()
                       ' The click is posted so its message box's modal loop does not hold up
                       ' Ui.Run.
                       frmFlower.BeginInvoke(Sub() frmFlower.btnSendPoint.PerformClick())
                   End Sub)
            Assert.Equal("An existing point has already been sent!", Ui.TakeMessage())
            ' Allows up to 40 seconds for the 28-second timeout.
            Assert.True(Ui.WaitFor(Function() WindowText(frm).Contains("Oh no! The Green flower ran way!"), 40))
            ' The range 26 to 40 leaves room for the polling delay and for the gap between sending
            ' and showing.
            Assert.InRange((Now - dateShown).TotalSeconds, 26, 40)
            Assert.False(Ui.Run(Function() Mdi.Splitter_Flower_Area.Visible))

            Ui.Run(Sub()
                       frmFlower.txtPointSend.Text = "A tiny Red flower!"
                       frmFlower.BeginInvoke(Sub() frmFlower.btnSendPoint.PerformClick())
                   End Sub)
            ' Once the flower has gone, a throw is no longer blocked; this text is refused only
            ' for its length.
            Assert.Equal("Message is too short!", Ui.TakeMessage())

            ' With "Don't show flowers" the band stays hidden.
            Ui.Run(Sub() bolDontShowFlowers = True)
            admin.Send("WALLOPS Purple;A Purple flower has appeared from the jungle!;700004")
            Threading.Thread.Sleep(2000)
            Assert.False(Ui.Run(Function() Mdi.Splitter_Flower_Area.Visible))
            Ui.Run(Sub()
                       bolDontShowFlowers = False
                       frmFlower.Close()
                       frm.Close()
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub HarmonizeFromTheNickMenuShowsThePeersAnswer()
        Session.SignIn("Hotaru", "hotaru123")
        Using peer As New IrcPeer("Mikan")
            peer.Send("JOIN " & HarmonyChannel)
            Dim frm As chatfrm = JoinChannel(HarmonyChannel)
            ' Nick list items are keyed by the lower-case nick.
            Assert.True(Ui.WaitFor(Function() frm.ListView1.Items.ContainsKey("mikan")))
            Dim intRedBefore As Integer = Ui.Run(Function() CInt(consoleForm.lblRed.Text))
            Ui.Run(Sub()
                       ' -1 clears the wait after an earlier harmonize request; without it the
                       ' request is refused as too recent.
                       HarmonizeAgain_timer = -1
                       frm.ListView1.Items("mikan").Selected = True
                       frm.HarmonizePointsToolStripMenuItem.PerformClick()
                   End Sub)
            ' The request is a CTCP, framed by Chr(1), and the peer sees its command in lower
            ' case.
            Assert.NotNull(peer.WaitLine(":" & Chr(1) & "harmonizeme" & Chr(1)))
            Assert.True(Ui.WaitFor(Function() WindowText(frm).Contains("Harmonize request sent to Mikan...")))

            ' Mikan's client answers by itself: points-harmonize, then the outcome back as a CTCP.
            Dim strAnswer As String = PeerWeb(PeerLogin("Mikan", "mikan123"), "points-harmonize", "HarmonizeUser: Hotaru")
            Assert.StartsWith("ok-colormatch;", strAnswer)
            ' Keeps everything after the first ";", which is the outcome text shown to both sides.
            Dim strText As String = strAnswer.Substring(strAnswer.IndexOf(";") + 1)
            ' Sent back as the HARMONIZECOLORMATCH CTCP, so the program shows the text and adds
            ' one red point.
            peer.Send("PRIVMSG Hotaru :" & Chr(1) & "HARMONIZECOLORMATCH " & strText & Chr(1))
            Assert.True(Ui.WaitFor(Function() WindowText(frm).Contains(strText)))
            Assert.True(Ui.WaitFor(Function() CInt(consoleForm.lblRed.Text) = intRedBefore + 1))
            Ui.Run(Sub() frm.Close())
        End Using
    End Sub

    <Fact>
    Public Sub TheProgramAnswersAHarmonizeRequestWithEachOutcome()
        Session.SignIn("Tsubaki", "tsubaki123")
        Dim frm As chatfrm = JoinChannel(HarmonyChannel)
        ' The colour match comes last: it changes Tsubaki's points, which the other outcomes rest on.
        For Each strCase As String In {"Yuki;totalmatch", "Ringo;nomatch", "Nazuna;permission", "Sumire;colormatch"}
            Dim strPeer As String = strCase.Split(";"c)(0)
            Dim strKind As String = strCase.Split(";"c)(1)
            Using peer As New IrcPeer(strPeer)
                ' Each peer prepares a harmonization with the web service before asking. The
                ' peer's password is its lower-case nick followed by "123".
                Assert.Equal("ok", PeerWeb(PeerLogin(strPeer, strPeer.ToLower & "123"), "points-harmonize-prepare", "HarmonizeUser: Tsubaki"))
                Dim intRedBefore As Integer = Ui.Run(Function() CInt(consoleForm.lblRed.Text))
                peer.Send("PRIVMSG Tsubaki :" & Chr(1) & "HARMONIZEME" & Chr(1))
                ' The program answers with a lower-case CTCP named "harmonize" plus the outcome,
                ' followed by the outcome text.
                Dim strLine As String = peer.WaitLine(":" & Chr(1) & "harmonize" & strKind & " Harmonization between " & strPeer & " and Tsubaki: ")
                Assert.NotNull(strLine)
                ' Cuts from the space before "Harmonization", skipping that space, and trims the
                ' closing Chr(1). So ":\x01harmonizenomatch Harmonization between …\x01" leaves
                ' "Harmonization between …".
                Dim strText As String = strLine.Substring(strLine.IndexOf(" Harmonization") + 1).TrimEnd(Chr(1))
                Assert.True(Ui.WaitFor(Function() WindowText(frm).Contains(strText)), strText)
                If strKind = "colormatch" Then Assert.True(Ui.WaitFor(Function() CInt(consoleForm.lblRed.Text) = intRedBefore + 1))
            End Using
        Next
        Ui.Run(Sub() frm.Close())
    End Sub

    ''' <summary>
    ''' Refused harmonizations both ways: requests the program must not answer, and requests it must
    ''' not send.
    ''' </summary>
    <Fact>
    Public Sub HarmonizeRequestsThatAreRefused()
        Session.SignIn("Tsubaki", "tsubaki123")
        Dim frm As chatfrm = JoinChannel(HarmonyChannel)
        Using peer As New IrcPeer("Ringo")
            ' Answering: disabled, VIP friends only, blocked, no fresh prepare. None reaches the peer.
            PeerWeb(PeerLogin("Ringo", "ringo123"), "points-harmonize-prepare", "HarmonizeUser: Tsubaki")
            ' Each action sets one refusal: harmonization disabled, VIP-only with the peer not on
            ' the list, and the peer ignored for harmonization.
            Dim refusals() As Action = {Sub() bolDisableHarmonization = True,
                                        Sub()
                                            VIP_HarmonizationList_Enabled = True
                                            lstVIPFriends.Add("someoneelse")
                                        End Sub,
                                        Sub() Ignore_AddOrUpdateNick("Ringo", New IgnoreTypesStructure With {.bolHarmonization = True})}
            For Each setRefusal As Action In refusals
                Ui.Run(setRefusal)
                peer.Send("PRIVMSG Tsubaki :" & Chr(1) & "HARMONIZEME" & Chr(1))
                ' Three seconds with no harmonize reply means that refusal sent nothing.
                Assert.Null(peer.WaitLine("harmonize", 3))
                ' Undoes all three settings after every pass, so each pass tests only its own
                ' refusal.
                Ui.Run(Sub()
                           bolDisableHarmonization = False
                           VIP_HarmonizationList_Enabled = False
                           lstVIPFriends.Remove("someoneelse")
                           Ignore_AddOrUpdateNick("Ringo", New IgnoreTypesStructure)
                       End Sub)
            Next
            ' With no refusal set, the prepared request is answered (here, no match).
            peer.Send("PRIVMSG Tsubaki :" & Chr(1) & "HARMONIZEME" & Chr(1))
            Assert.NotNull(peer.WaitLine(Chr(1) & "harmonizenomatch "))
            ' The prepare was used up by that answer, so a second request gets nothing.
            peer.Send("PRIVMSG Tsubaki :" & Chr(1) & "HARMONIZEME" & Chr(1))
            Assert.Null(peer.WaitLine("harmonize", 3))

            ' Asking: not oneself, not a nick without a profile, not twice in a row, not a blocked nick.
            Ui.Run(Sub() HarmonizeAgain_timer = -1)
            ' The own nick in upper case is still treated as oneself.
            Ui.Run(Sub() HarmonizeWithNickname("TSUBAKI"))
            Assert.True(Ui.WaitFor(Function() WindowText(frm).Contains("Please select a person, other than yourself, to harmonize your points with.")))
            Ui.Run(Sub() HarmonizeWithNickname("Nobody"))
            Assert.True(Ui.WaitFor(Function() WindowText(frm).Contains("Harmonization: Remote user: Nobody, does not have a profile. Harmonization cannot continue with this user.")))
            ' The timer is not reset before this call, and the request is refused as too recent.
            Ui.Run(Sub() HarmonizeWithNickname("Ringo"))
            Assert.True(Ui.WaitFor(Function() WindowText(frm).Contains("A previous harmonize request has recently been sent.")))
            ' The nick is blocked only for this one call, then unblocked, and the timer is cleared
            ' again so later requests do not start inside the wait.
            Ui.Run(Sub()
                       HarmonizeAgain_timer = -1
                       Ignore_AddOrUpdateNick("Ringo", New IgnoreTypesStructure With {.bolHarmonization = True})
                       HarmonizeWithNickname("Ringo")
                       Ignore_AddOrUpdateNick("Ringo", New IgnoreTypesStructure)
                       HarmonizeAgain_timer = -1
                   End Sub)
            Assert.True(Ui.WaitFor(Function() WindowText(frm).Contains("Harmonization with 'Ringo' is blocked by your request.")))
            ' None of the refused requests above reached the peer.
            Assert.Null(peer.WaitLine("harmonizeme", 2))
        End Using
        Ui.Run(Sub() frm.Close())
    End Sub

#Region "Helpers"
    ''' <summary>
    ''' The main window is the project's default form instance, shared by every test.
    ''' </summary>
    Friend Shared ReadOnly Property Mdi As mdifrm
        Get
            Return Hikari.My.MyProject.Forms.mdifrm
        End Get
    End Property

    ''' <summary>As a right-click on the main window's status strip: shows the admin menu it holds and clicks an item of it.</summary>
    Friend Shared Sub ClickAdminMenu(strItemName As String)
        ' A null menu fails the assert, so calling this without admin rights fails the test rather
        ' than clicking nothing.
        Ui.Run(Sub()
                   Dim mnu As ContextMenuStrip = Mdi.StatusStrip1.ContextMenuStrip
                   Assert.NotNull(mnu)
                   mnu.Show(Mdi.StatusStrip1, New Drawing.Point(20, 5))
                   mnu.Items(strItemName).PerformClick()
                   mnu.Close()
               End Sub)
    End Sub

    ''' <summary>Signs in holding Ctrl, so the console asks for the special login password and the program sends OPER.</summary>
    Friend Shared Sub SignInAsOper(strNick As String, strPassword As String, strOperPassword As String)
        ' Returns early if already connected under the same nick, in any case, and as network
        ' admin. Tests that follow one another then reuse one session.
        If Ui.Run(Function() HikariClient.HikariConnected AndAlso String.Equals(HikariClient.Nickname, strNick, StringComparison.OrdinalIgnoreCase) AndAlso UserIsNetworkAdmin) Then Return
        Session.SignOut()
        Ui.Run(Sub()
                   consoleForm.txtNickName.Text = strNick
                   consoleForm.txtPassword.Text = strPassword
               End Sub)
        ' xdotool presses Ctrl at the display server, so Control.ModifierKeys sees it as a real
        ' key held down.
        Process.Start("xdotool", "mousemove 300 300 keydown Control_L").WaitForExit()
        Try
            Assert.True(Ui.WaitFor(Function() Control.ModifierKeys = Keys.Control, 5), "Ctrl held")
            ' Posted, so the special-login input box opens outside Ui.Run and TakeInput below can
            ' answer it.
            Ui.Run(Sub() Mdi.BeginInvoke(Sub() consoleForm.btnConnect.PerformClick()))
            Assert.StartsWith("Special login", TakeInput(strOperPassword))
        Finally
            ' Released in Finally, so a failed sign-in cannot leave Ctrl held for later tests.
            Process.Start("xdotool", "keyup Control_L").WaitForExit()
            Ui.WaitFor(Function() Control.ModifierKeys = Keys.None, 5)
        End Try
        ' Waits up to 40 seconds for connection, channel readiness and admin status together.
        Assert.True(Ui.WaitFor(Function() HikariClient.HikariConnected AndAlso bolReadyforJoiningChannels AndAlso UserIsNetworkAdmin, 40), "signed in as oper " & strNick)
    End Sub

    ''' <summary>Waits for the program's input box, types the answer, clicks OK; returns the box's message.</summary>
    Friend Shared Function TakeInput(strAnswer As String) As String
        Dim strMessage As String = Nothing
        Dim frmBox As inputboxfrm = Nothing
        Assert.True(Ui.WaitFor(Function()
                                   ' A box just answered may still be showing while it closes.
                                   frmBox = Application.OpenForms.OfType(Of inputboxfrm)().FirstOrDefault(Function(x) x.Visible AndAlso x.Tag Is Nothing)
                                   If frmBox Is Nothing Then Return False
                                   ' Tagging the box makes the wait skip it on later calls while
                                   ' it is still closing.
                                   frmBox.Tag = "answered"
                                   strMessage = frmBox.lblMessage.Text
                                   frmBox.txtInput.Text = strAnswer
                                   frmBox.btnOK.PerformClick()
                                   Return True
                               End Function), "input box " & strAnswer)
        ' Its modal loop must end before the next click, or that click would run inside it.
        Assert.True(Ui.WaitFor(Function() Not frmBox.Modal), "input box closed")
        Return strMessage
    End Function

    Friend Shared Function JoinChannel(strChannel As String) As chatfrm
        ' Joins through the client's join command; the wait below ends when the channel's chat
        ' window exists.
        Ui.Run(Sub() HikariClient.cmdJoinChannel(strChannel))
        Assert.True(Ui.WaitFor(Function() FindChatWindow(strChannel) IsNot Nothing), "joined " & strChannel)
        Return Ui.Run(Function()
                          Dim f As chatfrm = DirectCast(FindChatWindow(strChannel), chatfrm)
                          f.Activate()
                          ' Besides activating the window, records its channel as the active one
                          ' in formhandling.
                          formhandling.strActiveChannelOrPM_LCase = f.strChatChannelLCase
                          Return f
                      End Function)
    End Function

    ''' <summary>Types a line in a chat window and presses Enter.</summary>
    Friend Shared Sub Type(frm As chatfrm, strText As String)
        ' Waits until fewer than five lines count toward flood control before typing another.
        Assert.True(Ui.WaitFor(Function() intFloodCountsSoFar < 5), "flood window")
        Ui.Run(Sub()
                   frm.txtChat.Text = strText
                   ' Keys.Return is the same key as Enter; reflection reaches the protected
                   ' OnKeyDown as in the panel tests.
                   GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.txtChat, {New KeyEventArgs(Keys.Return)})
               End Sub)
    End Sub

    ''' <summary>Everything the chat area of a channel window shows.</summary>
    Friend Shared Function WindowText(frm As chatfrm) As String
        ' Collects the Text of every control under the chat area, depth first, a parent before its
        ' children, one line each.
        Dim sb As New Text.StringBuilder
        Dim walk As Action(Of Control) = Nothing
        walk = Sub(c)
                   For Each child As Control In c.Controls
                       sb.AppendLine(child.Text)
                       walk(child)
                   Next
               End Sub
        walk(frm.MainFlowLayoutPanel)
        Return sb.ToString()
    End Function

    ''' <summary>Logs a peer in to the web service with curl (its own process, so the program keeps its own session); returns the token.</summary>
    Friend Shared Function PeerLogin(strNick As String, strPassword As String) As String
        ' "-D -" writes the response headers to the output, so the session cookie can be read from
        ' the Set-Cookie line. The regex takes its value up to ";" or whitespace and gives an
        ' empty string when there is none.
        Dim strReply As String = Curl("-D - https://portal.example/app4/membership.ashx?action=user-login", "Authorization: Authorization " & strNick & ":" & strPassword)
        Return Text.RegularExpressions.Regex.Match(strReply, "HikariSession=([^;\s]+)").Groups(1).Value
    End Function

    ''' <summary>A web-service call made as the peer.</summary>
    Friend Shared Function PeerWeb(strToken As String, strAction As String, ParamArray strHeaders() As String) As String
        ' The URL is quoted because actions can carry "&", as in
        ' "flower-throw&color=yellow&secret=700001". The token goes out as a cookie with -b.
        Return Curl("-b HikariSession=" & strToken & " ""https://service.example/app4/user.ashx?action=" & strAction & """", strHeaders)
    End Function

    Private Shared Function Curl(strArgs As String, ParamArray strHeaders() As String) As String
        For Each strHeader As String In strHeaders
            ' Each header is put in front as -H "…", so headers end up in reverse order before the
            ' other arguments.
            strArgs = "-H """ & strHeader & """ " & strArgs
        Next
        Dim p As Process = Process.Start(New ProcessStartInfo("curl", "-s -k " & strArgs) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Reads all output before WaitForExit. Waiting first could block if curl filled the output
        ' pipe.
        Dim strOut As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return strOut
    End Function
#End Region
End Class
