Imports System.IO
Imports System.Text
Imports System.Drawing.Imaging
Imports System.Net.Http

Public Class uploadstationfrm
    ''' <summary>
    ''' Set by AutosizeImage and read by btnBrowse_Click to choose which message to show.
    ''' </summary>
    Private bolTooSmall As Boolean
    Private strBrandThatWasChecked As String
    Private bolBrandAssociationOK As Boolean
    Private strCardName As String
    Private strCardSeries As String
    Private strCardCopyright As String

    ''' <summary>
    ''' The bytes of the scaled image, built when it is chosen. These, not the PictureBox image, are
    ''' what gets uploaded.
    ''' </summary>
    Private MainByteUpload As Byte()
    Private bolUploadInProgress As Boolean

#Region "Image Resizer"
    ''' <summary>
    ''' Resize the image to fit within the specified width and height.
    ''' </summary>
    ''' <param name="ImagePath">The path of the image to resize.</param>
    ''' <param name="DesiredWidth">The width to resize to.</param>
    ''' <param name="DesiredHeight">The height to resize to.</param>
    ''' <returns>The resized image, or Nothing if it is too small or could not be loaded.</returns>
    Private Function AutosizeImage(ByVal ImagePath As String, ByVal DesiredWidth As Integer, ByVal DesiredHeight As Integer) As System.Drawing.Image
        Try
            PictureBox1.BackgroundImage = Nothing
            PictureBox1.SizeMode = PictureBoxSizeMode.CenterImage

            Dim OriginalImage As Bitmap
            Dim HoriRatio As Double
            Dim VertRatio As Double
            Dim PercentUsed As Double
            Dim FinalWidth As Integer
            Dim FinalHeight As Integer
            Dim graphicScaler As Graphics

            If File.Exists(ImagePath) Then
                OriginalImage = Image.FromFile(ImagePath)

                ' Ratios above 1 mean the image is larger than the box. The larger ratio is used
                ' so both sides fit. For example, 1024x768 into 512x512 gives ratios 2 and 1.5, so
                ' it is divided by 2 to 512x384.
                HoriRatio = OriginalImage.Width / DesiredWidth
                VertRatio = OriginalImage.Height / DesiredHeight

                Dim ResultBitmap As Bitmap

                If (HoriRatio > 1D Or VertRatio > 1D) Then
                    'Resize
                    If HoriRatio > VertRatio Then PercentUsed = HoriRatio Else PercentUsed = VertRatio
                    ' Assigning the Double to an Integer rounds to nearest, with halves going to
                    ' even. So 1000 / 1.953125 = 512 exactly, while 333 / 2 = 166.5 becomes 166.
                    FinalWidth = OriginalImage.Width / PercentUsed
                    FinalHeight = OriginalImage.Height / PercentUsed
                    ResultBitmap = New Bitmap(FinalWidth, FinalHeight)
                    ResultBitmap.SetResolution(OriginalImage.HorizontalResolution, OriginalImage.VerticalResolution)
                    graphicScaler = Graphics.FromImage(ResultBitmap)
                    graphicScaler.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

                    graphicScaler.DrawImage(OriginalImage, New Rectangle(0, 0, OriginalImage.Width / PercentUsed, OriginalImage.Height / PercentUsed), 0, 0, OriginalImage.Width, OriginalImage.Height, GraphicsUnit.Pixel)
                    graphicScaler.Dispose()
                Else
                    'Do not resize
                    FinalWidth = OriginalImage.Width
                    FinalHeight = OriginalImage.Height
                    ' Smaller images are still copied into a new bitmap at their own size, so the
                    ' result never depends on the file.
                    ResultBitmap = New Bitmap(FinalWidth, FinalHeight)
                    ResultBitmap.SetResolution(OriginalImage.HorizontalResolution, OriginalImage.VerticalResolution)
                    graphicScaler = Graphics.FromImage(ResultBitmap)
                    graphicScaler.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

                    graphicScaler.DrawImage(OriginalImage, New Rectangle(0, 0, OriginalImage.Width, OriginalImage.Height), 0, 0, OriginalImage.Width, OriginalImage.Height, GraphicsUnit.Pixel)
                    graphicScaler.Dispose()
                End If

                ' Image.FromFile keeps the file open until disposed. The returned bitmap is a
                ' separate copy, so disposing here releases the file.
                OriginalImage.Dispose()

                ' The minimum is checked after scaling. A 3000x600 image scales to 512x102 and is
                ' refused, even though the original is large.
                If ResultBitmap.Width < 220 Or ResultBitmap.Height < 220 Then
                    bolTooSmall = True
                    ResultBitmap.Dispose()
                    Return Nothing
                Else
                    bolTooSmall = False
                    Return ResultBitmap
                End If

            Else
                ' A missing file and a load failure both return Nothing with bolTooSmall False.
                ' Callers use that to tell these cases from the too-small case.
                bolTooSmall = False
                Return Nothing
            End If

        Catch ex As Exception
            bolTooSmall = False
            Return Nothing
        End Try

    End Function
