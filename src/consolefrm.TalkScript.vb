' Drives the scripted conversation in the chat panel: a timer types the story text one character
' per tick, while bracketed commands in the script change the character image, pause, halt, offer
' choices and save decisions. Each tick first drops lines outside the chosen answer block and
' outside matching case blocks, then runs any commands at the head of the script, then prints one
' character. Clicks on the panel, label or arrow speed up or resume the typing, and picking a list
' option either starts a new story or selects the answer block to read. Story state lives in
' shared form fields, chiefly strScript, which every step consumes from the front, and
' dictionary_Variables, whose entries hold "date;name;value" strings that are persisted to five
' encrypted decision slots in the settings.
Imports Hikari.general_2

Partial Public Class consolefrm
    Inherits Form

    ''' <summary>
    ''' Skips script lines that fall inside a case block whose condition does not hold, and stops at
    ''' the first line that should be shown or handled. Case state (bolCompareThisCase,
    ''' bolCaseMatchedInThisBlock, bolIgnoreCaseElse, CurrentCaseBlock) lives in form fields, so it
    ''' carries across ticks until [endcase] resets it.
    ''' </summary>
    Private Sub LoopTillCaseBlockIsReadable()
        Dim strValue As String = ""

        ' Forces at least one pass of the loop; the branches below then decide whether the current
        ' head line is kept.
        bolReadCurrentLine = False
        Try
            While bolReadCurrentLine = False

                'End of story
                If strScript.Length = 0 Then
                    ' ShowEndCircle also clears bolBusy, so returning here does not block later
                    ' ticks or clicks.
                    ShowEndCircle()
                    Exit Sub
                End If

                'Keep looping until no more [case-else] commands follow one another
                Dim bolCommandString As Boolean = True
                ' Several [case-else] lines in a row are consumed together, and each one clears
                ' the current comparison.
                While bolCommandString
                    bolCommandString = strScript.StartsWith("[case-else]")
                    If bolCommandString Then
                        RemoveLineString(strScript)
                        If strScript.Length = 0 Then
                            ShowEndCircle()
                            Exit Sub
                        End If
                        bolCompareThisCase = False
                        CurrentCaseBlock.v_Name = ""
                        CurrentCaseBlock.v_Value = ""
                        CurrentCaseBlock.NotEqualMode = False
                        ' If an earlier case in this block matched, every line after the else is
                        ' skipped until [endcase]. If none matched, the else body is read, because
                        ' no comparison is active any more.
                        If bolCaseMatchedInThisBlock = True Then
                            bolIgnoreCaseElse = True
                        End If
                    End If
                End While

                'See if this is the start of a case block
                If strScript.StartsWith("[case-") Then
                    CurrentCaseBlock.v_Name = ""
                    CurrentCaseBlock.v_Value = ""
                    CurrentCaseBlock.NotEqualMode = False
                    ' GetVariableValue fills VariableReturn from the case line. An empty name
                    ' leaves the comparison off, so the block's lines are then treated like
                    ' ordinary lines unless an ignored else is in force.
                    GetVariableValue(strScript)
                    If VariableReturn.v_Name <> "" Then
                        CurrentCaseBlock.v_Name = VariableReturn.v_Name
                        CurrentCaseBlock.v_Value = VariableReturn.v_Value
                        CurrentCaseBlock.NotEqualMode = VariableReturn.NotEqualMode
                        bolCompareThisCase = True
                    End If
                    bolReadCurrentLine = False
                End If

                'See if this is the end of a case block
                If strScript.StartsWith("[endcase]") Then
                    ' [endcase] resets every piece of case state so the next block starts fresh;
                    ' the [endcase] line itself is then removed below, because bolReadCurrentLine
                    ' stays False.
                    bolCompareThisCase = False
                    bolCaseMatchedInThisBlock = False
                    bolIgnoreCaseElse = False
                    CurrentCaseBlock.v_Name = ""
                    CurrentCaseBlock.v_Value = ""
                    CurrentCaseBlock.NotEqualMode = False
                    bolReadCurrentLine = False
                ElseIf bolCompareThisCase = True Then
                    ' Lines inside a case are read only when the stored variable exists and its
                    ' value passes the test; a missing variable skips the whole case.
                    If dictionary_Variables.ContainsKey(CurrentCaseBlock.v_Name) = True Then
                        If dictionary_Variables.TryGetValue(CurrentCaseBlock.v_Name, strValue) = True Then
                            ' Stored values have the form date;name;value, as written by
                            ' SaveChoice, so index 2 is the chosen value; for "<date>;pet;cat" the
                            ' value compared is "cat".
                            strValue = strValue.Split(";")(2)
                            ' In not-equal mode a line is read when the values differ; for
                            ' example, a stored "cat" tested against a case value of "dog" reads
                            ' the line.
                            If CurrentCaseBlock.NotEqualMode = True Then
                                If strValue <> CurrentCaseBlock.v_Value Then
                                    bolReadCurrentLine = True
                                    ' Remembers the match so that a later [case-else] in the same
                                    ' block is ignored.
                                    bolCaseMatchedInThisBlock = True
                                Else
                                    bolReadCurrentLine = False
                                End If
                            Else
                                If strValue = CurrentCaseBlock.v_Value Then
                                    bolReadCurrentLine = True
                                    bolCaseMatchedInThisBlock = True
                                Else
                                    bolReadCurrentLine = False
                                End If
                            End If
                        End If
                    Else
                        bolReadCurrentLine = False
                    End If
                ElseIf bolIgnoreCaseElse = True Then
                    bolReadCurrentLine = False
                Else
                    ' Outside any case comparison and outside an ignored else branch, the line is
                    ' always readable.
                    bolReadCurrentLine = True
                End If

                'If this line is not suitable, find the next line
                If Not bolReadCurrentLine Then
                    RemoveLineString(strScript)
                    ' While an answer is selected, the tick ends after each removed line so that
                    ' LoopTillAnswerBlockIsReadable can filter the new head line first;
                    ' TalkTimer_Tick then sets a 1 ms interval so the next tick follows at once.
                    If strAnswerToRead <> "" Then
                        bolExitCurrentTick = True
                        Exit Sub
                    End If
                End If

            End While

        Catch ex As Exception
            MessageBox.Show("An error has occurred: " & ex.Message, "Unexpected Error 532", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Runs on every TalkTimer tick. It applies the answer and case filters and the commands at the
    ''' head of strScript, then types a single character, so the timer interval sets the typing
    ''' speed.
    ''' </summary>
    Private Sub TalkTimer_Tick(sender As Object, e As EventArgs) Handles TalkTimer.Tick

        'Check script.

        If bolBusy = False Then
            ' bolBusy stops a tick from starting its work while an earlier one has not finished;
            ' each early return below either resets it or calls ShowEndCircle, which resets it.
            bolBusy = True
            bolExitCurrentTick = False
            CommandWasFound = True

            ' CurrentInterval is changed by clicks and by BeginTimer, and it can differ from the 1
            ' ms interval set after an early exit; copying it here restores the normal typing
            ' speed.
            If CurrentInterval <> TalkTimer.Interval Then
                TalkTimer.Interval = CurrentInterval
            End If

            ' Commands at the head are handled one after another in the same tick until plain text
            ' is reached or a command asks to end the tick. The filters run again before each
            ' command, because every handled command exposes a new head line.
            While CommandWasFound = True And bolExitCurrentTick = False

                LoopTillAnswerBlockIsReadable()
                LoopTillCaseBlockIsReadable()

                'Check if we actually have any text to display
                If strScript.Length = 0 Then
                    ShowEndCircle()
                    Exit Sub
                End If

                ' A filter asked to stop; the 1 ms interval makes the next tick continue almost at
                ' once.
                If bolExitCurrentTick = True Then
                    TalkTimer.Interval = 1
                    bolBusy = False
                    Exit Sub
                End If

                ' Lines that start with "[" are commands, while ".", "?" and "!" go through
                ' CommandHandling so that a pause can follow them.
                If strScript.StartsWith("[") Then
                    CommandHandling()
                ElseIf strScript.StartsWith(".") Or strScript.StartsWith("?") Or strScript.StartsWith("!") Then
                    CommandHandling()
                Else
                    ' Plain text ends the loop and is typed below.
                    CommandWasFound = False
                End If

            End While

            ' Emotion changes, [halt], [delay], punctuation and unknown commands all end the tick
            ' here. If the timer is still enabled, the next tick comes after 1 ms.
            If bolExitCurrentTick = True Then
                TalkTimer.Interval = 1
                bolBusy = False
                Exit Sub
            End If


            ' After a halt or at the start of a story, the label is cleared before the first new
            ' character appears.
            If bolNewPage = True Then
                bolNewPage = False
                lblChat.Text = ""
            End If

            ' Types one character per tick; with "Hello" at the head, the label gains "H" and
            ' strScript becomes "ello".
            lblChat.Text = lblChat.Text & strScript.Substring(0, 1)
            strScript = strScript.Remove(0, 1)

            If strScript.Length = 0 Then
                ShowEndCircle()
            End If

            bolBusy = False

        End If


    End Sub
    ''' <summary>
    ''' Skips lines that belong to answer blocks other than the one chosen in the option list.
    ''' strAnswerToRead holds the chosen option's order number and strCurrentAnswerBlock holds the
    ''' number of the [ans-N] block being walked; both are fields, so the filter spans many ticks.
    ''' </summary>
    Private Sub LoopTillAnswerBlockIsReadable()
        bolReadCurrentLine = False

        Try
            While bolReadCurrentLine = False

                'End of story
                If strScript.Length = 0 Then
                    Exit Sub
                End If

                'Check if this is a new answer block directive
                If strScript.StartsWith("[ans-") Then
                    ' GetAnswerBlockNumber also strips the [ans-N] line from strScript, so the
                    ' checks below look at the first line inside the block.
                    strCurrentAnswerBlock = GetAnswerBlockNumber(strScript)
                End If

                'See if this is the end of an answer block
                If strScript.StartsWith("[endans]") Then
                    ' [endans] clears the chosen answer too, so after any block end no answer
                    ' filtering applies until a new option is picked.
                    strAnswerToRead = ""
                    strCurrentAnswerBlock = ""
                    RemoveLineString(strScript)
                    ' The loop ends right after [endans] is removed; the following line is checked
                    ' on a later pass.
                    bolReadCurrentLine = True
                ElseIf strAnswerToRead <> "" Then   'Is this the correct answer block?
                    If strAnswerToRead = strCurrentAnswerBlock Then
                        bolReadCurrentLine = True
                    ElseIf strCurrentAnswerBlock = "" Then
                        ' Lines outside any [ans-] block stay readable even while an answer is
                        ' pending.
                        bolReadCurrentLine = True
                    Else
                        bolReadCurrentLine = False
                    End If
                Else
                    ' With no answer selected, every line is readable, including the lines of any
                    ' [ans-] block that is reached.
                    bolReadCurrentLine = True
                End If

                'If this line is not suitable, find the next line
                If bolReadCurrentLine = False Then
                    RemoveLineString(strScript)
                End If

            End While

        Catch ex As Exception
            MessageBox.Show("An error has occurred: " & ex.Message, "Unexpected Error 268", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Pauses typing at a [halt] and shows the moving down arrow. A click resumes through
    ''' ContinueScript, and bolNewPage clears the label when text resumes.
    ''' </summary>
    Private Sub HaltStory()
        TalkTimer.Enabled = False
        CurrentArrowType = ArrowType.DownArrow
        StartArrow_Or_Circle_Movement()
        bolNewPage = True
    End Sub
    ''' <summary>
    ''' Returns the first key whose value is empty, which marks an unused decision slot, or "" when
    ''' every slot is taken. Slots are searched in the dictionary's enumeration order.
    ''' </summary>
    Private Function GetFreeDecisionSlotKey() As String
        GetFreeDecisionSlotKey = ""

        For Each kvp As KeyValuePair(Of String, String) In dictionary_Variables
            If kvp.Value = "" Then
                GetFreeDecisionSlotKey = kvp.Key
                Exit For
            End If
        Next kvp

    End Function
    ''' <summary>
    ''' Stores a [savechoice-name-value] command in a free decision slot. The name must not already
    ''' be saved.
    ''' </summary>
    Private Sub SaveChoice(ByRef strScript As String)
        Try
            Dim intStartName As Integer = strScript.IndexOf("-")
            'Check start of name marker
            If intStartName = -1 Then
                Exit Sub
            End If
            Dim intEndName As Integer = strScript.IndexOf("-", intStartName + 1)
            'Check end of name marker
            If intEndName = -1 Then
                Exit Sub
            End If

            ' Index 12 is the length of "[savechoice-", so the name is read as if the command
            ' starts at the head of strScript, which is how CommandHandling calls this method.
            Dim strVariableName As String = strScript.Substring(12, intEndName - intStartName - 1)


            intEndName = strScript.IndexOf("]")
            If intEndName = -1 Then
                Exit Sub
            End If

            ' For "[savechoice-pet-cat]", the dashes are at 11 and 15, which gives the name "pet".
            ' "]" is at 19, so the value starts at 11+3+2=16 with length 19-11-3-2=3, which gives
            ' "cat".
            Dim strVariableValue As String = strScript.Substring((intStartName + strVariableName.Length + 2), (intEndName - intStartName - strVariableName.Length - 2))

            'Now save to dictionary if not already in there
            If dictionary_Variables.ContainsKey(strVariableName) = False Then
                Dim strFreeKey As String = GetFreeDecisionSlotKey()
                'Maybe no free slot has been found?
                If strFreeKey = "" Then
                    Exit Sub
                End If

                'Delete old key
                dictionary_Variables.Remove(strFreeKey)
                'Add variable with date attached
                dictionary_Variables.Add(strVariableName, GetDateToday() & ";" & strVariableName & ";" & strVariableValue)
                ' Persists the new slot contents right away.
                UpdateDecisionSlots_FromDictionary()
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Builds today's date as a three-letter month, the day without a leading zero and the
    ''' four-digit year, joined by "-". This matches the "MMM-d-yyyy" format that
    ''' DayDifferenceWithToday parses with the invariant culture.
    ''' </summary>
    Private Function GetDateToday() As String
        GetDateToday = GetMonthInText(DateTime.Now.Month) & "-" & DateTime.Now.Day & "-" & DateTime.Now.Year
    End Function
    ''' <summary>
    ''' Maps 1 to 12 to English three-letter month names; any other number gives "".
    ''' </summary>
    Private Function GetMonthInText(ByRef intMonth As Integer) As String
        Select Case intMonth
            Case 1
                GetMonthInText = "Jan"
            Case 2
                GetMonthInText = "Feb"
            Case 3
                GetMonthInText = "Mar"
            Case 4
                GetMonthInText = "Apr"
            Case 5
                GetMonthInText = "May"
            Case 6
                GetMonthInText = "Jun"
            Case 7
                GetMonthInText = "Jul"
            Case 8
                GetMonthInText = "Aug"
            Case 9
                GetMonthInText = "Sep"
            Case 10
                GetMonthInText = "Oct"
            Case 11
                GetMonthInText = "Nov"
            Case 12
                GetMonthInText = "Dec"
            Case Else
                GetMonthInText = ""
        End Select
    End Function
    ''' <summary>
    ''' Returns the bracketed command at the head of the script, up to and including the first "]".
    ''' Before returning, it passes the position of that "]" to DecideEndOfCommand. When no "]"
    ''' exists, it returns "[normal]".
    ''' </summary>
    Private Function GetEmotion(ByRef strScript As String) As String
        Dim strReturn As String = "[normal]"

        Try
            Dim intEndPosition As Integer = strScript.IndexOf("]")
            If intEndPosition <= -1 Then
                'Emotion handling does not really need to break the code, so the default emotion is returned as normal
                Return strReturn
            End If

            strReturn = strScript.Substring(0, intEndPosition + 1)
            DecideEndOfCommand(strScript, intEndPosition)

            Return strReturn
        Catch ex As Exception
            MessageBox.Show("Error #82734: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Handles the single command or punctuation mark at the head of strScript. Branches set
    ''' CommandWasFound to keep TalkTimer_Tick looping, or bolExitCurrentTick to end the tick, and
    ''' bolRemoveLine to drop the command afterwards.
    ''' </summary>
    Private Sub CommandHandling()
        ' Both values are reset for each command. EndOfCommandLocation stays 0 unless
        ' DecideEndOfCommand sets it, and 0 means the whole line is removed below.
        bolRemoveLine = False
        EndOfCommandLocation = 0

        If LineIsOnlyAnEmotion(strScript) Then
            Dim strEmotion As String = GetEmotion(strScript)
            ChangeEmotion(strEmotion)
            bolRemoveLine = True
            bolExitCurrentTick = True
        ElseIf strScript.StartsWith("[delay]") Then
            ' TalkTimer stops and DelayTimer starts with a 500 ms interval, so typing does not
            ' continue until TalkTimer is enabled again.
            TalkTimer.Enabled = False
            DelayTimer.Interval = 500
            DelayTimer.Enabled = True
            ' 6 is the position of "]" in "[delay]".
            DecideEndOfCommand(strScript, 6)
            bolRemoveLine = True
            bolExitCurrentTick = True
        ElseIf strScript.StartsWith("[sadmode]") Then
            bolRemoveLine = True
            CommandWasFound = True
            ' The two modes exclude each other, and LastTimeAngryOrSad records when the current
            ' mode was set.
            bolAngryMode = False
            bolSadMode = True
            LastTimeAngryOrSad = DateTime.Now
        ElseIf strScript.StartsWith("[angrymode]") Then
            bolRemoveLine = True
            CommandWasFound = True
            bolAngryMode = True
            bolSadMode = False
            LastTimeAngryOrSad = DateTime.Now
        ElseIf strScript.StartsWith("[halt]") Then
            bolRemoveLine = True
            bolExitCurrentTick = True
            HaltStory()
        ElseIf strScript.StartsWith("[n]") Then
            bolRemoveLine = True
            CommandWasFound = True
            ' [n] adds a line break to the label at once rather than typing it character by
            ' character.
            lblChat.Text = lblChat.Text & vbCrLf
        ElseIf strScript.StartsWith(".") Or strScript.StartsWith("?") Or strScript.StartsWith("!") Then
            ' Sentence-ending punctuation is typed here and followed by the same 500 ms pause as
            ' [delay]. The character is removed directly, so bolRemoveLine stays False.
            TalkTimer.Enabled = False
            DelayTimer.Interval = 500
            DelayTimer.Enabled = True
            bolExitCurrentTick = True
            lblChat.Text = lblChat.Text & strScript.Substring(0, 1)
            strScript = strScript.Remove(0, 1)
        ElseIf strScript.StartsWith("[addoption-") Then
            ' AddOption only records the option; the list appears when [showask] arrives.
            AddOption(strScript)
            bolRemoveLine = True
            CommandWasFound = True
        ElseIf strScript.StartsWith("[showask]") Then
            ' Typing stops while the options are shown; picking one restarts the story through the
            ' list's SelectedIndexChanged handler.
            ShowAsk()
            bolRemoveLine = True
            TalkTimer.Enabled = False
            bolExitCurrentTick = True
        ElseIf strScript.StartsWith("[http://") Then
            bolRemoveLine = True
            CommandWasFound = True
            ' GetAndRemoveURL already strips the command when it finds a "]", so line removal is
            ' then skipped. Only addresses that start with one fixed site prefix are opened with
            ' Process.Start.
            strURL_Visit = GetAndRemoveURL(strScript)
            If strURL_Visit <> "" Then bolRemoveLine = False
            If strURL_Visit.StartsWith("http://www.chat-site.example") Then
                System.Diagnostics.Process.Start(strURL_Visit)
            End If
        ElseIf strScript.StartsWith("[savechoice-") Then
            bolRemoveLine = True
            CommandWasFound = True
            ' The line is removed afterwards by RemoveLineString, because EndOfCommandLocation
            ' remains 0.
            SaveChoice(strScript)
        Else
            ' Unknown commands are dropped with their line and end the tick.
            bolRemoveLine = True
            CommandWasFound = True
            bolExitCurrentTick = True
        End If

        ' A positive EndOfCommandLocation cuts the script only up to that point and keeps the rest
        ' of the line; otherwise the whole line goes.
        If bolRemoveLine = True Then
            If EndOfCommandLocation > 0 Then
                strScript = strScript.Remove(0, EndOfCommandLocation)
            Else
                RemoveLineString(strScript)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Fills the list with the option texts collected by AddOption, in the dictionary's enumeration
    ''' order, and shows it.
    ''' </summary>
    Private Sub ShowAsk()
        For Each kvp As KeyValuePair(Of String, String) In dictonary_OptionsList
            Dim strKey As String = kvp.Key
            lstOptionsListBox.Items.Add(strKey)
        Next kvp

        lstOptionsListBox.Visible = True

    End Sub
    Private Function GetAnswerBlockNumber(ByRef strScript As String) As String

        'Returns the number of the answer block. e.g. [ans-5] ... returns '5'.
        GetAnswerBlockNumber = ""

        Dim intStart As Int16 = strScript.IndexOf("[ans-")

        If intStart > -1 Then
            Dim intEnd As Int16 = strScript.IndexOf("]", intStart)
            If intEnd > -1 Then
                ' With "[ans-5]" and a line break at the head, intEnd is 6, so Substring(5, 1)
                ' yields "5" and Remove(0, 9) drops the directive and the two line-break
                ' characters. The length intEnd - 5 relies on the directive starting at index 0,
                ' which holds because the method is called only when the script starts with
                ' "[ans-".
                GetAnswerBlockNumber = strScript.Substring(intStart + 5, (intEnd - 5))
                strScript = strScript.Remove(0, intEnd + 3)
            End If
        End If

    End Function
    Private Function LineIsOnlyAnEmotion(strText As String) As Boolean

        'Returns true if [emotion-...] was found, false otherwise
        LineIsOnlyAnEmotion = strText.StartsWith("[emotion-")

    End Function
    ''' <summary>
    ''' Returns the text between the leading "[" and the first "]", then removes the command plus
    ''' the next two characters, normally the line break. Math.Min keeps the removal inside the
    ''' string when the command ends the script. Without a "]", the method returns "" and leaves the
    ''' script untouched.
    ''' </summary>
    Private Function GetAndRemoveURL(ByRef strScript As String) As String
        GetAndRemoveURL = ""

        Dim intEnd As Integer = strScript.IndexOf("]")
        If intEnd > -1 Then
            GetAndRemoveURL = strScript.Substring(1, intEnd - 1)
            strScript = strScript.Remove(0, Math.Min(intEnd + 3, strScript.Length))
        End If

    End Function
    Private Function GetAndRemoveEmotion(ByRef strScript As String) As String
        GetAndRemoveEmotion = "<normal>"

        Dim intEnd As Integer = strScript.IndexOf(">")
        If intEnd > -1 Then
            GetAndRemoveEmotion = strScript.Substring(0, intEnd + 1)
            strScript = strScript.Remove(0, intEnd + 3)
        End If

    End Function
    ''' <summary>
    ''' Takes the emotion name from the command text, lowercases it and swaps the character image;
    ''' unknown names leave the image unchanged.
    ''' </summary>
    Private Sub ChangeEmotion(ByRef strScript As String)

        Dim strEmotion As String = GetCommandValue("emotion", strScript)

        If Not String.IsNullOrWhiteSpace(strEmotion) Then
            strEmotion = strEmotion.ToLower
            Select Case strEmotion
                Case "normal"
                    pb_HikariCharacter.Image = My.Resources.hikari_normal
                Case "angryopen"
                    pb_HikariCharacter.Image = My.Resources.hikari_angry_open
                Case "angryclosed"
                    pb_HikariCharacter.Image = My.Resources.hikari_angry_closed
                Case "smileopen"
                    pb_HikariCharacter.Image = My.Resources.hikari_smile_open
                Case "smileclosed"
                    pb_HikariCharacter.Image = My.Resources.hikari_smile_closed
                Case "tiredclosed"
                    pb_HikariCharacter.Image = My.Resources.hikari_tired_closed
                Case "tiredopen"
                    pb_HikariCharacter.Image = My.Resources.hikari_tired_open
                Case "winkclosed"
                    pb_HikariCharacter.Image = My.Resources.hikari_wink_closed
                Case "winkopen"
                    pb_HikariCharacter.Image = My.Resources.hikari_wink_open
                Case "proud"
                    pb_HikariCharacter.Image = My.Resources.hikari_proud
                Case "annoyed"
                    pb_HikariCharacter.Image = My.Resources.hikari_annoyed
                Case "confused"
                    pb_HikariCharacter.Image = My.Resources.hikari_confused
            End Select
        End If


    End Sub
    ''' <summary>
    ''' Moves the indicator back to its starting position, picks the arrow image or the end circle
    ''' image, and starts the animation timer.
    ''' </summary>
    Private Sub StartArrow_Or_Circle_Movement()
        pb_ArrowDown.Location = New Point(locArrow_X, locArrow_Y_From)

        Select Case CurrentArrowType
            Case ArrowType.DownArrow
                pb_ArrowDown.BackgroundImage = My.Resources.chatbox_arrowdown
            Case Else
                pb_ArrowDown.BackgroundImage = My.Resources.endcircle_black
                ' The circle starts black with the blink counter at zero, so the first swap comes
                ' on the fourth animation tick.
                intDelayForCircleShow = 0
                CurrentCircleBlack = True
        End Select

        pb_ArrowDown.Visible = True
        Arrow_Movement_Timer.Enabled = True

    End Sub
    ''' <summary>
    ''' Records an "[addoption-order-text]" line as an option. For "[addoption-2-Yes]", removing the
    ''' 11-character prefix leaves "2-Yes]", the trailing "]" is cut, and the split at the first "-"
    ''' gives the order "2" and the text "Yes". The order later becomes strAnswerToRead, where it
    ''' must match an [ans-2] block.
    ''' </summary>
    Private Sub AddOption(strScript As String)
        Dim strOptionOrder As String = "-1"

        'Find end of option writing
        Dim intPos As Int16 = strScript.IndexOf(vbCrLf)

        ' Without a line break after the command, nothing is added.
        If intPos > -1 Then

            'Extract [addoption-1--How...
            Dim strOption As String = strScript.Substring(0, intPos)

            'Remove [addoption-
            strOption = strOption.Remove(0, 11)

            'If it ends with ]
            If strOption.EndsWith("]") Then
                strOption = strOption.Substring(0, strOption.Length - 1)
            End If

            ' Text without a "-" keeps the order "-1". The text is the dictionary key, so an
            ' option with repeated text is ignored.
            intPos = strOption.IndexOf("-")
            If intPos > -1 Then
                strOptionOrder = strOption.Substring(0, intPos)
                strOption = strOption.Remove(0, intPos + 1)
            End If

            If Not dictonary_OptionsList.ContainsKey(strOption) Then
                dictonary_OptionsList.Add(strOption, strOptionOrder)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Animates the indicator. The arrow moves down one pixel per tick and jumps back to the start
    ''' once it reaches locArrow_Y_To, and the end circle swaps between two images every fourth
    ''' tick.
    ''' </summary>
    Private Sub Arrow_Movement_Timer_Tick(sender As Object, e As EventArgs) Handles Arrow_Movement_Timer.Tick
        Dim locArrow As Point

        Select Case CurrentArrowType
            Case ArrowType.DownArrow
                locArrow.X = locArrow_X
                If pb_ArrowDown.Location.Y = locArrow_Y_To Then
                    locArrow.Y = locArrow_Y_From
                    pb_ArrowDown.Location = locArrow
                Else
                    locArrow.Y = pb_ArrowDown.Location.Y + 1
                    pb_ArrowDown.Location = locArrow
                End If
            Case ArrowType.CircleEndOfScript
                ' The counter goes 0, 1, 2 on three ticks, and the image swaps on the fourth tick
                ' before the counter restarts.
                If intDelayForCircleShow = 3 Then
                    If CurrentCircleBlack = True Then
                        pb_ArrowDown.BackgroundImage = My.Resources.endcircle_blackwhite
                        CurrentCircleBlack = False
                    Else
                        pb_ArrowDown.BackgroundImage = My.Resources.endcircle_black
                        CurrentCircleBlack = True
                    End If
                    intDelayForCircleShow = 0
                Else
                    intDelayForCircleShow += 1
                End If

            Case Else
                'Do nothing
        End Select


    End Sub
    Private Sub lblChat_Click(sender As Object, e As EventArgs) Handles lblChat.Click
        ContinueScript()
    End Sub
    Private Sub ChatDialogPanel_Click(sender As Object, e As EventArgs) Handles ChatDialogPanel.Click
        ContinueScript()
    End Sub
    Private Sub ChatDialogPanel_Paint(sender As Object, e As PaintEventArgs) Handles ChatDialogPanel.Paint

    End Sub
    Private Sub pb_ArrowDown_Click(sender As Object, e As EventArgs) Handles pb_ArrowDown.Click
        ContinueScript()
    End Sub
    ''' <summary>
    ''' A hidden indicator means text is still being typed, so a click drops the interval to 15 ms
    ''' to finish faster. With the indicator shown, a click either closes the dialog at the end of a
    ''' script when no options are waiting, or resumes after a [halt] at the normal 30 ms.
    ''' </summary>
    Private Sub ContinueScript()
        'Reset the interval to speed-up the dialog
        If Not pb_ArrowDown.Visible Then
            CurrentInterval = 15
            TalkTimer.Interval = CurrentInterval
        Else

            If String.IsNullOrWhiteSpace(strScript) Then
                If Not lstOptionsListBox.Visible Then

                    DisableTimer()
                    StopArrowMovement()
                    lstOptionsListBox.Items.Clear()
                    lstOptionsListBox.Visible = False
                    ChatDialogPanel.Visible = False
                    ' The prompt label stays visible only while exhausted-mode stories remain.
                    If lstExhausted.Count > 0 Then
                        lblTalkToHikari.Visible = True
                    Else
                        lblTalkToHikari.Visible = False
                    End If

                End If
            Else
                'Only change the Interval when the timer has been enabled to speed up/slow down speaking
                CurrentInterval = 30
                TalkTimer.Interval = 30
                TalkTimer.Enabled = True
                StopArrowMovement()
            End If

        End If
    End Sub
    Private Sub StopArrowMovement()

        pb_ArrowDown.Visible = False
        Arrow_Movement_Timer.Enabled = False

    End Sub

    ''' <summary>
    ''' The selected text is the option key. For the first list of a session it goes to
    ''' InitialSelection; otherwise its order number becomes strAnswerToRead and the story
    ''' continues.
    ''' </summary>
    Private Sub lstOptionsListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstOptionsListBox.SelectedIndexChanged
        Dim locAnswerNumber As String

        'Get selected item
        If lstOptionsListBox.SelectedItems.Count = 0 Then Exit Sub

        Try
            locAnswerNumber = lstOptionsListBox.SelectedItems(0)

            'Startup options
            If bolInitialOptionSelection = True Then
                InitialSelection(locAnswerNumber)
                Exit Sub
            End If

            If dictonary_OptionsList.TryGetValue(locAnswerNumber, strAnswerToRead) = True Then
                'Now begin story path
                BeginTimer()
            End If


        Catch ex As Exception

        Finally
            ' The Finally block also runs after the early Exit Sub, so every choice empties both
            ' the list and the option dictionary.
            lstOptionsListBox.Items.Clear()
            dictonary_OptionsList.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' Starts a new story for an option that starts with "Let's", the fixed script for "Nevermind",
    ''' and nothing for any other text.
    ''' </summary>
    Private Sub InitialSelection(ByVal strSelection As String)
        Dim intPosition As Integer
        Dim bolSkip As Boolean = True

        strScript = String.Empty
        bolInitialOptionSelection = False

        Try
            If strSelection.StartsWith("Let's") Then
                'Causes Hikari to load a new story

                While bolSkip = True
                    ' Stories are tried in this order: new time-specific, new random, old
                    ' time-specific, old random, then exhausted stories from the front. The random
                    ' and exhausted picks are removed from their lists, so repeated skips move on
                    ' through the remaining stories.
                    strScript = String.Empty

                    'Get new time dependent
                    If GetTimeSpecificScript(strScript, lstNewTime) = False Then
                        'Get new normal
                        If lstNew.Count > 0 Then
                            intPosition = GenerateRandomNumber(0, lstNew.Count - 1)
                            strScript = lstNew(intPosition)
                            lstNew.RemoveAt(intPosition)
                        Else
                            'OLD STORIES
                            'Get old time dependent
                            If GetTimeSpecificScript(strScript, lstOldTime) = False Then
                                'Get old normal
                                If lstOld.Count > 0 Then
                                    intPosition = GenerateRandomNumber(0, lstOld.Count - 1)
                                    strScript = lstOld(intPosition)
                                    lstOld.RemoveAt(intPosition)
                                Else
                                    'EXHAUSTED LISTS MODE
                                    If lstExhausted.Count > 0 Then
                                        bolExhaustedMode = True
                                        strScript = lstExhausted(0)
                                        lstExhausted.RemoveAt(0)
                                        If lstExhausted.Count = 0 Then
                                            lblTalkToHikari.Visible = False
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' With no story left, the list and prompt are hidden and typing stops.
                    If String.IsNullOrWhiteSpace(strScript) Then
                        lstOptionsListBox.Visible = False
                        lblTalkToHikari.Visible = False
                        DisableTimer()
                        Exit While
                    Else
                        ' A story whose decision was made within the last week is skipped and
                        ' another is tried.
                        bolSkip = IsScriptAlreadyAnswered(strScript)
                    End If
                End While

            ElseIf strSelection.StartsWith("Nevermind") Then
                'This is a fun story
                strScript = strNevermindScript
            End If

            If strScript <> "" Then
                BeginTimer()
            End If

        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Checks the saved slot for the first [savechoice-name- command in a story. It returns True,
    ''' meaning skip the story, when that choice was saved 0 to 6 days ago or when the input is
    ''' empty or malformed. Otherwise it returns False, and it frees the slot when the entry is in
    ''' the old format or too old.
    ''' </summary>
    Private Function IsScriptAlreadyAnswered(ByRef strScript As String) As Boolean
        'This checks the Decision Slots. If a decision has been made in the script in the past week, the script is ignored.
        If String.IsNullOrWhiteSpace(strScript) Then Return True

        Try
            Dim intPosVariableName As Integer = strScript.IndexOf("[savechoice-")
            If intPosVariableName = -1 Then Return False
            Dim intEndOfVariablePos As Integer = strScript.IndexOf("-", intPosVariableName + 12)
            Dim strVariableName As String = strScript.Substring(intPosVariableName + 12, intEndOfVariablePos - intPosVariableName - 12)
            If String.IsNullOrWhiteSpace(strVariableName) Then Return True

            'Now check if the variable with this name has been set
            If dictionary_Variables.ContainsKey(strVariableName) = False Then Return False

            'With every new version the save format may change, but the old data needs to be supported for some time
            Dim res As String = dictionary_Variables(strVariableName)
            'Is variable identifier empty?
            If String.IsNullOrWhiteSpace(res) Then Return False
            'Is variable an old variable?
            If res.Contains(";") = False Then
                'If so, remove it
                If dictionary_Variables.Remove(strVariableName) = True Then
                    ' The slot is freed by adding an empty entry under a new unique key. This
                    ' keeps the number of slots the same, so GetFreeDecisionSlotKey can reuse it.
                    dictionary_Variables.Add(GetUniqueRandomNumberText, "")
                End If
                UpdateDecisionSlots_FromDictionary()
                Return False
            End If

            'Now see if date is seven days old. If so, erase it and return script.
            Dim locSplitArray() As String
            locSplitArray = res.Split(";")
            Dim locDayDifference As Integer = DayDifferenceWithToday(locSplitArray(0))
            ' The difference counts whole days since midnight of the saved date. A choice saved
            ' six days ago, checked in the afternoon, gives 6 and the story is skipped; a day
            ' later it gives 7 and the slot is freed. An unparseable date gives -1 and also frees
            ' the slot.
            If locDayDifference >= 0 And locDayDifference <= 6 Then
                Return True
            Else    'The date is more than a week away
                If dictionary_Variables.Remove(strVariableName) = True Then
                    dictionary_Variables.Add(GetUniqueRandomNumberText, "")
                End If
                UpdateDecisionSlots_FromDictionary()
                Return False
            End If

        Catch ex As Exception
            ' Any parse error, such as a name with no closing "-", skips the story.
            Return True
        End Try
    End Function
    ''' <summary>
    ''' TimeSpan.Days truncates, so a partial day does not count, and a future date gives zero or a
    ''' negative value.
    ''' </summary>
    Private Function DayDifferenceWithToday(ByVal strDate As String) As Integer
        'Parses a date like 'Dec-7-2014' and returns the number of days difference to today's day.
        Dim locDateTime As DateTime

        If DateTime.TryParseExact(strDate, "MMM-d-yyyy", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, locDateTime) = True Then
            Dim span As TimeSpan = Now.Subtract(locDateTime)
            Return span.Days
        Else
            Return -1
        End If

    End Function
    ''' <summary>
    ''' Encrypts each dictionary value and writes the first five entries, in enumeration order, to
    ''' the five DecisionSlot settings, then saves the settings. Entries beyond the fifth are not
    ''' written.
    ''' </summary>
    Private Sub UpdateDecisionSlots_FromDictionary()
        Dim intCount As Integer = 0
        Dim strEncrypted As String

        Try

            For Each kvp As KeyValuePair(Of String, String) In dictionary_Variables
                intCount += 1
                strEncrypted = ""
                EncryptText(kvp.Value, strEncrypted, HikariEncryptionKey.SettingsKey)
                Select Case intCount
                    Case 1
                        My.Settings.DecisionSlot1 = strEncrypted
                    Case 2
                        My.Settings.DecisionSlot2 = strEncrypted
                    Case 3
                        My.Settings.DecisionSlot3 = strEncrypted
                    Case 4
                        My.Settings.DecisionSlot4 = strEncrypted
                    Case 5
                        My.Settings.DecisionSlot5 = strEncrypted
                End Select
            Next kvp

            My.Settings.Save()

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Ends typing and shows the blinking end circle; clearing bolBusy lets later clicks and ticks
    ''' proceed.
    ''' </summary>
    Private Sub ShowEndCircle()
        bolBusy = False
        TalkTimer.Enabled = False
        CurrentArrowType = ArrowType.CircleEndOfScript
        StartArrow_Or_Circle_Movement()
    End Sub
    ''' <summary>
    ''' Stops typing and hides the indicator without showing the end circle.
    ''' </summary>
    Private Sub DisableTimer()
        bolBusy = False
        TalkTimer.Enabled = False
        StopArrowMovement()
    End Sub
    ''' <summary>
    ''' Starts a story from the top: the options are hidden, the label is cleared on the first
    ''' character, and typing runs at 30 ms.
    ''' </summary>
    Private Sub BeginTimer()
        lstOptionsListBox.Visible = False
        bolNewPage = True
        CurrentInterval = 30
        TalkTimer.Interval = 30
        TalkTimer.Enabled = True
    End Sub
End Class
