' Handles the send click for a flower point. After checking the connection and that no point is
' already on display, it requires at least 30 characters of text. It then asks the web service for
' permission, passing the chosen color and a random secret. Only a reply starting with "ok" sends
' the message over the chat connection and locks the button. The "Secret" and "Color" default
' headers are removed from the shared client on every exit.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class adminsendflowerfrm
    Inherits System.Windows.Forms.Form

    Private Async Sub btnSendFlower_Click(sender As Object, e As EventArgs)
        Try
            If Verify_Hikari_Online() = False Then Exit Sub
            ' A visible flower area means a point is still showing, so a second one is refused.
            If mdifrm.Splitter_Flower_Area.Visible = True Then
                Dim strError As String = "An existing point has already been sent!"
                MsgBox(strError, MsgBoxStyle.Information, "Already sent!")
                Exit Sub
            End If
            ' Blank or whitespace-only text ends the handler silently.
            If String.IsNullOrWhiteSpace(txtPointSend.Text) = False Then
                Dim strColortoSend As String = txtPointSend.Tag
                Dim strNicktoSend As String = UppercaseFirstLetter(strColortoSend)
                Dim strPointText As String = txtPointSend.Text
                ' For example, a 29-character message is rejected here, while a 30-character one
                ' goes on.
                If strPointText.Length < 30 Then
                    MessageBox.Show("Message is too short!", "Woops", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                strPointText = strPointText.Replace(";", "_")
                strPointText = strPointText.Replace(" ", "_")

                ' The same secret goes into the request query and into the sent line, so the two
                ' can be matched.
                Dim strSecret As String = GenerateRandomNumber(100000, 600000)
                Dim DataLink As New Uri("https://petalportal.example/app4/membership.ashx?action=flower-throw&color=" & strColortoSend & "&secret=" & strSecret)
                Dim strHikariResponse As String = Await ASPClient.GetStringAsync(DataLink)
                If strHikariResponse.StartsWith("ok") Then ' within datalink response
                    ' The sent line is the nickname, the text box content and the secret, joined
                    ' by semicolons.
                    Await HikariClient.SendRawText("WALLOPS " & strNicktoSend & ";" & txtPointSend.Text & ";" & strSecret)
                    btnSendPoint.Text = "Sent"
                    btnSendPoint.Enabled = False
                Else '' Just a Fail Safe by blockade
                    MessageBox.Show("Invalid gate opening (" & strHikariResponse & "). Try again later.", "Error #85271", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("Error sending a flower (" & ex.Message & ")", "Error #2817", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ASPClient.DefaultRequestHeaders.Remove("Secret")
            ASPClient.DefaultRequestHeaders.Remove("Color")
        End Try

    End Sub

End Class
