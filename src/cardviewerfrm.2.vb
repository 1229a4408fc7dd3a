' Deletes the card whose ID is in the right-click menu's Tag, after the user re-types their
' password, by sending the ID in a header on a request through the shared ASPClient. Several busy
' flags gate entry, and DeleteBusy stays set until the Finally block clears it and removes the
' header. On an "ok-" reply, the new level and the deleted card's name are parsed and pushed to
' CardLevel, the card viewer and related forms.
Imports System.Net.Http


Partial Public Class cardviewerfrm

    Private Async Function RemoveCardAsync() As Task
        Dim strCardTag As String = Me.RightClickMenuStrip1.Tag.ToString()
        If IsNumericNew(strCardTag) = False Then Exit Function
        If bolSearchBusy = True Then Exit Function
        If bolBusy = True Then Exit Function
        If DeleteBusy = True Then Exit Function

        Dim strRemoveCardID As String = String.Empty
        Try
            DeleteBusy = True

            Dim PasswordInput As String = formhandling.InputBox2("Please re-type your password below:", "Delete card #" & strCardTag & " ?", "", 120, True, False)
            ' An empty answer or the dialog's cancel value ends here, and the Finally block still
            ' clears DeleteBusy.
            If String.IsNullOrWhiteSpace(PasswordInput) = True Or PasswordInput = "0cancelled0" Then Exit Function

            Dim bolPass As Boolean = True
            ' The comparison is case-sensitive, so the typed password must match exactly.
            If String.Compare(HikariClient.NickPassword, PasswordInput) <> 0 Then
                MessageBox.Show("Wrong password.", "Security", MessageBoxButtons.OK, MessageBoxIcon.Error)
                bolPass = False
            End If

            If bolPass = True Then

                Dim strURL As New Uri("https://cards.example/app4/user.ashx?action=card-remove")
                Dim strData As String = String.Empty
                Dim ReceivedData As String = String.Empty

                ' The header goes on the client's shared defaults, so the Finally block must
                ' remove it or every later request would carry it.
                ASPClient.DefaultRequestHeaders.Add("DeleteCard", strCardTag)
                ReceivedData = Await ASPClient.GetStringAsync(strURL)

                '==========================================================================
                'Process the reply from the Server
                '==========================================================================
                If ReceivedData.StartsWith("ok-") = True Then
                    ' For a reply like "ok-5-Name", dropping three characters leaves "5-Name",
                    ' which splits into level "5" and name "Name"; a name containing a dash is cut
                    ' to its first piece.
                    ReceivedData = ReceivedData.Remove(0, 3)
                    Dim strLevels() As String = ReceivedData.Split("-".ToCharArray, StringSplitOptions.RemoveEmptyEntries)

                    'Update the card's level
                    CardLevel = strLevels(0)
                    'Update the card's name
                    Dim strDeletedCardName As String = strLevels(1).Trim
                    If CardViewerWindowOpen = True Then
                        CardViewerForm.UpdateCardLevel()
                    End If

                    'Refresh the card viewer window UI (incase it IS open), so it gets updated
                    UpdateCardRelatedForms(False, True, strDeletedCardName)
                    If CardViewerWindowOpen = True Then
                        CardViewerForm.RefreshCardData_AfterDeletion(strDeletedCardName)
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Error #855" & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' This runs on every path, including the password exits, so the flag and header never
            ' outlive the call.
            ASPClient.DefaultRequestHeaders.Remove("DeleteCard")
            DeleteBusy = False
        End Try
    End Function

End Class
