''' <summary>
''' Runs a channel-services console form: buttons, context menus and a command line build ChanServ,
''' NickServ or raw server commands for the channel named in strChannelConsoleLCase, and
''' OutputConsoleText echoes text into txtConsole. Most actions first call Verify_Hikari_Online,
''' collect input through InputBox2 and treat "0cancelled0" or an empty reply as a cancel, then send
''' with CmdSendMessage or SendRawText. Several handlers call EnableDelayTimer, which zeroes a
''' shared timer counter and disables the form's buttons. SOP, AOP and VOP share one context menu
''' whose first item's Text holds the chosen list word, which AutoCommandManagement later reads.
''' Hover handlers feed control names to SetStatusBarText for the help line.
''' </summary>
Public Class adminconsolefrm
    ''' <summary>
    ''' Channel name built into every ChanServ command and status text; it is used as given, so
    ''' callers must set it before the form is used.
    ''' </summary>
    Public strChannelConsoleLCase As String
    ''' <summary>
    ''' When True, lines typed in txtConsoleSend are sent as raw server text instead of going to a
    ''' service.
    ''' </summary>
    Public bolFullCommands As Boolean


    ''' <summary>
    ''' Only buttons placed directly on the form are affected, because Me.Controls holds top-level
    ''' children only; buttons inside GroupBox1 or another container keep their state.
    ''' </summary>
    Public Sub ChangeStatusButtons(ByVal bolEnable As Boolean)
        For Each oButton As Button In Me.Controls.OfType(Of Button)()
            oButton.Enabled = bolEnable
        Next
    End Sub

    ''' <summary>
    ''' Zeroes the shared ChanServConsoleUseButton_timer counter and then greys out the form's
    ''' top-level buttons; nothing here turns them back on, so that is left to a later
    ''' ChangeStatusButtons(True) call.
    ''' </summary>
    Private Sub EnableDelayTimer()
        timervariables.ChanServConsoleUseButton_timer = 0

        ChangeStatusButtons(False)
    End Sub

    ''' <summary>
    ''' Appends one line prefixed with "&gt;&gt;" after a CRLF; any exception from the text box is
    ''' swallowed so a logging failure never reaches the caller.
    ''' </summary>
    Public Sub OutputConsoleText(ByVal strMsg As String)
        Try
            ' Caps memory and redraw cost: once the box holds 37000 or more characters it is wiped
            ' before the new line is added, so older output is lost in one step rather than
            ' trimmed.
            If txtConsole.TextLength >= 37000 Then
                txtConsole.Clear()
            End If

            txtConsole.Text = txtConsole.Text & vbCrLf & ">>" & strMsg

            ' A TextBox clamps SelectionStart to the text length, so Integer.MaxValue puts the
            ' caret at the end and ScrollToCaret shows the newest line.
            txtConsole.SelectionStart = Integer.MaxValue
            txtConsole.ScrollToCaret()
        Catch ex As Exception

        End Try
    End Sub


    Private Sub adminconsolefrm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Clears the shared open flag so the rest of the program knows the console is gone; it
        ' must stay paired with the True set in Load.
        ChanServConsoleWindowOpen = False
    End Sub

    Private Sub adminconsolefrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Marks the console as open for the rest of the program before any admin-only controls are
        ' configured.
        ChanServConsoleWindowOpen = True
        ' The admin group box and the lock-text check box are shown only when UserIsNetworkAdmin
        ' is True; other users still have the form but not those controls.
        GroupBox1.Visible = UserIsNetworkAdmin
        chkLockText.Visible = UserIsNetworkAdmin
    End Sub


    ''' <summary>
    ''' Maps a control name to a help sentence for lblInfoStatusText; MouseLeave handlers pass "" so
    ''' the Case Else text shows, for example "Settings apply to #lobby" when strChannelConsoleLCase
    ''' is "#lobby".
    ''' </summary>
    Private Sub SetStatusBarText(ByVal ctrlName As String)
        Dim strStatusText As String = ""

        Select Case ctrlName
            Case "btnRegisterChanServ"
                strStatusText = "Register the channel " & strChannelConsoleLCase & ". This will make you the owner of the channel."
            Case "btnIdentify"
                strStatusText = "Identify yourself as the owner of " & strChannelConsoleLCase & "."
            Case "btnLockTopic"
                strStatusText = "Lock the channel topic so no one can change it. You can unlock it as well."
            Case "btnSetChannelPassword"
                strStatusText = "Change the password for " & strChannelConsoleLCase & "."
            ' These names fall into an empty case, so hovering them leaves strStatusText as "" and
            ' blanks the label instead of showing the default text.
            Case "btnDeprotect", "btnSOP", "btnGetChannelInfo", "btnProtect", "btnChanServ"

            Case "btnAutoOp"
                strStatusText = "Automatically make someone an op (@) in " & strChannelConsoleLCase & " each time he/she joins."
            Case "btnLockModes"
                strStatusText = "Lock channel modes so no one can change them. You can unlock them as well."
            Case "btnAutoVoice"
                strStatusText = "Automatically give someone voice status (+) in " & strChannelConsoleLCase & " each time he/she joins."
            Case "btnLimitNumUsers"
                strStatusText = "Limit the number of chatters that can join " & strChannelConsoleLCase & "."
            Case "btnRedirectIfFull"
                strStatusText = "Redirect chatters to another channel if it's full (set by Limit number of users)."
            Case "optionChanServ"
                strStatusText = "Set this to use channel commands when you type-in commands."
            Case "btnSaJoin"
                strStatusText = "Force join someone to a channel. This is used when someone wants to register a new channel."
            Case "btnSaMode"
                strStatusText = "Change a channel's modes"
            Case "btnGlineAdd"
                strStatusText = "GLine someone (kicks and bans that person from Hikari)"
            Case "btnGline"
                strStatusText = "Get the gline list. This shows the nicknames that have been glined."
            Case "btnListAllChannels"
                strStatusText = "Show all channels"
            Case Else
                strStatusText = "Settings apply to " & strChannelConsoleLCase
        End Select

        lblInfoStatusText.Text = strStatusText
    End Sub

    Private Sub btnChanServ_Click(sender As Object, e As EventArgs) Handles btnChanServ.Click
        ' Opens the Description/Email/URL/Password menu at the mouse position; each item routes to
        ' SetChannel with a fixed keyword.
        ContextChanServMenu.Show(MousePosition.X, MousePosition.Y)
    End Sub

    Private Sub DescriptionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DescriptionToolStripMenuItem.Click
        SetChannel("Description")
    End Sub

    Private Sub EmailToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EmailToolStripMenuItem.Click
        SetChannel("Email")
    End Sub

    Private Sub URLToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles URLToolStripMenuItem.Click
        SetChannel("URL")
    End Sub

    Private Sub ChanServPasswordToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChanServPasswordToolStripMenuItem.Click
        SetChannel("Password")
    End Sub

    Private Sub txtConsoleSend_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtConsoleSend.KeyPress
        ' Swallows Enter (13) and Tab (9) characters so they never enter the box; Enter is acted
        ' on separately in txtConsoleSend_KeyDown.
        If e.KeyChar = Chr(13) Or e.KeyChar = Chr(9) Then
            e.Handled = True
        End If
    End Sub

    Private Sub btnSOP_Click(sender As Object, e As EventArgs) Handles btnSOP.Click
        ' The menu item's Text is shared state: AutoCommandManagement reads it as the ChanServ
        ' list word, so it must be set before the menu is shown.
        SOPToolStripMenuItem.Text = "SOP"

        ContextAutoCommandsMenu.Show(MousePosition.X, MousePosition.Y)
    End Sub

    Private Sub btnAutoVoice_Click(sender As Object, e As EventArgs) Handles btnAutoVoice.Click
        ' Reuses the same context menu for the voice list; "VOP" becomes the command word for Add,
        ' Del, Clear and List.
        SOPToolStripMenuItem.Text = "VOP"

        ContextAutoCommandsMenu.Show(MousePosition.X, MousePosition.Y)
    End Sub

    Private Sub btnAutoOp_Click(sender As Object, e As EventArgs) Handles btnAutoOp.Click
        ' Same shared menu, switched to the auto-op list word "AOP".
        SOPToolStripMenuItem.Text = "AOP"

        ContextAutoCommandsMenu.Show(MousePosition.X, MousePosition.Y)
    End Sub

    Private Sub AddToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddToolStripMenuItem.Click
        ' Each of the four menu items passes a fixed keyword; the list word comes from
        ' SOPToolStripMenuItem.Text set by whichever button opened the menu.
        AutoCommandManagement("Add")
    End Sub

    Private Sub DeleteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteToolStripMenuItem.Click
        AutoCommandManagement("Del")
    End Sub

    Private Sub ClearToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearToolStripMenuItem.Click
        AutoCommandManagement("Clear")
    End Sub

    Private Sub ListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ListToolStripMenuItem.Click
        AutoCommandManagement("List")
    End Sub

    Private Sub txtConsoleSend_TextChanged(sender As Object, e As EventArgs) Handles txtConsoleSend.TextChanged
    End Sub

    '===============================
    '================= Status Bar Change
    '================================
    Private Sub btnRegisterChanServ_MouseEnter(sender As Object, e As EventArgs) Handles btnRegisterChanServ.MouseEnter
        ' Every MouseEnter handler below passes its own control's Name, which must match a case
        ' string in SetStatusBarText exactly or the default text is shown.
        SetStatusBarText(btnRegisterChanServ.Name)
    End Sub

    Private Sub btnRegisterChanServ_MouseLeave(sender As Object, e As EventArgs) Handles btnRegisterChanServ.MouseLeave
        ' Passing "" selects the Case Else text in SetStatusBarText, restoring the per-channel
        ' default.
        SetStatusBarText("")
    End Sub

    Private Sub btnIdentify_MouseEnter(sender As Object, e As EventArgs) Handles btnIdentify.MouseEnter
        SetStatusBarText(btnIdentify.Name)
    End Sub

    Private Sub btnIdentify_MouseLeave(sender As Object, e As EventArgs) Handles btnIdentify.MouseLeave
        SetStatusBarText("")
    End Sub

    Private Sub btnLockTopic_MouseEnter(sender As Object, e As EventArgs) Handles btnLockTopic.MouseEnter
        SetStatusBarText(btnLockTopic.Name)
    End Sub

    Private Sub btnLockTopic_MouseLeave(sender As Object, e As EventArgs) Handles btnLockTopic.MouseLeave
        SetStatusBarText("")
    End Sub

    Private Sub btnSetChannelPassword_MouseLeave(sender As Object, e As EventArgs)
        SetStatusBarText("")
    End Sub

    Private Sub btnDeprotect_MouseEnter(sender As Object, e As EventArgs) Handles btnDeprotect.MouseEnter
        SetStatusBarText(btnDeprotect.Name)
    End Sub

    Private Sub btnDeprotect_MouseLeave(sender As Object, e As EventArgs) Handles btnDeprotect.MouseLeave
        SetStatusBarText("")
    End Sub

    Private Sub btnSOP_MouseEnter(sender As Object, e As EventArgs) Handles btnSOP.MouseEnter
        SetStatusBarText(btnSOP.Name)
    End Sub

    Private Sub btnSOP_MouseLeave(sender As Object, e As EventArgs) Handles btnSOP.MouseLeave
        SetStatusBarText("")
    End Sub

    Private Sub btnGetChannelInfo_MouseEnter(sender As Object, e As EventArgs) Handles btnGetChannelInfo.MouseEnter
        SetStatusBarText(btnGetChannelInfo.Name)
    End Sub

    Private Sub btnGetChannelInfo_MouseLeave(sender As Object, e As EventArgs) Handles btnGetChannelInfo.MouseLeave
        SetStatusBarText("")
    End Sub

    Private Sub btnProtect_MouseEnter(sender As Object, e As EventArgs) Handles btnProtect.MouseEnter
        SetStatusBarText(btnProtect.Name)
    End Sub

    Private Sub btnProtect_MouseLeave(sender As Object, e As EventArgs) Handles btnProtect.MouseLeave
        SetStatusBarText("")
    End Sub

    Private Sub btnAutoOp_MouseEnter(sender As Object, e As EventArgs) Handles btnAutoOp.MouseEnter
        SetStatusBarText(btnAutoOp.Name)
    End Sub

    Private Sub btnAutoOp_MouseLeave(sender As Object, e As EventArgs) Handles btnAutoOp.MouseLeave
        SetStatusBarText("")
    End Sub

    Private Sub btnLockModes_MouseEnter(sender As Object, e As EventArgs) Handles btnLockModes.MouseEnter
        SetStatusBarText(btnLockModes.Name)
    End Sub

    Private Sub btnLockModes_MouseLeave(sender As Object, e As EventArgs) Handles btnLockModes.MouseLeave
        SetStatusBarText("")
    End Sub

    Private Sub btnChanServ_MouseEnter(sender As Object, e As EventArgs) Handles btnChanServ.MouseEnter
        SetStatusBarText(btnChanServ.Name)
    End Sub

    Private Sub btnChanServ_MouseLeave(sender As Object, e As EventArgs) Handles btnChanServ.MouseLeave
        SetStatusBarText("")
    End Sub

    Private Sub btnAutoVoice_MouseEnter(sender As Object, e As EventArgs) Handles btnAutoVoice.MouseEnter
        SetStatusBarText(btnAutoVoice.Name)
    End Sub

    Private Sub btnAutoVoice_MouseLeave(sender As Object, e As EventArgs) Handles btnAutoVoice.MouseLeave
        SetStatusBarText("")
    End Sub

    Private Sub btnLimitNumUsers_MouseLeave(sender As Object, e As EventArgs)
        SetStatusBarText("")
    End Sub

    Private Sub btnRedirectIfFull_MouseEnter(sender As Object, e As EventArgs) Handles btnRedirectIfFull.MouseEnter
        SetStatusBarText(btnRedirectIfFull.Name)
    End Sub

    Private Sub btnRedirectIfFull_MouseLeave(sender As Object, e As EventArgs) Handles btnRedirectIfFull.MouseLeave
        SetStatusBarText("")
    End Sub

    Private Sub optionChanServ_MouseEnter(sender As Object, e As EventArgs) Handles optionChanServ.MouseEnter
        SetStatusBarText(optionChanServ.Name)
    End Sub

    Private Sub optionChanServ_MouseLeave(sender As Object, e As EventArgs) Handles optionChanServ.MouseLeave
        SetStatusBarText("")
    End Sub

    Private Sub btnSaJoin_MouseEnter(sender As Object, e As EventArgs) Handles btnSaJoin.MouseEnter
        SetStatusBarText(btnSaJoin.Name)
    End Sub

    Private Sub btnSaJoin_MouseLeave(sender As Object, e As EventArgs) Handles btnSaJoin.MouseLeave
        SetStatusBarText("")
    End Sub

    Private Sub btnSaMode_MouseEnter(sender As Object, e As EventArgs) Handles btnSaMode.MouseEnter
        SetStatusBarText(btnSaMode.Name)
    End Sub

    Private Sub btnSaMode_MouseLeave(sender As Object, e As EventArgs) Handles btnSaMode.MouseLeave
        SetStatusBarText("")
    End Sub

    Private Sub btnGline_MouseEnter(sender As Object, e As EventArgs) Handles btnGline.MouseEnter
        SetStatusBarText(btnGline.Name)
    End Sub

    Private Sub btnGline_MouseLeave(sender As Object, e As EventArgs) Handles btnGline.MouseLeave
        SetStatusBarText("")
    End Sub

    Private Sub btnListAllChannels_MouseEnter(sender As Object, e As EventArgs) Handles btnListAllChannels.MouseEnter
        SetStatusBarText(btnListAllChannels.Name)
    End Sub

    Private Sub btnListAllChannels_MouseLeave(sender As Object, e As EventArgs) Handles btnListAllChannels.MouseLeave
        SetStatusBarText("")
    End Sub

    Private Sub btnGlineAdd_MouseEnter(sender As Object, e As EventArgs) Handles btnGlineAdd.MouseEnter
        SetStatusBarText(btnGlineAdd.Name)
    End Sub

    Private Sub btnGlineAdd_MouseLeave(sender As Object, e As EventArgs) Handles btnGlineAdd.MouseLeave
        SetStatusBarText("")
    End Sub

    ''' <summary>
    ''' Opens a new, non-modal instance of adminsendflowerfrm each click; earlier instances are not
    ''' reused or closed.
    ''' </summary>
    Private Sub btnThrowFlower_Click(sender As Object, e As EventArgs) Handles btnThrowFlower.Click
        Dim fm As New adminsendflowerfrm()

        fm.Show()
    End Sub

    ''' <summary>
    ''' Registers the channel after collecting password, confirmation and description; any cancel,
    ''' empty reply or mismatch stops before anything is sent or buttons are disabled.
    ''' </summary>
    Private Async Sub btnRegisterChanServ_Click(sender As Object, e As EventArgs) Handles btnRegisterChanServ.Click
        If Verify_Hikari_Online() = False Then Exit Sub

        Try
            Dim strPass As String = InputBox2("Create a new password below:", strChannelConsoleLCase, "", 30, False, False)

            If strPass = "0cancelled0" Or strPass = "" Then Exit Sub

            ' Only the first entry is checked for spaces; the confirmation must equal it exactly,
            ' so it cannot contain one either.
            If strPass.Contains(" ") Then
                MsgBox("Password should not contain any spaces.", MsgBoxStyle.Critical)
                Exit Sub
            End If

            Dim strPass2 As String = InputBox2("Type your password again:", strChannelConsoleLCase, "", 30, False, False)

            If strPass2 = "0cancelled0" Or strPass2 = "" Then Exit Sub

            If strPass <> strPass2 Then
                MsgBox("Passwords did not match. Please try again.", MsgBoxStyle.Information, "Password")
                Exit Sub
            End If

            Dim strNewDesc As String = InputBox2("Channel Description:", strChannelConsoleLCase, "", 120, False, False)

            ' The description is placed last in the command, so it may contain spaces: "REGISTER
            ' #lobby secret My chat room" keeps the whole phrase as the description.
            If strNewDesc = "0cancelled0" Or strNewDesc = "" Then Exit Sub

            ' Buttons are disabled only after all input has passed, so a cancelled dialog leaves
            ' the form usable.
            EnableDelayTimer()

            Await CmdSendMessage("ChanServ", "REGISTER " & strChannelConsoleLCase & " " & strPass & " " & strNewDesc, False)
        Catch

        End Try
    End Sub

    Private Async Sub btnIdentify_Click(sender As Object, e As EventArgs) Handles btnIdentify.Click
        If Verify_Hikari_Online() = False Then Exit Sub

        Try
            ' The password becomes one token of "IDENTIFY #lobby secret", which is why spaces are
            ' rejected below.
            Dim strValue As String = InputBox2("Channel password", strChannelConsoleLCase, "", 120, False, False)

            If strValue = "0cancelled0" Or strValue = "" Then Exit Sub

            If strValue.Contains(" ") Then
                MsgBox("Password should not contain any spaces.", MsgBoxStyle.Critical)
                Exit Sub
            End If

            EnableDelayTimer()

            Await CmdSendMessage("ChanServ", "IDENTIFY " & strChannelConsoleLCase & " " & strValue, False)
        Catch

        End Try
    End Sub

    Private Async Sub btnLockTopic_Click(sender As Object, e As EventArgs) Handles btnLockTopic.Click
        If Verify_Hikari_Online() = False Then Exit Sub

        Try
            ' MsgBoxStyle values add up: AbortRetryIgnore (2) plus vbOKCancel (1) gives 3, the
            ' YesNoCancel value, and vbInformation adds 64 for the icon, so the box offers Yes, No
            ' and Cancel.
            Dim msgResult As MsgBoxResult = MsgBox("Select Yes to lock the topic" & vbCrLf &
                      "Select No to unlock the topic" & vbCrLf & "Select Cancel to make no changes",
                     MsgBoxStyle.AbortRetryIgnore + vbInformation + vbOKCancel, "Lock Topic")

            ' Anything other than Yes or No, including Cancel or closing the box, exits before
            ' buttons are disabled.
            If msgResult <> MsgBoxResult.Yes AndAlso msgResult <> MsgBoxResult.No Then Exit Sub

            EnableDelayTimer()

            If msgResult = MsgBoxResult.Yes Then
                Await CmdSendMessage("ChanServ", "SET " & strChannelConsoleLCase & " TOPICLOCK ON", False)
            ElseIf msgResult = MsgBoxResult.No Then
                Await CmdSendMessage("ChanServ", "SET " & strChannelConsoleLCase & " TOPICLOCK OFF", False)
            End If

        Catch

        End Try
    End Sub

    Private Async Sub btnLockModes_Click(sender As Object, e As EventArgs) Handles btnLockModes.Click
        If Verify_Hikari_Online() = False Then Exit Sub

        Try
            Dim strValue As String = InputBox2("Enter modes to lock (Example: +nt-iklps). To turn off this feature, type 'off'", "MLOCK", "", 120, False, False)

            If strValue = "0cancelled0" Or strValue = "" Then Exit Sub

            EnableDelayTimer()

            ' "off" and "'off'" are matched case-insensitively and send "MLOCK +", an empty lock;
            ' any other text such as "+nt-iklps" is sent unchanged as the lock string.
            If LCase(strValue) = "off" Or LCase(strValue) = "'off'" Then
                Await CmdSendMessage("ChanServ", "SET " & strChannelConsoleLCase & " MLOCK +", False)
            Else
                Await CmdSendMessage("ChanServ", "SET " & strChannelConsoleLCase & " MLOCK " & strValue, False)
            End If


        Catch

        End Try
    End Sub

    Private Async Sub btnGetChannelInfo_Click(sender As Object, e As EventArgs) Handles btnGetChannelInfo.Click
        If Verify_Hikari_Online() = False Then Exit Sub

        Try
            ' Requests full channel info; the Finally block disables buttons whether the send
            ' succeeds or throws.
            Await CmdSendMessage("ChanServ", "INFO " & strChannelConsoleLCase & " ALL", False)
        Catch

        Finally
            EnableDelayTimer()
        End Try
    End Sub


    ''' <summary>
    ''' Shared by the four ChanServ menu items; each case prompts for one value and sends "SET
    ''' &lt;channel&gt; &lt;KEYWORD&gt; &lt;value&gt;", e.g. "SET #lobby URL example".
    ''' </summary>
    Private Async Sub SetChannel(ByVal strModeType As String)
        Try
            Dim strInputValue As String

            Select Case strModeType
                Case "Description"
                    strInputValue = InputBox2("Description for " & strChannelConsoleLCase, "SET DESC", "", 120, False, False)

                    ' Exit Sub inside Try still runs Finally, so EnableDelayTimer fires even when
                    ' the user cancels; an unknown strModeType also skips all cases and still
                    ' disables the buttons.
                    If strInputValue = "0cancelled0" Or strInputValue = "" Then Exit Sub

                    Await CmdSendMessage("ChanServ", "SET " & strChannelConsoleLCase & " DESC " & strInputValue, False)
                Case "Email"
                    strInputValue = InputBox2("E-mail for " & strChannelConsoleLCase, "SET EMAIL", "", 120, False, False)

                    If strInputValue = "0cancelled0" Or strInputValue = "" Then Exit Sub

                    Await CmdSendMessage("ChanServ", "SET " & strChannelConsoleLCase & " EMAIL " & strInputValue, False)
                Case "URL"
                    strInputValue = InputBox2("URL for " & strChannelConsoleLCase, "SET URL", "", 120, False, False)

                    If strInputValue = "0cancelled0" Or strInputValue = "" Then Exit Sub

                    Await CmdSendMessage("ChanServ", "SET " & strChannelConsoleLCase & " URL " & strInputValue, False)
                Case "Password"
                    strInputValue = InputBox2("New password for " & strChannelConsoleLCase, "SET PASSWORD", "", 120, False, False)

                    If strInputValue = "0cancelled0" Or strInputValue = "" Then Exit Sub

                    Await CmdSendMessage("ChanServ", "SET " & strChannelConsoleLCase & " PASSWORD " & strInputValue, False)
            End Select
        Catch

        Finally
            EnableDelayTimer()
        End Try
    End Sub

    ''' <summary>
    ''' Enter submits the typed line; it is echoed to txtConsole and the box is cleared before
    ''' sending, so the echo appears even if the send later fails.
    ''' </summary>
    Private Async Sub txtConsoleSend_KeyDown(sender As Object, e As KeyEventArgs) Handles txtConsoleSend.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Verify_Hikari_Online() = False Then Exit Sub

            Dim strQ As String = txtConsoleSend.Text

            ' This lowercased copy is not read further in this method.
            Dim strQLCase As String = txtConsoleSend.Text.ToLower()

            Try
                OutputConsoleText(strQ)

                txtConsoleSend.Text = ""

                ' Raw mode sends the line exactly as typed and bypasses the service selection
                ' below.
                If bolFullCommands Then
                    Await SendRawText(strQ)
                    Exit Sub
                End If

                Dim strTargetService As String

                ' The checked option picks the target service; when neither is checked the line
                ' has already been echoed and cleared but nothing is sent.
                If optionChanServ.Checked = True Then
                    strTargetService = "chanserv"
                ElseIf optionNickServ.Checked = True Then
                    strTargetService = "nickserv"
                Else
                    Exit Sub
                End If

                ' The line passes through RemoveFirstWord before being sent to the chosen service.
                strQ = RemoveFirstWord(strQ)

                Await CmdSendMessage(strTargetService, strQ, False)
            Catch

            End Try
        End If
    End Sub

    Private Async Sub btnProtect_Click(sender As Object, e As EventArgs) Handles btnProtect.Click
        If Verify_Hikari_Online() = False Then Exit Sub

        Try
            ' Sends "PROTECT <channel> <nick>" with the nick as typed; cancel or empty input sends
            ' nothing.
            Dim strNick As String = InputBox2("User nick", "PROTECT USER", "", 120, False, False)

            If strNick = "0cancelled0" Or strNick = "" Then Exit Sub

            Await CmdSendMessage("ChanServ", "PROTECT " & strChannelConsoleLCase & " " & strNick, False)
        Catch

        End Try
    End Sub

    Private Async Sub btnDeprotect_Click(sender As Object, e As EventArgs) Handles btnDeprotect.Click
        Try
            ' Unlike most handlers, this one goes straight to the prompt without calling
            ' Verify_Hikari_Online first.
            Dim strNick As String = InputBox2("User nick", "DEPROTECT USER", "", 120, False, False)

            If strNick = "0cancelled0" Or strNick = "" Then Exit Sub

            Await CmdSendMessage("ChanServ", "DEPROTECT " & strChannelConsoleLCase & " " & strNick, False)
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Builds "&lt;list&gt; &lt;channel&gt; &lt;action&gt; [nick]" where the list word is the
    ''' menu's current Text, e.g. "AOP #lobby ADD bob" after btnAutoOp opened the menu.
    ''' </summary>
    Private Async Sub AutoCommandManagement(ByVal strTypeOfCommand As String)
        If Verify_Hikari_Online() = False Then Exit Sub

        ' Read once before any prompt, so the list word is fixed for this call even if another
        ' button changes the menu text meanwhile.
        Dim strCommand As String = SOPToolStripMenuItem.Text

        Try
            Select Case strTypeOfCommand
                Case "Add"
                    Dim strNick As String = InputBox2("User nick", "ADD", "", 120, False, False)

                    If strNick = "0cancelled0" Or strNick = "" Then Exit Sub

                    Await CmdSendMessage("ChanServ", strCommand & " " & strChannelConsoleLCase & " ADD " & strNick, False)
                Case "Del"
                    Dim strNick As String = InputBox2("User nick", strCommand & " DEL", "", 120, False, False)

                    If strNick = "0cancelled0" Or strNick = "" Then Exit Sub

                    Await CmdSendMessage("ChanServ", strCommand & " " & strChannelConsoleLCase & " DEL " & strNick, False)
                Case "Clear"
                    ' Only an explicit No cancels the clear; any other result of this Yes/No box
                    ' proceeds to send CLEAR.
                    If MsgBox("CLEAR " & strCommand & " List?", MsgBoxStyle.YesNo + vbQuestion, "") = MsgBoxResult.No Then Exit Sub

                    Await CmdSendMessage("ChanServ", strCommand & " " & strChannelConsoleLCase & " CLEAR", False)
                Case "List"
                    ' LIST needs no input and has no confirmation.
                    Await CmdSendMessage("ChanServ", strCommand & " " & strChannelConsoleLCase & " LIST", False)
            End Select
        Catch

        End Try
    End Sub


    Private Async Sub btnSaJoin_Click(sender As Object, e As EventArgs) Handles btnSaJoin.Click
        If Verify_Hikari_Online() = False Then Exit Sub

        Try
            ' Nickname and channel become separate tokens of a raw SAJOIN line, so input
            ' containing a space is dropped silently without a message.
            Dim strNickname As String = InputBox2("Type the nickname of the person:", "Nickname", "SA Join", 14, False, False)

            If strNickname = "0cancelled0" Or strNickname = "" Then Exit Sub

            If strNickname.Contains(" ") Then Exit Sub

            Dim strChannel As String = InputBox2("Force to which channel?:", "Channel", "SA Join", 30, False, False)

            If strChannel = "0cancelled0" Or strChannel = "" Then Exit Sub

            If strChannel.Contains(" ") Then Exit Sub

            ' A missing channel prefix is added, so "lobby" becomes "#lobby" and the line sent is
            ' "SAJOIN bob #lobby".
            If strChannel.StartsWith("#") = False Then strChannel = "#" & strChannel

            Await SendRawText("SAJOIN " & strNickname & " " & strChannel)
        Catch

        End Try
    End Sub

    Private Async Sub btnSaMode_Click(sender As Object, e As EventArgs) Handles btnSaMode.Click
        If Verify_Hikari_Online() = False Then Exit Sub

        Try
            Dim strChannel As String = InputBox2("Type the channel name to change modes:", "Channel", "SA Mode", 30, False, False)

            If strChannel = "0cancelled0" Or strChannel = "" Then Exit Sub

            If strChannel.Contains(" ") Then Exit Sub

            ' Same prefix rule as SA Join; with modes "+m" the raw line is "SAMODE #lobby +m".
            If strChannel.StartsWith("#") = False Then strChannel = "#" & strChannel

            Dim strModes As String = InputBox2("Type the channel modes to set:", "Channel Modes", "SA Mode", 30, False, False)

            If strModes = "0cancelled0" Or strModes = "" Then Exit Sub

            ' The mode string must be one token, so mode arguments separated by spaces cannot be
            ' entered here.
            If strModes.Contains(" ") Then Exit Sub

            Await SendRawText("SAMODE " & strChannel & " " & strModes)
        Catch

        End Try
    End Sub

    Private Async Sub btnListAllChannels_Click(sender As Object, e As EventArgs) Handles btnListAllChannels.Click
        If Verify_Hikari_Online() = False Then Exit Sub

        Try
            ' The button is disabled only after the send returns; if SendRawText throws, the catch
            ' leaves it enabled.
            Await SendRawText("LIST")

            btnListAllChannels.Enabled = False
        Catch

        End Try
    End Sub

    Private Async Sub btnGlineAdd_Click(sender As Object, e As EventArgs) Handles btnGlineAdd.Click
        If Verify_Hikari_Online() = False Then Exit Sub

        Try
            Dim strTarget As String = InputBox2("Type the nickname or hostname to G-Line (for 30d):", "Nickname or Host", "", 20, False, False)

            If strTarget = "0cancelled0" Or strTarget = "" Then Exit Sub

            If strTarget.Contains(" ") Then Exit Sub

            ' Compared in lower case against the client's lowercased nickname, so the user cannot
            ' G-Line their own nick in any casing; a hostname matching it is refused as well.
            If strTarget.ToLower() = HikariClient.NicknameLCase Then Exit Sub

            Dim strReason As String = InputBox2("Reason for G-Line:", "Reason", "No Reason Specified", 30, False, False)

            If strReason = "0cancelled0" Or strReason = "" Then Exit Sub

            ' The duration is fixed at 30d and the reason may contain spaces because it is the
            ' last part, e.g. "gline bob 30d flooding the channel".
            Await SendRawText("gline " & strTarget & " 30d " & strReason)
        Catch

        End Try
    End Sub

    Private Async Sub btnGline_Click(sender As Object, e As EventArgs) Handles btnGline.Click
        Try
            ' Here the online check sits inside Try, so an exception from it is swallowed like a
            ' send failure.
            If Verify_Hikari_Online() = False Then Exit Sub

            Await SendRawText("GLINE")
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Sets or clears the +L redirect target for the console channel; both branches send only when
    ''' CmdUserHasMode reports the user holds mode "o" there, and otherwise do nothing silently.
    ''' </summary>
    Private Async Sub btnRedirectIfFull_Click(sender As Object, e As EventArgs) Handles btnRedirectIfFull.Click
        If Verify_Hikari_Online() = False Then Exit Sub

        Try
            Dim strChannel As String = InputBox2("Type the channel name to redirect to or type 'None' to reset this setting:", "Redirect if limit reached", "", 120, False, False)

            If strChannel = "0cancelled0" Or strChannel = "" Then Exit Sub

            If strChannel.Contains(" ") Then
                MsgBox("No spaces allowed in channel names.", MsgBoxStyle.Information)
                Exit Sub
            End If

            ' Buttons are disabled before the second online check and the mode check, so a later
            ' early exit still leaves them disabled.
            EnableDelayTimer()

            If Verify_Hikari_Online() = False Then Exit Sub

            ' "none" or "'none'" in any case clears the redirect with "mode #lobby -L"; the
            ' confirmation box appears only when the mode was actually sent.
            If strChannel.ToLower() = "none" Or strChannel.ToLower() = "'none'" Then
                If CmdUserHasMode(strChannelConsoleLCase, HikariClient.Nickname, "o") = True Then
                    Await SendRawText("mode " & strChannelConsoleLCase & " -L")
                    MsgBox("Limit has been cleared", MsgBoxStyle.Information, strChannelConsoleLCase)
                End If
            Else
                ' The target must be a channel known in dictionaryChannels; with an empty
                ' dictionary the handler ends without any message.
                If dictionaryChannels.Count = 0 Then Exit Sub

                Dim strLCaseChannel As String = strChannel.ToLower()

                Dim bolFound As Boolean

                If dictionaryChannels.Count > 0 Then
                    For Each pair As KeyValuePair(Of String, ChannelProperties) In dictionaryChannels
                        ' Keys are lowercased before comparing, so "#Lobby" typed by the user
                        ' matches a stored "#lobby" key.
                        If pair.Key.ToLower() = strLCaseChannel Then
                            bolFound = True
                            Exit For
                        End If
                    Next pair
                End If

                If bolFound = False Then
                    MsgBox("The channel name you specified is not a registered channel name." & vbCrLf &
                           "Choose a channel name that's part of the channel list.", MsgBoxStyle.Information,
                           "Channel not found")
                    Exit Sub
                End If

                If CmdUserHasMode(strChannelConsoleLCase, HikariClient.Nickname, "o") = True Then
                    ' The channel is sent as the user typed it, not lowercased: "mode #lobby +L
                    ' #Overflow".
                    Await SendRawText("mode " & strChannelConsoleLCase & " +L " & strChannel)
                End If
            End If
        Catch

        End Try
    End Sub

End Class
