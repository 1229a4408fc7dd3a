''' <summary>
''' Collects one line of text and returns it through the shared strInputBoxAnswer and
''' strInputBoxCloseReason. Load resets these to an empty answer and "CancelButton", so closing the
''' form any way other than an accepted OK reports a cancel. OK rejects text containing characters
''' that Windows forbids in file names, then stores the trimmed text.
''' </summary>
Public Class inputboxfrm
    ''' <summary>
    ''' This defaults to False, so blank input leaves the form open until text is entered or Cancel
    ''' is pressed.
    ''' </summary>
    Public bolAllowNullValue As Boolean

    Private Sub btnOK_Click(sender As Object, e As System.EventArgs) Handles btnOK.Click
        Dim InputboxContent As String = txtInput.Text

        Dim InvalidCharacters As New List(Of String)

        InvalidCharacters.Add("/")
        InvalidCharacters.Add("\")
        InvalidCharacters.Add(":")
        InvalidCharacters.Add("*")
        InvalidCharacters.Add("?")
        InvalidCharacters.Add(ControlChars.Quote)
        InvalidCharacters.Add("<")
        InvalidCharacters.Add(">")
        InvalidCharacters.Add("|")

        ' The check runs on the untrimmed text. The first forbidden character found shows the
        ' warning and keeps the form open.
        For Each item In InvalidCharacters
            If InputboxContent.Contains(item) Then
                lblInvalidCharacters.Visible = True
                If txtInput.CanFocus Then txtInput.Focus()
                Exit Sub
            End If
        Next

        Dim InputboxFiltered As String = InputboxContent.Trim

        ' For example, "   " trims to "". With bolAllowNullValue False, nothing happens and no
        ' message is shown.
        If bolAllowNullValue = True OrElse Not String.IsNullOrWhiteSpace(InputboxFiltered) Then
            strInputBoxCloseReason = "OKButton"
            strInputBoxAnswer = InputboxFiltered
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As System.EventArgs) Handles btnCancel.Click
        strInputBoxCloseReason = "CancelButton"
        Me.Close()
    End Sub

    Private Sub inputboxfrm_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        strInputBoxAnswer = ""
        strInputBoxCloseReason = "CancelButton"
    End Sub

    Private Sub txtInput_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtInput.TextChanged
        ' Any edit hides the warning until OK finds a forbidden character again.
        lblInvalidCharacters.Visible = False
    End Sub
End Class
