' Loads a viewed user's full-size profile images and profile description from the portal, and lets
' the viewer report either one. Requests go through the shared general.ASPClient, with parameters
' passed as default request headers that each method removes again. LoadFullSizeImage keeps a
' per-nickname cache of image streams in cardsmdl and sends the cached size so the server can
' answer "ok-same" instead of resending bytes. The report methods record each submitted report in
' general.dictionary_ReportedProfiles, and the load methods consult
' Image_Or_Description_AlreadyReported to set the report links.
Imports System.Net.Http
Imports System.Text
Imports System.IO
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class profileviewerfrm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows one full-size image in pb_Main, taking it from the cache or the server, and keeps both
    ''' caches in step with the server's reply. It returns at once while bolBusyLoadingFullSizeImage
    ''' is set.
    ''' </summary>
    Friend Async Function LoadFullSizeImage(nickname As String, imageIndex As String) As Task
        If bolBusyLoadingFullSizeImage Then
            Return
        End If

        Dim responseBytes As Byte()
        Dim responseText As String
        Dim byteList As New List(Of Byte)
        Dim nickLower As String = String.Empty
        Dim cachedImages As New List(Of cardsmdl.SplitType)
        Dim foundInCache As Boolean
        Dim imageInCache As Boolean
        Dim cacheIndex As Short
        Dim index As Short
        Dim thumbnailIndex As Short = -1
        Dim loadedImage As Image = Nothing
        Dim newImage As cardsmdl.SplitType
        Dim thumbnails As List(Of cardsmdl.SplitType)

        Try
            Dim requestUri As New Uri("https://portal.example/app4/user.ashx?action=image-get")
            nickLower = nickname.ToLower()
            ' The headers are added to the client's defaults, so the Finally block must remove all
            ' three; otherwise they would ride along on every later request made with the same
            ' client.
            general.ASPClient.DefaultRequestHeaders.Add("DestinationProfile", nickLower)

            ' The cache is keyed by the lowercased nickname and holds a list of entries, each with
            ' an image number and its stream. The search keeps the first entry whose image number
            ' matches imageIndex.
            If cardsmdl.dictionary_ProfileImagesFullSize.TryGetValue(nickLower, cachedImages) Then
                foundInCache = True
                For index = 0 To CShort(cachedImages.Count - 1)
                    If String.Compare(cachedImages(index).strFileImageNumber, imageIndex) = 0 Then
                        imageInCache = True
                        cacheIndex = index
                        Exit For
                    End If
                Next
            End If

            If imageInCache Then
                ' The cached stream's byte length is sent, e.g. "20480" for a 20480-byte stream,
                ' or "NA" when there is no cached copy.
                general.ASPClient.DefaultRequestHeaders.Add("ProfileImageFileSize", cachedImages(cacheIndex).FileStream.Length.ToString())
            Else
                general.ASPClient.DefaultRequestHeaders.Add("ProfileImageFileSize", "NA")
            End If
            general.ASPClient.DefaultRequestHeaders.Add("RequestProfileImageIndex", imageIndex)

            responseBytes = Await general.ASPClient.GetByteArrayAsync(requestUri)
            responseText = Encoding.UTF8.GetString(responseBytes)

            ' "ok-same" must be tested before "ok-" because it also begins with "ok-"; in this
            ' case the cached stream is decoded and nothing is downloaded.
            If responseText.StartsWith("ok-same") Then
                loadedImage = Image.FromStream(cachedImages(cacheIndex).FileStream)
            ElseIf responseText.StartsWith("ok-") Then
                byteList = responseBytes.ToList()
                ' The reply is the three ASCII bytes "ok-" followed by the image data, so dropping
                ' them leaves only the image, e.g. a 5003-byte reply yields 5000 image bytes.
                byteList.RemoveRange(0, 3)
                responseBytes = byteList.ToArray()
                newImage.FileStream = New MemoryStream(responseBytes)
                newImage.strFileImageNumber = imageIndex
                loadedImage = Image.FromStream(newImage.FileStream)
                ' A new image is appended to the nickname's list, and a new dictionary entry is
                ' made if the nickname had none; an image that was already cached is replaced in
                ' place at its index.
                If Not imageInCache Then
                    If IsNothing(cachedImages) Then
                        cachedImages = New List(Of cardsmdl.SplitType)
                    End If
                    cachedImages.Add(newImage)
                    If Not foundInCache Then
                        cardsmdl.dictionary_ProfileImagesFullSize.Add(nickLower, cachedImages)
                    Else
                        cardsmdl.dictionary_ProfileImagesFullSize(nickLower) = cachedImages
                    End If
                Else
                    cachedImages(cacheIndex) = newImage
                    cardsmdl.dictionary_ProfileImagesFullSize(nickLower) = cachedImages
                End If
            ElseIf responseText.StartsWith("error-notfound") Then
                If imageInCache Then
                    cachedImages.RemoveAt(cacheIndex)
                    cardsmdl.dictionary_ProfileImagesFullSize(nickLower) = cachedImages
                End If

                thumbnails = New List(Of cardsmdl.SplitType)
                If cardsmdl.dictionary_ProfileImageThumbnails.TryGetValue(nickLower, thumbnails) Then
                    If thumbnails.Count > 0 Then
                        For index = 0 To CShort(thumbnails.Count - 1)
                            If String.Compare(imageIndex, thumbnails(index).strFileImageNumber) = 0 Then
                                thumbnailIndex = index
                                Exit For
                            End If
                        Next
                    End If
                    ' The list is read again from the dictionary before removing, and the entry is
                    ' removed only when a thumbnail with the same image number was found.
                    If thumbnailIndex > -1 Then
                        thumbnails = cardsmdl.dictionary_ProfileImageThumbnails(nickLower)
                        thumbnails.RemoveAt(thumbnailIndex)
                        cardsmdl.dictionary_ProfileImageThumbnails(nickLower) = thumbnails
                    End If
                End If

                MessageBox.Show("The requested image no longer exists; it's been deleted.", "Image Not Found", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If

            ' Runs for every reply; any reply that matches none of the prefixes also leaves
            ' loadedImage as Nothing and blanks the picture.
            pb_Main.Image = loadedImage
            pb_Main.Visible = True
            strImageIndex_CurrentlyViewing = imageIndex
        Catch ex As Exception
            MessageBox.Show("Could not load the image at this time. Please try again.", "Image Not Loaded", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            general.ASPClient.DefaultRequestHeaders.Remove("DestinationProfile")
            general.ASPClient.DefaultRequestHeaders.Remove("ProfileImageFileSize")
            general.ASPClient.DefaultRequestHeaders.Remove("RequestProfileImageIndex")
            bolBusyLoadingFullSizeImage = False

            ' The report link is hidden when no image is shown or when the profile is the user's
            ' own, where nicknames are compared ignoring case. It is disabled with "Report
            ' submitted" if this image was already reported, and enabled otherwise.
            If Not IsNothing(pb_Main.Image) Then
                If String.Compare(nickLower, HikariClient.NicknameLCase, True) = 0 Then
                    LinkReportImage.Visible = False
                ElseIf Image_Or_Description_AlreadyReported(nickLower, strImageIndex_CurrentlyViewing) Then
                    LinkReportImage.Enabled = False
                    LinkReportImage.Text = "Report submitted"
                    LinkReportImage.Visible = True
                Else
                    LinkReportImage.Enabled = True
                    LinkReportImage.Text = "Report this image"
                    LinkReportImage.Visible = True
                End If
            Else
                LinkReportImage.Visible = False
            End If
        End Try
    End Function

    ''' <summary>
    ''' Fetches and shows a profile's description, sets up the description report link, then adds
    ''' the profile's thumbnails to the list view. An empty nickname returns early, but the Finally
    ''' block still runs and sets the label, title and button.
    ''' </summary>
    Friend Async Function LoadProfile(nickname As String) As Task
        Dim nickLower As String
        Dim response As String
        Dim noDescription As Boolean
        Dim thumbnails As List(Of cardsmdl.SplitType)

        Try
            If String.IsNullOrEmpty(nickname) Then
                Return
            End If

            nickLower = nickname.ToLower()
            CurrentProfileBeingViewed = nickname
            ShowHideLoading(True)

            Dim requestUri As New Uri("https://portal.example/app4/user.ashx?action=profile-get")
            general.ASPClient.DefaultRequestHeaders.Add("RequestedProfileNick", nickLower)
            response = Await general.ASPClient.GetStringAsync(requestUri)

            If response.StartsWith("ok-") Then
                ' Drops the "ok-" prefix, leaving the description text, which may be blank.
                response = response.Substring(3, response.Length - 3)
                If String.IsNullOrWhiteSpace(response) Then
                    txtProfileDescription.Text = nickname & " has not written a profile description."
                    noDescription = True
                Else
                    txtProfileDescription.Text = response
                End If

                If String.Compare(nickLower, HikariClient.NicknameLCase, True) = 0 Then
                    LinkReportProfile.Visible = False
                ElseIf Image_Or_Description_AlreadyReported(nickLower, CStr(-1)) Then
                    LinkReportProfile.Enabled = False
                    LinkReportProfile.Text = "Report submitted"
                    LinkReportProfile.Visible = True
                ElseIf noDescription Then
                    LinkReportProfile.Visible = False
                Else
                    LinkReportProfile.Enabled = True
                    LinkReportProfile.Text = "Report description"
                    LinkReportProfile.Visible = True
                End If
            Else
                LinkReportProfile.Visible = False
            End If

            ' The header is removed before the thumbnail download so that request does not carry
            ' it; the Finally block removes it again for the path where an exception skips this
            ' line.
            general.ASPClient.DefaultRequestHeaders.Remove("RequestedProfileNick")

            thumbnails = New List(Of cardsmdl.SplitType)
            thumbnails = Await general_2.DownloadProfileThumbnailImages(nickname, False)

            If Not IsNothing(thumbnails) AndAlso thumbnails.Count > 0 Then
                For Each thumbnail As cardsmdl.SplitType In thumbnails
                    Dim thumbnailImage As Image = Nothing
                    thumbnailImage = Image.FromStream(thumbnail.FileStream)
                    If Not IsNothing(thumbnailImage) Then
                        ImageListProfileArea.Images.Add(thumbnail.strFileImageNumber, thumbnailImage)
                        ' Each item's key is its image number, and it uses the image just added,
                        ' at position Count - 1, e.g. 2 when the ImageList now holds three images.
                        lvProfileListView.Items.Add(thumbnail.strFileImageNumber, "", ImageListProfileArea.Images.Count - 1)
                    End If
                Next
            End If
        Catch ex As Exception
            ' Any failure, network errors included, is reported as a profile that does not exist.
            SetStatusComboBox(ProfileResult.DoesNotExist)
        Finally
            general.ASPClient.DefaultRequestHeaders.Remove("RequestedProfileNick")
            lblCurrentProfile.Text = nickname
            If String.IsNullOrEmpty(CurrentProfileBeingViewed) Then
                Me.Text = "Profile Area"
                LinkReportProfile.Visible = False
            Else
                Me.Text = CurrentProfileBeingViewed
            End If
            btnViewProfile.Enabled = True
            ShowHideLoading(False)
        End Try
    End Function

    ''' <summary>
    ''' Sends a report on the current profile's description and records it under the lowercased
    ''' nickname as -1, so later loads show "Report submitted". The link is disabled while the
    ''' request runs.
    ''' </summary>
    Friend Async Sub ReportProfileDescription()
        If Not general.Verify_Hikari_Online() Then
            Return
        End If

        Dim reportedItems As List(Of Short) = Nothing
        Dim profileLower As String = CurrentProfileBeingViewed.ToLower()
        Dim submitted As Boolean

        Try
            LinkReportProfile.Enabled = False
            submitted = Await general.ReportProblem(CurrentProfileBeingViewed, False, True, "")

            If submitted Then
                LinkReportProfile.Text = "Report submitted"
                ' Each profile maps to one list of reported item numbers, where -1 marks the
                ' description and other values mark image numbers. A new list is created the first
                ' time a profile is reported.
                If general.dictionary_ReportedProfiles.TryGetValue(profileLower, reportedItems) Then
                    reportedItems.Add(-1)
                    general.dictionary_ReportedProfiles(profileLower) = reportedItems
                Else
                    reportedItems = New List(Of Short)
                    reportedItems.Add(-1)
                    general.dictionary_ReportedProfiles.Add(profileLower, reportedItems)
                End If
            Else
                MessageBox.Show("Could not submit the report at this time. Please email us instead from www.portal.example", "Please Email Us", MessageBoxButtons.OK)
            End If
        Catch ex As Exception
            ' After a failure the link is enabled again so the report can be sent once more.
            LinkReportProfile.Enabled = True
            MessageBox.Show("Could not submit the report at this time. Please email us instead from www.portal.example", "Please Email Us", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Reports the image currently shown and records its number in the same per-profile list used
    ''' for descriptions.
    ''' </summary>
    Friend Async Sub ReportProfileImage()
        If Not general.Verify_Hikari_Online() Then
            Return
        End If

        Dim reportedItems As List(Of Short) = Nothing
        Dim profileLower As String = CurrentProfileBeingViewed.ToLower()
        Dim imageNumber As Short
        Dim submitted As Boolean

        Try
            ' When no image is shown there is nothing to report.
            If IsNothing(pb_Main.Image) Then
                Return
            End If

            ' The current image index must parse as a number, since that number is what gets
            ' recorded in the reported-items list.
            If Not Single.TryParse(strImageIndex_CurrentlyViewing, imageNumber) Then
                Return
            End If

            LinkReportImage.Enabled = False
            submitted = Await general.ReportProblem(CurrentProfileBeingViewed, False, False, strImageIndex_CurrentlyViewing)

            If submitted Then
                LinkReportImage.Text = "Report submitted"
                If general.dictionary_ReportedProfiles.TryGetValue(profileLower, reportedItems) Then
                    ' Image numbers are stored next to any -1 description marker in the same list
                    ' for the profile.
                    reportedItems.Add(imageNumber)
                    general.dictionary_ReportedProfiles(profileLower) = reportedItems
                Else
                    reportedItems = New List(Of Short)
                    reportedItems.Add(imageNumber)
                    general.dictionary_ReportedProfiles.Add(profileLower, reportedItems)
                End If
            Else
                MessageBox.Show("Could not submit the report at this time. Please email us instead from www.portal.example", "Please Email Us", MessageBoxButtons.OK)
            End If
        Catch ex As Exception
            ' Any exception leaves the image link disabled.
            LinkReportImage.Enabled = False
        End Try
    End Sub

End Class
