''' <summary>
''' Displays the shared log of chat mentions in a ListView, newest entry first, and lets the user
''' toggle logging, edit the capture-word and ignored-channel lists, save a selected message and
''' remove entries. On load the form marks itself open, syncs the check box with the global
''' EnableNickLogging flag, resets the unread counter and fills the list from lstNickMentionLog via
''' AddTextToListView. The check box updates EnableNickLogging immediately, but the setting is
''' persisted only on closing. Both list editors share EditNickMentionList, which normalises the
''' typed text and writes it to the globals and My.Settings.
''' </summary>
Public Class nickmentionfrm
  Dim bolStartupNickMention As Boolean
  Dim chkOriginalCheckValueOnStartup As CheckState

  Private Sub nickmentionfrm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
    NickMentionWindowOpen = False
  End Sub

  Private Sub nickmentionfrm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
    If chkOriginalCheckValueOnStartup <> chkEnableNickLogging.CheckState Then 'User changed check box state
      ' EnableNickLogging already holds the live value, written by CheckedChanged, so persisting
      ' it here needs only the comparison with the state captured during Load.
      My.Settings.EnableNickLogging = EnableNickLogging
    End If
  End Sub

  Private Sub nickmentionfrm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
    NickMentionWindowOpen = True
    Me.MdiParent = mdifrm
    bolStartupNickMention = True

    If EnableNickLogging = False Then
      ' Assigning CheckState raises CheckedChanged, which writes the same value back to
      ' EnableNickLogging, so the flag is unchanged by loading.
      chkEnableNickLogging.CheckState = CheckState.Unchecked
      chkOriginalCheckValueOnStartup = CheckState.Unchecked
    Else
      chkEnableNickLogging.CheckState = CheckState.Checked
      chkOriginalCheckValueOnStartup = CheckState.Checked
    End If

    ' Opening the window counts as reading every logged mention.
    intNickMentionUnreadCounter = 0
    LoadNickMentionList()
    bolStartupNickMention = False
  End Sub

  Private Sub LoadNickMentionList()
    If lstNickMentionLog.Count > 0 Then
      ' BeginUpdate suppresses repainting while every stored entry is inserted, avoiding one
      ' redraw per row.
      Me.ListView1.BeginUpdate()
      For Each s As String In lstNickMentionLog
        AddTextToListView(s)
      Next
      Me.ListView1.EndUpdate()
    End If
  End Sub

  Public Sub AddTextToListView(ByVal text As String)
    ' Text with no semicolon is silently skipped, and any exception while building the row is
    ' swallowed.
    If text.Contains(";") Then
      Try
        Dim result() As String = text.Split(New Char() {";"c}, 4)
        ' Entries are "time;channel;who;message". Inserting at index 0 puts the last entry of the
        ' log at the top. The split stops at four fields, so semicolons inside the message are
        ' kept as part of the message.
        Me.ListView1.Items.Insert(0, result(0), 0)
        Me.ListView1.Items(0).SubItems.Add(result(1))
        Me.ListView1.Items(0).SubItems.Add(result(2))
        Me.ListView1.Items(0).SubItems.Add(result(3))
        ' The message column header shows the current row count, e.g. "Message (12)".
        Me.ListView1.Columns(3).Text = "Message (" & Me.ListView1.Items.Count.ToString & ")"
      Catch ex As Exception
      End Try
    End If
  End Sub

  Private Sub chkEnableNickLogging_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkEnableNickLogging.CheckedChanged
    If chkEnableNickLogging.CheckState = CheckState.Checked Then
      EnableNickLogging = True
    Else
      EnableNickLogging = False
    End If
  End Sub

  Private Sub lblAdditionalCaptures_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lblAdditionalCaptures.LinkClicked
    EditNickMentionList(True)
  End Sub

  Private Sub EditNickMentionList(ByVal bolCaptureList As Boolean)
    If Verify_Hikari_Online() = True Then
      Dim strList As String = String.Empty
      Dim Heading As String
      Dim tmpList As New List(Of String)

      If bolCaptureList = True Then
        tmpList = lstNickMentionCaptures
        strList = String.Join(",", tmpList)
        Heading = "Words to capture in chat. Separate with commas."
      Else
        strList = String.Join(",", lstNickMentionIgnoreChannels)
        Heading = "Channels to ignore when capturing words. Separate with commas."
      End If

      Dim newNickMentionCaptures As String = InputBox2(Heading, "Edit", strList, 500, False, True)

      If newNickMentionCaptures <> "0cancelled0" Then
        ' Changes are applied only while HikariClient reports a connection; otherwise the edited
        ' text is discarded.
        If HikariClient.HikariConnected Then
          ' Trimming and lower-casing follow the comma clean-up, so " Foo , Bar " ends up as
          ' "foo,bar".
          RemoveSpacesAfterBeforeCommas(newNickMentionCaptures)
          newNickMentionCaptures = newNickMentionCaptures.Trim()
          newNickMentionCaptures = newNickMentionCaptures.ToLower()

          If bolCaptureList = True Then
            lstNickMentionCaptures.Clear()
            ' RemoveEmptyEntries drops blanks, so "a,,b," yields two words; empty input leaves an
            ' empty list that is still saved.
            lstNickMentionCaptures = newNickMentionCaptures.Split(",".ToCharArray(), System.StringSplitOptions.RemoveEmptyEntries).ToList
            My.Settings.lstCaptureWords = GenericListToStringCollection(lstNickMentionCaptures)
          Else
            lstNickMentionIgnoreChannels.Clear()
            If String.IsNullOrWhiteSpace(newNickMentionCaptures) Then
              ' An empty ignore list is stored as Nothing rather than an empty collection.
              My.Settings.lstIgnoreChannel_ForCaptureWords = Nothing
            Else
              lstNickMentionIgnoreChannels = newNickMentionCaptures.Split(",".ToCharArray(), System.StringSplitOptions.RemoveEmptyEntries).ToList

              'Add hash to channel names that lack it
              Dim intCount As Int16 = CShort(lstNickMentionIgnoreChannels.Count - 1)
              ' Example: "general,#dev" becomes "#general" and "#dev".
              For counter As Int16 = 0 To intCount
                If Not lstNickMentionIgnoreChannels(counter).StartsWith("#") Then
                  lstNickMentionIgnoreChannels(counter) = lstNickMentionIgnoreChannels(counter).Insert(0, "#")
                End If
              Next

              My.Settings.lstIgnoreChannel_ForCaptureWords = GenericListToStringCollection(lstNickMentionIgnoreChannels)
            End If
          End If
        End If
      End If

    End If
  End Sub

  Private Sub RemoveSpacesAfterBeforeCommas(ByRef text As String)
    ' Replace is repeated until no match remains, because a run of spaces shrinks by one per pass:
    ' "a  ,b" becomes "a ,b" and then "a,b".
    While text.IndexOf(" ,") > -1
      text = text.Replace(" ,", ",")
    End While

    While text.IndexOf(", ") > -1
      text = text.Replace(", ", ",")
    End While
  End Sub

  Private Sub lblIgnoreChannels_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lblIgnoreChannels.LinkClicked
    EditNickMentionList(False)
  End Sub

  Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListView1.SelectedIndexChanged
    If Me.ListView1.SelectedItems.Count <> 0 Then
      Try
        ' Only the first selected row is shown, formatted as "(time) (channel) <who> message".
        Dim index As Integer = ListView1.SelectedItems(0).Index

        Dim strFull As String = "(" & Me.ListView1.Items(index).Text & ") " & _
                                "(" & Me.ListView1.Items(index).SubItems(1).Text & ") <" & _
                                Me.ListView1.Items(index).SubItems(2).Text & "> " & _
                                Me.ListView1.Items(index).SubItems(3).Text

        Me.txtMessage.Text = strFull
      Catch ex As Exception
      End Try
    End If
  End Sub

  Private Sub lblSaveLog_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lblSaveLog.LinkClicked
    ' Saves whatever is in the message box, normally the formatted row chosen in the list, and
    ' does nothing when it is blank.
    Dim text As String = txtMessage.Text
    If Not String.IsNullOrWhiteSpace(text) Then
      Dim saveLog As New SaveFileDialog()
      Try
        saveLog.Filter = "Text file (*.txt)|*.txt"
        saveLog.OverwritePrompt = True
        If saveLog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
          ' WriteAllText replaces an existing file; the overwrite prompt is the only confirmation.
          If Not String.IsNullOrWhiteSpace(saveLog.FileName) Then System.IO.File.WriteAllText(saveLog.FileName, text)
        End If
      Catch ex As Exception
        ' Any failure from the dialog or the write is reported to the user instead of propagating.
        MsgBox("The message could not be saved." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Save")
      Finally
        If Not IsNothing(saveLog) Then saveLog.Dispose()
      End Try
    End If
  End Sub

  Private Sub lblRemoveSelection_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lblRemoveSelection.LinkClicked
    If Me.ListView1.SelectedItems.Count <> 0 Then
      Try
        ' Removes the first selected row from the ListView only.
        Me.ListView1.Items.RemoveAt(Me.ListView1.SelectedItems(0).Index)
      Catch ex As Exception
      End Try
    End If
  End Sub

  Private Sub lblRemoveAll_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lblRemoveAll.LinkClicked
    If Me.ListView1.Items.Count <> 0 Then
      ' Answering No leaves both the view and the stored log untouched; Yes clears both.
      If MsgBox("Clear all logs?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Confirm") = MsgBoxResult.No Then Exit Sub
      Me.ListView1.Items.Clear()
      lstNickMentionLog.Clear()
    End If
  End Sub
End Class
