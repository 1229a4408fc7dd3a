''' <summary>
''' Displays and exports the entries of lstChannelMessages, each a semicolon-separated record whose
''' first three fields fill the list's three columns. Loading sets the shared
''' ChannelMessagesWindowOpen flag and closing clears it, so other code can tell whether this window
''' is open. Saving rebuilds every record as one text line straight from lstChannelMessages rather
''' than from the list view.
''' </summary>
Public Class channelmessagesfrm
    Private Sub channelmessagesfrm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ChannelMessagesWindowOpen = False
    End Sub

    Private Sub channelmessagesfrm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ChannelMessagesWindowOpen = True
        LoadChannelMessagesList()
    End Sub

    Private Sub LoadChannelMessagesList()
        ' With no messages, the list view keeps whatever it held and the column header is not
        ' updated.
        If lstChannelMessages.Count = 0 Then Exit Sub
        ' A record with fewer than three fields makes arr(1) or arr(2) throw; the empty Catch then
        ' ends the loop, leaving the earlier rows shown.
        Try
            ListView1.Items.Clear()
            Dim arr As String()
            For i As Integer = 0 To lstChannelMessages.Count - 1
                arr = lstChannelMessages(i).Split(";")
                ListView1.Items.Add(arr(0), 0)
                ListView1.Items.Item(ListView1.Items.Count - 1).SubItems.Add(arr(1))
                ListView1.Items.Item(ListView1.Items.Count - 1).SubItems.Add(arr(2))
            Next
            ChannelMessagesForm.ListView1.Columns(2).Text = "Message (" & ChannelMessagesForm.ListView1.Items.Count.ToString & ")"
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If lstChannelMessages.Count = 0 Then Exit Sub
        Dim sfd As New SaveFileDialog
        Try
            Dim arr As String()
            Dim str As String = ""
            sfd.Filter = "Text file (*.txt)|*.txt"
            sfd.OverwritePrompt = True
            If sfd.ShowDialog = Windows.Forms.DialogResult.OK AndAlso sfd.FileName <> "" Then
                For i As Integer = 0 To lstChannelMessages.Count - 1
                    arr = lstChannelMessages(i).Split(";")
                    ' For example, the record a;b;c becomes the line (a) (b) : c.
                    str &= "(" & arr(0) & ") (" & arr(1) & ") : " & arr(2) & vbNewLine
                Next
                ' Drops the final newline so the file does not end with an empty line.
                str = str.Substring(0, str.Length - vbNewLine.Length)
                IO.File.WriteAllText(sfd.FileName, str)
            End If
        Catch ex As Exception
            MessageBox.Show("Could not save the messages: " & ex.Message, "Save", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
