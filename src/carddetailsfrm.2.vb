' Lets the user report the shown card. Once the connection check passes and an image is loaded,
' the link is disabled and ReportProblem is awaited. Success changes the link text and adds the
' card to lstReportedCardIDs. A False result or an exception instead shows a message asking the
' user to email. In every case the link stays disabled, which prevents duplicate reports.
Partial Public Class carddetailsfrm
    Inherits System.Windows.Forms.Form

    Private Async Sub LinkLabelReport_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        If Verify_Hikari_Online() = False Then Exit Sub
        Try
            If IsNothing(PictureBox1.Image) = True Then Exit Sub
            LinkLabelReport.Enabled = False
            Dim reportsuccess As Boolean = Await ReportProblem(CardDetails.strCardID, True, False, "")
            Select Case reportsuccess
                Case True
                    LinkLabelReport.Text = "Reported"
                    lstReportedCardIDs.Add(CardDetails.strCardID)
                Case Else
                    MessageBox.Show("Could not submit the report at this time. Please email us instead from www.petalportal.example", "Please Email Us", MessageBoxButtons.OK)
            End Select
        Catch ex As Exception
            LinkLabelReport.Enabled = False
            MessageBox.Show("Could not submit the report at this time. Please email us instead from www.petalportal.example", "Please Email Us", MessageBoxButtons.OK)
        End Try
    End Sub

End Class
