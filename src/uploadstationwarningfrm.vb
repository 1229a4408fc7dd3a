Public Class uploadstationwarningfrm
    ' Shown by uploadstationfrm just before a card is sent. "Upload" answers OK; "Cancel" and the
    ' close box answer Cancel, which stops the upload.

    Private Sub btnUpload_Click(sender As Object, e As EventArgs) Handles btnUpload.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
