''' <summary>
''' Shows general.imgVerification (downloaded by ImageVerification) and leaves the typed text in
''' general.VerifyTextResult; Cancel leaves it blank.
''' </summary>
Public Class verifyimagefrm

    Private Sub verifyimagefrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        pb_VerifyImage.Image = general.imgVerification
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If String.IsNullOrWhiteSpace(txtVerify.Text) Then Exit Sub
        general.VerifyTextResult = txtVerify.Text.Trim
        Me.Close()
    End Sub
End Class
