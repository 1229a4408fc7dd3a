Public Class frmdonationkey

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        'Checks if the donation key is a valid one

        Dim strName As String = txtName.Text
        Dim strDonationKey As String = txtDonationKey.Text

        Dim bolIsValid As Boolean = mdifrm.ValidateDonationKey(strDonationKey, strName)

        If bolIsValid Then

            'makes sure that a hash was actually returned
            Dim strTempMd5 As String = mdifrm.MD5_DonorName(strName)

            ' A blank hash saves nothing and leaves the dialog open with no message.
            If String.IsNullOrWhiteSpace(strTempMd5) = False Then

                ' The hash of the name is stored as DonorKey, not the key the user typed.
                My.Settings.DonorName = strName
                My.Settings.DonorKey = strTempMd5
                My.Settings.Save()
                'saves it to the system so we can check against it in the future

                ActualDonorName = strName

                MessageBox.Show("Thank you for your support!" & vbCrLf & vbCrLf & "Hikari Anime Chat will now recognize you as a donor in the About window.", "Thank You", MessageBoxButtons.OK, MessageBoxIcon.Information)
                'display a success message, so the user knows it worked

                Me.Close()
            End If

        Else
            ' A rejected key closes the dialog, so retrying means opening it again.
            MessageBox.Show("Invalid donation key / name combination", "Invalid", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.Close()
            'let the user know it wasn't correct

        End If

    End Sub

End Class
