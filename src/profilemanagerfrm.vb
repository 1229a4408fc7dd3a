' Lets the signed-in user manage their own profile: the icon, the description text, up to ten
' gallery images and a list of moderation messages. On load, GetProfileInfo starts the icon and
' description downloads without waiting for them, then awaits the thumbnails and the submission
' messages while the tab control stays disabled. Every server call goes through the shared
' ASPClient and passes its per-request data in DefaultRequestHeaders. Each method therefore adds
' its headers before the call and removes them in Finally so they do not leak into the next
' request. Replies are plain text with a status prefix such as "ok-" or "error-"; for image
' replies that begin "ok-" or "nv-", those three bytes are stripped before the rest is decoded.
Imports System.Text
Imports System.IO
Imports System.Threading

Public Class profilemanagerfrm


    Private ProfileType As String
    ''' <summary>
    ''' Set while a delete request is in flight, so further clicks on the delete link return early
    ''' instead of sending overlapping requests.
    ''' </summary>
    Private bolBusyDeleting As Boolean
    ''' <summary>
    ''' Set while a full-size image request is running, so a second double-click or menu click is
    ''' ignored until the first one finishes.
    ''' </summary>
    Private bolBusyLoadingFullSizeImage As Boolean
    ''' <summary>
    ''' Last description known to be on the server, taken from the load reply or a successful
    ''' update. TextChanged compares the text box against it to enable the update link, and
    ''' UpdateProfileDescription uses it to skip unchanged submissions.
    ''' </summary>
    Private strProfileDescriptionRecorder As String

#Region "Delegates"
    ''' <summary>
    ''' Matches the signature of RemoveImageListingIndex so that method can pass itself to Invoke
    ''' when it is called off the UI thread.
    ''' </summary>
    Private Delegate Sub RemoveImageListingIndexInvoker(intItemIndex As Integer)
#End Region

#Region "Control invokers"

    ''' <summary>
    ''' When called from another thread, this re-runs itself on the form's thread through Invoke and
    ''' returns. The cursor and Enabled changes therefore only happen on the thread that owns the
    ''' form.
    ''' </summary>
    Private Sub ReEnableProfileProfileManager()

        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf ReEnableProfileProfileManager))
            Return
        End If

        MousePointerDefault()
        Me.Enabled = True

    End Sub

    ''' <summary>
    ''' Marshals to the list view's thread the same way. An index past the end is ignored: with 3
    ''' items, index 3 gives 2 &gt;= 3, which is False, so nothing is removed.
    ''' </summary>
    Private Sub RemoveImageListingIndex(intItemIndex As Integer)

        If Me.lv_Thumbnails.InvokeRequired Then
            Me.lv_Thumbnails.Invoke(New RemoveImageListingIndexInvoker(AddressOf RemoveImageListingIndex), intItemIndex)
            Return
        End If

        If (Me.lv_Thumbnails.Items.Count - 1) >= intItemIndex Then
            Me.lv_Thumbnails.Items.RemoveAt(intItemIndex)
        End If

    End Sub

#End Region

