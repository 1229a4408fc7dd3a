''' <summary>
''' Shows the login captcha challenge and checks the typed answer against it. ShowDialog returns
''' OK for a match, Cancel when the user gives up and Abort after three wrong answers.
''' </summary>
Public Class captchafrm
    Public strCaptchaChallenge As String
    Private intWrongAnswers As Integer

    Private Sub captchafrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The challenge is drawn as a picture with a few lines across it, so it cannot be copied as text.
        Dim bmpCaptcha As New Bitmap(pb_Captcha.Width, pb_Captcha.Height)
        Dim rndLine As New Random
        Using g As Graphics = Graphics.FromImage(bmpCaptcha), fntCaptcha As New Font(FontFamily.GenericSerif, 22, FontStyle.Bold Or FontStyle.Italic)
            g.Clear(Color.AliceBlue)
            g.DrawString(strCaptchaChallenge, fntCaptcha, Brushes.DarkSlateBlue, 8, 10)
            For i As Integer = 1 To 6
                g.DrawLine(Pens.SteelBlue, rndLine.Next(bmpCaptcha.Width), rndLine.Next(bmpCaptcha.Height), rndLine.Next(bmpCaptcha.Width), rndLine.Next(bmpCaptcha.Height))
            Next
        End Using
        pb_Captcha.Image = bmpCaptcha
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Case does not matter; setting DialogResult closes the dialog.
        If String.Compare(txtCaptchaAnswer.Text.Trim, strCaptchaChallenge, True) = 0 Then
            Me.DialogResult = DialogResult.OK
            Exit Sub
        End If

        intWrongAnswers += 1
        If intWrongAnswers >= 3 Then
            MessageBox.Show("Too many wrong answers. Please try to sign in again later.", "Verification", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.DialogResult = DialogResult.Abort
        Else
            MessageBox.Show("The text you typed does not match the picture. Please try again.", "Verification", MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtCaptchaAnswer.Clear()
            If txtCaptchaAnswer.CanFocus Then txtCaptchaAnswer.Focus()
        End If
    End Sub
End Class
