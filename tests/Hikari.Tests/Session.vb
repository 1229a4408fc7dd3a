Imports System.IO
Imports System.Net.Sockets
Imports Hikari

''' <summary>Signs the program in and out through its own console, as a user does.</summary>
Public Module Session
    ''' <summary>Types the nickname and password on the console and clicks Sign in; waits for the channel list.</summary>
    Public Sub SignIn(strNick As String, strPassword As String)
        If Ui.Run(Function() HikariClient.HikariConnected AndAlso String.Equals(HikariClient.Nickname, strNick, StringComparison.OrdinalIgnoreCase)) Then Return
        Ui.CloseDialogs()
        SignOut()
        Ui.Run(Sub()
                   consoleForm.txtNickName.Text = strNick
                   consoleForm.txtPassword.Text = strPassword
                   consoleForm.btnConnect.PerformClick()
               End Sub)
        Assert.True(Ui.WaitFor(Function() HikariClient.HikariConnected AndAlso bolReadyforJoiningChannels AndAlso dictionaryChannels.Count > 0, 40), "signed in as " & strNick)
    End Sub

    ''' <summary>Quits the IRC session the way closing the program does; the client falls back to the sign-in panel.</summary>
    Public Sub SignOut()
        If Not Ui.Run(Function() HikariClient.HikariConnected) Then Return
        Ui.Run(Sub() HikariClient.SendRawText("QUIT"))
        WaitSignedOut()
    End Sub

    ''' <summary>Waits until a QUIT that was sent has disconnected the client and its sign-in panel can be used.</summary>
    Public Sub WaitSignedOut()
        Assert.True(Ui.WaitFor(Function() Not HikariClient.HikariConnected))
        ' The sign-in panel is locked for ten ticks after a disconnect (ForceWaitSignin); end the wait early.
        Ui.Run(Sub()
                   Reconnect_timer = -1
                   consoleForm.LoginCounter = 0
               End Sub)
        Assert.True(Ui.WaitFor(Function() consoleForm.btnConnect.Enabled))
    End Sub
End Module

''' <summary>A second user on a plain IRC connection to the stand-in (NICK/USER), as any IRC client would be.</summary>
Public Class IrcPeer
    Implements IDisposable

    Private ReadOnly Client As New TcpClient("127.0.0.1", HikariClient.IRCPort)
    Private ReadOnly Reader As StreamReader
    Private ReadOnly Writer As StreamWriter
    Public ReadOnly Lines As New List(Of String)

    Public Sub New(strNick As String)
        Reader = New StreamReader(Client.GetStream())
        Writer = New StreamWriter(Client.GetStream()) With {.AutoFlush = True, .NewLine = vbCrLf}
        Dim t As New Threading.Thread(Sub()
                                          Try
                                              Do
                                                  Dim strLine As String = Reader.ReadLine()
                                                  If strLine Is Nothing Then Exit Do
                                                  If strLine.StartsWith("PING") Then Send("PONG" & strLine.Substring(4))
                                                  SyncLock Lines
                                                      Lines.Add(strLine)
                                                  End SyncLock
                                              Loop
                                          Catch
                                          End Try
                                      End Sub) With {.IsBackground = True}
        t.Start()
        Send("NICK " & strNick)
        Send("USER " & strNick & " 0 * :" & strNick)
        Assert.NotNull(WaitLine(" 001 "))
    End Sub

    Public Sub Send(strLine As String)
        SyncLock Writer
            Writer.WriteLine(strLine)
        End SyncLock
    End Sub

    ''' <summary>Waits for a received line that contains the text; returns it, or Nothing when none came in time.</summary>
    Public Function WaitLine(strContains As String, Optional intSeconds As Integer = 20) As String
        Dim dateUntil As Date = Now.AddSeconds(intSeconds)
        Do
            SyncLock Lines
                Dim strFound As String = Lines.FirstOrDefault(Function(l) l.Contains(strContains))
                If strFound IsNot Nothing Then
                    Lines.Remove(strFound)
                    Return strFound
                End If
            End SyncLock
            Threading.Thread.Sleep(100)
        Loop While Now < dateUntil
        Return Nothing
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Send("QUIT :bye")
        Catch
        End Try
        Client.Close()
    End Sub
End Class
