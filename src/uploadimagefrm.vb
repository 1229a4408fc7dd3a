' Checks a local image file as either a small icon or a larger profile image, previews it and
' posts it to a server as multipart form data. InitializeImageForUpload must run first: it loads
' and checks the file, stores the encoded bytes in MainByteUpload and shows the form modally. The
' upload button then runs PostFile, which sends those stored bytes, reads the server's verdict
' from the UploadReply response header and turns it into a status message. The form sets the
' shared UploadImageOpen flag on load and clears it on close, and after a successful upload it
' updates the profile manager form.
Imports System.Net.Http
Imports System.IO
Imports System.Drawing.Drawing2D

Public Class uploadimagefrm
    ''' <summary>
    ''' PostFile reads this to pick the endpoint and the success handling, but
    ''' InitializeImageForUpload never sets it from its own parameter, so the caller must set it to
    ''' the matching kind.
    ''' </summary>
    Public TypeOfUpload As ImageUploadType
    ''' <summary>
    ''' What is sent is the output of general_2.ImageToByte, after any border is drawn, not the file
    ''' bytes as read from disk.
    ''' </summary>
    Dim MainByteUpload As Byte() 'This will be set to the byte value of the image we're going to upload.

    ''' <summary>
    ''' Used only after a successful upload, when the upload button is hidden; the OK button is
    ''' moved to a fixed spot on the form.
    ''' </summary>
    Private Sub ChangeCancelButtonToOK()
        Dim loc As Point
        loc.X = 135
        loc.Y = 226
        btnCancel.Text = "OK"
        btnCancel.ImageIndex = 2
        btnCancel.Location = loc
    End Sub
    Private Sub uploadimagefrm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        UploadImageOpen = False
    End Sub
    ''' <summary>
    ''' Red text marks a blocking problem and disables uploading; the blue variant below enables it.
    ''' </summary>
    Private Sub SetProblemWithImageUpload(ByVal strText As String)
        btnUploadNow.Enabled = False
        lblImageStatus.Text = strText
        lblImageStatus.ForeColor = Color.Red
    End Sub
    Private Sub SetNoProblemWithImageUpload(ByVal strText As String)
        btnUploadNow.Enabled = True
        lblImageStatus.Text = strText
        lblImageStatus.ForeColor = Color.Blue
    End Sub
    ''' <summary>
    ''' Draws a one-pixel black frame onto the passed image itself and returns that same object, so
    ''' the caller's image is changed in place. Any exception, such as Graphics.FromImage failing on
    ''' an indexed-pixel image, returns the image without a border.
    ''' </summary>
    Private Function AddBorderToImage(ByVal tmpImage As Image) As Image
        Dim border As Single = 1.0F
        Dim tmpPen As New Pen(Color.Black)
        Dim graphicsHandle As Graphics = Nothing
        Try
            graphicsHandle = Graphics.FromImage(tmpImage)
            tmpPen.Color = Color.Black
            tmpPen.Width = border
            tmpPen.Brush = Brushes.Black

            Dim p1 As New Point
            Dim p2 As New Point
            p1.X = 0
            p1.Y = 0
            p2.X = 0
            p2.Y = tmpImage.Height
            graphicsHandle.DrawLine(tmpPen, p1, p2)

            p1.X = 0
            p1.Y = 0
            p2.X = tmpImage.Width
            p2.Y = 0
            graphicsHandle.DrawLine(tmpPen, p1, p2)

            ' The right and bottom lines are pulled in by the border width to stay inside the
            ' bitmap; for a 48x48 icon they fall at x=47 and y=47.
            p1.X = tmpImage.Width - border
            p1.Y = 0
            p2.X = tmpImage.Width - border
            p2.Y = tmpImage.Height
            graphicsHandle.DrawLine(tmpPen, p1, p2)

            p1.X = 0
            p1.Y = tmpImage.Height - border
            p2.X = tmpImage.Width - border
            p2.Y = tmpImage.Height - border
            graphicsHandle.DrawLine(tmpPen, p1, p2)

            graphicsHandle.DrawImage(tmpImage, New Point(tmpImage.Width, tmpImage.Height))
            Return tmpImage
        Catch ex As Exception
            'Eh this sucks and is lazy and all that but that's fine
            Return tmpImage
        Finally
            ' Runs on both the success and the exception path, so the Graphics and the Pen are
            ' always released.
            If graphicsHandle IsNot Nothing Then graphicsHandle.Dispose()
            tmpPen.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Check failures do not return early: they disable the upload button and the form is still
    ''' shown. False comes from a missing file, an exception or a Cancel result from the dialog.
    ''' </summary>
    Public Function InitializeImageForUpload(ByVal imgUploadType As ImageUploadType _
                                             , ByVal FilePath As String) As Boolean
        Dim imgWidthMax As Integer
        Dim imgHeightMax As Integer
        Dim tmpImage As Image = Nothing
        Try
            ' Icons are capped at 48x48, every other kind at 1280x960.
            If imgUploadType = ImageUploadType.Icon Then
                imgWidthMax = 48
                imgHeightMax = 48
            Else
                imgWidthMax = 1280
                imgHeightMax = 960
            End If
            If Not File.Exists(FilePath) Then
                SetProblemWithImageUpload("File not found: " & Path.GetFileName(FilePath))
                Return False
            End If
            Dim FInfo As New FileInfo(FilePath)
            ' Image.FromFile throws OutOfMemoryException for an unsupported format, and the catch
            ' below turns that into False.
            tmpImage = Image.FromFile(FilePath)
            If IsNothing(tmpImage) Then
                SetProblemWithImageUpload("Could not load image file")
                Return False
            End If
            If imgUploadType = ImageUploadType.Icon Then
                tmpImage = AddBorderToImage(tmpImage)
            End If
            ' The preview is rebuilt from the stored bytes, so it shows exactly what will be sent
            ' and does not depend on tmpImage, which is disposed below.
            MainByteUpload = general_2.ImageToByte(tmpImage)
            pb_Upload.Image = general.ByteToImage(MainByteUpload)
            Dim b As Boolean = False
            If imgUploadType = ImageUploadType.Icon Then
                UploadImageForm.lblTitleUpload.Text = "Upload a new icon"
                ' Both size limits test the file on disk (FInfo.Length), not MainByteUpload;
                ' 307200 below is 300 x 1024 bytes.
                If FInfo.Length > 15000 Then
                    SetProblemWithImageUpload("File size is too big (15KB maximum allowed)")
                ElseIf tmpImage.Width > imgWidthMax Or tmpImage.Height > imgHeightMax Then
                    SetProblemWithImageUpload("Icon is too big (" & imgWidthMax.ToString & "x" & imgHeightMax.ToString & " is the maximum)")
                Else
                    SetNoProblemWithImageUpload("Icon is ready for upload")
                    b = True
                End If
            ElseIf imgUploadType = ImageUploadType.Image Then
                UploadImageForm.lblTitleUpload.Text = "Upload a new image"
                ' The checks run in order, size, then minimum, then maximum, so only the first
                ' failing reason is shown; a 1300x900 image of 200KB fails on its width.
                If FInfo.Length > 307200 Then
                    SetProblemWithImageUpload("File size is too big (300KB maximum allowed)")
                ElseIf tmpImage.Width < 150 Or tmpImage.Height < 150 Then
                    SetProblemWithImageUpload("Image is too small (150x150 is the minimum)")
                ElseIf tmpImage.Width > imgWidthMax Or tmpImage.Height > imgHeightMax Then
                    SetProblemWithImageUpload("Image is too big (" & imgWidthMax.ToString & "x" & imgHeightMax.ToString & " is the maximum)")
                Else
                    SetNoProblemWithImageUpload("Image is ready for upload")
                    b = True
                End If
            End If
            ' If imgUploadType is neither Icon nor Image, neither status setter ran and b stays
            ' False, leaving the button disabled.
            btnUploadNow.Enabled = b
            ' Disposing before ShowDialog releases the file lock that FromFile holds while the
            ' modal form is open; clearing the variable stops the Finally block from disposing it
            ' a second time.
            tmpImage.Dispose()
            tmpImage = Nothing
            ' ShowDialog blocks until the form closes, and the whole upload happens inside this
            ' wait.
            If ShowDialog() = DialogResult.Cancel Then
                Return False
            End If

            Return True
        Catch ex As Exception
            Return False
        Finally
            If tmpImage IsNot Nothing Then tmpImage.Dispose()
        End Try
    End Function
    Private Sub uploadimagefrm_Load(sender As Object, e As EventArgs) Handles Me.Load
        UploadImageOpen = True
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnUploadNow_Click(sender As Object, e As EventArgs) Handles btnUploadNow.Click
        Try
            If general.Verify_Hikari_Online = False Then
                Exit Sub
            End If
            If IsNothing(pb_Upload.Image) Then
                MsgBox("Could not load the image that you're requesting to upload." & vbCrLf & "Please choose a different image.", MsgBoxStyle.Exclamation, "Cannot upload")
                Me.Close()
                Exit Sub
            End If
            ' PostFile is an Async Sub, so this call returns at its first Await and the
            ' surrounding Try never sees later errors; PostFile catches its own.
            PostFile()
        Catch ex As Exception

        End Try
    End Sub

    Private Async Sub PostFile()
        Dim UploadReply As IEnumerable(Of String) = Nothing 'to know what the server replied
        Dim myResult As String = "Error: Could not upload image"
        Dim content As New MultipartFormDataContent()
        Dim HttpResponse As HttpResponseMessage = Nothing
        Try
            ' Disabled to block a second post while the first is in flight; no branch below
            ' enables it again, so another try needs a new initialization.
            btnUploadNow.Enabled = False
            formhandling.profileManager.lblIconApprovalStatus.Visible = False
            Dim strUploadPage As Uri
            If TypeOfUpload = ImageUploadType.Image Then
                strUploadPage = New Uri("https://chat.example/app4/user.ashx?action=image-add")
                lblImageStatus.Text = "Uploading image..."
            Else
                strUploadPage = New Uri("https://chat.example/app4/user.ashx?action=icon-submit")
                lblImageStatus.Text = "Uploading icon..."
            End If
            Dim memStream As New MemoryStream(MainByteUpload)
            ' The server receives the bytes in the form field "ProfileImage" with the file name
            ' "File".
            content.Add(New StreamContent(memStream), "ProfileImage", "File")
            HttpResponse = Await ASPClient.PostAsync(strUploadPage, content)
            If HttpResponse.Headers.Count > 0 Then
                If HttpResponse.Headers.TryGetValues("UploadReply", UploadReply) = False Then myResult = "error"
            Else
                myResult = "error"
            End If
            ' This overrides the header result above: exactly one UploadReply value is needed, and
            ' none or several give "error", which ends at the generic message.
            If UploadReply IsNot Nothing AndAlso UploadReply.Count = 1 Then myResult = UploadReply(0) Else myResult = "error"

            ' Replies are matched by prefix, so any text after "ok" or after each error code is
            ' ignored.
            If myResult.StartsWith("ok") Then
                ChangeCancelButtonToOK()
                btnUploadNow.Visible = False
                If TypeOfUpload = ImageUploadType.Icon Then

                    formhandling.profileManager.SetIconStatusText("Your icon is pending approval.", False)
                    formhandling.profileManager.lblIconApprovalStatus.Visible = True
                    formhandling.profileManager.StartDownloadProfileIcon()
                    myResult = "Upload was successful!"
                    lblSuccessTitle.Visible = True
                    lblSuccessMessage.Text = "Your icon has been uploaded and will now go through an approval process."
                    lblSuccessMessage.Visible = True
                    lblTitleUpload.Visible = False
                ElseIf TypeOfUpload = ImageUploadType.Image Then
                    myResult = "Upload was successful!"
                    lblSuccessTitle.Visible = True
                    lblSuccessMessage.Text = "Your image has been uploaded and will now go through an approval process."
                    lblSuccessMessage.Visible = True
                    lblTitleUpload.Visible = False
                    ' Only the image branch checks ProfileManagerOpen; the icon branch uses the
                    ' profile manager without it.
                    If ProfileManagerOpen Then Await formhandling.profileManager.GetCurrentUserProfileThumbnails()
                End If

            Else
                If myResult.StartsWith("error-suspended") Then
                    myResult = "Your account has been suspended."
                ElseIf myResult.StartsWith("error-count") Then
                    myResult = "No image has been selected for upload!"
                ElseIf myResult.StartsWith("error-imagelimit") Then
                    myResult = "Maximum of 10 images has been reached!"
                ElseIf myResult.StartsWith("error-filesizebig") Then
                    myResult = "File size is too big"
                ElseIf myResult.StartsWith("error-filesizesmall") Then
                    myResult = "File size is too small"
                Else
                    myResult = "Couldn't upload your image. Try again later!"
                End If
            End If
        Catch ex As Exception
            ' The raw exception text becomes the status shown to the user.
            myResult = ex.Message
            btnUploadNow.Enabled = False
        Finally
            ' Runs on every path, so the label always ends with the final message.
            lblImageStatus.Text = myResult
            If HttpResponse IsNot Nothing Then HttpResponse.Dispose()
            ' Disposing the multipart content also disposes the StreamContent and the MemoryStream
            ' it wraps.
            content.Dispose()
        End Try
    End Sub

End Class