#End Region

    Private Sub btnBrowse_Click(sender As System.Object, e As System.EventArgs) Handles btnBrowse.Click
        Try

            Dim strImagePath As String = String.Empty
            Dim strDirectoryName As String

            'Show the dialog
            OpenFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
            OpenFileDialog1.Filter = "JPG files (*.jpg)|*.jpg"
            ' The saved folder replaces the Desktop only if it still exists.
            strDirectoryName = My.Settings.InitialDirectoryCardUpload
            If String.IsNullOrEmpty(strDirectoryName) = False Then
                If Directory.Exists(strDirectoryName) = True Then
                    OpenFileDialog1.InitialDirectory = strDirectoryName
                End If
            End If
            If OpenFileDialog1.ShowDialog = DialogResult.OK Then
                strImagePath = OpenFileDialog1.FileName
                lblImageFile.Text = OpenFileDialog1.SafeFileName
                ' This removes the file name and keeps the folder with its trailing separator. The
                ' next browse then starts there.
                Dim strFileNameOnly As String = OpenFileDialog1.FileName.Replace(OpenFileDialog1.SafeFileName, "")
                My.Settings.InitialDirectoryCardUpload = strFileNameOnly

                'We have a new image file path, let's resize its dimensions if needs be
                Dim CardImage As Image = AutosizeImage(strImagePath, 512, 512)
                ' When the image is refused, CardImage is Nothing. The lines below then clear the
                ' picture, so the upload checks see no image.
                If bolTooSmall = True Then
                    'Image refused by autosizer route. Image is too small
                    MessageBox.Show("The image you selected is too small." & vbNewLine & "Try selecting an image with bigger dimensions.", "Too small", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    PictureBox1.BackgroundImage = Nothing
                    lblImageFile.Text = "<No image specified>"
                End If
                MainByteUpload = general_2.ImageToByte(CardImage)
                PictureBox1.BackgroundImage = CardImage
            End If

        Catch ex As Exception
            MainByteUpload = Nothing
            ' If the too-small message was already shown, a failure while converting the empty
            ' result does not add a second message.
            If bolTooSmall = False Then
                MessageBox.Show("Could not load image. Please select a different image", "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        End Try
    End Sub

    Private Sub txtCardSeries_TextChanged(sender As Object, e As EventArgs) Handles txtCardSeries.TextChanged
        lblSeriesPreview.Text = txtCardSeries.Text
    End Sub

    Private Sub btnUpload_Click(sender As Object, e As EventArgs) Handles btnUpload.Click
        'Explicitly check the contents of each of the text boxes against un-allowed characters
        Dim arr_UnallowedCharacters As String() = New String() {"&", "_", "|", ";", ","}
        Dim bol_ContainsCardNameIllegalCharacters As Boolean
        Dim bol_ContainsCardSeriesIllegalCharacters As Boolean
        Dim bol_ContainsCardCopyrightNameIllegalCharacters As Boolean

        Try
            ' The panel is disabled while the checks run. The Finally below re-enables it on every
            ' Exit Sub path and on exceptions.
            Panel_Upload.Enabled = False

            'First, make sure that all is well with the server
            If general.Verify_Hikari_Online() = False Then Exit Sub

            'Ok, server is online. Go on

            If IsNothing(PictureBox1.BackgroundImage) = True Then
                MessageBox.Show("Please choose an image.", "No Image", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            strCardName = txtCardName.Text
            strCardSeries = txtCardSeries.Text
            strCardCopyright = txtCopyright.Text
            strCardName = strCardName.Trim
            strCardSeries = strCardSeries.Trim
            strCardCopyright = strCardCopyright.Trim

            'Check the name of the card
            If String.IsNullOrWhiteSpace(strCardName) = True Then
                MessageBox.Show("Please specify a name for the card.", "No name", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                If txtCardName.CanFocus = True Then txtCardName.Focus()
                Exit Sub
            End If

            'Check the series of the card
            If String.IsNullOrWhiteSpace(strCardSeries) = True Then
                MessageBox.Show("Please specify a series for the card.", "No series", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                If txtCardSeries.CanFocus = True Then txtCardSeries.Focus()
                Exit Sub
            End If

            For i = 0 To arr_UnallowedCharacters.GetUpperBound(0)
                If strCardName.Contains(arr_UnallowedCharacters(i)) Then
                    'Tested string contains an unallowed character
                    bol_ContainsCardNameIllegalCharacters = True
                ElseIf strCardSeries.Contains(arr_UnallowedCharacters(i)) Then
                    bol_ContainsCardSeriesIllegalCharacters = True
                ElseIf strCardCopyright.Contains(arr_UnallowedCharacters(i)) Then
                    bol_ContainsCardCopyrightNameIllegalCharacters = True
                End If
            Next
            If bol_ContainsCardNameIllegalCharacters = True Then
                MessageBox.Show("Anime card name cannot contain the following characters: " & vbNewLine & "& _ | ; ," & vbNewLine & vbNewLine & "Please make the changes and try again.", "Character warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                If txtCardName.CanFocus = True Then txtCardName.Focus()
                Exit Sub
            ElseIf bol_ContainsCardSeriesIllegalCharacters = True Then
                MessageBox.Show("Anime card series cannot contain the following characters: " & vbNewLine & "& _ | ; ," & vbNewLine & vbNewLine & "Please make the changes and try again.", "Character warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                If txtCardSeries.CanFocus = True Then txtCardSeries.Focus()
                Exit Sub
            ElseIf bol_ContainsCardCopyrightNameIllegalCharacters = True Then
                MessageBox.Show("The copyright info cannot contain the following characters:" & vbNewLine &
                                "& _ | ; ," & vbNewLine & vbNewLine & "Please make the changes and try again.", "Character warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                If txtCopyright.CanFocus = True Then txtCopyright.Focus()
                Exit Sub
            End If

            'Check if card name contains the "not available" phrase
            If String.Compare(strCardName, "not available", ignoreCase:=True) = 0 Then
                'Yes it is, modify the formatting
                strCardName = "Not Available"
            End If

            'Last, do a brand check if the checkbox wasn't checked
            If chkBrandNotAvailable.Checked = False Then
                'Check the Brand 
                If String.IsNullOrWhiteSpace(txtBrand.Text) = True Then
                    MessageBox.Show("Please choose a brand name.", "Brand", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    If txtBrand.CanFocus = True Then txtBrand.Focus()
                    Exit Sub
                ElseIf bolBrandAssociationOK = False Then
                    'Check that the user is a member of the brand before we can use the name
                    MessageBox.Show("You must be a member of the brand in order to use its name." & vbNewLine & "You don't seem to be part of that brand.", "Brand", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ' bolBrandAssociationOK only describes strBrandThatWasChecked, the trimmed
                    ' text sent on the last focus loss. It is never set by typing.
                    Exit Sub
                End If
            End If

            'Last, do a copyright check if the checkbox wasn't checked
            If (chkCopyrightNotAvailable.CheckState = CheckState.Checked Xor String.IsNullOrWhiteSpace(txtCopyright.Text) = True) Then
                'Checkbox is checked or not, but value doesn't make sense to the situation
                chkCopyrightNotAvailable.CheckState = CheckState.Checked
                ' The Xor is true when the box is checked with text present, or unchecked with the
                ' field blank. Both cases send "Not Available". Setting CheckState runs
                ' chkCopyrightNotAvailable_CheckedChanged, which stores the current text in Tag
                ' and fills the box.
                strCardCopyright = "Not Available"
            End If


            'Make sure we actually have an image to upload
            If PictureBox1.BackgroundImage Is Nothing Then
                MessageBox.Show("Could not load the image that you're requesting to upload." & vbNewLine & "Please choose a different image.", "Cannot upload", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            'Last time, before we continue on with uploading, present the user with a warning dialog
            Dim warningDialog = New uploadstationwarningfrm
            ' The dialog can stay open for any length of time, so the server is checked again
            ' after it closes.
            If warningDialog.ShowDialog = DialogResult.Cancel Then
                Exit Sub
            End If

            'Check that Hikari is online, then send the byte values
            If general.Verify_Hikari_Online() = False Then Exit Sub

            'Server is online, check that we have a byte array to work with
            If IsNothing(MainByteUpload) = True Then
                ' MainByteUpload can be Nothing even when a picture is shown, because a failed
                ' conversion in btnBrowse_Click clears it.
                MessageBox.Show("Could not upload image. Please try again later.", "Error #5891", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            'Looks like we have everything we need. Let's go for the upload then
            UploadCardFile(MainByteUpload)

        Catch ex As Exception

        Finally
            If bolUploadInProgress = False Then Panel_Upload.Enabled = True
        End Try
    End Sub

    Private Sub uploadstationfrm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        formhandling.UploadStationFormOpen = False
    End Sub

    Private Sub uploadstationfrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' This flag is cleared in uploadstationfrm_FormClosed, so other code can tell whether this
        ' window is open.
        formhandling.UploadStationFormOpen = True

        ToolTip1.ToolTipIcon = ToolTipIcon.Info
        ToolTip1.ToolTipTitle = "Brand"
        ToolTip1.SetToolTip(pb_BrandStatus, "If you're a member of a Brand, specify the name here")

    End Sub

    Private Sub ResetForm()
        txtCardName.Text = ""
        chkBrandNotAvailable.Checked = False
        chkCopyrightNotAvailable.Checked = False
        bolBrandAssociationOK = False
        strBrandThatWasChecked = String.Empty
        pb_BrandStatus.Image = My.Resources.about_16_h
        txtCardSeries.Text = ""
        txtCardSeries.Tag = ""
        txtBrand.Text = ""
        txtCopyright.Text = ""
        txtCopyright.Tag = ""
        strCardCopyright = String.Empty
        strCardSeries = String.Empty
        strCardName = String.Empty
        lblCardNamePreview.Text = ""
        lblSeriesPreview.Text = ""
        lblImageFile.Text = "<No image specified>"

        ' This assumes an image is shown. ResetForm is only called after a successful upload,
        ' which requires one.
        PictureBox1.BackgroundImage.Dispose()
        PictureBox1.BackgroundImage = Nothing
    End Sub

    Private Sub txtCardName_TextChanged(sender As Object, e As EventArgs) Handles txtCardName.TextChanged
        lblCardNamePreview.Text = txtCardName.Text
    End Sub

    ''' <summary>
    ''' Reset to 10 when the countdown ends, so each failed upload gets the full wait.
    ''' </summary>
    Private intDelay As Integer = 10
    Private Sub DelayTimer_Tick(sender As Object, e As EventArgs) Handles DelayTimer.Tick
        ' With a 1000 ms interval and a start of 10, the button shows Wait (9) down to Wait (0).
        ' It is re-enabled on the eleventh tick, about 11 seconds after the error.
        If intDelay = 0 Then
            DelayTimer.Enabled = False
            intDelay = 10
            btnUpload.Text = "Upload Card"
            btnUpload.Enabled = True
            Exit Sub
        Else
            intDelay -= 1
            btnUpload.Text = "Wait (" & intDelay.ToString & ")"
        End If
    End Sub

    Private Function StampAndSaveCardFile(ByVal strDetails As cardsmdl.CardDetailsHolder, ByVal strSavePath As String) As Boolean

        Dim strCombinedString As String
        Dim strCombinedSize As String

        Dim fs As FileStream = Nothing

        Try
            'Combine the strings together
            strCombinedString = HikariClient.NicknameLCase & ";" & strDetails.strCardID & ";" & strDetails.strCardName & ";" & _
                                strDetails.strCardCategory & ";" & strDetails.strCardCost & ";" & strDetails.strCardDate & ";" & strDetails.strUploadedBy

            'Encrypt
            general_2.EncryptText(strCombinedString, strCombinedString, general_2.HikariEncryptionKey.CardTextKey)

            'Determine size of combined string
            strCombinedSize = strCombinedString.Length.ToString

            'Create the final string
            strCombinedString = "hikari-" & strCombinedSize & "-" & strCombinedString

            ' Create the file.
            fs = File.Create(strSavePath)
            ' File layout: UTF-8 text "hikari-<n>-<encrypted details>" followed directly by the
            ' PNG bytes. Here n is the character count of the encrypted text, which equals its
            ' byte count only while that text is ASCII.
            AddText(fs, strCombinedString)
            Dim strImageFormat As System.Drawing.Imaging.ImageFormat = System.Drawing.Imaging.ImageFormat.Png
            PictureBox1.BackgroundImage.Save(fs, strImageFormat)

            'Return successful
            Return True

        Catch ex As Exception
            'Failed to save card as a result of several factors
            Return False

        Finally
            ' The stream is closed on both success and failure. A failed save can leave a partly
            ' written file at strSavePath.
            If IsNothing(fs) = False Then fs.Close()

        End Try
    End Function

    Private Sub AddText(ByRef fs As FileStream, ByVal value As String)
        Try
            ' GetBytes never writes the byte order mark, whatever the constructor flag. The header
            ' therefore starts at byte 0.
            Dim info As Byte() = New UTF8Encoding(True).GetBytes(value)
            fs.Write(info, 0, info.Length)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub txtBrand_LostFocus(sender As System.Object, e As System.EventArgs) Handles txtBrand.LostFocus
        'Check that the text is different than the previous one saved
        If strBrandThatWasChecked <> txtBrand.Text Then
            strBrandThatWasChecked = txtBrand.Text.Trim
            txtBrand.Text = strBrandThatWasChecked
            'The text is different. Text that was checked isn't the same text as the one we're going to check now
            'Is the text box blank?
            If String.IsNullOrWhiteSpace(strBrandThatWasChecked) = True Then
                'Yes it is. Return back to the original interface
                pb_BrandStatus.Image = My.Resources.about_16_h
                ToolTip1.ToolTipIcon = ToolTipIcon.Info
                ToolTip1.ToolTipTitle = "Brand"
                ToolTip1.SetToolTip(pb_BrandStatus, "If you're a member of a Brand, specify the name here")
            Else
                'No it isn't blank, check its existence on the server
                BrandCheck(strBrandThatWasChecked)
            End If
        End If

    End Sub

    Private Sub txtBrand_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtBrand.TextChanged

    End Sub

    Private Sub chkBrandNotAvailable_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkBrandNotAvailable.CheckedChanged
        If chkBrandNotAvailable.Checked = True Then
            'Checked
            txtBrand.BackColor = Color.AliceBlue
            ' Tag keeps the typed brand so unchecking can restore it. While the box is checked,
            ' UploadCardFile sends "Not Available" as the brand.
            txtBrand.Tag = txtBrand.Text
            txtBrand.Text = "Not Available"
            txtBrand.Enabled = False
            pb_BrandStatus.Visible = False
        Else
            'Un-checked
            txtBrand.BackColor = Color.White
            ' Before the box is first checked, Tag is Nothing, which leaves the text box empty.
            txtBrand.Text = txtBrand.Tag
            txtBrand.Enabled = True
            pb_BrandStatus.Visible = True
            If txtBrand.CanFocus = True Then txtBrand.Focus()
        End If
    End Sub

    Private Sub Splitter1_SplitterMoved(sender As System.Object, e As System.Windows.Forms.SplitterEventArgs)

    End Sub

    Private Sub chkCopyrightNotAvailable_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkCopyrightNotAvailable.CheckedChanged
        If chkCopyrightNotAvailable.CheckState = CheckState.Checked Then
            'Checked
            txtCopyright.BackColor = Color.AliceBlue
            txtCopyright.Tag = txtCopyright.Text
            txtCopyright.Text = "Not Available"
            txtCopyright.Enabled = False
        Else
            'Un-checked
            txtCopyright.BackColor = Color.White
            txtCopyright.Text = txtCopyright.Tag
            txtCopyright.Enabled = True
            If txtCopyright.CanFocus = True Then txtCopyright.Focus()
        End If
    End Sub


#Region "ASPNET Code"
    ''' <summary>
    ''' This is an Async Sub, so btnUpload_Click resumes as soon as the first Await yields. Its
    ''' Finally leaves Panel_Upload disabled while bolUploadInProgress is set; this Sub re-enables it.
    ''' </summary>
    Private Async Sub UploadCardFile(ByVal bPostArray As Byte())
        bolUploadInProgress = True
        Dim strBrand As String = txtBrand.Text
        'Send the image bytes over to the server
        Dim uriAddress As New Uri("https://cardhub.example/app4/user.ashx?action=card-add")
        Dim mpostdata As New MultipartFormDataContent
        Dim strReply As IEnumerable(Of String) = Nothing
        Dim hrm As Net.Http.HttpResponseMessage = Nothing

        Try
            'Replace Brand's weird characters. This should put us on a safe zone.
            strBrand = strBrand.Replace(";", "-")

            Dim strCardInfo As String = "NA;" & strCardName & ";" & strCardSeries & ";NA;" & "NA;" & HikariClient.Nickname & ";" & strBrand & ";" & strCardCopyright

            Dim imageStream As New IO.MemoryStream(bPostArray)

            'Prepare and send request
            mpostdata.Add(New StreamContent(imageStream), "Card", "File")
            mpostdata.Headers.Add("CardInfo", Uri.EscapeDataString(strCardInfo))
            hrm = Await general.ASPClient.PostAsync(uriAddress, mpostdata)

            'Read values from Headers
            Dim strReplyText As String
            If hrm.Headers.Count > 0 Then
                'Does a header exist?
                If hrm.Headers.TryGetValues("UploadReply", strReply) = False Then
                    strReplyText = "error"
                End If
            Else
                strReplyText = "error"
            End If

            ' Only a single UploadReply value is accepted. A missing header, no headers at all, or
            ' several values all become "error". That leads to the generic message and the
            ' countdown.
            If strReply IsNot Nothing AndAlso strReply.Count = 1 Then
                strReplyText = strReply(0)
            Else
                strReplyText = "error"
            End If
            ' Replies are matched by prefix. Any code not listed here, including "error", falls to
            ' the last branch, which locks the button for the countdown.
            If strReplyText.StartsWith("error-image") Then
                'Image given to us wasn't image. Display error
                MessageBox.Show("The uploaded image was incomplete or wasn't an image file." & vbNewLine & "Try uploading the image again.", "Woops", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ElseIf strReplyText.StartsWith("error-filesizebig") Then
                'Image file size is too big, display error
                MessageBox.Show("The file size of the image is too big." & vbNewLine & "Try selecting a smaller image.", "File size too big", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            ElseIf strReplyText.StartsWith("error-filesizesmall") Then
                'Image file size is too small
                MessageBox.Show("The file size of the image is too small." & vbNewLine & "Try selecting a bigger image.", "File size too small", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            ElseIf strReplyText.StartsWith("error-brand") Then
                'User is not a member of the brand that he chose
                MessageBox.Show("You must be a member of the brand in order to use its name." & vbNewLine & "You don't seem to be part of that brand.", "Brand", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            ElseIf strReplyText.StartsWith("error-privilege") Then
                'Not enough privileges to upload a card
                MessageBox.Show("You do not have enough privileges to upload a card.", "Privilege Required", MessageBoxButtons.OK, MessageBoxIcon.Error)

            ElseIf strReplyText.StartsWith("error-suspended") Then
                'User is suspended by an admin
                MessageBox.Show("Your account has been suspended by an admin.", "Cannot Upload", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            ElseIf strReplyText.StartsWith("ok") Then
                MessageBox.Show("Your card has been uploaded successfully!" & vbNewLine & vbNewLine & "Hikari staff members will check your card and upon approval, a price will be set for it.", "Upload Successful", MessageBoxButtons.OK, MessageBoxIcon.Information)
                If MessageBox.Show("Would you like to submit another card?", "Upload another?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    ResetForm()
                Else
                    [Close]()
                End If
            Else
                'Error happened. Disable the button, and initiate a countdown
                btnUpload.Enabled = False
                DelayTimer.Enabled = True

                MessageBox.Show("Could not upload card. An unexpected error occurred." & vbNewLine & "Please try again later.", "Error Uploading Card", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            MessageBox.Show("Upload Error: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            bolUploadInProgress = False
            Panel_Upload.Enabled = True
            If hrm IsNot Nothing Then hrm.Dispose()
            mpostdata.Dispose()
        End Try

    End Sub

    Private Async Sub BrandCheck(ByVal strBrandName As String)
        Dim uriAddress As New Uri("https://cardhub.example/app4/user.ashx?action=brand-check")
        Try
            ' Upload stays disabled while the check is in flight, so btnUpload_Click cannot read
            ' bolBrandAssociationOK before it is updated.
            btnUpload.Enabled = False
            ' The header goes on the shared client's default headers, so every request sent
            ' through general.ASPClient during this await carries it.
            general.ASPClient.DefaultRequestHeaders.Add("BrandCheck", Uri.EscapeDataString(strBrandName))
            Dim strReply As String = Await general.ASPClient.GetStringAsync(uriAddress)

            ' Any reply that does not start with "ok" counts as not a member. A request that
            ' throws clears bolBrandAssociationOK and resets the icon.
            If strReply.StartsWith("ok") Then
                'Brand exists
                pb_BrandStatus.Image = My.Resources.tick_16_h
                bolBrandAssociationOK = True
                ToolTip1.SetToolTip(pb_BrandStatus, "You've been verified as a member of this brand")
            Else
                'Association not found, or some other error
                pb_BrandStatus.Image = My.Resources.cancel_16x16
                bolBrandAssociationOK = False
                ToolTip1.ToolTipIcon = ToolTipIcon.Error
                ToolTip1.ToolTipTitle = "Brand Check"
                ToolTip1.SetToolTip(pb_BrandStatus, "You are not a member of this brand")
            End If

        Catch ex As Exception
            'Cannot retrieve
            bolBrandAssociationOK = False
            strBrandThatWasChecked = String.Empty
            pb_BrandStatus.Image = My.Resources.about_16_h
        Finally
            ' The header is removed in Finally so a failed check cannot leave it on all later
            ' requests.
            general.ASPClient.DefaultRequestHeaders.Remove("BrandCheck")
            If DelayTimer.Enabled = False Then btnUpload.Enabled = True
        End Try

    End Sub

#End Region



End Class
