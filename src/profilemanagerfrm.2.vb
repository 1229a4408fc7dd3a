' Manages the current user's profile in a form: its icon, its text description and its uploaded
' thumbnail images, all fetched from and sent to a web handler through the shared ASPClient.
' LoadData starts the icon and description downloads without awaiting them, awaits only the
' thumbnail load, and keeps TabControl1 disabled until that finishes. Server replies are plain
' text or bytes, with a short prefix such as "ok-", "nv-" or "error-suspended" that picks the
' branch. Submit and delete requests put their values in DefaultRequestHeaders and remove them in
' Finally, so they reach only that one call.
Imports System.Net.Http
Imports System.IO

Public Class profilemanagerfrm
    ''' <summary>
    ''' Holds the description as last known on the server. It is set after a load and after a
    ''' successful submit, and an unchanged edit is compared against it so that no request is sent.
    ''' </summary>
    Public strProfileDescriptionRecorder As String

    Private Sub LinkRefreshIcon_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkRefreshIcon.LinkClicked
        StartDownloadProfileIcon()
    End Sub
    ''' <summary>
    ''' Any reply that is not prefixed "nv-" (pending) or "ok-" (approved) leaves the current icon
    ''' and label as they are.
    ''' </summary>
    Private Async Function StartDownloadProfileIcon() As Task
        Dim aspuri As New Uri("https://service.example/app4/user.ashx?action=icon-get")
        Try
            lblIconApprovalStatus.Visible = False
            ' The headers are set on this request alone, so they do not reach other requests
            ' sent through the client.
            Dim req As New HttpRequestMessage(HttpMethod.Get, aspuri)
            req.Headers.Add("RequestedNick", HikariClient.Nickname.ToLower)
            req.Headers.Add("NonVerifiedIcon", "True")
            Dim httpResp As HttpResponseMessage = Await ASPClient.SendAsync(req)
            httpResp.EnsureSuccessStatusCode()
            Dim resp As Byte() = Await httpResp.Content.ReadAsByteArrayAsync()
            Dim strResponse As String
            Dim blnUnverified As Boolean
            strResponse = System.Text.Encoding.UTF8.GetString(resp)

            If strResponse.StartsWith("nv-") = True Then blnUnverified = True
            If blnUnverified = True Or strResponse.StartsWith("ok-") = True Then
                Dim lstResponse As List(Of Byte)
                lstResponse = resp.ToList
                ' Both prefixes are three ASCII bytes, so the image data starts at byte 3. For
                ' example, a 1003-byte reply "ok-" plus image data leaves 1000 bytes for
                ' ByteToImage.
                lstResponse.RemoveRange(0, 3)
                resp = lstResponse.ToArray
            Else
                Exit Function
            End If

            Dim strImg As Image = Nothing
            strImg = ByteToImage(resp)

            ' If ByteToImage gives Nothing, the picture box keeps its previous image and the
            ' status label stays hidden.
            If IsNothing(strImg) Then
                'not uploaded, something broke down
                Exit Function
            End If
            pb_Icon.Image = strImg

            If blnUnverified Then
                SetIconStatusText("Your icon is pending approval.", False)
                lblIconApprovalStatus.Visible = True
            Else
                'verified
                SetIconStatusText("Your icon is approved and viewable by everyone.", True)
                lblIconApprovalStatus.Visible = True
            End If

        Catch fex As Exception
            ' On any failure, including a non-success status from EnsureSuccessStatusCode, the
            ' status label is hidden and no message is shown.
            lblIconApprovalStatus.Visible = False
        Finally
            ASPClient.DefaultRequestHeaders.Remove("RequestedNick")
            ASPClient.DefaultRequestHeaders.Remove("NonVerifiedIcon")
        End Try
    End Function
    ''' <summary>
    ''' Async Sub, so callers cannot await it. The tab control is re-enabled as soon as the
    ''' thumbnails finish, even if the icon or description is still loading.
    ''' </summary>
    Public Async Sub LoadData()
        TabControl1.Enabled = False
        StartDownloadProfileIcon()
        StartGetProfileDescription()
        Await GetCurrentUserProfileThumbnails()
        TabControl1.Enabled = True
    End Sub

    ''' <summary>
    ''' Returns False only when an exception occurs. A Nothing list returns True, with both lists
    ''' left empty.
    ''' </summary>
    Private Async Function GetCurrentUserProfileThumbnails() As Task(Of Boolean)
        Try
            'download thumbnails
            lv_Thumbnails.Items.Clear()
            ImageListThumbnails.Images.Clear()
            Dim lstThumbnails As New List(Of SplitType)
            lstThumbnails = (Await DownloadProfileThumbnailImages(HikariClient.Nickname, True))
            If IsNothing(lstThumbnails) Then Return True
            ' The loop index is both the ImageList key and the image index, which is how each
            ' ListView row finds its picture. The first thumbnail, for example, is key "0" at
            ' index 0.
            For i As Short = 0 To lstThumbnails.Count - 1 Step 1
                Dim image As Image = Nothing
                Dim st As SplitType = lstThumbnails.Item(i)
                image = Image.FromStream(st.FileStream)
                'multiple images?
                ImageListThumbnails.Images.Add(i.ToString, image)
                st = lstThumbnails.Item(i)
                Dim ImgItem As ListViewItem
                ' Adding with a key sets the item's Name to the file number, which
                ' btn_Delete_Click later sends to the server. Items added without a number get an
                ' empty Name.
                If Not String.IsNullOrEmpty(st.strFileImageNumber) Then
                    st = lstThumbnails.Item(i)
                    ImgItem = lv_Thumbnails.Items.Add(st.strFileImageNumber, "", i)
                Else
                    ImgItem = lv_Thumbnails.Items.Add("", i)
                End If
                st = lstThumbnails.Item(i)
                ' The sub-item fills the second column. Any status other than Verified is shown as
                ' pending.
                If st.ImgStatus = ImageStatus.Verified Then
                    ImgItem.SubItems.Add("Verified")
                Else
                    ImgItem.SubItems.Add("Pending Approval")
                End If
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Async Function StartGetProfileDescription() As Task
        Dim aspuri As New Uri("https://service.example/app4/user.ashx?action=profile-get")
        Try
            Dim req As New HttpRequestMessage(HttpMethod.Get, aspuri)
            req.Headers.Add("RequestedProfileNick", HikariClient.Nickname)
            Dim httpResp As HttpResponseMessage = Await ASPClient.SendAsync(req)
            httpResp.EnsureSuccessStatusCode()
            Dim resp As String = Await httpResp.Content.ReadAsStringAsync()
            If resp.StartsWith("ok-") Then
                ' has a profile view
                Dim description As String
                ' Drops the three-character prefix. For example, "ok-Hello" (length 8) becomes
                ' Substring(3, 5), which is "Hello".
                description = resp.Substring(3, resp.Length - 3)
                strProfileDescriptionRecorder = description
                txtProfileDescription.Text = strProfileDescriptionRecorder
            End If
        Catch fex As Exception
            MessageBox.Show(fex.Message, "Server connect error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ASPClient.DefaultRequestHeaders.Remove("RequestedProfileNick")
            ' Runs after success and after failure, so the update link is always disabled after a
            ' load.
            LinkUpdateDescription.Enabled = False
        End Try
    End Function

    Private Async Sub LinkDeleteIcon_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkDeleteIcon.LinkClicked
        If Not Verify_Hikari_Online() Then Exit Sub
        If Not HasEnoughPrivilegesToEditProfile(PrivilegeType.EditProfile) Then Exit Sub
        Dim aspuri As New Uri("https://service.example/app4/user.ashx?action=icon-submit&delete=true")
        Try
            TabControl1.Enabled = False
            Dim currentresp As String = Await ASPClient.GetStringAsync(aspuri)
            If currentresp.StartsWith("error-suspended") Then
                MessageBox.Show("Your account has been suspended by an admin.", "Cannot Delete", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' Exit Sub inside Try still runs Finally, so the tab control is re-enabled.
                Exit Sub
            End If
            If currentresp.StartsWith("ok") Then
                pb_Icon.Image = Nothing
                lblIconApprovalStatus.Visible = False
            End If
        Catch fex As Exception
            MessageBox.Show(fex.Message, "Server connect error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            TabControl1.Enabled = True
        End Try
    End Sub

    Private Async Sub LinkUpdateDescription_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkUpdateDescription.LinkClicked
        Try
            If Not Verify_Hikari_Online() Then Exit Sub
            If Not HasEnoughPrivilegesToEditProfile(PrivilegeType.EditProfile) Then Exit Sub
            Dim strProfileTextInput As String = txtProfileDescription.Text
            ' A blank or whitespace-only description is sent as one space. A second blank submit
            ' therefore compares equal to the stored " " and sends nothing.
            If String.IsNullOrWhiteSpace(strProfileTextInput) Then strProfileTextInput = " "
            ' String.Compare here is case-sensitive, so a change of letter case alone counts as an
            ' update.
            If String.Compare(strProfileDescriptionRecorder, strProfileTextInput) = 0 Then
                MessageBox.Show("No update is necessary. Your profile description hasn't changed since the last description.", "No update necessary", MessageBoxButtons.OK, MessageBoxIcon.Information)
                LinkUpdateDescription.Enabled = False
                Exit Sub
            End If

            Dim aspuri As New Uri("https://service.example/app4/user.ashx?action=profile-submit")
            LinkUpdateDescription.Enabled = False
            ' Escaping lets newlines and other characters that a header value cannot hold travel
            ' in the header. The header sits on the shared client until Finally removes it.
            ASPClient.DefaultRequestHeaders.Add("NewProfileDescription", Uri.EscapeDataString(strProfileTextInput))
            Dim resp As String = Await ASPClient.GetStringAsync(aspuri)
            If resp.StartsWith("ok") Then
                MessageBox.Show("Profile description has been updated successfully", "Done", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Updates the stored copy only on success, so a failed submit can be retried with
                ' the same text.
                strProfileDescriptionRecorder = strProfileTextInput
                Exit Sub
            End If
            If resp.StartsWith("error-suspended") Then
                MessageBox.Show("Your account has been suspended by an admin.", "Cannot Edit Description", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            ' The link is disabled on error as well as after a successful submit.
            LinkUpdateDescription.Enabled = False
            MessageBox.Show(ex.Message, "Server connect error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ASPClient.DefaultRequestHeaders.Remove("NewProfileDescription")
        End Try
    End Sub

    Private Sub LinkUploadIcon_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkUploadIcon.LinkClicked
        ' Opens the upload dialog modally, owned by this form. btn_Add_Click opens the same
        ' dialog.
        profileuploadeducator.ShowInTaskbar = False
        profileuploadeducator.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Re-entrancy guard: while the awaited delete request is pending, further clicks return at the
    ''' check below.
    ''' </summary>
    Public bolBusyDeleting As Boolean
    Private Async Sub btn_Delete_Click(sender As Object, e As EventArgs) Handles btn_Delete.Click
        If Not Verify_Hikari_Online() Then Exit Sub
        If Not HasEnoughPrivilegesToEditProfile(PrivilegeType.EditProfile) Then Exit Sub
        If bolBusyDeleting = True Then Exit Sub
        bolBusyDeleting = True
        ' The flag is reset before this early exit. Otherwise the guard would block every later
        ' delete.
        If lv_Thumbnails.SelectedItems.Count = 0 Then
            bolBusyDeleting = False
            Exit Sub
        End If
        TabControl1.Enabled = False
        Dim aspuri As New Uri("https://service.example/app4/user.ashx?action=image-remove")
        Dim lstToSend As New List(Of String)
        Try
            Dim selItems = lv_Thumbnails.SelectedItems
            For s As Integer = 0 To selItems.Count - 1 Step 1
                ' Collects the Name keys set when the thumbnails were listed. For example,
                ' selecting files "3" and "7" sends the header value "3,7".
                lstToSend.Add(selItems(s).Name)
            Next
            Dim fullsend As String = String.Join(",", lstToSend)
            ASPClient.DefaultRequestHeaders.Add("ProfileFileNumbersToDelete", fullsend)
            Dim resp As String = Await ASPClient.GetStringAsync(aspuri)
            If resp.StartsWith("ok") Then
                ' These shared values are cleared before the thumbnails are reloaded, and only
                ' after the server reports success.
                ProfileManager_LastServerResponses = String.Empty
                lstProfileManager_Thumbnails.Clear()
                Await GetCurrentUserProfileThumbnails()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Server connect error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ASPClient.DefaultRequestHeaders.Remove("ProfileFileNumbersToDelete")
            ' Runs whatever the outcome, so the guard and the tab control are always released.
            bolBusyDeleting = False
            TabControl1.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Green marks an approved icon. Tomato marks one that is pending.
    ''' </summary>
    Public Sub SetIconStatusText(ByVal str As String, ByVal green As Boolean)
        If green = True Then
            lblIconApprovalStatus.ForeColor = Color.Green
            lblIconApprovalStatus.Text = str
        Else
            lblIconApprovalStatus.ForeColor = Color.Tomato
            lblIconApprovalStatus.Text = str
        End If
    End Sub
    Private Sub btn_Add_Click(sender As Object, e As EventArgs) Handles btn_Add.Click
        profileuploadeducator.ShowInTaskbar = False
        profileuploadeducator.ShowDialog(Me)
    End Sub

End Class
