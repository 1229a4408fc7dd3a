''' <summary>
''' Offers two link actions on the image in pb_Main: copying it to the clipboard, and saving it to
''' disk as JPEG or PNG. Both actions do nothing when the picture box holds no image. Saving picks
''' the format from the chosen file name and shows any failure in an error box rather than letting
''' it escape the handler.
''' </summary>
Public Class imageviewerfrm

    Private Sub lblCopyToClipboard_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblCopyToClipboard.LinkClicked
        If Not IsNothing(pb_Main.Image) Then
            Clipboard.Clear()
            Clipboard.SetImage(pb_Main.Image)
            MsgBox("Copied image to clipboard", vbInformation, "Copied to clipboard")
        End If
    End Sub
    
    Private Sub lblSaveAs_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblSaveAs.LinkClicked
        Try
            If IsNothing(pb_Main.Image) Then Exit Sub

            Dim saveDialog As New SaveFileDialog
            saveDialog.Filter = "Joint Photographic Experts Group (*.jpg)|*.jpg|Portable Network Graphics (*.png)|*.png"
            saveDialog.OverwritePrompt = True

            If saveDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' EndsWith here is case-sensitive, so only a lower-case ".jpg" ending selects
                ' JPEG; "photo.JPG" or any other name is written as PNG.
                If saveDialog.FileName.EndsWith(".jpg") Then
                    pb_Main.Image.Save(saveDialog.FileName, System.Drawing.Imaging.ImageFormat.Jpeg)
                Else
                    pb_Main.Image.Save(saveDialog.FileName, System.Drawing.Imaging.ImageFormat.Png)
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("Error: " & ex.Message, "An error has occurred", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    
    Private Sub imageviewerfrm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
