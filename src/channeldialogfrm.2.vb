' Applies the channel settings dialog by sending IRC commands for each changed setting and then
' closing the window. Changed moderated and topic-lock checkboxes are joined into one MODE string,
' while the user limit and topic go out as separate commands. Each command is sent only when the
' client is a channel operator or network admin. A selected ban is removed from the list only
' after its -b command reports it was sent.
Imports System.Windows.Forms
Imports MDIWindowManager.ModuleMDIHelper

Partial Public Class channeldialogfrm
    Inherits Form

    Private Async Sub btnSetChanOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'Declarations
        Dim strModeChanges As String = ""


        'Compare each checkbox with its original state, and only send the changed modes
        If chkModerated.CheckState <> intmValue Then
            ' For example, unchecking moderated and checking topic-lock gives "-m+t", sent as a
            ' single MODE command below.
            If chkModerated.CheckState = CheckState.Checked Then
                strModeChanges = strModeChanges & "+m"
            Else
                strModeChanges = strModeChanges & "-m"
            End If
        End If

        If chkOpsChangeTopic.CheckState <> inttValue Then
            If chkOpsChangeTopic.CheckState = CheckState.Checked Then
                strModeChanges = strModeChanges & "+t"
            Else
                strModeChanges = strModeChanges & "-t"
            End If
        End If

        If (ClientIsOpInChannel(Tag) = True) Or (UserIsNetworkAdmin = True) Then
            If chkLimitUsers.CheckState = CheckState.Checked Then
                'Have to check if a number value has changed
                If chkLimitUsers.CheckState <> intlvalue Or NumericUpDown1.Value <> intUserLimit Then
                    Await SendRawText("MODE " & Tag & " +l " & NumericUpDown1.Value.ToString)
                End If
            ElseIf chkLimitUsers.CheckState = CheckState.Unchecked Then
                ' "-l" is sent only when the box was checked before and is now unchecked.
                If chkLimitUsers.CheckState <> intlvalue Then
                    Await SendRawText("MODE " & Tag & " -l")
                End If
            End If
        End If

        If (ClientIsOpInChannel(Tag) = True) Or (UserIsNetworkAdmin = True) Then
            If strModeChanges <> "" Then
                Await SendRawText("MODE " & Tag & " " & strModeChanges)
            End If

            'If the Original topic and New Topics are not the same 
            If txtTopic.Text <> strOriginalTopic Then
                ' The colon makes the topic the trailing parameter, so spaces in it are kept.
                Await SendRawText("TOPIC " & Tag & " :" & txtTopic.Text)
            End If
        End If


        'Close the channel settings window after clicking the apply button, no matter what happens
        Me.Close()

    End Sub

    Private Async Sub RemoveBan(sender As Object, e As System.EventArgs)
        Try
            If ListView1.SelectedItems.Count = 0 Then Exit Sub

            ' The index is captured before the await, since the selection can change while the
            ' command is being sent.
            Dim SetItem As Short = ListView1.SelectedItems.Item(0).Index

            If (ClientIsOpInChannel(lblChannelName.Text) = True) Or (UserIsNetworkAdmin = True) Then

                If Await SendRawText("MODE " & Tag & " -b " & ListView1.SelectedItems(0).Text) = True Then
                    ListView1.Items.RemoveAt(SetItem)
                End If

            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
