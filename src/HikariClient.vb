Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' The program's IRC client. ConnectIRC runs on the UI thread and the read loop awaits each line,
''' so every server line is handled on the UI thread, one after the other, by the handlers the
''' program already has (general, mdifrm, chatfrm, Events...).
''' </summary>
Public Module HikariClient

    ''' <summary>
    ''' ConnectIRC opens a plain TCP connection to strServerIP on this port, and the reader and
    ''' writer sit directly on that NetworkStream with no TLS layer in between.
    ''' </summary>
    Public Const IRCPort As Integer = 6667

    ''' <summary>
    ''' Read in this module but never set here: IRCConnectionClosed uses it to tell a dropped
    ''' session from a failed sign-in, cmdJoinChannel stops waiting when it is False, and a 433
    ''' reply is handled differently before and after sign-in.
    ''' </summary>
    Public HikariConnected As Boolean
    ''' <summary>
    ''' Compared case-insensitively with each line's sender to set bolFromMe, and with KICK victims
    ''' and user MODE targets, so its casing does not matter for those tests.
    ''' </summary>
    Public Nickname As String = String.Empty
    ''' <summary>
    ''' Must be the lowercase form of Nickname: ApplyChannelModes compares lowercased mode arguments
    ''' with it, and LogNickMention searches lowercased text for it and does nothing while it is
    ''' empty.
    ''' </summary>
    Public NicknameLCase As String = String.Empty
    Public NickPassword As String = String.Empty
    ''' <summary>
    ''' Keys are lowercase channel names. An entry exists from our own JOIN until the window is
    ''' closed, we are kicked or parted, or the connection ends.
    ''' </summary>
    Public HikariClientChannels As New Dictionary(Of String, IRCChannel)

    ''' <summary>
    ''' The reader and writer both wrap this client's single NetworkStream. CloseIRCConnection
    ''' clears all three fields together, and a Nothing IRCWriter is what SendStream and SendRawText
    ''' treat as "not connected".
    ''' </summary>
    Private IRCTcpClient As TcpClient
    Private IRCReader As IO.StreamReader
    Private IRCWriter As IO.StreamWriter
    ''' <summary>
    ''' One permit, so only one WriteLineAsync runs at a time even across Awaits; a SyncLock block
    ''' cannot contain an Await.
    ''' </summary>
    Private ReadOnly IRCWriteLock As New SemaphoreSlim(1, 1)
    ''' <summary>
    ''' Cleared by each ConnectIRC, filled by a 433 before sign-in or by ERROR, and shown by
    ''' IRCConnectionClosed when the connection ends before the welcome.
    ''' </summary>
    Private strLastServerError As String = String.Empty
    ''' <summary>
    ''' Non-empty only while a WHOIS from cmdWhereIsUser waits for its 318 or 401 reply; 319, 318
    ''' and 401 replies for any other nick are not treated as where-is answers.
    ''' </summary>
    Private strWhereIsNickLCase As String = String.Empty
    ''' <summary>
    ''' Collects the channel names from 319 replies, with status characters removed, until the
    ''' matching 318 prints them.
    ''' </summary>
    Private lstWhereIsChannels As New List(Of String)
    ''' <summary>
    ''' All entries are lowercase because OnMessage looks up the lowercased sender; notices from
    ''' these nicks go to the console and every window instead of a private window.
    ''' </summary>
    Private ReadOnly lstServiceNicks As New List(Of String) From {"chanserv", "nickserv", "memoserv", "operserv", "hostserv", "botserv", "global"}

    Public Class IRCChannel
        Public strChannelName As String
        Public strTopic As String
        Public strTopicSetBy As String
        ''' <summary>
        ''' Keys are lowercase nicknames without status character.
        ''' </summary>
        Public dictionary_Users As New Dictionary(Of String, IRCUser)
        ''' <summary>
        ''' Filled by 367 replies and by +b/-b modes. Masks are compared case-insensitively, so each
        ''' mask appears only once.
        ''' </summary>
        Public lstBanList As New List(Of Ban)
        Public ChanModes As New ChannelModes
    End Class

    Public Class ChannelModes
        ''' <summary>
        ''' Set when the 368 end-of-ban-list reply arrives for the channel.
        ''' </summary>
        Public bolBanListReceived As Boolean
        Public bolModerated As Boolean
        Public bolTopicLock As Boolean
        Public bolLimit As Boolean
        ''' <summary>
        ''' Stays 0 while bolLimit is False: both -l and the reset before a 324 reply set it to 0.
        ''' </summary>
        Public intLimit As Integer
    End Class

    Public Class IRCUser
        Public strNickOriginalCase As String
        ''' <summary>
        ''' Also True for the ~, &amp;, % and ! name prefixes and for the h, a and q modes, so it
        ''' stands for any rank above voice, not only "o".
        ''' </summary>
        Public HasOpStatus As Boolean
        Public HasVoiceStatus As Boolean
    End Class

    Public Class Ban
        Public strBanInfo As String
        Public strBannedByNick As String
    End Class

#Region "Connection"
    ''' <summary>
    ''' An Async Sub, so callers cannot await it; every failure up to the registration lines is
    ''' caught here. Each call makes a new TcpClient, and that client's identity is what lets an
    ''' older read loop or failed attempt tell that it has been replaced.
    ''' </summary>
    Public Async Sub ConnectIRC()
        Dim NewClient As New TcpClient
        Try
            ' Closing the previous client ends its pending ReadLineAsync. Because that loop's
            ' client is no longer IRCTcpClient by then, it exits without calling
            ' IRCConnectionClosed.
            CloseIRCConnection()
            strLastServerError = String.Empty
            ' Set before the first Await, so a ConnectIRC started during the connect replaces this
            ' one and the identity checks in the Catch and in ReadServerLines see it.
            IRCTcpClient = NewClient
            Await NewClient.ConnectAsync(strServerIP, IRCPort)
            Dim IRCStream As NetworkStream = NewClient.GetStream()
            ' UTF8Encoding(False) has no preamble, so no byte-order mark is written ahead of the
            ' first NICK line.
            IRCReader = New IO.StreamReader(IRCStream, New UTF8Encoding(False))
            IRCWriter = New IO.StreamWriter(IRCStream, New UTF8Encoding(False))
            ' IRC lines end in CR LF, and WriteLineAsync appends NewLine.
            IRCWriter.NewLine = vbCrLf
            ' Each line leaves at once; without AutoFlush, NICK and USER could sit in the buffer
            ' while the server waits for them.
            IRCWriter.AutoFlush = True

            ' Registration: NICK then USER. The server answers with 001 (handled by
            ' mdifrm.StartProgram) or, when the nick is taken, with 433.
            Await SendStream("NICK " & Nickname)
            Await SendStream("USER " & Nickname & " 0 * :" & Nickname)
        Catch ex As Exception
            ' A newer ConnectIRC may already have replaced this client; only the current one reports.
            If NewClient Is IRCTcpClient Then
                CloseIRCConnection()
                MousePointerDefault()
                mdifrm.UpdateConsoleDisplay("Could not connect to Hikari (" & ex.Message & ")")
                consoleForm.ForceWaitSignin()
            End If
            Exit Sub
        End Try

        ' Not awaited: ConnectIRC returns when the loop reaches its first Await. The loop is given
        ' this client and reader directly, so it keeps reading its own stream even after the
        ' module fields change.
        ReadServerLines(NewClient, IRCReader)
    End Sub

    ''' <summary>
    ''' Each Await resumes on the UI thread (the caller's context), so the handlers may touch forms.
    ''' </summary>
    Private Async Sub ReadServerLines(ByVal ThisClient As TcpClient, ByVal ThisReader As IO.StreamReader)
        Dim strLine As String
        Do
            ' Reset on each pass, so a failed read leaves Nothing and ends the loop the same way
            ' end-of-stream does.
            strLine = Nothing
            Try
                ' Read errors, including those caused by CloseIRCConnection closing the socket,
                ' are swallowed and treated as end of stream.
                strLine = Await ThisReader.ReadLineAsync()
            Catch ex As Exception
            End Try
            If strLine Is Nothing Then Exit Do

            Try
                ' Each handler is awaited before the next line is read, so server lines are
                ' handled strictly in order. An exception in a handler is printed, and the loop
                ' goes on to the next line.
                Await HandleServerLine(strLine)
            Catch ex As Exception
                PrintTextNoticeAll("Error: " & ex.Message)
            End Try
        Loop

        ' A connection replaced by a newer ConnectIRC ends quietly.
        If ThisClient Is IRCTcpClient Then IRCConnectionClosed()
    End Sub

    ''' <summary>
    ''' Only releases the socket and fields. Channel state, the where-is target and admin status are
    ''' reset by IRCConnectionClosed, which calls this first.
    ''' </summary>
    Private Sub CloseIRCConnection()
        Try
            If Not IsNothing(IRCTcpClient) Then IRCTcpClient.Close()
        Catch ex As Exception
        End Try
        IRCTcpClient = Nothing
        IRCReader = Nothing
        IRCWriter = Nothing
    End Sub

    Private Sub IRCConnectionClosed()
        ' Captured before anything is torn down, to choose between the signed-in disconnect path
        ' and the failed sign-in message.
        Dim bolWasSignedIn As Boolean = HikariConnected
        CloseIRCConnection()
        ' Drops all channel and user state. Any later lookup through GetIRCChannel returns Nothing
        ' until the next own JOIN.
        HikariClientChannels.Clear()
        strWhereIsNickLCase = String.Empty
        ' Also refreshes each chat window's op menus and removes the admin menu from the status
        ' strip.
        SetNetworkAdmin(False)
        Try
            If bolWasSignedIn Then
                mdifrm.DisconnectHikari()
            Else
                ' Closed before the welcome: the sign-in did not go through.
                MousePointerDefault()
                ' Used when neither a 433 nor an ERROR line gave a reason before the connection
                ' ended.
                If String.IsNullOrWhiteSpace(strLastServerError) Then strLastServerError = "Could not sign in to Hikari. Please try again later."
                mdifrm.UpdateConsoleDisplay(strLastServerError)
                consoleForm.ForceWaitSignin()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The writer is copied to a local first, so CloseIRCConnection clearing the field during the
    ''' call cannot cause a null reference. A closed writer throws instead, and the exception goes
    ''' to the caller. With no connection, the line is silently dropped.
    ''' </summary>
    Public Async Function SendStream(ByVal strText As String) As Task
        Dim Writer As IO.StreamWriter = IRCWriter
        If IsNothing(Writer) Then Exit Function
        ' One line at a time, so lines from different callers never interleave.
        Await IRCWriteLock.WaitAsync()
        Try
            Await Writer.WriteLineAsync(strText)
        Finally
            ' Released in Finally, so a failed write cannot leave the permit taken and block every
            ' later send.
            IRCWriteLock.Release()
        End Try
    End Function

    ''' <summary>
    ''' Returns False when there is no connection or the line could not be written.
    ''' </summary>
    Public Async Function SendRawText(ByVal strText As String) As Task(Of Boolean)
        ' A fast path: SendStream would also drop the line silently, but this way the caller
        ' learns that nothing was sent.
        If IsNothing(IRCWriter) Then Return False
        Try
            Await SendStream(strText)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

#Region "Commands"
    ''' <summary>
    ''' Example: an action "waves" to #room becomes "PRIVMSG #room :" + Chr(1) + "ACTION waves" +
    ''' Chr(1). The text goes out as one line, as given.
    ''' </summary>
    Public Async Function CmdSendMessage(ByVal strTarget As String, ByVal strText As String, ByVal bolIsAction As Boolean) As Task
        If bolIsAction Then
            Await SendRawText("PRIVMSG " & strTarget & " :" & Chr(1) & "ACTION " & strText & Chr(1))
        Else
            Await SendRawText("PRIVMSG " & strTarget & " :" & strText)
        End If
    End Function

    ''' <summary>
    ''' Example: ("bob", "VERSION", "") sends "PRIVMSG bob :" + Chr(1) + "VERSION" + Chr(1); with a
    ''' non-empty text, a space and the text follow the command inside the Chr(1) pair.
    ''' </summary>
    Public Async Function cmdSendCTCP(ByVal strNick As String, ByVal strCommand As String, ByVal strText As String) As Task
        Dim strCTCP As String = strCommand
        If Not String.IsNullOrEmpty(strText) Then strCTCP &= " " & strText
        Await SendRawText("PRIVMSG " & strNick & " :" & Chr(1) & strCTCP & Chr(1))
    End Function

    ''' <summary>
    ''' Waits (up to 15 seconds) until the sign-in has finished loading, then starts the join delay
    ''' (JoinChannel_timer) and sends the JOIN. The window opens when the server's names list ends.
    ''' </summary>
    Public Async Function cmdJoinChannel(ByVal strChannel As String) As Task(Of Boolean)
        ' Counts 100 ms waits: 150 of them make the 15-second limit. The loop returns False at
        ' once if the connection goes down while waiting. Each Delay resumes on the caller's
        ' context.
        Dim intWaited As Integer = 0
        Do Until bolReadyforJoiningChannels
            If Not HikariConnected OrElse intWaited >= 150 Then Return False
            Await Task.Delay(100)
            intWaited += 1
        Loop
        JoinChannel_timer = 0
        ' True only means the JOIN line was written. The join itself is confirmed by the server
        ' echoing JOIN back (OnJoin) and then 366 (OnEndOfNames).
        Return Await SendRawText("JOIN " & strChannel)
    End Function

    Public Async Function cmdPartChannel(ByVal strChannel As String) As Task
        Await SendRawText("PART " & strChannel)
    End Function

    ''' <summary>
    ''' The answer (WHOIS 319/318 or 401) is shown in the active window. bolWhereIsBusy is cleared by
    ''' the main timer once WhereIs_request_timer has run.
    ''' </summary>
    Public Async Function cmdWhereIsUser(ByVal strNick As String) As Task
        ' Trimmed before it is lowercased and stored, so " bob " matches the nick in the
        ' 319/318/401 replies.
        strNick = strNick.Trim
        bolWhereIsBusy = True
        WhereIs_request_timer = 0
        ' Set before the WHOIS goes out, so its replies cannot arrive first. Only one where-is
        ' runs at a time: a new call replaces the target and clears the collected channels.
        strWhereIsNickLCase = strNick.ToLower
        lstWhereIsChannels.Clear()
        Await SendRawText("WHOIS " & strNick)
    End Function
#End Region

#Region "Lookups"
    ''' <summary>
    ''' Returns Nothing for a channel we are not in.
    ''' </summary>
    Public Function GetIRCChannel(ByVal strChannel As String) As IRCChannel
        ' Channel names are keys in lowercase, so any casing finds the entry. An empty or Nothing
        ' name gives Nothing instead of throwing on ToLower.
        Dim ThisChannel As IRCChannel = Nothing
        If String.IsNullOrEmpty(strChannel) Then Return Nothing
        If HikariClientChannels.TryGetValue(strChannel.ToLower, ThisChannel) Then Return ThisChannel
        Return Nothing
    End Function

    ''' <summary>
    ''' Only "o" and "v" are answered; any other mode string gives False. "o" is also True for users
    ''' ranked by ~, &amp;, %, !, h, a or q, since those set HasOpStatus.
    ''' </summary>
    Public Function CmdUserHasMode(ByVal strChannel As String, ByVal strNick As String, ByVal strMode As String) As Boolean
        Dim ThisChannel As IRCChannel = GetIRCChannel(strChannel)
        Dim ThisUser As IRCUser = Nothing
        If IsNothing(ThisChannel) OrElse String.IsNullOrEmpty(strNick) Then Return False
        ' Users are keyed by lowercase nick without status prefix, so "Bob" and "bob" find the
        ' same entry.
        If Not ThisChannel.dictionary_Users.TryGetValue(strNick.ToLower, ThisUser) Then Return False
        Select Case strMode
            Case "o"
                Return ThisUser.HasOpStatus
            Case "v"
                Return ThisUser.HasVoiceStatus
        End Select
        Return False
    End Function

    Public Sub RemoveUserFromDictionary(ByVal strNick As String, ByVal strChannel As String)
        Dim ThisChannel As IRCChannel = GetIRCChannel(strChannel)
        ' Removing an unknown nick is a no-op, and so is removing from a channel we are not in.
        ' strNick must not be Nothing, because ToLower is called on it.
        If Not IsNothing(ThisChannel) Then ThisChannel.dictionary_Users.Remove(strNick.ToLower)
    End Sub

    ''' <summary>
    ''' Finds an open private window; Nothing when there is none.
    ''' </summary>
    Public Function GetPrivateChatSession(ByVal strNick As String) As privatechatfrm
        For Each PrivateWindow As privatechatfrm In My.Application.OpenForms.OfType(Of privatechatfrm)()
            ' A case-insensitive compare, so callers may pass the nick in any casing even though
            ' the window stores it lowercased.
            If String.Compare(PrivateWindow.strActivePrivateUserLCase, strNick, True) = 0 Then Return PrivateWindow
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Finds the private window for strNick, or opens a new one.
    ''' </summary>
    Public Function OpenPrivateChatSession(ByVal strNick As String) As privatechatfrm
        Dim PrivateWindow As privatechatfrm = GetPrivateChatSession(strNick)
        If IsNothing(PrivateWindow) Then
            PrivateWindow = New privatechatfrm
            PrivateWindow.MdiParent = mdifrm
            PrivateWindow.strActivePrivateUser = strNick
            ' The lowercased copy is what GetPrivateChatSession matches on; Text and the label
            ' keep the casing first seen.
            PrivateWindow.strActivePrivateUserLCase = strNick.ToLower
            PrivateWindow.Text = strNick
            PrivateWindow.lblRemoteNickname.Text = strNick
            PrivateWindow.Show()
        End If
        Return PrivateWindow
    End Function

    Private Function GetParam(ByVal lstParams As List(Of String), ByVal intIndex As Integer) As String
        ' Any out-of-range index, including -1 from "Count - 1" on an empty list, gives an empty
        ' string, never Nothing, so callers can call string methods on the result safely.
        If intIndex >= 0 AndAlso intIndex < lstParams.Count Then Return lstParams(intIndex)
        Return String.Empty
    End Function

    ''' <summary>
    ''' "nick!user@host" gives "nick"; a plain nick is returned as it is.
    ''' </summary>
    Private Function NickFromMask(ByVal strMask As String) As String
        ' Example: "alice!a@h1" gives "alice". A mask starting with "!" gives an empty string.
        Dim intIndex As Integer = strMask.IndexOf("!"c)
        If intIndex > -1 Then Return strMask.Substring(0, intIndex)
        Return strMask
    End Function

    Private Function StatusPrefix(ByVal ThisUser As IRCUser) As String
        ' Op wins over voice: a user with both shows "@".
        If ThisUser.HasOpStatus Then Return "@"
        If ThisUser.HasVoiceStatus Then Return "+"
        Return String.Empty
    End Function
#End Region

#Region "Server lines"
    Private Async Function HandleServerLine(ByVal strLine As String) As Task
        Dim strPrefix As String = String.Empty
        Dim strNick As String
        Dim bolFromServer As Boolean
        Dim strCommand As String
        Dim strTrailing As String = Nothing
        Dim lstParams As New List(Of String)
        Dim intIndex As Integer

        ' Example: ":alice!a@h1 PRIVMSG #room :hi there" sets strPrefix to "alice!a@h1" and leaves
        ' "PRIVMSG #room :hi there". A line that is only a prefix, with no space, is dropped.
        If String.IsNullOrWhiteSpace(strLine) Then Exit Function
        If strLine.StartsWith(":") Then
            intIndex = strLine.IndexOf(" "c)
            If intIndex = -1 Then Exit Function
            strPrefix = strLine.Substring(1, intIndex - 1)
            strLine = strLine.Substring(intIndex + 1).TrimStart()
        End If

        ' The last parameter, after " :", may hold spaces.
        intIndex = strLine.IndexOf(" :")
        If intIndex > -1 Then
            ' Continuing the example: strTrailing becomes "hi there" and strLine "PRIVMSG #room",
            ' so lstParams ends up as ["#room", "hi there"]. An empty trailing part (a line ending
            ' in " :") is still added as "", because only Nothing is skipped.
            strTrailing = strLine.Substring(intIndex + 2)
            strLine = strLine.Substring(0, intIndex)
        End If
        Dim strWords() As String = strLine.Split(" ".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
        If strWords.Length = 0 Then Exit Function
        ' Uppercased, so a command in lowercase still matches the Case labels; numerics are
        ' unchanged.
        strCommand = strWords(0).ToUpper
        For i As Integer = 1 To strWords.Length - 1
            lstParams.Add(strWords(i))
        Next
        If Not IsNothing(strTrailing) Then lstParams.Add(strTrailing)

        ' A prefix without "!" is the server itself.
        If strPrefix.Contains("!") Then
            strNick = NickFromMask(strPrefix)
        Else
            strNick = strPrefix
            bolFromServer = True
        End If
        ' A server name never contains "!", so it only matches here if it equals our nick; an
        ' empty sender matches only while Nickname is empty.
        Dim bolFromMe As Boolean = (String.Compare(strNick, Nickname, True) = 0)

        Select Case strCommand
            Case "PING"
                ' Echoes the last parameter: "PING :abc" is answered with "PONG :abc". Without a
                ' reply, the server would drop the connection.
                Await SendRawText("PONG :" & GetParam(lstParams, lstParams.Count - 1))

            Case "ERROR"
                ' A reason found earlier (433) is kept; the ERROR after our QUIT says nothing more.
                If String.IsNullOrEmpty(strLastServerError) Then strLastServerError = GetParam(lstParams, 0)

            Case "001"
                ' 001 is the welcome, the first reply after registration succeeds.
                mdifrm.StartProgram()

            Case "JOIN"
                OnJoin(strNick, bolFromMe, GetParam(lstParams, 0))

            Case "PART"
                OnPart(strNick, bolFromMe, GetParam(lstParams, 0), GetParam(lstParams, 1))

            Case "KICK"
                OnKick(strNick, GetParam(lstParams, 0), GetParam(lstParams, 1), GetParam(lstParams, 2))

            Case "QUIT"
                ' Our own QUIT changes nothing here; the connection's end is handled when the read
                ' loop stops.
                If bolFromMe Then Exit Function
                ' The quitting nick is removed from every joined channel's users first;
                ' RemoveUserFromChatList_Quit is then given the quit reason.
                For Each ThisChannel As IRCChannel In HikariClientChannels.Values
                    ThisChannel.dictionary_Users.Remove(strNick.ToLower)
                Next
                RemoveUserFromChatList_Quit(strNick, GetParam(lstParams, 0))

            Case "TOPIC"
                OnTopic(strNick, GetParam(lstParams, 0), GetParam(lstParams, 1))

            Case "MODE"
                OnMode(strNick, lstParams)

            Case "PRIVMSG", "NOTICE"
                OnMessage(strNick, bolFromServer, GetParam(lstParams, 0), GetParam(lstParams, 1), strCommand = "NOTICE")

            Case "WALLOPS"
                OnWallops(strNick, GetParam(lstParams, 0))

            Case "SECONDJOIN"
                ' Our own store is shown by marketfrm itself.
                If Not bolFromMe Then Hikari.Events.OnSecondListJoined(strNick, GetParam(lstParams, 0), GetParam(lstParams, 1))

            Case "SECONDPART"
                ' A window that is not found comes back as Nothing, which DirectCast passes
                ' through, so the Nothing check is enough.
                Dim ChatWindow As chatfrm = DirectCast(FindChatWindow(GetParam(lstParams, 0)), chatfrm)
                If Not IsNothing(ChatWindow) Then ChatWindow.MarketPanelRemove(strNick)

            Case "302"
                ' 302 parameters are [our nick, space-separated replies].
                Await OnUserhostReply(GetParam(lstParams, 1))

            Case "311"
                ' Where-is: the user exists; the channels follow in 319.

            Case "319"
                ' 319 parameters are [our nick, nick, channel list]. Status prefixes are stripped,
                ' so "@#room" is stored as "#room".
                If String.Compare(GetParam(lstParams, 1), strWhereIsNickLCase, True) = 0 Then
                    For Each strChannel As String In GetParam(lstParams, 2).Split(" ".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                        lstWhereIsChannels.Add(strChannel.TrimStart("~&@%+!".ToCharArray))
                    Next
                End If

            Case "318"
                ' 318 ends the WHOIS. Example: collected ["#a", "#b"] prints "bob is chatting in:
                ' #a, #b". The target is then cleared, so a later 318 for the same nick is not
                ' treated as a where-is answer.
                If Not String.IsNullOrEmpty(strWhereIsNickLCase) AndAlso String.Compare(GetParam(lstParams, 1), strWhereIsNickLCase, True) = 0 Then
                    If lstWhereIsChannels.Count > 0 Then
                        CreateChatBox(strActiveChannelOrPM_LCase, GetParam(lstParams, 1) & " is chatting in: " & String.Join(", ", lstWhereIsChannels), TextType.Notice)
                    Else
                        CreateChatBox(strActiveChannelOrPM_LCase, GetParam(lstParams, 1) & " is online, but not in any channel", TextType.Notice)
                    End If
                    strWhereIsNickLCase = String.Empty
                End If

            Case "401"
                ' 401 means no such nick. When it is not for a pending where-is, ShowServerReply
                ' shows it in the console and, being 400 or above, in the active window too.
                If Not String.IsNullOrEmpty(strWhereIsNickLCase) AndAlso String.Compare(GetParam(lstParams, 1), strWhereIsNickLCase, True) = 0 Then
                    CreateChatBox(strActiveChannelOrPM_LCase, GetParam(lstParams, 1) & " is not online", TextType.Notice)
                    strWhereIsNickLCase = String.Empty
                Else
                    ShowServerReply(strCommand, lstParams)
                End If

            Case "324"
                ' 324 parameters are [our nick, channel, modes, arguments...]. The flags are reset
                ' first, because the reply lists only the modes that are set. Example: "+tl 20"
                ' leaves topic lock on, moderated off and a limit of 20.
                Dim ThisChannel As IRCChannel = GetIRCChannel(GetParam(lstParams, 1))
                If Not IsNothing(ThisChannel) Then
                    ThisChannel.ChanModes.bolModerated = False
                    ThisChannel.ChanModes.bolTopicLock = False
                    ThisChannel.ChanModes.bolLimit = False
                    ThisChannel.ChanModes.intLimit = 0
                    ApplyChannelModes(String.Empty, GetParam(lstParams, 1), lstParams, 2)
                End If

            Case "332"
                Dim ThisChannel As IRCChannel = GetIRCChannel(GetParam(lstParams, 1))
                ' 332 parameters are [our nick, channel, topic].
                If Not IsNothing(ThisChannel) Then ThisChannel.strTopic = IRCStripColor(GetParam(lstParams, 2))

            Case "333"
                Dim ThisChannel As IRCChannel = GetIRCChannel(GetParam(lstParams, 1))
                ' 333 parameters are [our nick, channel, setter, time]. The setter may be a full
                ' mask or a plain nick; both reduce to the nick.
                If Not IsNothing(ThisChannel) Then ThisChannel.strTopicSetBy = NickFromMask(GetParam(lstParams, 2))

            Case "353"
                ' 353 is [our nick, symbol, channel, names]. The channel and names are read from
                ' the end, so the symbol parameter does not shift them.
                OnNamesReply(GetParam(lstParams, lstParams.Count - 2), GetParam(lstParams, lstParams.Count - 1))

            Case "366"
                Await OnEndOfNames(GetParam(lstParams, 1))

            Case "367"
                Dim ThisChannel As IRCChannel = GetIRCChannel(GetParam(lstParams, 1))
                Dim strMask As String = GetParam(lstParams, 2)
                ' 367 parameters are [our nick, channel, mask, setter, time]. Repeated requests
                ' for the list do not duplicate masks that are already stored.
                If Not IsNothing(ThisChannel) AndAlso Not ThisChannel.lstBanList.Exists(Function(b) String.Compare(b.strBanInfo, strMask, True) = 0) Then
                    ThisChannel.lstBanList.Add(New Ban With {.strBanInfo = strMask, .strBannedByNick = NickFromMask(GetParam(lstParams, 3))})
                End If

            Case "368"
                Dim ThisChannel As IRCChannel = GetIRCChannel(GetParam(lstParams, 1))
                If Not IsNothing(ThisChannel) Then ThisChannel.ChanModes.bolBanListReceived = True
                ' The dialog opens only for the list the ban list button asked for.
                If DownloadingBanList Then
                    DownloadingBanList = False
                    Dim ChatWindow As chatfrm = DirectCast(FindChatWindow(GetParam(lstParams, 1)), chatfrm)
                    If Not IsNothing(ChatWindow) AndAlso Not IsNothing(ThisChannel) Then ChatWindow.ShowChannelDialog()
                End If

            Case "381"
                ' 381 confirms operator status, which this client treats as network admin.
                SetNetworkAdmin(True)
                ShowServerReply(strCommand, lstParams)

            Case "433"
                ' Before the welcome, a taken nick ends the attempt. QUIT makes the server close
                ' the connection, the read loop ends, and IRCConnectionClosed shows this message,
                ' because HikariConnected is still False.
                If Not HikariConnected Then
                    strLastServerError = "The nickname " & Nickname & " is already in use."
                    Await SendRawText("QUIT")
                Else
                    ShowServerReply(strCommand, lstParams)
                End If

            Case "405", "471", "473", "474", "475", "477"
                ' Join refused.
                mdifrm.UpdateConsoleDisplay("Cannot join " & GetParam(lstParams, 1) & ": " & GetParam(lstParams, lstParams.Count - 1))
                ShowServerReply(strCommand, lstParams)

            Case Else
                ShowServerReply(strCommand, lstParams)
        End Select
    End Function

    ''' <summary>
    ''' Other numeric replies go to the Channel Control Panel console; errors (400 and up) also to
    ''' the active window.
    ''' </summary>
    Private Sub ShowServerReply(ByVal strCommand As String, ByVal lstParams As List(Of String))
        Dim intNumeric As Integer
        ' Only three-digit numerics are shown; unknown word commands reaching Case Else are
        ' ignored.
        If strCommand.Length <> 3 OrElse Not Integer.TryParse(strCommand, intNumeric) Then Exit Sub
        ' Skip(1) drops our own nick, the first parameter of every numeric. Example: [me, "#x",
        ' "No such channel"] gives "#x No such channel".
        Dim strText As String = String.Join(" ", lstParams.Skip(1))
        mdifrm.ShowConsoleText(strText)
        If intNumeric >= 400 Then CreateChatBox(strActiveChannelOrPM_LCase, strText, TextType.Notice)
    End Sub

    Private Sub OnJoin(ByVal strNick As String, ByVal bolFromMe As Boolean, ByVal strChannel As String)
        ' The channel name keeps its server casing for display; only the keys are lowercased.
        Dim strChannelLCase As String = strChannel.ToLower
        If bolFromMe Then
            ' Our own join: topic and names arrive next (332/333/353); the window opens at 366.
            Dim NewChannel As New IRCChannel
            NewChannel.strChannelName = strChannel
            ' Assigning by key replaces any stale entry left for this channel, so a rejoin starts
            ' with empty users and bans.
            HikariClientChannels(strChannelLCase) = NewChannel
            ' After rejoining, closing the new window must send PART again.
            lstDontSendPART_OnClose.Remove(strChannelLCase)
            Exit Sub
        End If

        Dim ThisChannel As IRCChannel = GetIRCChannel(strChannelLCase)
        ' Ignored for channels we are not in, and for nicks already listed, so a repeated JOIN
        ' does not add a second list entry.
        If IsNothing(ThisChannel) OrElse ThisChannel.dictionary_Users.ContainsKey(strNick.ToLower) Then Exit Sub
        ThisChannel.dictionary_Users(strNick.ToLower) = New IRCUser With {.strNickOriginalCase = strNick}
        NewNickJoinOrCreate(strNick, strNick, strChannel, Nothing, True, False)
        Download_Or_Use_Cache_UserIcons(strNick.ToLower, False)
    End Sub

    Private Sub OnNamesReply(ByVal strChannel As String, ByVal strNames As String)
        Dim ThisChannel As IRCChannel = GetIRCChannel(strChannel)
        If IsNothing(ThisChannel) Then Exit Sub
        For Each strName As String In strNames.Split(" ".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
            Dim NewUser As New IRCUser
            Do While strName.Length > 1 AndAlso "~&@%!+".IndexOf(strName(0)) > -1
                ' Loops over stacked prefixes: "@+bob" gives op and voice and the nick "bob". The
                ' Length > 1 test keeps a one-character name that happens to be a prefix
                ' character.
                If strName(0) = "+"c Then NewUser.HasVoiceStatus = True Else NewUser.HasOpStatus = True
                strName = strName.Substring(1)
            Loop
            NewUser.strNickOriginalCase = strName
            ' Several 353 lines for one channel add to the same dictionary; a nick seen twice
            ' keeps the last entry.
            ThisChannel.dictionary_Users(strName.ToLower) = NewUser
        Next
    End Sub

    Private Async Function OnEndOfNames(ByVal strChannel As String) As Task
        Dim ThisChannel As IRCChannel = GetIRCChannel(strChannel)
        If IsNothing(ThisChannel) Then Exit Function
        ' CreateNewChatForm first, so the window title keeps the channel's casing; CreateList fills
        ' the nick list, topic and op menus (an existing window is reused when its list is empty).
        CreateNewChatForm(ThisChannel.strChannelName)
        mdifrm.CreateList(strChannel.ToLower)
        If ThisChannel.dictionary_Users.Count > 0 Then
            ' The keys are joined as one comma list, for example "alice,bob", for a single icon
            ' request.
            Download_Or_Use_Cache_UserIcons(String.Join(",", ThisChannel.dictionary_Users.Keys), False)
        End If
        ' The current modes (324) fill ChanModes for the Channel Settings dialog.
        Await SendRawText("MODE " & ThisChannel.strChannelName)
        ' The stores already open in the channel come back as SECONDJOIN lines.
        Hikari.Events.SendSecondList(ThisChannel.strChannelName)
    End Function

    Private Sub OnPart(ByVal strNick As String, ByVal bolFromMe As Boolean, ByVal strChannel As String, ByVal strReason As String)
        Dim strChannelLCase As String = strChannel.ToLower
        If bolFromMe Then
            ' Removed first, so handlers that run while the window closes no longer find the
            ' channel.
            HikariClientChannels.Remove(strChannelLCase)
            ' Closing a window takes it out of lstChatfrms before the PART goes out, so a window
            ' still found here was parted by the server; it closes without sending PART.
            Dim ChatWindow As chatfrm = DirectCast(FindChatWindow(strChannelLCase), chatfrm)
            If Not IsNothing(ChatWindow) Then
                lstDontSendPART_OnClose.Add(strChannelLCase)
                ChatWindow.Close()
            End If
            Exit Sub
        End If

        ' Another user's part; the line is shown only when parts are enabled.
        RemoveUserFromChatList_Part(strNick, strChannelLCase)
        If bolShowParts Then
            If String.IsNullOrWhiteSpace(strReason) Then
                CreateChatBox(strChannelLCase, strNick & " has left " & strChannel, TextType.Part)
            Else
                CreateChatBox(strChannelLCase, strNick & " has left " & strChannel & " (" & IRCStripColor(strReason) & ")", TextType.Part)
            End If
        End If
    End Sub

    Private Sub OnKick(ByVal strNick As String, ByVal strChannel As String, ByVal strVictim As String, ByVal strReason As String)
        Dim strChannelLCase As String = strChannel.ToLower
        ' We were kicked: the channel state goes and the nick list is emptied, but the window is
        ' kept.
        If String.Compare(strVictim, Nickname, True) = 0 Then
            HikariClientChannels.Remove(strChannelLCase)
            Dim ChatWindow As chatfrm = DirectCast(FindChatWindow(strChannelLCase), chatfrm)
            If Not IsNothing(ChatWindow) Then
                ' The window stays open to show the reason; closing it later sends no PART.
                If Not lstDontSendPART_OnClose.Contains(strChannelLCase) Then lstDontSendPART_OnClose.Add(strChannelLCase)
                ChatWindow.ListView1.Items.Clear()
                UpdateNicknameListCount(ChatWindow.ListView1, ChatWindow.lblNicknameCount)
                ' The panel is passed in directly, since GetIRCChannel no longer finds the channel
                ' after the removal above.
                CreateChatBox(strChannelLCase, "You have been kicked from " & strChannel & " by " & strNick & " (" & strReason & ")", TextType.Part, , ChatWindow.MainFlowLayoutPanel)
            End If
            Exit Sub
        End If

        ' Another user's kick removes the victim, not the kicker, from the list.
        RemoveUserFromChatList_Part(strVictim, strChannelLCase)
        If bolShowKicks Then
            CreateChatBox(strChannelLCase, strVictim & " has been kicked by " & strNick & " (" & strReason & ")", TextType.Part)
        End If
    End Sub

    Private Sub OnTopic(ByVal strNick As String, ByVal strChannel As String, ByVal strTopic As String)
        Dim ThisChannel As IRCChannel = GetIRCChannel(strChannel)
        strTopic = IRCStripColor(strTopic)
        ' A Nothing result from IRCStripColor is treated as no topic.
        If IsNothing(strTopic) Then strTopic = String.Empty
        If Not IsNothing(ThisChannel) Then
            ThisChannel.strTopic = strTopic
            ' Stores the plain nick of whoever changed it, like the 333 reply does.
            ThisChannel.strTopicSetBy = strNick
        End If
        Dim ChatWindow As chatfrm = DirectCast(FindChatWindow(strChannel), chatfrm)
        If IsNothing(ChatWindow) Then Exit Sub
        If String.IsNullOrEmpty(strTopic) Then
            ChatWindow.lblTopic.Text = "Chat Topic: (No topic has been set)"
        Else
            ChatWindow.lblTopic.Text = "Chat Topic: " & strTopic
        End If
        ' Shown even when the topic was cleared, in which case the line ends after "to: ".
        CreateChatBox(strChannel, strNick & " changed the topic to: " & strTopic, TextType.Notice, , ChatWindow.MainFlowLayoutPanel)
    End Sub

    Private Sub OnMode(ByVal strNick As String, ByVal lstParams As List(Of String))
        Dim strTarget As String = GetParam(lstParams, 0)
        ' Only "#" targets are treated as channels; a target equal to our nick is a user mode, and
        ' any other target is ignored.
        If strTarget.StartsWith("#") Then
            Dim bolMyOpChanged As Boolean = ApplyChannelModes(strNick, strTarget, lstParams, 1)
            Dim ChatWindow As chatfrm = DirectCast(FindChatWindow(strTarget), chatfrm)
            If IsNothing(ChatWindow) Then Exit Sub
            If bolMyOpChanged Then ShowOpMenusBasedOnOpStatus(strTarget.ToLower, ChatWindow)
            If bolShowModeChanges Then
                CreateChatBox(strTarget, strNick & " sets mode: " & String.Join(" ", lstParams.Skip(1)), TextType.Notice, , ChatWindow.MainFlowLayoutPanel)
            End If
        ElseIf String.Compare(strTarget, Nickname, True) = 0 Then
            ' Our own user modes: +o makes us a network admin.
            Dim bolAdding As Boolean = True
            ' Example: "+iow" makes us an admin, because "o" is read while adding; "-o" removes
            ' admin status.
            For Each chrMode As Char In GetParam(lstParams, 1)
                Select Case chrMode
                    Case "+"c
                        bolAdding = True
                    Case "-"c
                        bolAdding = False
                    Case "o"c
                        SetNetworkAdmin(bolAdding)
                End Select
            Next
        End If
    End Sub

    ''' <summary>
    ''' Applies a channel mode string (lstParams(intModeIndex), its arguments after it) to the
    ''' channel's state and nick list. Returns True when our own op status changed.
    ''' </summary>
    Private Function ApplyChannelModes(ByVal strSetBy As String, ByVal strChannel As String, ByVal lstParams As List(Of String), ByVal intModeIndex As Integer) As Boolean
        Dim ThisChannel As IRCChannel = GetIRCChannel(strChannel)
        Dim ChatWindow As chatfrm = DirectCast(FindChatWindow(strChannel), chatfrm)
        ' Arguments are used in order, one per mode that takes one. Example: mode string "+ov" at
        ' index 1, with "alice" at 2 and "bob" at 3: alice gets op and bob gets voice.
        Dim intArgIndex As Integer = intModeIndex + 1
        Dim bolAdding As Boolean = True
        Dim bolMyOpChanged As Boolean
        Dim strArg As String
        If IsNothing(ThisChannel) Then Return False

        For Each chrMode As Char In GetParam(lstParams, intModeIndex)
            Select Case chrMode
                Case "+"c
                    bolAdding = True
                Case "-"c
                    bolAdding = False
                Case "o"c, "v"c, "h"c, "a"c, "q"c
                    ' The argument is used up even when the nick is unknown, so the arguments
                    ' after it stay matched to their modes.
                    strArg = GetParam(lstParams, intArgIndex)
                    intArgIndex += 1
                    Dim ThisUser As IRCUser = Nothing
                    If ThisChannel.dictionary_Users.TryGetValue(strArg.ToLower, ThisUser) Then
                        ' h, a and q are all stored as op, so the list shows "@" for them.
                        If chrMode = "v"c Then ThisUser.HasVoiceStatus = bolAdding Else ThisUser.HasOpStatus = bolAdding
                        If Not IsNothing(ChatWindow) Then
                            ' The nick list items are looked up by their lowercase nick key; a
                            ' missing item gives Nothing.
                            Dim NickItem As ListViewItem = ChatWindow.ListView1.Items(strArg.ToLower)
                            If Not IsNothing(NickItem) Then NickItem.Text = StatusPrefix(ThisUser) & ThisUser.strNickOriginalCase
                        End If
                        ' Voice changes to our own nick do not count; only op-like modes change
                        ' the op menus.
                        If chrMode <> "v"c AndAlso strArg.ToLower = NicknameLCase Then bolMyOpChanged = True
                    End If
                Case "b"c
                    strArg = GetParam(lstParams, intArgIndex)
                    intArgIndex += 1
                    Dim strMask As String = strArg
                    If bolAdding Then
                        If Not ThisChannel.lstBanList.Exists(Function(b) String.Compare(b.strBanInfo, strMask, True) = 0) Then
                            ' The setter is an empty string when the modes come from a 324 reply.
                            ThisChannel.lstBanList.Add(New Ban With {.strBanInfo = strMask, .strBannedByNick = strSetBy})
                        End If
                    Else
                        ThisChannel.lstBanList.RemoveAll(Function(b) String.Compare(b.strBanInfo, strMask, True) = 0)
                    End If
                ' These modes are not tracked, but their argument is skipped to keep later
                ' arguments aligned; "-k" also uses one.
                Case "e"c, "I"c, "k"c
                    intArgIndex += 1
                Case "l"c
                    ThisChannel.ChanModes.bolLimit = bolAdding
                    If bolAdding Then
                        ' A limit that does not parse leaves intLimit at 0 while bolLimit stays
                        ' True.
                        Integer.TryParse(GetParam(lstParams, intArgIndex), ThisChannel.ChanModes.intLimit)
                        intArgIndex += 1
                    Else
                        ThisChannel.ChanModes.intLimit = 0
                    End If
                Case "L"c, "f"c, "j"c
                    ' These take an argument only when set, so nothing is skipped on removal.
                    If bolAdding Then intArgIndex += 1
                Case "m"c
                    ThisChannel.ChanModes.bolModerated = bolAdding
                Case "t"c
                    ThisChannel.ChanModes.bolTopicLock = bolAdding
            End Select
        Next
        Return bolMyOpChanged
    End Function

    Private Sub SetNetworkAdmin(ByVal bolAdmin As Boolean)
        ' Called with False when a connection ends, so admin rights never carry over to the next
        ' session.
        UserIsNetworkAdmin = bolAdmin
        'The admin menu opens from the status strip for the network admin only
        mdifrm.StatusStrip1.ContextMenuStrip = If(bolAdmin, mdifrm.mnuAdmin, Nothing)
        ' Every open channel window's op menus are refreshed, since admin status affects all of
        ' them.
        For Each ChatWindow As KeyValuePair(Of String, chatfrm) In lstChatfrms
            ShowOpMenusBasedOnOpStatus(ChatWindow.Key, ChatWindow.Value)
        Next
    End Sub

    Private Sub OnMessage(ByVal strNick As String, ByVal bolFromServer As Boolean, ByVal strTarget As String, ByVal strText As String, ByVal bolNotice As Boolean)
        Dim strNickLCase As String = strNick.ToLower
        Dim bolAction As Boolean

        ' CTCP: ACTION is chat, every other command goes to the program's CTCP handler.
        If strText.StartsWith(Chr(1)) Then
            ' Chr(1) is removed from both ends. Example: "ACTION waves" splits into the command
            ' "ACTION" and the text "waves"; a command with no space has empty text.
            strText = strText.Trim(Chr(1))
            Dim intSpace As Integer = strText.IndexOf(" "c)
            Dim strCTCPCommand As String = strText
            Dim strCTCPText As String = String.Empty
            If intSpace > -1 Then
                strCTCPCommand = strText.Substring(0, intSpace)
                strCTCPText = strText.Substring(intSpace + 1)
            End If
            ' ACTION is chat only in a PRIVMSG; an ACTION notice goes to the CTCP handler like any
            ' other command.
            If String.Compare(strCTCPCommand, "ACTION", True) = 0 AndAlso Not bolNotice Then
                bolAction = True
                strText = strCTCPText
            Else
                Hikari.Events.HandleCtcpCommand(strCTCPCommand, strNick, strCTCPText)
                Exit Sub
            End If
        End If

        strText = IRCStripColor(strText)
        If IsNothing(strText) Then strText = String.Empty

        If strTarget.StartsWith("#") Then
            ' "sold<id>" from a seller marks the card sold in that seller's open buy windows.
            If bolNotice AndAlso strText.StartsWith("sold") AndAlso IsNumericNew(strText.Substring(4).Trim) Then
                For Each BuyWindow As buyfrm In My.Application.OpenForms.OfType(Of buyfrm)()
                    If String.Compare(BuyWindow.strSellerNickname, strNick, True) = 0 Then BuyWindow.MarkCardAsSold(strText.Substring(4).Trim)
                Next
                Exit Sub
            End If
            ' Checked after the sold handling, so notices from an ignored seller still mark cards
            ' sold.
            If IsUserIgnored(strNickLCase, IgnoreType.PublicType) Then Exit Sub
            If WordFilterEnabled Then WordFilter(strText)
            If bolNotice Then
                CreateChatBox(strTarget, "-" & strNick & "- " & strText, TextType.Notice)
            ElseIf bolAction Then
                CreateChatBox(strTarget, strText, TextType.Action, strNick)
            Else
                CreateChatBox(strTarget, strText, TextType.Normal, strNick)
            End If
            ' Notices and actions are checked for mentions as well as normal lines.
            LogNickMention(strTarget, strNick, strText)
            Exit Sub
        End If

        If bolNotice Then
            ' Services and the server answer in the Channel Control Panel console and every window.
            If bolFromServer OrElse lstServiceNicks.Contains(strNickLCase) Then
                Dim strNotice As String = "-" & strNick & "- " & strText
                mdifrm.ShowConsoleText(strNotice)
                PrintTextNoticeAll(strNotice)
                Exit Sub
            End If
            If IsUserIgnored(strNickLCase, IgnoreType.PrivateType) Then Exit Sub
            If WordFilterEnabled Then WordFilter(strText)
            ' A user's notice uses the private window only if one is already open; it never opens
            ' one.
            If Not IsNothing(GetPrivateChatSession(strNickLCase)) Then
                CreateChatBox(strNickLCase, "-" & strNick & "- " & strText, TextType.Notice)
            Else
                CreateChatBox(strActiveChannelOrPM_LCase, "-" & strNick & "- " & strText, TextType.Notice)
            End If
            Exit Sub
        End If

        ' Private message
        If bolDisablePrivateMessages Then
            If bolNotifyDisablePM Then
                ' Disabled private messages are dropped; the sender is named in the active window
                ' only when that notice option is on.
                CreateChatBox(strActiveChannelOrPM_LCase, strNick & " tried to send you a private message, but private messages are disabled (Options).", TextType.Notice)
            End If
            Exit Sub
        End If
        ' The VIP filter applies only when the list has entries, as for harmonization.
        If VIP_PrivateMessagesList_Enabled AndAlso lstVIPFriends.Count > 0 AndAlso Not lstVIPFriends.Contains(strNickLCase) Then Exit Sub
        If IsUserIgnored(strNickLCase, IgnoreType.PrivateType) Then Exit Sub
        If WordFilterEnabled Then WordFilter(strText)

        ' Unlike notices, a private message opens a window for the sender when none is open.
        Dim PrivateWindow As privatechatfrm = OpenPrivateChatSession(strNick)
        If bolAction Then
            CreateChatBox(strNickLCase, strText, TextType.Action, strNick, PrivateWindow.MainFlowLayoutPanel)
        Else
            CreateChatBox(strNickLCase, strText, TextType.Normal, strNick, PrivateWindow.MainFlowLayoutPanel)
        End If
        ' An unread window is marked with "*" until it is activated.
        If mdifrm.ActiveMdiChild IsNot PrivateWindow AndAlso Not PrivateWindow.Text.StartsWith("*") Then
            PrivateWindow.Text = "*" & PrivateWindow.Text
        End If
    End Sub

    ''' <summary>
    ''' Channel lines that hold our nick or a capture word go to My Mentions, unless the channel is
    ''' in the ignore list. Entries are "time;channel;nick;message".
    ''' </summary>
    Private Sub LogNickMention(ByVal strChannel As String, ByVal strNick As String, ByVal strText As String)
        If Not EnableNickLogging OrElse String.IsNullOrEmpty(NicknameLCase) Then Exit Sub
        If lstNickMentionIgnoreChannels.Contains(strChannel.ToLower) Then Exit Sub
        Dim strTextLCase As String = strText.ToLower
        ' A plain substring match on lowercase text, not a whole-word match; capture words are
        ' checked only when our nick is not found.
        Dim bolMentioned As Boolean = strTextLCase.Contains(NicknameLCase)
        If Not bolMentioned Then
            For Each strCapture As String In lstNickMentionCaptures
                If Not String.IsNullOrWhiteSpace(strCapture) AndAlso strTextLCase.Contains(strCapture.ToLower) Then
                    bolMentioned = True
                    Exit For
                End If
            Next
        End If
        If Not bolMentioned Then Exit Sub

        ' Example entry: time, "#room", "alice", "hi al", joined by ";". The message is the last
        ' field, so any ";" inside it stays in the text.
        Dim strEntry As String = DateTime.Now.ToString & ";" & strChannel & ";" & strNick & ";" & strText
        lstNickMentionLog.Add(strEntry)
        ' With the window closed, the entry is only counted as unread; it is already kept in
        ' lstNickMentionLog.
        If NickMentionWindowOpen AndAlso Not IsNothing(NickMentionForm) Then
            NickMentionForm.AddTextToListView(strEntry)
        Else
            intNickMentionUnreadCounter += 1
        End If
    End Sub

    ''' <summary>
    ''' A flower is "Color;text;secret" (adminsendflowerfrm). The catch command is "/catch secret",
    ''' which general.FlowerCatch compares with lblFlowerCatch.Tag.
    ''' </summary>
    Private Sub OnWallops(ByVal strNick As String, ByVal strText As String)
        ' Example: "Red;A rose;xyz" gives the color "Red", the description "A rose" and the secret
        ' "xyz". The middle fields are joined back, so "Red;a;b;xyz" gives the description "a;b".
        Dim strFields() As String = strText.Split(";"c)
        ' With fewer than three fields, a WALLOPS is a plain notice. bolDontShowFlowers only hides
        ' text that parses as a flower.
        If strFields.Length < 3 Then
            Dim strNotice As String = "-" & strNick & "- " & strText
            mdifrm.ShowConsoleText(strNotice)
            PrintTextNoticeAll(strNotice)
            Exit Sub
        End If
        If bolDontShowFlowers Then Exit Sub

        Dim strColor As String = strFields(0).Trim
        Dim strSecret As String = strFields(strFields.Length - 1).Trim
        Dim strDescription As String = String.Join(";", strFields, 1, strFields.Length - 2)
        mdifrm.pb_Flower.Tag = strColor
        mdifrm.lblFlowerDescription.Text = strDescription
        ' The Tag holds the exact catch command, and the label shows it to the user.
        mdifrm.lblFlowerCatch.Tag = "/catch " & strSecret
        mdifrm.lblFlowerCatch.Text = "Type /catch " & strSecret & " to capture the flower! "
        ' Both are reset for each new flower, so a previous flower's attempt and timer do not
        ' carry over.
        SecondFlowerCatchAttempt = False
        FlowerTimer_timer = 0
        mdifrm.ShowFlower(strColor)
    End Sub

    ''' <summary>
    ''' USERHOST replies ("nick=+user@host", "nick*=-user@host") finish the queued host bans
    ''' (lstBanQueueList entries "ban|kickban #chan nick :reason").
    ''' </summary>
    Private Async Function OnUserhostReply(ByVal strReplies As String) As Task
        For Each strReply As String In strReplies.Split(" ".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
            ' Example reply "bob*=+u@h1": intEquals is 4, the nick trims to "bob" and the host is
            ' "h1".
            Dim intEquals As Integer = strReply.IndexOf("="c)
            Dim intAt As Integer = strReply.IndexOf("@"c)
            ' Skips a reply with no "=", one starting with "=", or one whose "@" is missing or
            ' comes before "=".
            If intEquals < 1 OrElse intAt < intEquals Then Continue For
            Dim strReplyNick As String = strReply.Substring(0, intEquals).TrimEnd("*"c)
            Dim strHost As String = strReply.Substring(intAt + 1)

            ' Iterates over a copy so entries can be removed; every queued entry for this nick is
            ' served, not just the first.
            For Each strEntry As String In lstBanQueueList.ToList()
                ' Example: "kickban #room bob :spam" splits into ["kickban", "#room", "bob",
                ' ":spam"]. The split stops at four parts, so the reason keeps its spaces.
                Dim strFields() As String = strEntry.Split(" ".ToCharArray, 4)
                If strFields.Length < 3 OrElse String.Compare(strFields(2), strReplyNick, True) <> 0 Then Continue For
                lstBanQueueList.Remove(strEntry)
                ' Bans the whole host, for example "*!*@h1", so the nick cannot rejoin from that
                ' host under another name.
                Await SendRawText("MODE " & strFields(1) & " +b *!*@" & strHost)
                If strFields(0) = "kickban" Then
                    Dim strReason As String = "Bye"
                    ' The reason's leading ":" is removed before one is added back in the KICK
                    ' line; without a reason, "Bye" is used.
                    If strFields.Length > 3 Then strReason = strFields(3).TrimStart(":"c)
                    Await SendRawText("KICK " & strFields(1) & " " & strFields(2) & " :" & strReason)
                End If
            Next
        Next
    End Function
#End Region

End Module
