''' <summary>
''' Keeps the in-memory block list, a dictionary from lowercase nickname to four block flags, and
''' converts it to and from the IgnoreCodes application setting. Ignore_LoadData parses each saved
''' nick;codes line with ReturnIgnoreTypes and feeds it to Ignore_AddOrUpdateNick, the routine
''' through which both loading and the block dialog change the list. Ignore_SaveData writes the list
''' back in the same format. ShowIgnoreUserDialog opens ignorefrm for a nick, and IsUserIgnored
''' answers lookups for one kind of blocking.
''' </summary>
Module ignoremodule

    '.........................................................................................................
    ' Enum
    '.........................................................................................................
    Enum IgnoreType
        ''' <summary>
        ''' Numbering starts at 1 and does not match the 0 to 3 codes written by Ignore_SaveData.
        ''' </summary>
        PublicType = 1
        PrivateType = 2
        Harmonization = 3
        Icon = 4
    End Enum

    '.........................................................................................................
    ' Dictionary
    '.........................................................................................................
    Public dictionary_IgnoreList As New Dictionary(Of String, IgnoreTypesStructure)

    '.........................................................................................................
    ' Structures
    '.........................................................................................................
    Public Structure IgnoreTypesStructure
        ''' <summary>
        ''' Each flag switches on one kind of blocking; Ignore_AddOrUpdateNick neither adds nor
        ''' keeps an entry with all four false.
        ''' </summary>
        Dim bolPublicMessages As Boolean
        Dim bolPrivateMessages As Boolean
        Dim bolHarmonization As Boolean
        Dim bolIcon As Boolean
    End Structure

    '.........................................................................................................
    ' Variables
    '.........................................................................................................
    Public bolIgnoreList_SaveOnExit As Boolean 'If true, save on exit, else don't save.

    '*********************************************************************************************************
    '*********************************************************************************************************
    '*********************************************************************************************************
    ' Ignore
    '*********************************************************************************************************
    '*********************************************************************************************************
    '*********************************************************************************************************
    Public Sub Ignore_LoadData()
        Dim IgnoreTypes As IgnoreTypesStructure
        Dim intIndex As Integer = 0
        Try
            IgnoreTypes = New IgnoreTypesStructure()

            If IsNothing(My.Settings.IgnoreCodes) = False Then
                ' Each stored line has the form nick;codes, for example "bob;03", which yields
                ' public and icon blocking for bob.
                For Each tmpString In My.Settings.IgnoreCodes
                    intIndex += 1
                    ' Lines without a semicolon are skipped but still count toward the 600-line
                    ' limit below.
                    If tmpString.Contains(";") = True Then
                        Dim substrings() As String = tmpString.Split(";".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)
                        IgnoreTypes = ReturnIgnoreTypes(substrings(1))
                        ' Going through Ignore_AddOrUpdateNick ignores all-false code sets for new
                        ' nicks and applies the 599-entry cap, and each added entry also sets
                        ' bolIgnoreList_SaveOnExit.
                        Ignore_AddOrUpdateNick(substrings(0).ToLower(), IgnoreTypes)
                    End If

                    'Limits the number of blocks otherwise it would start to get slow with large lists.
                    If intIndex = 600 Then
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Ignore_LoadData() Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the whole IgnoreCodes setting from the dictionary, writing one nick;codes line per
    ''' entry in the format Ignore_LoadData reads back.
    ''' </summary>
    Public Sub Ignore_SaveData()
        Dim strTemp As String
        Try
            Dim StringList As New List(Of String)
            For Each kvp As KeyValuePair(Of String, IgnoreTypesStructure) In dictionary_IgnoreList
                strTemp = ""

                ' Codes are appended in fixed order: 0 public, 1 private, 2 harmonization, 3 icon;
                ' private plus icon gives "13".
                With kvp.Value
                    If .bolPublicMessages = True Then
                        strTemp = "0"
                    End If
                    If .bolPrivateMessages = True Then
                        strTemp += "1"
                    End If
                    If .bolHarmonization = True Then
                        strTemp += "2"
                    End If
                    If .bolIcon = True Then
                        strTemp += "3"
                    End If
                End With

                StringList.Add(kvp.Key + ";" + strTemp)
            Next

            ' This assigns the setting in memory; it is not written to disk unless My.Settings is
            ' saved.
            My.Settings.IgnoreCodes = cardsmdl.GenericListToStringCollection(StringList)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Ignore_SaveData() Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Turns a code string such as "02" into a flag set with public and harmonization blocking;
    ''' characters other than 0 to 3 are ignored and repeats are harmless.
    ''' </summary>
    Private Function ReturnIgnoreTypes(strIgnoreCodes As String) As IgnoreTypesStructure
        Dim IgnoreTypes As IgnoreTypesStructure
        Dim strCode As String

        If strIgnoreCodes = "" Then
            ' Nothing for a structure is its default with all flags false, which
            ' Ignore_AddOrUpdateNick treats as no block.
            Return Nothing
        End If

        If strIgnoreCodes.Length > 4 Then
            ' Strings longer than four characters are cut to their first three before scanning.
            strIgnoreCodes = strIgnoreCodes.Substring(0, 3)
        End If

        IgnoreTypes = New IgnoreTypesStructure()

        While strIgnoreCodes <> ""
            strCode = ""
            strCode = strIgnoreCodes.Substring(0, 1)
            strIgnoreCodes = strIgnoreCodes.Remove(0, 1)

            Select Case strCode
                Case "0" : IgnoreTypes.bolPublicMessages = True
                Case "1" : IgnoreTypes.bolPrivateMessages = True
                Case "2" : IgnoreTypes.bolHarmonization = True
                Case "3" : IgnoreTypes.bolIcon = True
            End Select
        End While

        Return IgnoreTypes
    End Function

    ''' <summary>
    ''' Opens the block dialog for a nick unless one is already open, so this method never opens a
    ''' second ignorefrm while one is open.
    ''' </summary>
    Public Sub ShowIgnoreUserDialog(ByVal strNickToIgnore As String)
        Dim strNickToIgnoreLCase As String

        If formhandling.IgnoreDialogOpen = False Then
            strNickToIgnore = general.RemoveCharacter(strNickToIgnore)
            strNickToIgnoreLCase = strNickToIgnore.ToLower()

            ' Blocking oneself is refused; the notice goes into the active chat when the user is
            ' in a channel, otherwise into a message box.
            If strNickToIgnoreLCase = HikariClient.NicknameLCase Then
                If formhandling.bolUserIsInAChannel = True Then
                    general.CreateChatBox(formhandling.strActiveChannelOrPM_LCase, "Cannot block yourself", general.TextType.Notice, "", Nothing)
                Else
                    MessageBox.Show("You cannot block yourself", "Block", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                Exit Sub
            End If

            Dim ignorefrmIgnore As New ignorefrm With {.strIgnoreUserLCase = strNickToIgnoreLCase}
            ignorefrmIgnore.lblIgnoreNickname.Text = strNickToIgnore
            ' Show is modeless, so this returns at once; the dialog applies its changes itself
            ' through Ignore_AddOrUpdateNick when OK is pressed.
            ignorefrmIgnore.Show()
        End If
    End Sub

    ''' <summary>
    ''' Single entry point for changing the block list: adds, updates or removes one nick depending
    ''' on whether any flag is set and whether the nick is already stored.
    ''' </summary>
    Public Sub Ignore_AddOrUpdateNick(ByVal strNick As String, IgnoreTypes As IgnoreTypesStructure)
        Dim bolIgnoreTypeChosen As Boolean
        strNick = strNick.ToLower()

        'Check to see if a valid ignore type is chosen before adding to the dictionary
        If IgnoreTypes.bolHarmonization = True Or IgnoreTypes.bolIcon = True Or IgnoreTypes.bolPrivateMessages = True Or IgnoreTypes.bolPublicMessages = True Then
            bolIgnoreTypeChosen = True
        End If

        ' An existing nick with all flags cleared is removed, otherwise its flags are replaced.
        If dictionary_IgnoreList.ContainsKey(strNick) = True Then
            If bolIgnoreTypeChosen = False Then
                dictionary_IgnoreList.Remove(strNick)
            Else
                dictionary_IgnoreList(strNick) = IgnoreTypes
            End If

            If formhandling.OptionsDialogOpen = True Then
                ' Only the first open options form is refreshed so its blocked list shows the
                ' change.
                For Each frm As optionsfrm In My.Application.OpenForms.OfType(Of optionsfrm)()
                    frm.ReadBlockedList(strNick)
                    Exit For
                Next
            End If

            '----------------------------------------------------
            'Save
            '----------------------------------------------------
            bolIgnoreList_SaveOnExit = True
        Else
            ' A new nick with no flags set is ignored, so nothing is added and the save flag is
            ' untouched.
            If bolIgnoreTypeChosen = True Then
                'Check to make sure there is enough space
                If dictionary_IgnoreList.Count >= 599 Then
                    MessageBox.Show("Your blocked list is too long. Please remove old user blocks to make room for new ones.", _
                                    "Too many blocks", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    dictionary_IgnoreList.Add(strNick, IgnoreTypes)

                    If formhandling.OptionsDialogOpen = True Then
                        For Each frm As optionsfrm In My.Application.OpenForms.OfType(Of optionsfrm)()
                            frm.ReadBlockedList(strNick)
                            Exit For
                        Next
                    End If

                    '----------------------------------------------------
                    'Save
                    '----------------------------------------------------
                    bolIgnoreList_SaveOnExit = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Expects a lowercase nick since keys are stored lowercase; a nick stored with "03" is ignored
    ''' for PublicType and Icon but not for PrivateType.
    ''' </summary>
    Public Function IsUserIgnored(ByVal strNickLCase As String, ByVal TypeOfIgnore As IgnoreType) As Boolean
        Dim IgnoreTypes As IgnoreTypesStructure
        Dim bolValue As Boolean

        '----------------------------------------
        ' Check to see if the blocked list is empty
        '----------------------------------------
        If dictionary_IgnoreList.Count = 0 Then Return False

        ' A value outside the four enum members matches no case and leaves the result False.
        Select Case TypeOfIgnore
            Case ignoremodule.IgnoreType.PublicType
                If dictionary_IgnoreList.TryGetValue(strNickLCase, IgnoreTypes) Then
                    If IgnoreTypes.bolPublicMessages = True Then
                        bolValue = True
                    End If
                End If
            Case ignoremodule.IgnoreType.PrivateType
                If dictionary_IgnoreList.TryGetValue(strNickLCase, IgnoreTypes) Then
                    If IgnoreTypes.bolPrivateMessages = True Then
                        bolValue = True
                    End If
                End If
            Case ignoremodule.IgnoreType.Harmonization
                If dictionary_IgnoreList.TryGetValue(strNickLCase, IgnoreTypes) Then
                    If IgnoreTypes.bolHarmonization = True Then
                        bolValue = True
                    End If
                End If
            Case ignoremodule.IgnoreType.Icon
                If dictionary_IgnoreList.TryGetValue(strNickLCase, IgnoreTypes) Then
                    If IgnoreTypes.bolIcon = True Then
                        bolValue = True
                    End If
                End If
        End Select

        Return bolValue
    End Function


End Module
