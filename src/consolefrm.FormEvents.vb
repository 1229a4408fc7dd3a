' Runs the console window: it restores saved login details, switches between the login and channel
' panels, shows channel details and links, and drives a small script engine behind a chat dialog.
' LoadAllScripts decrypts the script text line by line, splits it into sections and sorts them
' into greeting, new, old, exhausted, sad and angry slots. StartTalk picks one script, stores it
' in strScript and starts TalkTimer. Script commands are bracketed tokens such as "[name-value]",
' which GetCommandValue and GetVariableValue parse and cut out, sharing results through ByRef
' strings and the VariableReturn and EndOfCommandLocation members. On load, recent channels are
' read first, then login info, then script variables.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.IO

Partial Public Class consolefrm
    Inherits System.Windows.Forms.Form

    '-------------------------------------------------
    '----------------- Loading Code ------------------
    '-------------------------------------------------

    Private Sub LoadLoginInfo()
        ' The signup label and button appear only when no nickname has been saved, so a returning
        ' user sees just the login fields.
        txtNickName.Text = My.Settings.Nickname

        If String.IsNullOrWhiteSpace(My.Settings.Nickname) Then
            lblNewToHikari.Visible = True
            btnSignup.Visible = True
        Else
            lblNewToHikari.Visible = False
            btnSignup.Visible = False
        End If

        ' The password is stored encrypted. It is decrypted in place, with the same variable as
        ' input and output, and only when something is stored.
        Dim strTempPassword As String = My.Settings.NicknamePassword

        If strTempPassword <> "" Then
            DecryptText(strTempPassword, strTempPassword, HikariEncryptionKey.OnlinePasswordKey)
            txtPassword.Text = strTempPassword
            ' The remember-password checkbox is restored only inside this branch, so with no saved
            ' password it keeps its designer default.
            chkRememberPassword.Checked = My.Settings.chkRememberPassword
        End If
    End Sub

    '-------------------------------------------------
    '--------- User Interface Modifications ----------
    '-------------------------------------------------


    Sub ShowLoginButton()
        btnConnect.Enabled = True
        mdifrm.WindowManagerPanel1.Text = "[Offline]"
        ModifyChannelsPanel(False)
        LoginDetailsPanel.Enabled = True
        ModifyLoginPanel(True)
    End Sub

    ''' <summary>
    ''' The window manager caption shows the online nickname here and "[Offline]" in
    ''' ShowLoginButton. The two methods mirror each other, and each hides one panel before showing
    ''' the other.
    ''' </summary>
    Sub ShowDisconnectButton()
        btnConnect.Enabled = False
        mdifrm.WindowManagerPanel1.Text = HikariClient.Nickname
        ModifyLoginPanel(False)
        ModifyChannelsPanel(True)
    End Sub

    Private Sub ModifyLoginPanel(ByVal bolLoad As Boolean)
        LoginDetailsPanel.Visible = bolLoad
        LoginPanelMain.Visible = bolLoad

        ' Any status message is wiped on every switch between panels.
        lblStatusText.Text = ""

        ' When the panel is shown, the signup prompts come back only if no nickname is saved. When
        ' it is hidden, they and the form's background image are always removed.
        If bolLoad = True Then
            If String.IsNullOrWhiteSpace(My.Settings.Nickname) Then
                lblNewToHikari.Visible = True
                btnSignup.Visible = True
            End If

        ElseIf bolLoad = False Then
            lblNewToHikari.Visible = False
            btnSignup.Visible = False
            Me.BackgroundImage = Nothing
        End If
    End Sub

    Sub ModifyChannelsPanel(ByVal bolLoad As Boolean)
        ChannelsPanel.Visible = bolLoad
    End Sub


    '-------------------------------------------------
    '------------------ Class Events -----------------
    '-------------------------------------------------

    Private Sub consolefrm_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        strActiveChannelOrPM_LCase = String.Empty
    End Sub

    Private Sub chkRememberPassword_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRememberPassword.CheckedChanged
        ' Written to settings on every toggle. LoadLoginInfo reads it back on the next start.
        My.Settings.chkRememberPassword = chkRememberPassword.Checked
    End Sub

    Private Sub consolefrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a close started by the user is cancelled, so the window stays open. Other reasons,
        ' such as the MDI parent closing or the application exiting, still close it.
        If e.CloseReason = CloseReason.UserClosing Then e.Cancel = True
    End Sub

    Private Sub InitializeScriptVariables()

        ' The variable table is rebuilt from scratch each time, so entries from an earlier call
        ' never survive.
        dictionary_Variables.Clear()

        Dim strTemp As String = ""

        Try

            ' The five decision slots are read in order, slot 1 first.
            For i As Int16 = 0 To 4

                Select Case i
                    Case 0 : strTemp = My.Settings.DecisionSlot1
                    Case 1 : strTemp = My.Settings.DecisionSlot2
                    Case 2 : strTemp = My.Settings.DecisionSlot3
                    Case 3 : strTemp = My.Settings.DecisionSlot4
                    Case 4 : strTemp = My.Settings.DecisionSlot5
                End Select

                ' Each slot is stored encrypted with the settings key and decrypted in place
                ' before inspection.
                DecryptText(strTemp, strTemp, HikariEncryptionKey.SettingsKey)

                ' A slot without a semicolon, including an empty one, still gets an entry. Its key
                ' is a random number string not yet in use and its value is empty.
                If strTemp.Contains(";") = False Then
                    dictionary_Variables.Add(GetUniqueRandomNumberText(), "")
                Else
                    AddSettingToDictionary(strTemp)
                End If

            Next i

            ' Two numbered options followed by "[showask]". StartTalk appends this menu after a
            ' greeting. If an exception is thrown earlier in the loop, this assignment is skipped
            ' and the dictionary stays partly filled.
            strInitialScriptOptionMenu = "[addoption-0-Let's chat!]" & vbNewLine & _
                "[addoption-1-Nevermind]" & vbNewLine & _
                "[showask]"

            strNevermindScript = "Alright. Just talk to me again if you feel like it."

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Draws numbers from GenerateRandomNumber(50, 9000) until one is not already a key. For
    ''' example, if "123" is taken, another draw is made. The result is the number as text.
    ''' </summary>
    Private Function GetUniqueRandomNumberText() As String

        Dim bolLooper As Boolean = True
        Dim strTemp As String = ""

        Try
            While bolLooper
                strTemp = GenerateRandomNumber(50, 9000).ToString()
                bolLooper = dictionary_Variables.ContainsKey(strTemp)
            End While

            Return strTemp

        Catch ex As Exception
            ' If anything throws, an empty string is returned instead of a key.
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' The key is the second semicolon-separated field and the value is the whole decrypted line.
    ''' For example, "a;score;5" is stored under "score" with value "a;score;5". "x;" is stored
    ''' under an empty key. If a key is already present, the first entry wins and later ones are
    ''' dropped.
    ''' </summary>
    Private Sub AddSettingToDictionary(ByRef strDecryptedSetting As String)

        If String.IsNullOrWhiteSpace(strDecryptedSetting) = True Then Exit Sub

        If strDecryptedSetting.Contains(";") = True Then
            Try
                ' A string containing ";" always splits into at least two parts, so strSplit(1)
                ' exists.
                Dim strSplit() As String = strDecryptedSetting.Split(";"c)
                If dictionary_Variables.ContainsKey(strSplit(1)) = False Then
                    dictionary_Variables.Add(strSplit(1), strDecryptedSetting)
                End If
            Catch ex As Exception

            End Try
        End If

    End Sub

    Private Sub consolefrm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Adding images
        ImageListChannels.Images.Add(My.Resources.channellisting)
        ' The channel icon becomes image index 0 of the list view's small image list.
        lvChannels.SmallImageList = ImageListChannels

        'Setting the parent of some panels for the sake of easily centralizing the panels
        ChannelsPanel.Parent = Me

        ' Recent channels, then saved login, then script variables. The three calls do not read
        ' each other's results.
        RecentJoinedChannels_Load()
        LoadLoginInfo()
        InitializeScriptVariables()

    End Sub

    Private Sub btnConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnect.Click

        MainConnect()

    End Sub

    Public Sub ForceWaitSignin()
        ' Blocks the login fields and arms ReconnectTimer with a count of 10. The counter is set
        ' before the timer is enabled.
        LoginDetailsPanel.Enabled = False
        LoginCounter = 10
        ReconnectTimer.Enabled = True
    End Sub

    Private Sub txtNickName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNickName.TextChanged

        Dim bolEnableConnectButtonOK As Boolean = False

        ' Both text handlers apply the same rule: Connect is enabled only when the nickname and
        ' the password each contain a non-whitespace character.
        If (Not String.IsNullOrWhiteSpace(txtNickName.Text)) And (Not String.IsNullOrWhiteSpace(txtPassword.Text)) Then
            bolEnableConnectButtonOK = True
        End If

        btnConnect.Enabled = bolEnableConnectButtonOK

    End Sub

    Private Sub txtPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPassword.TextChanged

        Dim bolEnableConnectButtonOK As Boolean = False

        If (Not String.IsNullOrWhiteSpace(txtPassword.Text)) And (Not String.IsNullOrWhiteSpace(txtNickName.Text)) Then
            bolEnableConnectButtonOK = True
        End If

        btnConnect.Enabled = bolEnableConnectButtonOK
    End Sub

    Private Sub consolefrm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    End Sub

    Private Sub consolefrm_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
    End Sub

    Private Sub consolefrm_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
    End Sub


    '-------------------------------------------------
    '--------------- Panel Button Events -------------
    '-------------------------------------------------


    Private Sub lblOptions_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblOptions.LinkClicked
        ' The options window opens modelessly, and only while OptionsDialogOpen is false.
        If OptionsDialogOpen = False Then
            Dim objForm As New optionsfrm
            objForm.Show()
        End If
    End Sub

    Private Sub lblAboutHikari_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblAboutHikari.LinkClicked
        ' The about box is guarded by the same OptionsDialogOpen flag. It opens modally and on
        ' top, and is kept in AboutForm.
        If OptionsDialogOpen = False Then
            AboutForm = New aboutfrm
            AboutForm.TopMost = True
            AboutForm.ShowDialog()
        End If
    End Sub

    Private Sub lblProfileArea_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblProfileArea.LinkClicked
        ' Each click opens a new profile viewer as an MDI child. There is no check for one already
        ' open.
        Dim ProfileForm As profileviewerfrm = New profileviewerfrm()
        ProfileForm.MdiParent = mdifrm
        ProfileForm.Show()
    End Sub

    Private Sub lblViewCards_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblViewCards.LinkClicked
        ' Cards open only when Verify_Hikari_Online succeeds. If the viewer is already open, the
        ' existing instance is hidden and shown again instead of creating a second one.
        If Verify_Hikari_Online() = True Then
            If CardViewerWindowOpen = False Then
                CardViewerForm = New cardviewerfrm
                CardViewerForm.MdiParent = mdifrm
                CardViewerForm.Show()
            Else
                CardViewerForm.Hide()
                CardViewerForm.Show()
            End If
        End If
    End Sub

    Private Sub lvChannels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvChannels.Click
        If lvChannels.SelectedItems.Count = 0 Then Exit Sub

        ' Channel details are looked up by lowercased name. A channel missing from
        ' dictionaryChannels leaves the details area as it was.
        Dim objChannelProperties As New ChannelProperties

        Dim strChannelName As String = CStr(lvChannels.SelectedItems(0).Text)
        Dim strChannel_LCase As String = strChannelName.ToLower

        If dictionaryChannels.TryGetValue(strChannel_LCase, objChannelProperties) = True Then
            ' The title always carries a leading "#": "anime" is shown as "#anime", and "#anime"
            ' is left unchanged.
            If strChannelName.StartsWith("#") = False Then lblTitleChannel.Text = "#" & strChannelName Else lblTitleChannel.Text = strChannelName

            lblChannelDescription.Text = objChannelProperties.strLongDescription

            ' "na" marks a channel without a website. It is shown as "No Website", the exact text
            ' LinkChannelWebsite_LinkClicked checks for.
            If objChannelProperties.strWebsite = "na" Then
                LinkChannelWebsite.Text = "No Website"
            Else
                LinkChannelWebsite.Text = objChannelProperties.strWebsite
            End If

            'Showing the elements right here since this is the first section
            pb_SelectChannel.Visible = False
            lblTitleChannel.Visible = True
            LinkChannelWebsite.Visible = True
            btnJoinChannel.Visible = True

        End If

    End Sub

    Private Sub lvChannels_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvChannels.DoubleClick
        ' Click fires before DoubleClick, so the join button is already made visible when
        ' PerformClick runs. PerformClick does nothing on a hidden or disabled button.
        btnJoinChannel.PerformClick()
    End Sub

    Public Sub RecentJoinedChannels_Save()

        Try
            ' The list is stored as a StringCollection. Any failure is reported in a message box
            ' rather than thrown.
            My.Settings.RecentChannelsList = GenericListToStringCollection(lstRecentChannelsList)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "RecentJoinedChannels_Save() error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    Private Function GetDayInText() As String

        Dim strDay As String = ""
        Dim objDate As Date = DateTime.Now
        ' CStr is applied to both the current DayOfWeek and each case constant, so the same
        ' conversion is compared on both sides. The returned name is English regardless of
        ' culture.
        Dim strDayText As String = CStr(objDate.DayOfWeek)

        Select Case strDayText
            Case CStr(DayOfWeek.Sunday) : strDay = "Sunday"
            Case CStr(DayOfWeek.Monday) : strDay = "Monday"
            Case CStr(DayOfWeek.Tuesday) : strDay = "Tuesday"
            Case CStr(DayOfWeek.Wednesday) : strDay = "Wednesday"
            Case CStr(DayOfWeek.Thursday) : strDay = "Thursday"
            Case CStr(DayOfWeek.Friday) : strDay = "Friday"
            Case CStr(DayOfWeek.Saturday) : strDay = "Saturday"
        End Select

        Return strDay

    End Function

    Private Function GetCommandValue(ByVal strCommand As String, ByRef strScript As String) As String

        ' strScript is ByRef: besides returning the value, the whole command token is removed from
        ' the caller's script.
        If strScript = "" Or strCommand = "" Then Return ""

        Try

            Dim intStartLocation As Int32 = strScript.IndexOf("[" & strCommand & "-")
            If intStartLocation = -1 Then Return ""

            Dim intEndLocation As Int32 = strScript.IndexOf("]", intStartLocation)
            If intEndLocation = -1 Then Return ""

            ' The value starts after "[", the command and "-". For "[day-Monday]" followed by CRLF
            ' and "Hello", start is 0 and end is 11, giving Substring(5, 6) = "Monday". Then 14
            ' characters are removed, leaving "Hello". Only the first occurrence of the command is
            ' handled.
            Dim strReturnValue As String = strScript.Substring(intStartLocation + strCommand.Length + 2, intEndLocation - intStartLocation - strCommand.Length - 2)

            Dim intLineBreakCharFlag As Int32 = strScript.IndexOf(vbNewLine, intEndLocation)
            Dim intCharCountToDelete As Int32

            ' When a vbNewLine comes right after the closing bracket, the removal also takes
            ' the two characters after it. Otherwise it stops at the bracket.
            If intLineBreakCharFlag = intEndLocation + 1 Then intCharCountToDelete = 3 Else intCharCountToDelete = 1

            strScript = strScript.Remove(intStartLocation, intEndLocation - intStartLocation + intCharCountToDelete)
            Return strReturnValue

        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' With no script or no day token, the script is allowed on any day. A day value is compared
    ''' without regard to case against GetDayInText. The day token is also stripped from the
    ''' caller's script.
    ''' </summary>
    Private Function IsDayOKInScript(ByRef ScriptToCheck As String) As Boolean

        If ScriptToCheck = "" Then Return True

        Try

            Dim strScriptDay As String = GetCommandValue("day", ScriptToCheck)
            If (String.IsNullOrWhiteSpace(strScriptDay)) Then Return True
            If String.Compare(strScriptDay, GetDayInText(), True) <> 0 Then Return False

            Return True

        Catch ex As Exception
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Both outputs are reset before parsing. Both strings must contain ":" so that a bare number
    ''' such as "8" is rejected rather than parsed as days. Any failed parse makes the result False.
    ''' For example, "08:30" becomes 8 hours 30 minutes.
    ''' </summary>
    Private Function ConvertStringToTimeSpan(ByRef TimeFrom As TimeSpan, ByRef TimeTo As TimeSpan, ByRef StringTimeStart As String, ByRef StringTimeEnd As String) As Boolean

        Dim bolReturnValue As Boolean = True

        Try

            TimeFrom = Nothing
            TimeTo = Nothing

            If StringTimeStart = "" Or StringTimeEnd = "" Then Return False
            If StringTimeStart.Contains(":") = False Or StringTimeEnd.Contains(":") = False Then Return False

            If TimeSpan.TryParse(StringTimeStart, TimeFrom) = False Then bolReturnValue = False
            If TimeSpan.TryParse(StringTimeEnd, TimeTo) = False Then bolReturnValue = False

            Return bolReturnValue

        Catch ex As Exception
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Walks the list in order and returns the first script whose day matches and whose time window
    ''' contains the current minute. Day and time tokens are stripped from the returned copy, and
    ''' that entry is removed from the list, so each time-specific script is used at most once until
    ''' scripts are reloaded.
    ''' </summary>
    Private Function GetTimeSpecificScript(ByRef ScriptOutput As String, ByRef ListToSearch As List(Of String)) As Boolean

        If ListToSearch.Count = 0 Then Return False

        Dim strTimeStartAsText As String = ""
        Dim strTimeEndAsText As String = ""
        Dim TimeFrom As TimeSpan
        Dim TimeTo As TimeSpan


        'Get the current time
        Dim objTimeNow As TimeSpan = DateTime.Now.TimeOfDay

        Dim strScriptReceived As String

        Dim bolScriptFound As Boolean = False

        Dim bolIsDayOK As Boolean

        Dim intTimeStartInMinutes As Int32
        Dim intTimeEndInMinutes As Int32
        Dim intCurrentTimeInMinutes As Int32

        Try

            For i As Int32 = 0 To ListToSearch.Count - 1

                bolIsDayOK = False

                strScriptReceived = ListToSearch(i)
                bolIsDayOK = IsDayOKInScript(strScriptReceived)

                If bolIsDayOK Then
                    strTimeStartAsText = GetCommandValue("timestart", strScriptReceived)
                    ' A script missing either timestart or timeend is skipped entirely.
                    If strTimeStartAsText = "" Then bolIsDayOK = False
                End If

                If bolIsDayOK Then
                    strTimeEndAsText = GetCommandValue("timeend", strScriptReceived)
                    If strTimeEndAsText = "" Then bolIsDayOK = False
                End If

                If bolIsDayOK Then
                    Dim bolTimeIsValid As Boolean = ConvertStringToTimeSpan(TimeFrom, TimeTo, strTimeStartAsText, strTimeEndAsText)
                    If bolTimeIsValid = True Then

                        'Put time into minutes
                        intTimeStartInMinutes = TimeFrom.Hours * 60 + TimeFrom.Minutes
                        ' Minutes since midnight, with seconds ignored. For a window of 08:00 to
                        ' 09:30, the range is 480 to 570 inclusive, so 09:30:45 (570) still
                        ' matches. A window that crosses midnight, such as 22:00 to 02:00, never
                        ' matches because no minute is both at least 1320 and at most 120.
                        intTimeEndInMinutes = TimeTo.Hours * 60 + TimeTo.Minutes
                        intCurrentTimeInMinutes = objTimeNow.Hours * 60 + objTimeNow.Minutes

                        If intCurrentTimeInMinutes < intTimeStartInMinutes Or intCurrentTimeInMinutes > intTimeEndInMinutes Then
                            bolIsDayOK = False
                        End If

                        If bolIsDayOK = True Then
                            ScriptOutput = strScriptReceived
                            bolScriptFound = True
                            ' The loop exits right after RemoveAt, so the shifted indices are
                            ' never read.
                            ListToSearch.RemoveAt(i)
                            Exit For
                        End If

                    End If

                End If

            Next i

            Return bolScriptFound

        Catch ex As Exception
            MessageBox.Show("Error #9181: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function

    Private Sub Reset_Sad_Or_AngryMode_IfMoreThan5Minutes()
        ' Xor means the reset runs only when exactly one mode is on. With both on, neither is
        ' cleared here.
        If bolSadMode = True Xor bolAngryMode = True Then
            If DateTime.Now.Subtract(LastTimeAngryOrSad).TotalMinutes >= 5 Then
                bolSadMode = False
                bolAngryMode = False
            End If
        End If
    End Sub

    Private Sub StartTalk()

        lblChat.Text = ""

        Dim strSelectedScript As String = ""

        ' TalkTimer gets a 30 ms interval on each start.
        CurrentInterval = 30
        TalkTimer.Interval = CInt(CurrentInterval)

        ' Selection precedence is: sad script, then angry script, then a time-specific greeting,
        ' then a random plain greeting. If none of these exist, the method returns before the chat
        ' panel is shown. When no script is loaded, the panel and timer still start with whatever
        ' strScript already holds.
        If bolLoadedScript Then

            'Reset if sad/angry mode is enabled only after an interval of time, preventing it from becoming a permanent mode
            Reset_Sad_Or_AngryMode_IfMoreThan5Minutes()

            'Check sad/angry modes after checking time specific mode
            'Grab script based on time if available
            'if no time specific script could be grabbed or there are no time specific scripts, grab the greeting list

            If bolSadMode = True Then
                strSelectedScript = strSadScript
            ElseIf bolAngryMode = True Then
                strSelectedScript = strAngryScript
            ElseIf GetTimeSpecificScript(strSelectedScript, lstGreetingTime) = False Then
                If lstGreeting.Count > 0 Then
                    'Randomly selecting
                    Dim i As Int32 = GenerateRandomNumber(0, lstGreeting.Count - 1)
                    strSelectedScript = lstGreeting(i)
                Else
                    Exit Sub
                End If
            End If

            If String.IsNullOrWhiteSpace(strSelectedScript) Then
                MessageBox.Show("There's no script available to read!", "No Script", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            'Setting the script to speak later
            strScript = strSelectedScript

            'Adding the decision options for the user to respond to
            If bolSadMode = False And bolAngryMode = False Then
                strScript &= vbNewLine & strInitialScriptOptionMenu
            End If

            'Member that tracks if the next delayed option loaded must contain the initial script selection and others
            bolInitialOptionSelection = True

        End If

        ChatDialogPanel.Visible = True
        lblTalkToHikari.Visible = False
        TalkTimer.Interval = CInt(CurrentInterval)
        TalkTimer.Enabled = True

    End Sub

    ''' <summary>
    ''' Drops the first line together with its two-character CRLF. For example, "[Greeting]", CRLF,
    ''' "Hi" becomes "Hi". A single line with no CRLF becomes empty.
    ''' </summary>
    Private Sub RemoveLineString(ByRef strScript As String)
        Dim finpos As Int32 = strScript.IndexOf(vbNewLine)
        If finpos > -1 Then
            strScript = strScript.Remove(0, finpos + 2)
        Else
            strScript = ""
        End If
    End Sub

    Private Sub ClearAllGenericListScripts()
        lstGreeting.Clear()
        lstGreetingTime.Clear()
        lstNew.Clear()
        lstNewTime.Clear()
        lstOld.Clear()
        lstOldTime.Clear()
        lstExhausted.Clear()
        strAngryScript = ""
        strSadScript = ""
    End Sub

    Private Function LoadAllScripts(ByVal strAllScripts As String) As Boolean

        Dim bolRead As Boolean = True

        Try

            ClearAllGenericListScripts()

            ' Scripts are cleared before this length check, so a rejected input leaves all lists
            ' empty.
            If strAllScripts.Length < 20 Then
                MessageBox.Show("Script content is not long enough!", "Too short", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            Dim objStringBuilder As New System.Text.StringBuilder
            Dim objStringWriter As New StringWriter(objStringBuilder)
            objStringWriter.NewLine = vbNewLine 'the script engine splits on CRLF; Mono's default NewLine is LF
            Dim strTemp As String
            Dim objTextReader As New System.IO.StringReader(strAllScripts)

            'Reading output with decryption
            While bolRead
                strTemp = objTextReader.ReadLine()
                If IsNothing(strTemp) = False Then
                    If strTemp <> "-----" Then
                        DecryptText(strTemp, strTemp, HikariEncryptionKey.SettingsKey)
                    End If
                    objStringWriter.WriteLine(strTemp)
                Else
                    bolRead = False
                End If
            End While

            ' Each section is trimmed and routed by its first line, which is then removed.
            ' Sections containing "[timestart-" or "[day-" go to the time lists. For example, a
            ' "[New]" section holding "[day-Friday]" and "Hi" lands in lstNewTime. Unknown headers
            ' are ignored. For Sad and Angry, only the last section of each kind is kept.
            Dim strSplit() As String = objStringBuilder.ToString.Split(New String() {"-----"}, StringSplitOptions.None)

            For i As Int32 = 0 To strSplit.GetUpperBound(0)
                strSplit(i) = strSplit(i).Trim()
                If strSplit(i).StartsWith("[Greeting]") = True Then
                    RemoveLineString(strSplit(i))
                    If strSplit(i).Contains("[timestart-") Or strSplit(i).Contains("[day-") Then
                        lstGreetingTime.Add(strSplit(i))
                    Else
                        lstGreeting.Add(strSplit(i))
                    End If
                ElseIf strSplit(i).StartsWith("[New]") = True Then
                    RemoveLineString(strSplit(i))
                    If strSplit(i).Contains("[timestart-") Or strSplit(i).Contains("[day-") Then
                        lstNewTime.Add(strSplit(i))
                    Else
                        lstNew.Add(strSplit(i))
                    End If
                ElseIf strSplit(i).StartsWith("[Old]") = True Then
                    RemoveLineString(strSplit(i))
                    If strSplit(i).Contains("[timestart-") Or strSplit(i).Contains("[day-") Then
                        lstOldTime.Add(strSplit(i))
                    Else
                        lstOld.Add(strSplit(i))
                    End If
                ElseIf strSplit(i).StartsWith("[Exhausted]") = True Then
                    RemoveLineString(strSplit(i))
                    lstExhausted.Add(strSplit(i))
                ElseIf strSplit(i).StartsWith("[Sad]") = True Then
                    RemoveLineString(strSplit(i))
                    strSadScript = strSplit(i)
                ElseIf strSplit(i).StartsWith("[Angry]") = True Then
                    RemoveLineString(strSplit(i))
                    strAngryScript = strSplit(i)
                End If
            Next i

            bolLoadedScript = True
            Return True

        Catch ex As Exception
            bolLoadedScript = False
            Return False
        End Try

    End Function

    Private Sub RecentJoinedChannels_Load()

        Try

            ' The list is rebuilt, capped at the first 10 entries, cut to 50 characters, and then
            ' given a "#" prefix if it lacks one. That means an entry can end up at 51 characters.
            ' With an empty list, CShort(-1) makes the loop run zero times.
            lstRecentChannelsList.Clear()

            If IsNothing(My.Settings.RecentChannelsList) = False Then

                lstRecentChannelsList = My.Settings.RecentChannelsList.Cast(Of String).ToList()

                'Cutting down the size of the list to 10
                If lstRecentChannelsList.Count > 10 Then lstRecentChannelsList.RemoveRange(10, lstRecentChannelsList.Count - 10)

                'Forcing the elements' first letter to be #
                'Allowing only up to 50 characters
                For i As Int16 = 0 To CShort(lstRecentChannelsList.Count - 1)
                    If lstRecentChannelsList(i).Length > 50 Then lstRecentChannelsList(i) = lstRecentChannelsList(i).Substring(0, 50)
                    If lstRecentChannelsList(i).StartsWith("#") = False Then lstRecentChannelsList(i) = lstRecentChannelsList(i).Insert(0, "#")
                Next

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "RecentJoinedChannels_Load() error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    Private Sub lblNickMentions_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblNickMentions.LinkClicked
        If NickMentionWindowOpen = False Then
            NickMentionForm = New nickmentionfrm
            ' Under Mono, setting MdiParent in Load recreates the window's handle and the old one
            ' is still painted after the form closes (the UI thread then fails); set it before Show.
            NickMentionForm.MdiParent = mdifrm
            NickMentionForm.Show()
        End If
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox_AnimeCards.Enter

    End Sub

    Private Sub Link_ForgotPassword_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Link_ForgotPassword.LinkClicked
        ShowForgotPasswordWindow()
    End Sub

    Private Sub LinkChannelWebsite_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkChannelWebsite.LinkClicked

        ' The sentinel text set in lvChannels_Click means there is nothing to open.
        If LinkChannelWebsite.Text = "No Website" Then Exit Sub

        Dim strWebsite As String = LinkChannelWebsite.Text

        'Adding http if not present in the website
        If strWebsite.StartsWith("http://", StringComparison.OrdinalIgnoreCase) = False And strWebsite.StartsWith("https://", StringComparison.OrdinalIgnoreCase) = False Then strWebsite = "http://" & strWebsite

        Dim objUri As Uri = Nothing
        ' Text that still is not an absolute URI is ignored without a message.
        If Uri.TryCreate(strWebsite, UriKind.Absolute, objUri) = False Then Exit Sub

        'Opening internally available websites on its own
        If objUri.Scheme = Uri.UriSchemeHttp And (String.Equals(objUri.Host, "lounge.example", StringComparison.OrdinalIgnoreCase) Or String.Equals(objUri.Host, "www.lounge.example", StringComparison.OrdinalIgnoreCase)) Then
            'Do Nothing
        Else
            If MessageBox.Show("You are about to visit a site that's not owned or managed by Sakura Lounge." & vbNewLine & _
                               "Sakura Lounge is not responsible for the content of the site.", _
                               "External Site", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, _
                               MessageBoxDefaultButton.Button1) = DialogResult.Cancel Then Exit Sub
        End If

        'Opening the website
        System.Diagnostics.Process.Start(objUri.AbsoluteUri)

    End Sub

    Private Sub GetVariableValue(ByRef strScript As String)
        ' VariableReturn is reset first, so fields from a previous call never leak. Without a
        ' second dash it stays reset.
        VariableReturn = Nothing
        Try
            Dim intFirstDashLoc As Integer = strScript.IndexOf("-")

            If intFirstDashLoc > -1 Then
                Dim intSecondDashLoc As Integer = strScript.IndexOf("-", intFirstDashLoc + 1)
                If intSecondDashLoc > -1 Then

                    ' For "[if-score-5]", the dashes are at 3 and 9, so the name is Substring(4,
                    ' 5) = "score". The closing bracket at 11 makes the value Substring(10, 1) =
                    ' "5".
                    VariableReturn.v_Name = strScript.Substring(intFirstDashLoc + 1, intSecondDashLoc - intFirstDashLoc - 1) 'v_Name Set

                    'Handling the notequal handler
                    If strScript.Length >= intSecondDashLoc + 10 Then
                        If strScript.Substring(intSecondDashLoc + 1, 9) = "notequal-" Then
                            intSecondDashLoc += 9
                            VariableReturn.NotEqualMode = True

                        End If
                    End If

                    Dim intClosingSquareBracketLoc As Int32 = strScript.IndexOf("]", intSecondDashLoc + 1)
                    If intClosingSquareBracketLoc > -1 Then
                        ' EndOfCommandLocation is set before the value is read, so the caller
                        ' knows where the command ends. Without a closing bracket, only the name
                        ' is filled.
                        DecideEndOfCommand(strScript, intClosingSquareBracketLoc)

                        VariableReturn.v_Value = strScript.Substring(intSecondDashLoc + 1, intClosingSquareBracketLoc - intSecondDashLoc - 1)


                    End If
                End If
            End If

        Catch ex As Exception
            VariableReturn = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Sets EndOfCommandLocation to the index just after "]", or just after a CRLF that follows it.
    ''' For example, with "]" at 11 and CRLF at 12 and 13 in a 14-character script, the result is
    ''' 14. With no CRLF, it would be 12.
    ''' </summary>
    Private Sub DecideEndOfCommand(ByRef strScript As String, ByVal EndCharLoc As Int32)

        Dim scriptLen As Int32 = strScript.Length

        Try

            If EndCharLoc + 1 = scriptLen Then 'If this already is the end of the script

                EndOfCommandLocation = EndCharLoc + 1

            ElseIf scriptLen - (EndCharLoc + 1) >= 2 Then 'There is enough room for the carriage return

                If strScript.Substring(EndCharLoc + 1, 2) = vbNewLine Then
                    EndOfCommandLocation = EndCharLoc + 1 + 2
                Else
                    EndOfCommandLocation = EndCharLoc + 1
                End If

            Else 'No room for vbNewLine after the command

                EndOfCommandLocation = EndCharLoc + 1

            End If

        Catch ex As Exception
            MessageBox.Show("Error #16382: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub


End Class
