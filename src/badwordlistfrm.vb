''' <summary>
''' Edits the word filter list (general_2.BadWordLst, saved in My.Settings.lstWordFilter). Opened
''' from Options / Word Filter; BadWordListFormOpen keeps a second copy from opening.
''' </summary>
Public Class badwordlistfrm

    Private Sub badwordlistfrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        formhandling.BadWordListFormOpen = True
        lstBadWords.BeginUpdate()
        lstBadWords.Items.Clear()
        For Each strWord As String In general_2.BadWordLst
            lstBadWords.Items.Add(strWord)
        Next
        lstBadWords.EndUpdate()
        UpdateWordCount()
    End Sub

    Private Sub badwordlistfrm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        formhandling.BadWordListFormOpen = False
    End Sub

    Private Sub UpdateWordCount()
        If lstBadWords.Items.Count = 1 Then
            lblWordCount.Text = "1 word"
        Else
            lblWordCount.Text = lstBadWords.Items.Count.ToString & " words"
        End If
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        ' Words are kept lowercase; the filter ignores case anyway.
        Dim strWord As String = txtNewWord.Text.Trim.ToLower
        If String.IsNullOrWhiteSpace(strWord) Then
            If txtNewWord.CanFocus Then txtNewWord.Focus()
            Exit Sub
        End If

        For Each strExisting As String In lstBadWords.Items
            If String.Compare(strExisting, strWord, True) = 0 Then
                MessageBox.Show("'" & strWord & "' is already in the list.", "Already exists", MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtNewWord.SelectAll()
                If txtNewWord.CanFocus Then txtNewWord.Focus()
                Exit Sub
            End If
        Next

        ' The list is sorted, so the new word is selected where it landed.
        lstBadWords.SelectedIndex = lstBadWords.Items.Add(strWord)
        txtNewWord.Text = ""
        If txtNewWord.CanFocus Then txtNewWord.Focus()
        UpdateWordCount()
    End Sub

    Private Sub txtNewWord_KeyDown(sender As Object, e As KeyEventArgs) Handles txtNewWord.KeyDown
        ' Enter adds the word instead of pressing the form's OK button.
        If e.KeyCode = Keys.Return Then
            e.SuppressKeyPress = True
            btnAdd.PerformClick()
        End If
    End Sub

    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click
        If lstBadWords.SelectedIndex = -1 Then Exit Sub
        Dim intIndex As Integer = lstBadWords.SelectedIndex
        lstBadWords.Items.RemoveAt(intIndex)
        ' The next word (or the new last one) stays selected, so several can be removed in a row.
        If lstBadWords.Items.Count > 0 Then
            If intIndex > lstBadWords.Items.Count - 1 Then intIndex = lstBadWords.Items.Count - 1
            lstBadWords.SelectedIndex = intIndex
        End If
        UpdateWordCount()
    End Sub

    Private Sub lstBadWords_KeyDown(sender As Object, e As KeyEventArgs) Handles lstBadWords.KeyDown
        If e.KeyCode = Keys.Delete Then btnRemove.PerformClick()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            general_2.BadWordLst = lstBadWords.Items.Cast(Of String)().ToList()
            My.Settings.lstWordFilter = cardsmdl.GenericListToStringCollection(general_2.BadWordLst)
            My.Settings.Save()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Word filter", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