#Region "Server responses"

    ''' <summary>
    ''' Returns True only for a reply starting with "ok"; each known error prefix shows its own
    ''' message box and returns False. The specific "error-..." tests must stay ahead of the plain
    ''' "error" test, or "error-user" would fall into the miscellaneous message. A reply starting
    ''' with "&lt;" is treated as the server being unreachable, and an unrecognised reply returns
    ''' False with no message.
    ''' </summary>
    Private Function VerifyReturnOK(strReturn As String) As Boolean

        ' Every CR LF pair is removed first, so a reply that begins with a line break still
        ' matches its prefix.
        strReturn = strReturn.Replace(vbCrLf, Nothing)

        If strReturn.StartsWith("error-secret") Then
            MsgBox("The verification word you provided was incorrect." + vbCrLf + vbCrLf + _
                   "Exiting profile creation process...", MsgBoxStyle.Critical, "Incorrect verification")
            Return False
        ElseIf strReturn.StartsWith("error-user") Then
            MsgBox("The username: " + HikariClient.Nickname + " already exists in the database!", MsgBoxStyle.Exclamation, "Already exists")
            Return False
        ElseIf strReturn.StartsWith("error-pass") Then
            MsgBox("The password you provided was either too short or contained invalid characters. " +
                vbCrLf + vbCrLf + _
                "Please choose a different password and try again.", MsgBoxStyle.Exclamation, "Invalid password")
            Return False
        ElseIf strReturn.StartsWith("error-name") Then
            MsgBox("The nickname you are using (" + HikariClient.Nickname + ") is invalid for profile creation." + _
                   vbCrLf + vbCrLf + "Please choose a different nick and try again.", MsgBoxStyle.Exclamation, "Nick error")
            Return False
        ElseIf strReturn.StartsWith("<") Then
            MsgBox("Could not access the server, please try again later.", MsgBoxStyle.Exclamation, "Error")
            Return False
        ElseIf strReturn.StartsWith("error") Then
            MsgBox("A miscellaneous error has occurred, please try again later or contact support for assistance.", MsgBoxStyle.Exclamation, "Error")
            Return False
        ElseIf strReturn.StartsWith("ok") Then
            Return True
        Else
            'It's unknown
            Return False
        End If

    End Function

    Private Sub AddProfileAreaImage(ImageToAdd As PictureBox, imgStatus As cardsmdl.ImageStatus)

        ' Send runs the add synchronously on the captured context. The image is therefore in the
        ' list before Count - 1 is read on the next line, which makes that index the image just
        ' added.
        Dim synContext As SynchronizationContext = SynchronizationContext.Current
        synContext.Send(Sub() Me.ImageListThumbnails.Images.Add(ImageToAdd.Image), Nothing)
        AddImageIndexToProfileListView(Me.ImageListThumbnails.Images.Count - 1, imgStatus)

    End Sub

    ''' <summary>
    ''' Adds a row whose first column is blank text showing the image at intImageIndex; the second
    ''' column reads "Pending approval" for NotVerified and "Approved" for every other status.
    ''' </summary>
    Private Sub AddImageIndexToProfileListView(intImageIndex As Integer, imgStatus As cardsmdl.ImageStatus)

        Dim ListedItem As ListViewItem
        Dim strVerification As String
        If imgStatus = cardsmdl.ImageStatus.NotVerified Then strVerification = "Pending approval" Else strVerification = "Approved"
        ListedItem = Me.lv_Thumbnails.Items.Add("", intImageIndex)
        Me.lv_Thumbnails.Items.Item(ListedItem.Index).SubItems.Add(strVerification)

    End Sub

    ''' <summary>
    ''' Enables the named control and sets every other control in Me.Controls to the opposite state.
    ''' For example, ("pnlA", True) enables pnlA and disables the rest. The loop variable is typed
    ''' Panel, so each control is handled as a Panel.
    ''' </summary>
    Private Sub ChangePanelStatus(strPanelName As String, bolEnable As Boolean)

        Dim Pane As Panel
        For Each Pane In Me.Controls
            If Pane.Name = strPanelName Then
                Pane.Enabled = bolEnable
            Else
                Pane.Enabled = Not bolEnable
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets every control in Me.Controls to the same Enabled state, again handling each one as a
    ''' Panel.
    ''' </summary>
    Private Sub ChangePanelAll(bolEnable As Boolean)
        Dim Pane As Panel
        For Each Pane In Me.Controls
            Pane.Enabled = bolEnable
        Next
    End Sub

    ''' <summary>
    ''' Blue is used for the approved-icon message in StartDownloadProfileIcon; any other text uses
    ''' the system control text colour.
    ''' </summary>
    Public Sub SetIconStatusText(strText As String, bolBlue As Boolean)

        lblIconApprovalStatus.Text = strText
        If bolBlue Then
            lblIconApprovalStatus.ForeColor = Color.Blue
        Else
            lblIconApprovalStatus.ForeColor = Color.FromKnownColor(KnownColor.ControlText)
        End If

    End Sub

#End Region

#Region "Window events"

    Private Sub profilemanagerfrm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Clears the shared flag set in Load, so other code can tell this window is no longer
        ' open.
        ProfileManagerOpen = False
    End Sub

    Private Sub profilemanagerfrm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Closing is cancelled while the upload window is open, which keeps this form alive for as
        ' long as that upload form exists.
        If UploadImageOpen Then
            e.Cancel = True
        End If

    End Sub

    Private Sub profilemanagerfrm_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' GetProfileInfo is an Async Sub, so Load returns as soon as the first await is reached,
        ' not when the downloads finish.
        ProfileManagerOpen = True
        GetProfileInfo()

    End Sub

#End Region

