''' <summary>
''' Edits an IRC channel's moderated, ops-only-topic and user-limit modes, its topic and its ban
''' list. The public launch-state fields and Tag (the channel name) are read as set from outside; OK
''' compares the controls against those fields and sends only the differences as MODE and TOPIC
''' lines. GetBanInfo fills the list view from the client's stored ban list, and Remove Ban sends
''' MODE -b for the selected row. Closing the form clears formhandling.ChannelDialogOpen.
''' </summary>
Public Class channeldialogfrm
    Public intmValue As CheckState  'to keep state at form launch
    Public inttValue As CheckState  'to keep state at form launch
    Public intlvalue As CheckState  'to keep state at form launch
    Public intUserLimit As Short
    Public strOriginalTopic As String
    Private Sub channeldialogfrm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Runs on every close, whether through OK, Cancel or otherwise.
        formhandling.ChannelDialogOpen = ""
    End Sub

    Private Sub channeldialogfrm_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Public Sub GetBanInfo(strChanNameLCase As String)
        Dim lstBl As New List(Of Ban)
        ' This lookup sits outside the Try, so any exception it raises reaches the caller instead
        ' of the notice below.
        lstBl = HikariClientChannels(strChanNameLCase).lstBanList
        ListView1.Items.Clear()
        Try
            If lstBl.Count > 0 Then
                For i As Integer = 0 To lstBl.Count - 1
                    ListView1.Items.Add(lstBl(i).strBanInfo)
                    ' The subitem goes on the row just appended, so its second column holds the
                    ' nick that set the ban.
                    ListView1.Items(ListView1.Items.Count - 1).SubItems.Add(lstBl(i).strBannedByNick)
                Next
            End If
        Catch ex As Exception
            PrintTextNoticeAll("GetBanInfo error: " & ex.Message)
        End Try

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub chkLimitUsers_CheckedChanged(sender As Object,
                                             e As EventArgs) _
        Handles chkLimitUsers.CheckedChanged
        If chkLimitUsers.CheckState = CheckState.Checked Then
            ' Mirroring the checkbox's own Enabled keeps the spinner disabled whenever the limit
            ' checkbox itself is disabled.
            NumericUpDown1.Enabled = chkLimitUsers.Enabled
        Else
            NumericUpDown1.Enabled = False
        End If
    End Sub

    Private Async Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        Dim strh As String = ""
        ' Only flags that changed since launch are collected; turning moderation on and topic lock
        ' off gives "+m-t" in one MODE line.
        If Me.chkModerated.CheckState <> intmValue Then
            If Me.chkModerated.CheckState = CheckState.Checked Then
                strh &= "+m"
            Else
                strh &= "-m"
            End If
        End If

        If Me.chkOpsChangeTopic.CheckState <> inttValue Then
            If Me.chkOpsChangeTopic.CheckState = CheckState.Checked Then
                strh &= "+t"
            Else
                strh &= "-t"
            End If
        End If

        If Me.chkLimitUsers.CheckState = CheckState.Checked Then
            ' With a launch limit of 20 and the spinner at 25, this sends "MODE #chan +l 25".
            ' Limit commands go out before the permission check below.
            If (Me.chkLimitUsers.CheckState <> intlvalue) Or Me.NumericUpDown1.Value <> intUserLimit Then
                'limit the number of chatters in the channel
                Await HikariClient.SendRawText(
                    "MODE " & Me.Tag & " +l " & Me.NumericUpDown1.Value.ToString)

            End If
        ElseIf Me.chkLimitUsers.CheckState = CheckState.Unchecked AndAlso Me.chkLimitUsers.CheckState <> intlvalue Then
            ' Sent only when limiting was on at launch and is now off; an indeterminate state
            ' sends nothing.
            Await HikariClient.SendRawText("MODE " & Me.Tag & " -l")
        End If

        'only if u have op or network admin attributes
        If ClientIsOpInChannel(Me.Tag) Or UserIsNetworkAdmin Then
            ' Without op or network-admin status, the flag and topic changes are dropped without
            ' notice.
            If strh <> "" Then
                Await HikariClient.SendRawText("MODE " & Me.Tag & " " & strh)
            End If

            If Me.txtTopic.Text = strOriginalTopic Then
            Else
                ' The colon makes the topic a trailing parameter, so it may contain spaces.
                Await HikariClient.SendRawText("TOPIC " & Me.Tag & " :" & Me.txtTopic.Text)
            End If
        End If
        Me.Close()
    End Sub

    Private Async Sub btnRemoveBan_Click(sender As Object, e As EventArgs) Handles btnRemoveBan.Click

        Try
            Dim intSI As Short = -1
            If Me.ListView1.SelectedItems.Count = 0 Then Exit Sub
            intSI = Me.ListView1.SelectedItems.Item(0).Index
            ' Permission is checked against the label's channel name, while the command uses Tag.
            If ClientIsOpInChannel(Me.lblChannelName.Text) Or UserIsNetworkAdmin Then
                If Await HikariClient.SendRawText(
                    "MODE " & Me.Tag & " -b " & Me.ListView1.SelectedItems.Item(0).Text) Then
                    ' The row is removed only if the send reports success; exceptions are
                    ' swallowed by the empty Catch.
                    Me.ListView1.Items.RemoveAt(intSI)
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
End Class
