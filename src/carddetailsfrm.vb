''' <summary>
''' Shows one card's details in a window that is dragged with the left mouse button, and offers a
''' link to report a problem with that card. The mouse handlers share MoveForm and
''' MoveForm_MousePosition: MouseDown stores the grab point, MouseMove shifts the form by the
''' cursor's offset from it, and MouseUp ends the drag. Closing the form removes its card ID from
''' formhandling.lstCardDetailsfrm. The report runs only when general.Verify_Hikari_Online() returns
''' true and PictureBox1 holds an image.
''' </summary>
Public Class carddetailsfrm

    Public MoveForm As Boolean
    Public MoveForm_MousePosition As Point
    Public CardDetails As New cardsmdl.CardDetailsHolder

#Region "Moving Form"

    Public Sub MoveForm_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown, PictureBox1.MouseDown
        If e.Button = MouseButtons.Left Then
            MoveForm = True
            Me.Cursor = Cursors.NoMove2D
            MoveForm_MousePosition = e.Location
        End If
    End Sub

    Public Sub MoveForm_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseMove, PictureBox1.MouseMove
        If MoveForm Then
            ' With a grab point of (10,10) and the cursor now at (15,12), the form moves by (5,2),
            ' so the point stays under the cursor and later moves are measured from the same grab
            ' point.
            Me.Location = Me.Location + (e.Location - MoveForm_MousePosition)
        End If
    End Sub

    Public Sub MoveForm_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseUp, PictureBox1.MouseUp
        If e.Button = MouseButtons.Left Then
            MoveForm = False
            Me.Cursor = Cursors.Default
        End If
    End Sub

#End Region

    Private Sub carddetailsfrm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        formhandling.lstCardDetailsfrm.Remove(CardDetails.strCardID)

    End Sub

    Private Sub carddetailsfrm_Load(sender As Object, e As EventArgs) Handles Me.Load


    End Sub

    Private Async Sub LinkLabelReport_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabelReport.LinkClicked

        If general.Verify_Hikari_Online() Then

            Try

                ' When no image is loaded, nothing happens and the link stays enabled.
                If IsNothing(PictureBox1.Image) Then

                Else

                    ' Disabled before the await so a second click cannot send a duplicate report.
                    ' It is re-enabled only when an exception is thrown, so the report can be retried.
                    LinkLabelReport.Enabled = False

                    If Await general.ReportProblem(CardDetails.strCardID, True, False, "") Then

                        LinkLabelReport.Text = "Reported"
                        ' After a successful report, the ID goes into the shared list, and the
                        ' link stays disabled so this window cannot send the report again.
                        general.lstReportedCardIDs.Add(CardDetails.strCardID)

                    Else

                        MessageBox.Show("Could not submit the report at this time. Please email us instead from www.cardsupport.example", "Please Email Us", MessageBoxButtons.OK)

                    End If

                End If

            Catch ex As Exception

                LinkLabelReport.Enabled = True
                MessageBox.Show("Could not submit the report: " & ex.Message & vbNewLine & "Please try again.", "Report Not Sent", MessageBoxButtons.OK)

            End Try

        End If

    End Sub
End Class
