''' <summary>
''' About dialog whose every click handler closes the form after opening a web page, opening the
''' donation key form, or doing nothing more. On load, a non-blank donor name from general replaces
''' the donation prompt and shows a thank-you.
''' </summary>
Public Class aboutfrm

    Private Sub LinkWebsite_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkWebsite.LinkClicked
        Process.Start("http://www.contoso-software.example/")
        Me.Close()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub aboutfrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Blank or whitespace-only names count as no donor, so the donate button and key link stay
        ' visible.
        If Not String.IsNullOrWhiteSpace(general.ActualDonorName) Then
            lblDonate.Text = general.ActualDonorName
            lblDonateKey.Visible = False
            btnDonate.Visible = False
            lblThankYou.Visible = True
        End If
    End Sub

    Private Sub lblDonateKey_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblDonateKey.LinkClicked
        ' Shown modeless, so this form closes at once instead of waiting.
        Dim donationkey As New frmdonationkey
        donationkey.Show()
        Me.Close()
    End Sub

    Private Sub btnDonate_Click(sender As Object, e As EventArgs) Handles btnDonate.Click
        Process.Start("http://www.contoso-software.example/donate")
        Me.Close()
    End Sub
End Class