#Region "Internal functions"

    ''' <summary>
    ''' Parses card messages: a 14-character prefix (the length of both "card-accepted-" and
    ''' "card-rejected-"), then the date, a dash and the card name. The split happens at the first
    ''' dash after the prefix, so "card-rejected-X-My-Card" gives date "X" and name "My-Card". On
    ''' whitespace input, a missing dash or any exception, the ByRef outputs keep whatever the
    ''' caller passed in.
    ''' </summary>
    Private Sub SubmissionMessage_GetCardDateAndName(strString As String, ByRef strCardDate As String, ByRef strCardName As String)

        If String.IsNullOrWhiteSpace(strString) Then Exit Sub
        Try

            Dim indexOfCharacter As Short
            Dim strTextToParse As String

            strTextToParse = strString.Substring(14, strString.Length - 14)
            indexOfCharacter = CShort(strTextToParse.IndexOf("-"))

            ' With no dash, neither output is assigned, so callers that start from String.Empty
            ' see empty date and name.
            If indexOfCharacter = -1 Then Exit Sub

            strCardDate = strTextToParse.Substring(0, CInt(indexOfCharacter))
            strTextToParse = strTextToParse.Remove(0, CInt(indexOfCharacter) + 1)
            strCardName = strTextToParse

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs only when the user has edit privilege, the client is online and no upload window is
    ''' already open. After a file is chosen, a new uploadimagefrm receives the upload type and the
    ''' file path; the upload itself continues in that form.
    ''' </summary>
    Private Sub UploadImage(imgUploadType As cardsmdl.ImageUploadType)

        If Not HasEnoughPrivilegesToEditProfile(PrivilegeType.EditProfile) Then Exit Sub
        If Not Verify_Hikari_Online() Then Exit Sub
        If UploadImageOpen Then Exit Sub

        ' The ten-image cap counts the rows currently in the thumbnail list; icon uploads are not
        ' capped.
        If imgUploadType = cardsmdl.ImageUploadType.Image And Me.lv_Thumbnails.Items.Count >= 10 Then
            MessageBox.Show("The maximum number of images (10) have already been uploaded." + vbCrLf + _
                            "Please delete an existing image in your profile if you wish to upload a new image.", _
                            "Maximum images uploaded", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim opem As New System.Windows.Forms.OpenFileDialog
        Try
            opem.Filter = "JPG, PNG, GIF (*.jpg;*.png;*.gif)|*.jpg;*.png;*.gif"
            opem.Title = "Upload"

            If opem.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Any upload form still open once the modal file dialog returns is closed before
                ' the shared UploadImageForm reference is replaced.
                If UploadImageOpen Then UploadImageForm.Close()
                UploadImageForm = New uploadimagefrm
                UploadImageForm.TypeOfUpload = imgUploadType

                ' Gallery images are centred at their own size, while icons are zoomed to fit the
                ' preview box.
                If imgUploadType = cardsmdl.ImageUploadType.Image Then
                    UploadImageForm.pb_Upload.SizeMode = PictureBoxSizeMode.CenterImage
                Else
                    UploadImageForm.pb_Upload.SizeMode = PictureBoxSizeMode.Zoom
                End If
                UploadImageForm.InitializeImageForUpload(imgUploadType, opem.FileName)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Upload error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs on cancel, on success and after an exception, so the dialog is always disposed.
            If Not IsNothing(opem) Then opem.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' The first selected row's Name holds the server file number set in
    ''' GetCurrentUserProfileThumbnails; rows without one are skipped. The cache is keyed by the
    ''' lowercase nickname and holds one SplitType list per profile. Only the decoded image reaches
    ''' the new imageviewerfrm; the cache keeps the stream.
    ''' </summary>
    Private Async Sub ShowSelectedImage()

        If Me.lv_Thumbnails.SelectedItems.Count = 0 Then Exit Sub
        Dim strFileNumber As String = Me.lv_Thumbnails.SelectedItems.Item(0).Name
        If String.IsNullOrEmpty(strFileNumber) Then Exit Sub
        If bolBusyLoadingFullSizeImage Then Exit Sub

        ' Fetched as the profile viewer fetches full-size images: the copy cached in
        ' dictionary_ProfileImagesFullSize is used when the server reports the same size.
        Dim uriImageRequest As New Uri("https://profiles.example/app4/user.ashx?action=image-get")
        Dim strImageKey As String = HikariClient.NicknameLCase
        Dim lstProfileFileImages As List(Of SplitType) = Nothing
        Dim intFoundImageIndex As Integer = -1
        Dim imgFullSizeImage As Image = Nothing

        Try
            ' The flag is set inside Try, so the Finally block always clears it, even when the
            ' request throws.
            bolBusyLoadingFullSizeImage = True
            If dictionary_ProfileImagesFullSize.TryGetValue(strImageKey, lstProfileFileImages) Then
                ' Looks up the cached entry by a case-sensitive comparison of file numbers; -1
                ' means it is not cached yet.
                intFoundImageIndex = lstProfileFileImages.FindIndex(Function(img) String.Compare(img.strFileImageNumber, strFileNumber) = 0)
            Else
                lstProfileFileImages = New List(Of SplitType)
            End If

            ASPClient.DefaultRequestHeaders.Add("DestinationProfile", strImageKey)
            If intFoundImageIndex > -1 Then
                ' Sends the cached stream's length; for example, a cached 48213-byte stream sends
                ' "48213". "NA" tells the server there is no cached copy to compare against.
                ASPClient.DefaultRequestHeaders.Add("ProfileImageFileSize", lstProfileFileImages(intFoundImageIndex).FileStream.Length.ToString)
            Else
                ASPClient.DefaultRequestHeaders.Add("ProfileImageFileSize", "NA")
            End If
            ASPClient.DefaultRequestHeaders.Add("RequestProfileImageIndex", strFileNumber)

            Dim response_image As Byte() = Await ASPClient.GetByteArrayAsync(uriImageRequest)
            Dim rawMessage As String = Encoding.UTF8.GetString(response_image)

            ' "ok-same" is tested before "ok-" because it also begins with "ok-"; in that case the
            ' cached stream is reused.
            If rawMessage.StartsWith("ok-same") Then
                ' Rewound because Image.FromStream reads from the current position, and an earlier
                ' decode may have moved it.
                lstProfileFileImages(intFoundImageIndex).FileStream.Position = 0
                imgFullSizeImage = Image.FromStream(lstProfileFileImages(intFoundImageIndex).FileStream)
            ElseIf rawMessage.StartsWith("ok-") Then
                Dim lstResponseBytes As List(Of Byte) = response_image.ToList
                ' Drops the three bytes of "ok-" so the rest decodes as an image; a 1,003-byte
                ' reply leaves 1,000 image bytes.
                lstResponseBytes.RemoveRange(0, 3)
                Dim strTempImage As New SplitType
                ' The MemoryStream is kept in the cache entry, because an image made by
                ' Image.FromStream needs its stream to stay open.
                strTempImage.FileStream = New MemoryStream(lstResponseBytes.ToArray)
                strTempImage.strFileImageNumber = strFileNumber
                imgFullSizeImage = Image.FromStream(strTempImage.FileStream)

                If intFoundImageIndex > -1 Then
                    lstProfileFileImages(intFoundImageIndex) = strTempImage
                Else
                    lstProfileFileImages.Add(strTempImage)
                End If
                ' Writing the list back is needed when the key was absent and a new list was
                ' created above.
                dictionary_ProfileImagesFullSize(strImageKey) = lstProfileFileImages
            ElseIf rawMessage.StartsWith("error-notfound") Then
                MessageBox.Show("The requested image no longer exists; it's been deleted.", "Image Not Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            ' For "error-notfound" or any unrecognised reply the image stays Nothing, so no viewer
            ' is opened.
            If Not IsNothing(imgFullSizeImage) Then
                Dim ImageViewer As New imageviewerfrm
                ImageViewer.pb_Main.Image = imgFullSizeImage
                ImageViewer.Show()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Server connect error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ASPClient.DefaultRequestHeaders.Remove("DestinationProfile")
            ASPClient.DefaultRequestHeaders.Remove("ProfileImageFileSize")
            ASPClient.DefaultRequestHeaders.Remove("RequestProfileImageIndex")
            bolBusyLoadingFullSizeImage = False
        End Try

    End Sub

#End Region

#Region "UI EVENTS"

    Private Sub ViewImageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewImageToolStripMenuItem.Click
        ShowSelectedImage()
    End Sub

    Private Sub txtProfileDescription_TextChanged(sender As Object, e As EventArgs) Handles txtProfileDescription.TextChanged

        ' The update link is enabled only while the text differs from the last description known
        ' to be on the server.
        If strProfileDescriptionRecorder = txtProfileDescription.Text Then
            LinkUpdateDescription.Enabled = False
        Else
            LinkUpdateDescription.Enabled = True
        End If

    End Sub

    Private Sub lblChangePassword_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblChangePassword.LinkClicked

        ' Password changes go through the forgot-password window and are offered only when online.
        If Not Verify_Hikari_Online() Then Exit Sub
        ShowForgotPasswordWindow()

    End Sub

    Private Sub LinkUploadNewImage_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkUploadNewImage.LinkClicked
        UploadImage(cardsmdl.ImageUploadType.Image)
    End Sub

    Private Sub LinkChangeIcon_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkChangeIcon.LinkClicked
        UploadImage(cardsmdl.ImageUploadType.Icon)
    End Sub

    Private Sub LinkDeleteIcon_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkDeleteIcon.LinkClicked

        ' A delete request is sent only when an icon is currently shown.
        If Not IsNothing(pb_Icon.Image) Then
            DeleteIcon()
        End If

    End Sub

    Private Sub LinkUpdateDescription_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkUpdateDescription.LinkClicked
        UpdateProfileDescription(txtProfileDescription.Text)
    End Sub

    Private Sub lv_Thumbnails_DoubleClick(sender As Object, e As EventArgs) Handles lv_Thumbnails.DoubleClick
        ShowSelectedImage()
    End Sub

    Private Sub lv_Thumbnails_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lv_Thumbnails.SelectedIndexChanged

    End Sub

#End Region

#Region "Server functionality"

    ''' <summary>
    ''' Asks for the user's icon including one still awaiting approval. An "nv-" prefix marks a
    ''' pending icon and "ok-" an approved one; both are three bytes long, so one strip handles
    ''' both. Any other reply leaves the picture as it was with the status label hidden.
    ''' </summary>
    Public Async Sub StartDownloadProfileIcon()

        Dim uriaccount As New Uri("https://profiles.example/app4/user.ashx?action=icon-get")
        Dim bolNonVerifiedYet As Boolean

        Try
            ' Hidden first, so a failed or rejected download does not leave an old status showing.
            lblIconApprovalStatus.Visible = False
            'Request headers
            Dim bitImageBytes As Byte() = Await GetBytesWithHeadersAsync(uriaccount, "RequestedNick", HikariClient.Nickname.ToLower, "NonVerifiedIcon", "True")
            Dim strReturn As String = System.Text.Encoding.UTF8.GetString(bitImageBytes)

            If strReturn.StartsWith("nv-") Then bolNonVerifiedYet = True

            If bolNonVerifiedYet Or strReturn.StartsWith("ok-") Then
                'Fix the byte array so we don't additionally read ok- which would stuff up the icon
                Dim lstByte As List(Of Byte) = bitImageBytes.ToList
                lstByte.RemoveRange(0, 3)
                bitImageBytes = lstByte.ToArray
            Else
                Exit Sub
            End If

            Dim imgIcon As Image = Nothing
            imgIcon = ByteToImage(bitImageBytes)

            ' If ByteToImage gives no image, the picture box and status label are left unchanged.
            If Not IsNothing(imgIcon) Then
                pb_Icon.Image = imgIcon
                If bolNonVerifiedYet Then
                    SetIconStatusText("Your icon is pending approval.", False)
                    lblIconApprovalStatus.Visible = True
                Else
                    SetIconStatusText("Your icon is approved and viewable by everyone.", True)
                    lblIconApprovalStatus.Visible = True
                End If
            End If

        Catch ex As Exception
            lblIconApprovalStatus.Visible = False
        Finally
            ' Clears any copy of these headers left in the shared defaults.
            ASPClient.DefaultRequestHeaders.Remove("RequestedNick")
            ASPClient.DefaultRequestHeaders.Remove("NonVerifiedIcon")
        End Try

    End Sub

    Private Async Sub GetProfileInfo()

        ' The icon and description calls below are not awaited and run alongside the awaited
        ' steps, so they may finish after the tab control is re-enabled. Both awaited functions
        ' catch their own exceptions and return False, so the re-enable line is always reached.
        Me.TabControl1.Enabled = False

        'Get our icon
        StartDownloadProfileIcon()

        'Get the description
        StartGetProfileDescription()

        'Get our thumbnail images
        Await GetCurrentUserProfileThumbnails()

        'Get submission messages
        Await StartGetProfileSubmissionMessages()

        Me.TabControl1.Enabled = True

    End Sub

    ''' <summary>
    ''' Clears the list view and image list, then fills them from DownloadProfileThumbnailImages. A
    ''' Nothing result leaves both empty and still returns True. Each image is stored under key i
    ''' and its row uses image index i, keeping the two lists aligned. Any exception returns False
    ''' and can leave the lists partly filled.
    ''' </summary>
    Public Async Function GetCurrentUserProfileThumbnails() As Task(Of Boolean)

        Try

            Me.lv_Thumbnails.Items.Clear()
            Me.ImageListThumbnails.Images.Clear()
            Dim lstImages As New List(Of SplitType)
            lstImages = Await DownloadProfileThumbnailImages(HikariClient.Nickname, True)

            If IsNothing(lstImages) Then
                Return True
            End If

            For i As Int16 = 0 To lstImages.Count - 1

                Dim profileImage As Image = Nothing
                profileImage = Image.FromStream(lstImages.Item(i).FileStream)

                Me.ImageListThumbnails.Images.Add(i.ToString, profileImage)

                Dim lvMyImages As ListViewItem

                If Not String.IsNullOrEmpty(lstImages.Item(i).strFileImageNumber) Then
                    ' This overload sets the row's Name to the file number, which
                    ' ShowSelectedImage and the delete handler read back later.
                    lvMyImages = Me.lv_Thumbnails.Items.Add(lstImages.Item(i).strFileImageNumber, "", i)
                Else
                    'We don't have a file number.. odd
                    lvMyImages = Me.lv_Thumbnails.Items.Add("", i)
                End If


                ''''''''''''''''''''''''''''''''''''''''''''
                '' IMAGE VERIFICATION
                ''''''''''''''''''''''''''''''''''''''''''''

                If lstImages.Item(i).ImgStatus = cardsmdl.ImageStatus.Verified Then

                    lvMyImages.SubItems.Add("Verified")

                Else

                    lvMyImages.SubItems.Add("Pending Approval")

                End If

            Next

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' On an "ok-" reply, strips the prefix and stores the rest as both the recorded description
    ''' and the text box value. Setting Text raises TextChanged, which finds the two equal and
    ''' disables the update link. The Finally block disables the link again in every case.
    ''' </summary>
    Private Async Sub StartGetProfileDescription()

        Dim uriaccount As New Uri("https://profiles.example/app4/user.ashx?action=profile-get")

        Try

            Dim strASPWebsiteresponse As String = Await GetStringWithHeaderAsync(uriaccount, "RequestedProfileNick", HikariClient.Nickname)

            ' Any other reply leaves the recorded description and the text box untouched.
            If strASPWebsiteresponse.StartsWith("ok-") Then
                'Assess the description and let the user know.
                Dim strProfileDescription As String = strASPWebsiteresponse.Substring(3, _
                                                                                            strASPWebsiteresponse.Length - 3)
                strProfileDescriptionRecorder = strProfileDescription
                txtProfileDescription.Text = strProfileDescriptionRecorder
            Else
                'Just leave the description empty.
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Server connect error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally

            ASPClient.DefaultRequestHeaders.Remove("RequestedProfileNick")
            LinkUpdateDescription.Enabled = False

        End Try

    End Sub

    ''' <summary>
    ''' Splits the "ok-" reply on ';' and drops empty entries. Entries are walked from last to
    ''' first, so rows appear in the reverse of the server's order. Each entry is recognised by its
    ''' prefix, and an entry matching none of them adds no row. Any exception returns False.
    ''' </summary>
    Private Async Function StartGetProfileSubmissionMessages() As Task(Of Boolean)

        Dim uriaccount As New Uri("https://profiles.example/app4/user.ashx?action=get-submissions")

        Try
            Dim strRead As String = Await ASPClient.GetStringAsync(uriaccount)

            If strRead.StartsWith("ok-") Then
                strRead = strRead.Substring(3, strRead.Length - 3)
                Dim Array_Submissions() As String
                Array_Submissions = strRead.Split(";".ToCharArray, StringSplitOptions.RemoveEmptyEntries)

                For i As Int16 = Array_Submissions.Count - 1 To 0 Step -1

                    Dim strMessageDate As String = String.Empty
                    Dim strMessageCard As String = String.Empty
                    Dim lvItem As ListViewItem = Nothing

                    Dim strMessage As String = Array_Submissions(i)

                    '''''''''''''''
                    '' Icons
                    '''''''''''''''

                    If strMessage.StartsWith("icon-accepted-") Then
                        ' 14 is the length of both "icon-accepted-" and "icon-rejected-", so the
                        ' rest of the entry is the date.
                        strMessageDate = strMessage.Substring(14, strMessage.Length - 14)
                        Dim strIconMessage As String = "Icon was accepted"
                        ' The second argument is an image key looked up in the list view's image
                        ' list.
                        lvItem = New ListViewItem(strIconMessage, "Tick.png")
                        lvItem.SubItems.Add(strMessageDate)

                    ElseIf strMessage.StartsWith("icon-rejected-") Then
                        strMessageDate = strMessage.Substring(14, strMessage.Length - 14)
                        Dim strIconMessage As String = "Icon was rejected"
                        lvItem = New ListViewItem(strIconMessage, "Delete.png")
                        lvItem.SubItems.Add(strMessageDate)

                        '''''''''''''''
                        '' Cards
                        '''''''''''''''

                    ElseIf strMessage.StartsWith("card-accepted-") Then
                        ' If the entry has no dash after the prefix, date and name stay empty and
                        ' the row reads "Card was accepted ()".
                        SubmissionMessage_GetCardDateAndName(strMessage, strMessageDate, strMessageCard)
                        Dim strCardMessage As String = "Card was accepted (" & strMessageCard & ")"
                        lvItem = New ListViewItem(strCardMessage, "Tick.png")
                        lvItem.SubItems.Add(strMessageDate)

                    ElseIf strMessage.StartsWith("card-rejected-") Then
                        SubmissionMessage_GetCardDateAndName(strMessage, strMessageDate, strMessageCard)
                        Dim strCardMessage As String = "Card was rejected (" & strMessageCard & ")"
                        lvItem = New ListViewItem(strCardMessage, "Delete.png")
                        lvItem.SubItems.Add(strMessageDate)

                        '''''''''''''''
                        '' Profile Images
                        '''''''''''''''

                    ElseIf strMessage.StartsWith("profileimage-accepted-") Then
                        ' 22 is the length of "profileimage-accepted-" and
                        ' "profileimage-rejected-" alike (13 + 9).
                        strMessageDate = strMessage.Substring(22, strMessage.Length - 22)
                        Dim strProfileImageMessage As String = "Profile image was accepted"
                        lvItem = New ListViewItem(strProfileImageMessage, "Tick.png")
                        lvItem.SubItems.Add(strMessageDate)

                    ElseIf strMessage.StartsWith("profileimage-rejected-") Then
                        strMessageDate = strMessage.Substring(22, strMessage.Length - 22)
                        Dim strProfileImageMessage As String = "Profile image was rejected"
                        lvItem = New ListViewItem(strProfileImageMessage, "Delete.png")
                        lvItem.SubItems.Add(strMessageDate)

                    End If

                    If Not IsNothing(lvItem) Then lvSubmissonMessages.Items.Add(lvItem)

                Next

            End If

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' The online and privilege checks run before the tab control is disabled, so an early exit
    ''' leaves it enabled. A "suspended" reply shows a message; any reply starting with "ok" clears
    ''' the picture and hides the status label; other replies change nothing visible.
    ''' </summary>
    Private Async Sub DeleteIcon()

        If Not Verify_Hikari_Online() Then Exit Sub
        If Not HasEnoughPrivilegesToEditProfile(PrivilegeType.EditProfile) Then Exit Sub

        Dim uriaccount As New Uri("https://profiles.example/app4/user.ashx?action=icon-submit&delete=true")

        Try

            Me.TabControl1.Enabled = False
            Dim asyRead As Task(Of String) = ASPClient.GetStringAsync(uriaccount)
            Dim strRead As String = Await asyRead

            If strRead.StartsWith("error-suspended") Then
                MessageBox.Show("Your account has been suspended by an admin.", "Cannot Delete", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ElseIf strRead.StartsWith("ok") Then
                Me.pb_Icon.Image = Nothing
                Me.lblIconApprovalStatus.Visible = False
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Server connect error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Re-enables the tabs whether the request succeeded, was refused or threw.
            Me.TabControl1.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' A cleared or whitespace-only description is sent as a single space. When the text equals the
    ''' recorded description, no request is sent. On an "ok" reply the new text becomes the recorded
    ''' value, so later edits are compared against it.
    ''' </summary>
    Private Async Sub UpdateProfileDescription(strNewDescription As String)

        Dim uriaccount As Uri

        Try

            ' An Exit Sub inside Try still runs Finally, where removing a header that was never
            ' added simply returns False.
            If Not Verify_Hikari_Online() Then Exit Sub
            If Not HasEnoughPrivilegesToEditProfile(PrivilegeType.EditProfile) Then Exit Sub
            If String.IsNullOrWhiteSpace(strNewDescription) Then strNewDescription = " "

            If String.Compare(strProfileDescriptionRecorder, strNewDescription) = 0 Then
                MessageBox.Show("No update is necessary. Your profile description hasn't changed since the last description.", "No update necessary", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                LinkUpdateDescription.Enabled = False
                Exit Sub
            End If


            uriaccount = New Uri("https://profiles.example/app4/user.ashx?action=profile-submit")
            ' The link is disabled before the request and stays disabled after a refused or failed
            ' attempt until the text changes again.
            LinkUpdateDescription.Enabled = False

            ' Escaped so line breaks and other characters not allowed in an HTTP header value can
            ' be carried in the header.
            ASPClient.DefaultRequestHeaders.Add("NewProfileDescription", Uri.EscapeDataString(strNewDescription))

            Dim asyRead As Task(Of String) = ASPClient.GetStringAsync(uriaccount)
            Dim strRead As String = Await asyRead

            If strRead.StartsWith("ok") Then
                MessageBox.Show("Profile description has been updated successfully", "Done", MessageBoxButtons.OK, MessageBoxIcon.Information)
                strProfileDescriptionRecorder = strNewDescription
            ElseIf strRead.StartsWith("error-suspended") Then
                MessageBox.Show("Your account has been suspended by an admin.", "Cannot Edit Description", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        Catch ex As Exception
            LinkUpdateDescription.Enabled = False
            MessageBox.Show(ex.Message, "Server connect error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ASPClient.DefaultRequestHeaders.Remove("NewProfileDescription")
        End Try

    End Sub

    ''' <summary>
    ''' Sends the Names (file numbers) of all selected rows in one header, joined by commas; for
    ''' example, two selected rows give "3,7". On an "ok" reply, the shared thumbnail state is
    ''' emptied and the list is rebuilt from a fresh download. The Finally block removes the header,
    ''' clears the busy flag and re-enables the tabs.
    ''' </summary>
    Private Async Sub LinkDeleteSelectedImage_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkDeleteSelectedImage.LinkClicked

        If Not Verify_Hikari_Online() Then Exit Sub
        If Not HasEnoughPrivilegesToEditProfile(PrivilegeType.EditProfile) Then Exit Sub

        If bolBusyDeleting Then Exit Sub
        bolBusyDeleting = True

        'Grab all the selected file numbers and create a URI for them
        Dim strFilenumberParameters As String = String.Empty

        If Me.lv_Thumbnails.SelectedItems.Count = 0 Then
            ' The busy flag is already set at this point, so it must be reset here, or every later
            ' delete would return early.
            bolBusyDeleting = False
            Exit Sub
        End If

        Dim uriaccount As New Uri("https://profiles.example/app4/user.ashx?action=image-remove")
        Dim listOfImageNumbers As New List(Of String)

        Me.TabControl1.Enabled = False

        Try

            With Me.lv_Thumbnails.SelectedItems

                For i As Integer = 0 To .Count - 1
                    listOfImageNumbers.Add(.Item(i).Name)
                Next

            End With

            'listOfImageNumbers contains all the ints of the selected images which are to be deleted.
            strFilenumberParameters = String.Join(",", listOfImageNumbers)
            ASPClient.DefaultRequestHeaders.Add("ProfileFileNumbersToDelete", strFilenumberParameters)
            'Now do the deed and delete the images.
            Dim asyRead As Task(Of String) = ASPClient.GetStringAsync(uriaccount)
            Dim strRead As String = Await asyRead

            If strRead.StartsWith("ok") Then
                'We need to clear the cardstack now
                ProfileManager_LastServerResponses = String.Empty
                ' Both shared thumbnail values are emptied before GetCurrentUserProfileThumbnails
                ' rebuilds the list from the server.
                lstProfileManager_Thumbnails.Clear()
                Await GetCurrentUserProfileThumbnails()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Server connect error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ASPClient.DefaultRequestHeaders.Remove("ProfileFileNumbersToDelete")
            bolBusyDeleting = False
            Me.TabControl1.Enabled = True
        End Try

    End Sub

#End Region

End Class
