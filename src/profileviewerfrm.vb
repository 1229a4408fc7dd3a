' Drives a profile viewer window: a nickname typed or picked in the combo box is fetched over the
' shared ASPClient, which shows the profile's description and a list of thumbnails, and clicking a
' thumbnail downloads its full-size image into the main picture box. Requests pass their
' parameters as default headers on that shared client, which each method adds before its call and
' removes afterwards. Full-size images, thumbnails and submitted reports are kept in shared
' dictionaries keyed by the lowercase nickname, which the download, save and report handlers all
' read and update. The five most recently viewed nicknames are kept in the combo box and mirrored
' to application settings.
Imports System.IO
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Text
Public Class profileviewerfrm
    ''' <summary>
    ''' Outcome of a profile request. SetStatusComboBox turns DoesNotExist and NoImages into a red
    ''' combo box with a placeholder message, and turns OK back into normal colors.
    ''' </summary>
    Public Enum ProfileResult
        DoesNotExist
        NoImages
        OK
    End Enum

    ''' <summary>
    ''' Nickname, as typed, of the profile whose contents are shown; empty means none is loaded. It
    ''' is cleared before each new load and set again by DownloadAllProfileItems, and the image and
    ''' report handlers use it as the request and dictionary key.
    ''' </summary>
    Public CurrentProfileBeingViewed As String
    ''' <summary>
    ''' Set while ShowImageInMainPictureBox awaits a full-size download, so clicks on other
    ''' thumbnails during that time are ignored rather than overlapping. It is reset in that
    ''' method's Finally block.
    ''' </summary>
    Private bolBusyLoadingFullSizeImage As Boolean

    Private Sub ComboBox_ViewProfile_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_ViewProfile.GotFocus
        ' A red combo box holds a placeholder message, with the typed nickname parked in Tag.
        ' Focusing the box restores the nickname so the user edits their own text, not the
        ' message.
        If ComboBox_ViewProfile.BackColor = Color.Red Then
            Call SetStatusComboBox(profileviewerfrm.ProfileResult.OK)
        End If
        ' Makes Enter in the form run the view-profile button.
        Me.AcceptButton = btnViewProfile
    End Sub

    Private Sub ComboBox_ViewProfile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox_ViewProfile.KeyDown
        ' Any key press while the placeholder is showing restores the parked nickname first, so
        ' the keystroke lands on the real text.
        If ComboBox_ViewProfile.BackColor = Color.Red Then
            Call SetStatusComboBox(profileviewerfrm.ProfileResult.OK)
        End If
    End Sub

#Region "My Profile"

    Private Sub LinkLabelEditProfile_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelEditProfile.LinkClicked
        If Verify_Hikari_Online() = False Then
            Exit Sub
        End If
        ' Opens the profile manager only when formhandling reports none open, so repeated clicks
        ' don't create a second window.
        If formhandling.ProfileManagerOpen = False Then
            profileManager = New profilemanagerfrm()
            profileManager.Show()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Tells whether a report was already sent for an item of a profile. It uses
    ''' dictionary_ReportedProfiles, which maps a lowercase nickname to the reported numbers; -1
    ''' stands for the description and other numbers stand for image files. For example, nickname
    ''' "Sam" with "3" looks up "sam" and checks its list for 3, while "-1" checks the description.
    ''' Blank names, numbers that don't parse as Short, unknown profiles and any exception all give
    ''' False.
    ''' </summary>
    Private Function Image_Or_Description_AlreadyReported(ByVal ProfileNickname As String, ByVal strFileNumber As String) As Boolean
        Dim lstShortReportedImageNumbers As List(Of Short) = Nothing
        Try
            'If the image or profile description had already been reported (kept track by a dictionary)...
            If String.IsNullOrWhiteSpace(ProfileNickname) Then Return False
            Dim shrImageNumber As Short
            If Short.TryParse(strFileNumber, shrImageNumber) = False Then Return False
            If dictionary_ReportedProfiles.TryGetValue(ProfileNickname.ToLower, lstShortReportedImageNumbers) = False Then Return False
            Return lstShortReportedImageNumbers.Contains(shrImageNumber)

        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub profileviewerfrm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
    End Sub

    Private Sub profileviewerfrm_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        ' Forwards the form's focus to the nickname box when it can take it, so typing starts
        ' there.
        If ComboBox_ViewProfile.CanFocus Then
            ComboBox_ViewProfile.Focus()
        End If
    End Sub

    Private Sub profileviewerfrm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Fills the history list from settings before the user can type a nickname.
        Call Me.RecentProfiles_LoadSetting()
        Dim Tooltip_Save As New ToolTip
        Tooltip_Save.ToolTipIcon = ToolTipIcon.None
        Tooltip_Save.SetToolTip(btnSaveImage, "Save image")
        Tooltip_Save.Active = True
    End Sub

    ''' <summary>
    ''' Writes the combo box history back to settings. With no items, the stored list is cleared (if
    ''' one exists) instead of being replaced.
    ''' </summary>
    Private Sub RecentProfiles_SaveSetting()
        Try
            If ComboBox_ViewProfile.Items.Count = 0 Then
                'We deleted all recently viewed profiles, clear the settings
                If IsNothing(My.Settings.RecentProfileList) = False Then
                    My.Settings.RecentProfileList.Clear()
                End If
                Exit Sub
            End If
            If ComboBox_ViewProfile.Items.Count = 0 Then
                Exit Sub
            ElseIf ComboBox_ViewProfile.Items.Count <= 5 Then
                'Less than or equal to 5 entries; use the current count
                Dim shrCurrentItemCount As Int16 = ComboBox_ViewProfile.Items.Count - 1
            Else
                'Use five
            End If
            ' Stores every item in the list. The cap of five is kept by btnViewProfile_Click,
            ' which trims the list before it inserts.
            My.Settings.RecentProfileList = Me.ComboBox_ViewProfile.Items.Cast(Of String).ToList.GenericListToStringCollection
        Catch ex As Exception
            MessageBox.Show(ex.Message, "RecentProfiles_SaveSetting() Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Loads saved nicknames into the combo box, keeping only the first five and skipping any
    ''' already present. If the setting is missing, nothing is added; any failure is shown as a
    ''' warning rather than stopping the form.
    ''' </summary>
    Private Sub RecentProfiles_LoadSetting()
        Try
            If IsNothing(My.Settings.RecentProfileList) = False Then
                Dim lstPreviouslyViewedProfileList As New List(Of String)
                lstPreviouslyViewedProfileList = My.Settings.RecentProfileList.Cast(Of String).ToList
                ' Cuts the list to its first five entries; with seven saved, RemoveRange(5, 2)
                ' drops the last two.
                If lstPreviouslyViewedProfileList.Count > 5 Then lstPreviouslyViewedProfileList.RemoveRange(5, lstPreviouslyViewedProfileList.Count - 5)
                For Each strNickname As String In lstPreviouslyViewedProfileList
                    If Me.ComboBox_ViewProfile.Items.Contains(strNickname) = False Then Me.ComboBox_ViewProfile.Items.Add(strNickname)
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "RecentProfiles_LoadSetting() Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub ShowHideLoading(ByVal bolShow As Boolean)
        pb_Loading.Visible = bolShow
    End Sub

    ''' <summary>
    ''' Shows a request outcome in the combo box. For the two failure results, the typed text is
    ''' parked in Tag and replaced by a placeholder in angle brackets, which btnViewProfile_Click
    ''' and DownloadAllProfileItems refuse to request. OK restores normal colors and, if Tag holds
    ''' parked text, puts it back with the caret at its end and empties Tag, so a later OK does not
    ''' restore it twice.
    ''' </summary>
    Private Sub SetStatusComboBox(ByVal ProfileReturnValue As profileviewerfrm.ProfileResult)
        'Changes the BackColor of the ComboBox in the Profile Area based on the current status of the request
        If ProfileReturnValue = profileviewerfrm.ProfileResult.DoesNotExist Then
            ComboBox_ViewProfile.BackColor = Color.Red
            ComboBox_ViewProfile.ForeColor = Color.White
            ComboBox_ViewProfile.Tag = ComboBox_ViewProfile.Text
            ComboBox_ViewProfile.Text = "<Profile does not exist>"
        ElseIf ProfileReturnValue = profileviewerfrm.ProfileResult.NoImages Then
            ComboBox_ViewProfile.BackColor = Color.Red
            ComboBox_ViewProfile.ForeColor = Color.White
            ComboBox_ViewProfile.Tag = ComboBox_ViewProfile.Text
            ComboBox_ViewProfile.Text = "<No images to view>"
        ElseIf ProfileReturnValue = profileviewerfrm.ProfileResult.OK Then
            ComboBox_ViewProfile.BackColor = Color.FromKnownColor(KnownColor.Window)
            ComboBox_ViewProfile.ForeColor = Color.FromKnownColor(KnownColor.WindowText)
            'Returning OK, check if tag has previous value
            If ComboBox_ViewProfile.Tag <> "" Then
                'Tag has a value (was set before)
                ComboBox_ViewProfile.Text = ComboBox_ViewProfile.Tag
                ComboBox_ViewProfile.SelectionStart = ComboBox_ViewProfile.Text.Length
                ComboBox_ViewProfile.Tag = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Re-enables the view button from any thread. When called off the UI thread, it re-invokes
    ''' itself through the control's Invoke, so the Enabled change happens on the thread that owns
    ''' the button.
    ''' </summary>
    Private Sub ReEnableProfileAreaGoButton()
        If btnViewProfile.InvokeRequired Then
            btnViewProfile.Invoke(New MethodInvoker(AddressOf ReEnableProfileAreaGoButton))
        Else
            btnViewProfile.Enabled = True
        End If
    End Sub

    Private Sub lvProfileListView_KeyDown(sender As Object, e As KeyEventArgs) Handles lvProfileListView.KeyDown
        ' Swallows arrow keys so keyboard navigation can't move the thumbnail selection; only
        ' clicking an item changes it and starts a full-size download.
        If (e.KeyCode = Keys.Left) Or (e.KeyCode = Keys.Right) Or (e.KeyCode = Keys.Up) Or (e.KeyCode = Keys.Down) Then
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' File number of the image in pb_Main, or empty when none is shown. The save and report
    ''' handlers use it to find the image, and re-selecting the same thumbnail is ignored by
    ''' comparing against it.
    ''' </summary>
    Private strImageIndex_CurrentlyViewing As String

    ''' <summary>
    ''' Loads the selected thumbnail's full-size image. The item's Name is the file number given as
    ''' its key in DownloadAllProfileItems. Nothing happens when the selection is empty, the number
    ''' is blank, that image is already displayed, or no profile is loaded.
    ''' </summary>
    Private Sub lvProfileListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvProfileListView.SelectedIndexChanged
        If lvProfileListView.SelectedItems.Count = 0 Then Exit Sub
        Dim FileImageIndex As String = lvProfileListView.SelectedItems(0).Name
        If String.IsNullOrEmpty(FileImageIndex) Then Exit Sub
        If String.Compare(strImageIndex_CurrentlyViewing, FileImageIndex) = 0 Then Exit Sub
        If String.IsNullOrEmpty(CurrentProfileBeingViewed) Then Exit Sub
        Call ShowImageInMainPictureBox(CurrentProfileBeingViewed, FileImageIndex)
    End Sub

    ''' <summary>
    ''' Saves the displayed image as a JPG file. If the full-size cache for the current profile
    ''' holds the displayed file number, its stored bytes are written unchanged; otherwise the
    ''' picture box image is re-encoded as JPEG. Errors, including file write failures, are reported
    ''' in a message box.
    ''' </summary>
    Private Sub btnSaveImage_Click(sender As Object, e As EventArgs) Handles btnSaveImage.Click
        'Saves the currently displayed image
        If IsNothing(pb_Main.Image) Then
            'Nothing to save
            MessageBox.Show("There is no image to save", "Save", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim SaveFile As New SaveFileDialog
        Dim strTempFilePath As String
        Dim ProfileImage As New SplitType

        Try
            SaveFile.Filter = "JPG (*.jpg)|*.jpg"
            SaveFile.Title = "Save Image As..."
            SaveFile.DefaultExt = ".jpg"
            SaveFile.OverwritePrompt = True
            If SaveFile.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            strTempFilePath = SaveFile.FileName

            'Check if image is already in profile thumbnails
            Dim lst_ProfileImages As New List(Of SplitType)
            Dim bolShrinkedImageFound As Boolean = False
            ' Searches the full-size cache by lowercase nickname and by the file number of the
            ' image on screen; the first matching entry wins.
            If dictionary_ProfileImagesFullSize.TryGetValue(Me.CurrentProfileBeingViewed.ToLower, lst_ProfileImages) Then
                'Dictionary entry exists
                Dim shrIcnt As Int16 = 0
                Dim shrImagesCount As Int16 = lst_ProfileImages.Count - 1
                While shrIcnt <= shrImagesCount
                    If String.Compare(lst_ProfileImages(shrIcnt).strFileImageNumber, strImageIndex_CurrentlyViewing) = 0 Then
                        'Image found
                        ProfileImage = lst_ProfileImages(shrIcnt)
                        bolShrinkedImageFound = True
                        Exit While
                    End If
                    shrIcnt += 1
                End While
            End If

            If bolShrinkedImageFound = True Then
                ' ToArray copies the memory stream's full contents regardless of its read
                ' position, so the file gets every byte that was downloaded.
                Dim imgFullSizeProfileImage As Byte() = ProfileImage.FileStream.ToArray
                File.WriteAllBytes(strTempFilePath, imgFullSizeProfileImage)
            Else
                pb_Main.Image.Save(strTempFilePath, Imaging.ImageFormat.Jpeg)
            End If
        Catch ex As Exception
            MessageBox.Show("Error: " & ex.Message, "An error has occurred", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Starts loading the nickname in the combo box. Placeholder text beginning with &lt; is
    ''' ignored, and asking again for the profile already shown requires a Yes to a refresh prompt
    ''' whose default is No. The visible state is then cleared, the button is disabled until
    ''' DownloadAllProfileItems finishes, and the nickname is moved to the top of the history.
    ''' </summary>
    Private Sub btnViewProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewProfile.Click
        'Check if the user clicked the Go button or switched the currently viewed profile image
        If Verify_Hikari_Online() = False Then Exit Sub
        ' Restores any nickname parked in Tag before Text is read, so the request uses the typed
        ' name and not a placeholder.
        Call SetStatusComboBox(profileviewerfrm.ProfileResult.OK)
        Dim ProfileNickname As String = ComboBox_ViewProfile.Text
        If String.IsNullOrWhiteSpace(ProfileNickname) Then Exit Sub
        Dim ProfileNickLCase As String = ProfileNickname.ToLower
        If ProfileNickLCase.StartsWith("<") Then Exit Sub

        If Not String.IsNullOrEmpty(CurrentProfileBeingViewed) AndAlso String.Compare(ProfileNickLCase, CurrentProfileBeingViewed, True) = 0 Then
            'Check for refresh intent
            If MessageBox.Show("Refresh " & ProfileNickname & "'s profile?", "Refresh?", _
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                'Do not refresh
                Exit Sub
            End If
        End If

        'Clear objects before loading
        lvProfileListView.Items.Clear()
        CurrentProfileBeingViewed = String.Empty
        ImageListProfileArea.Images.Clear()
        ' Emptied so the first thumbnail click on the new profile is never mistaken for the image
        ' already on screen.
        strImageIndex_CurrentlyViewing = String.Empty
        LinkReportImage.Visible = False
        LinkReportImage.Enabled = True
        LinkReportProfile.Visible = False
        LinkReportProfile.Enabled = True
        txtProfileDescription.Text = ""
        pb_Main.Image = Nothing
        'Disable button
        btnViewProfile.Enabled = False
        'Add current ComboBox value to the history list
        'Check if it's in the list first.
        Dim shrIndex As Int16 = Me.ComboBox_ViewProfile.Items.IndexOf(ProfileNickLCase)
        ' History items are stored in lowercase, with the most recent at index 0. Example with [a,
        ' b, c, d, e]: viewing C finds index 2, removes it and reinserts it at the top, giving [c,
        ' a, b, d, e]. Viewing f finds -1, drops e because five are held, and gives [f, a, b, c,
        ' d]. Viewing A finds index 0 and leaves the list alone.
        Dim bolAddNicknameToViewHistoryList As Boolean = True
        If shrIndex = 0 Then
            'Nickname already exists at index 0 (most recent); no changes needed to the list
            bolAddNicknameToViewHistoryList = False
        ElseIf shrIndex > 0 Then
            'Nickname already exists further down the list; remove it
            ComboBox_ViewProfile.Items.RemoveAt(shrIndex)
            bolAddNicknameToViewHistoryList = True
        End If

        If bolAddNicknameToViewHistoryList = True Then
            'Nickname does not exist in the history list (bolAddNicknameToViewHistoryList = True); add it
            'Remove last item from the list (keeping 5 most recent profiles being viewed only, to save memory)
            If ComboBox_ViewProfile.Items.Count >= 5 Then ComboBox_ViewProfile.Items.RemoveAt(ComboBox_ViewProfile.Items.Count - 1)

            'Add the profile being viewed to the list (index 0)
            If ComboBox_ViewProfile.Items.Count > 0 Then
                'Items exist, preserve casing of ComboBox.Text
                ComboBox_ViewProfile.Text = ProfileNickname
                ' Text is set before Insert so the box keeps showing the nickname as typed, while
                ' the list stores the lowercase form.
                ComboBox_ViewProfile.Items.Insert(0, ProfileNickLCase)
            Else
                'No items in list, use the ProfileNickname value found here from ComboBox.Text
                ComboBox_ViewProfile.Items.Add(ProfileNickLCase)
            End If

            'Save the setting here
            Call Me.RecentProfiles_SaveSetting()
        End If

        ' Called without Await as an Async Sub, so this handler returns at the first network wait;
        ' the button stays disabled until that method's Finally block runs.
        Call DownloadAllProfileItems(ProfileNickname)
    End Sub

    ''' <summary>
    ''' Shows one full-size image of a profile, reusing the cache when the server reports no change.
    ''' The cached file's byte length (or NA when none is cached) is sent with the file number, and
    ''' the reply starts with ok-same, ok- followed by the image bytes, or error-notfound. New bytes
    ''' are added to or replace the cache entry, while error-notfound removes the image from both
    ''' the full-size and thumbnail caches. The Finally block strips the headers, releases the busy
    ''' flag and sets up the report link.
    ''' </summary>
    Public Async Sub ShowImageInMainPictureBox(ByVal strDestinationNick As String, ByVal strFileNumber As String)
        ' Drops the call while a previous download is pending. It exits before the Try, so the
        ' Finally block doesn't clear a flag that this call never set.
        If bolBusyLoadingFullSizeImage Then
            Exit Sub
        End If
        bolBusyLoadingFullSizeImage = True

        'Download the full sized image and store the image in the user's cache
        Dim lstImageBytes As New List(Of Byte)
        Dim strImageKey As String = String.Empty
        Dim lstProfileFileImages As New List(Of SplitType)
        Dim shrImageIndex As Int16 = -1
        Dim imgFullSizeImage As Image = Nothing
        Try
            Dim uriImageRequest As New Uri("https://cyvalor.com/app4/user.ashx?action=image-get")
            strImageKey = strDestinationNick.ToLower
            ' The nickname travels as a header on the shared client, so the Finally block removes
            ' it to keep it off later requests.
            ASPClient.DefaultRequestHeaders.Add("DestinationProfile", strImageKey)

            Dim bolUserAlreadyContainsThisProfilesFullSizeImages As Boolean
            Dim bolImageAlreadyExists As Boolean
            Dim shrFoundImageIndex As Int16
            ' Looks for the requested file number in this profile's full-size cache, remembering
            ' whether the profile entry and the image exist and at which index.
            If dictionary_ProfileImagesFullSize.TryGetValue(strImageKey, lstProfileFileImages) Then
                bolUserAlreadyContainsThisProfilesFullSizeImages = True
                'Check if the image downloaded already exists in the user's cache
                Dim shrIcnt As Int16 = 0
                Dim shrImagesCount As Int16 = lstProfileFileImages.Count - 1
                While shrIcnt <= shrImagesCount
                    If String.Compare(lstProfileFileImages.Item(shrIcnt).strFileImageNumber, strFileNumber) = 0 Then
                        'Image found
                        bolImageAlreadyExists = True
                        shrFoundImageIndex = shrIcnt
                        Exit While
                    End If
                    shrIcnt += 1
                End While
            End If

            'Set the length of the image found in the user's cache (if it exists)
            If bolImageAlreadyExists Then
                'Set the ProfileImageFileSize request only if it exists in the dictionary
                ASPClient.DefaultRequestHeaders.Add("ProfileImageFileSize", lstProfileFileImages(shrFoundImageIndex).FileStream.Length.ToString)
            Else
                ASPClient.DefaultRequestHeaders.Add("ProfileImageFileSize", "NA")
            End If

            ASPClient.DefaultRequestHeaders.Add("RequestProfileImageIndex", strFileNumber)
            Dim response_image As Byte() = Await ASPClient.GetByteArrayAsync(uriImageRequest)
            'Map the response to RawMessage
            Dim rawMessage As String = Encoding.UTF8.GetString(response_image)
            Dim imgBytes As Byte()
            'Check for errors
            If rawMessage.StartsWith("ok-same") Then
                'The file on the webserver has the exact same size as the file found in the user's cache
                imgFullSizeImage = Image.FromStream(lstProfileFileImages.Item(shrFoundImageIndex).FileStream)
            ElseIf rawMessage.StartsWith("ok-") Then
                ' ok-same is tested first because it also begins with ok-. Here the three prefix
                ' bytes are removed and the rest is the image; a 1000-byte reply leaves 997 image
                ' bytes.
                Dim lstResponseBytes As List(Of Byte) = response_image.ToList
                lstResponseBytes.RemoveRange(0, 3)
                imgBytes = lstResponseBytes.ToArray
                Dim strTempImage As New SplitType
                ' The MemoryStream is kept in the cache entry and also backs the displayed Image,
                ' so later ok-same replies and the save button read these same bytes.
                strTempImage.FileStream = New MemoryStream(imgBytes)
                strTempImage.strFileImageNumber = strFileNumber
                imgFullSizeImage = Image.FromStream(strTempImage.FileStream)

                If Not bolImageAlreadyExists Then
                    ' TryGetValue sets the list to Nothing when the key is missing, so a new list
                    ' is made before adding to it.
                    If IsNothing(lstProfileFileImages) Then
                        lstProfileFileImages = New List(Of SplitType)
                    End If
                    lstProfileFileImages.Add(strTempImage)

                    If Not bolUserAlreadyContainsThisProfilesFullSizeImages Then
                        'The user does not have any previous images cached to the current profile; add entry
                        dictionary_ProfileImagesFullSize.Add(strImageKey, lstProfileFileImages)
                    Else
                        'The same user has previous images cached; update entry
                        dictionary_ProfileImagesFullSize.Item(strImageKey) = lstProfileFileImages
                    End If
                Else
                    'The image exists; update entry
                    lstProfileFileImages(shrFoundImageIndex) = strTempImage
                    dictionary_ProfileImagesFullSize.Item(strImageKey) = lstProfileFileImages
                End If
            ElseIf rawMessage.StartsWith("error-notfound") Then
                'One possibility is that the file may have been deleted between the time the user downloaded the thumbnail
                'from the "GetProfileImageThumbnails()" function and the time it was selected to be downloaded as the Full image
                If bolImageAlreadyExists Then
                    'Image exists in the user dictionary cache; remove it
                    lstProfileFileImages.RemoveAt(shrFoundImageIndex)
                    dictionary_ProfileImagesFullSize.Item(strImageKey) = lstProfileFileImages
                End If

                'Remove the image from the other cache as well. Retrieve the entry.
                Dim lstProfileFiles As New List(Of SplitType)
                ' Searches the thumbnail cache the same way and removes the matching entry, if
                ' any, so the deleted image is no longer held there.
                If dictionary_ProfileImageThumbnails.TryGetValue(strImageKey, lstProfileFiles) Then
                    If lstProfileFiles.Count > 0 Then
                        Dim shrIcnt As Int16 = 0
                        Dim shrImagesCount As Int16 = lstProfileFiles.Count - 1
                        While shrIcnt <= shrImagesCount
                            If String.Compare(strFileNumber, lstProfileFiles.Item(shrIcnt).strFileImageNumber) = 0 Then
                                'Image found
                                shrImageIndex = shrIcnt
                                Exit While
                            End If
                            shrIcnt += 1
                        End While
                    End If

                    If shrImageIndex > -1 Then
                        'Entry found
                        lstProfileFiles = dictionary_ProfileImageThumbnails.Item(strImageKey)
                        lstProfileFiles.RemoveAt(shrImageIndex)
                        dictionary_ProfileImageThumbnails.Item(strImageKey) = lstProfileFiles
                    End If
                End If

                MessageBox.Show("The requested image no longer exists; it's been deleted.", "Image Not Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            ' Any reply other than the three prefixes leaves imgFullSizeImage as Nothing, so the
            ' picture box is cleared while the file number is still recorded; after error-notfound
            ' the same happens once the message is closed.
            pb_Main.Image = imgFullSizeImage
            pb_Main.Visible = True
            strImageIndex_CurrentlyViewing = strFileNumber
        Catch ex As Exception
            pb_Main.Image = Nothing
            strImageIndex_CurrentlyViewing = String.Empty
            MessageBox.Show("Could not load the image: " & ex.Message, "An error has occurred", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Remove only drops headers that are present, so this cleanup works the same whether
            ' or not the request got as far as adding them.
            ASPClient.DefaultRequestHeaders.Remove("DestinationProfile")
            ASPClient.DefaultRequestHeaders.Remove("ProfileImageFileSize")
            ASPClient.DefaultRequestHeaders.Remove("RequestProfileImageIndex")
            bolBusyLoadingFullSizeImage = False

            ' The report link appears only when an image is showing and it isn't the user's own.
            ' Images already reported show a disabled Report submitted label; others show an
            ' enabled link.
            If Not IsNothing(pb_Main.Image) Then
                If String.Compare(strImageKey, HikariClient.NicknameLCase, True) = 0 Then
                    'My selected picture; don't show
                    LinkReportImage.Visible = False
                ElseIf Image_Or_Description_AlreadyReported(strImageKey, strImageIndex_CurrentlyViewing) Then
                    'Report request has already been submitted for this item; don't show
                    LinkReportImage.Enabled = False
                    LinkReportImage.Text = "Report submitted"
                    LinkReportImage.Visible = True
                Else
                    'Show
                    LinkReportImage.Enabled = True
                    LinkReportImage.Text = "Report this image"
                    LinkReportImage.Visible = True
                End If
            Else
                'Hide
                LinkReportImage.Visible = False
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Loads a profile: first its description, then its thumbnails, which fill the image list and
    ''' the list view. Each thumbnail's file number is both its ImageList key and its list item's
    ''' Name, which the selection handler reads back. Any exception marks the combo box as
    ''' DoesNotExist. The Finally block re-enables the view button, hides the loading indicator and
    ''' titles the form with the profile name, or Profile Area when none is set.
    ''' </summary>
    Private Async Sub DownloadAllProfileItems(ByVal strUser As String)
        Dim strUserRaw As String = String.Empty
        Try
            If String.IsNullOrEmpty(strUser) OrElse strUser.StartsWith("<") Then
                Exit Sub
            Else
                ' Set with the nickname's original casing; comparisons elsewhere either lowercase
                ' it or ignore case.
                CurrentProfileBeingViewed = strUser
            End If

            ShowHideLoading(True)
            'Download the profile description
            Dim uri_ProfileDescription As New Uri("https://cyvalor.com/app4/user.ashx?action=profile-get")
            Dim strUserLCase As String = strUser.ToLower
            ASPClient.DefaultRequestHeaders.Add("RequestedProfileNick", strUserLCase)
            Dim response_profiledescription As String = Await ASPClient.GetStringAsync(uri_ProfileDescription)
            'Map the response to RawMessage
            Dim rawMessage As String = response_profiledescription
            Dim bolNoProfileDescription As Boolean
            'Check for errors
            If rawMessage.StartsWith("ok-") Then
                ' Removes the ok- prefix: ok-Hello leaves Hello, and a bare ok- leaves empty text,
                ' which is shown as no description.
                rawMessage = rawMessage.Substring(3, rawMessage.Length - 3)
                If String.IsNullOrWhiteSpace(rawMessage) Then
                    txtProfileDescription.Text = strUser & " has not written a profile description."
                    bolNoProfileDescription = True
                Else
                    txtProfileDescription.Text = rawMessage
                End If
                ' The profile report link is hidden for the user's own profile and for an empty
                ' description. It is disabled when -1 is already recorded as reported for this
                ' nickname.
                If String.Compare(strUserLCase, HikariClient.NicknameLCase, True) = 0 Then
                    'My profile
                    LinkReportProfile.Visible = False
                ElseIf Image_Or_Description_AlreadyReported(strUserLCase, CStr(-1)) Then
                    'Report request has already been submitted for this item; don't show
                    LinkReportProfile.Enabled = False
                    LinkReportProfile.Text = "Report submitted"
                    LinkReportProfile.Visible = True
                ElseIf bolNoProfileDescription = True Then
                    'No profile to be reported
                    LinkReportProfile.Visible = False
                Else
                    'Show
                    LinkReportProfile.Enabled = True
                    LinkReportProfile.Text = "Report description"
                    LinkReportProfile.Visible = True
                End If
            Else
                'No such user was found in the server (by writing error-notfound) or simply empty
                LinkReportProfile.Visible = False
            End If
            ' Removed before the thumbnail request so it isn't sent along with it; the Finally
            ' block removes it again for paths that throw before reaching here.
            ASPClient.DefaultRequestHeaders.Remove("RequestedProfileNick")

            Dim lstProfileThumbnails As New List(Of SplitType)
            ' DownloadProfileThumbnailImages receives the typed nickname; a Nothing or empty
            ' result leaves the list view empty without error.
            lstProfileThumbnails = Await DownloadProfileThumbnailImages(strUser, False)

            'Add all items to the listview
            If Not IsNothing(lstProfileThumbnails) AndAlso lstProfileThumbnails.Count > 0 Then
                Dim imgProfileImage As Image
                For Each file As SplitType In lstProfileThumbnails
                    imgProfileImage = Nothing
                    imgProfileImage = Image.FromStream(file.FileStream)
                    If Not IsNothing(imgProfileImage) Then
                        ImageListProfileArea.Images.Add(file.strFileImageNumber, imgProfileImage)
                        ' The image index is the last one, since the image was appended just
                        ' before. Keying the item by file number lets SelectedIndexChanged read it
                        ' back from Name.
                        lvProfileListView.Items.Add(file.strFileImageNumber, "", ImageListProfileArea.Images.Count - 1)
                    End If
                Next
            End If

        Catch ex As Exception
            ' Shown for any failure here, whether the description request, the thumbnail download
            ' or decoding an image threw.
            SetStatusComboBox(profileviewerfrm.ProfileResult.DoesNotExist)
        Finally
            ASPClient.DefaultRequestHeaders.Remove("RequestedProfileNick")
            lblCurrentProfile.Text = strUser
            ' CurrentProfileBeingViewed is empty only when the early exit ran, because it is set
            ' before the first request.
            If String.IsNullOrEmpty(CurrentProfileBeingViewed) Then
                Me.Text = "Profile Area"
                LinkReportProfile.Visible = False
            Else
                Me.Text = CurrentProfileBeingViewed
            End If
            ' Re-enabled on every path, pairing with the disable in btnViewProfile_Click.
            btnViewProfile.Enabled = True
            ShowHideLoading(False)
        End Try
    End Sub

    ''' <summary>
    ''' Reports the current profile's description. On success, -1 is added to this nickname's list
    ''' in dictionary_ReportedProfiles (creating the list if needed), so the link shows Report
    ''' submitted the next time this profile loads. The link stays disabled after a success, after a
    ''' failure message and after an exception.
    ''' </summary>
    Private Async Sub LinkReportProfile_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkReportProfile.LinkClicked
        If Verify_Hikari_Online() = False Then Exit Sub
        'Report profile
        Dim lstShortReportedImages As List(Of Short) = Nothing
        Dim strProfileLCase As String = CurrentProfileBeingViewed.ToLower
        Try
            LinkReportProfile.Enabled = False
            Dim bolReported As Boolean = Await ReportProblem(CurrentProfileBeingViewed, False, True, "")
            If bolReported Then
                LinkReportProfile.Text = "Report submitted"
                If dictionary_ReportedProfiles.TryGetValue(strProfileLCase, lstShortReportedImages) Then
                    lstShortReportedImages.Add(-1)
                    dictionary_ReportedProfiles.Item(strProfileLCase) = lstShortReportedImages
                Else
                    lstShortReportedImages = New List(Of Short)
                    lstShortReportedImages.Add(-1)
                    dictionary_ReportedProfiles.Add(strProfileLCase, lstShortReportedImages)
                End If
            Else
                MessageBox.Show("Could not submit the report at this time. Please email us instead from www.cyvalor.com", "Please Email Us", MessageBoxButtons.OK)
            End If
        Catch ex As Exception
            LinkReportProfile.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Reports the image on screen by its file number. The number is parsed as a Single and stored
    ''' as a Short in the reported list; if the number doesn't parse, or no image is shown, the
    ''' method leaves before anything is sent. A success records the number under the lowercase
    ''' nickname, which Image_Or_Description_AlreadyReported checks when the image is shown again.
    ''' </summary>
    Private Async Sub LinkReportImage_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkReportImage.LinkClicked
        If Verify_Hikari_Online() = False Then Exit Sub
        'Report image
        Dim lstShortReportedImages As List(Of Short) = Nothing
        Dim strProfileLCase As String = CurrentProfileBeingViewed.ToLower
        Dim shrImageIndex As Short
        Try
            Dim shrSuccess As Boolean
            Dim fltImageIndex As Single
            If IsNothing(pb_Main.Image) Then Exit Sub
            shrSuccess = Single.TryParse(strImageIndex_CurrentlyViewing, fltImageIndex)
            shrImageIndex = fltImageIndex
            If shrSuccess = False Then Exit Sub
            LinkReportImage.Enabled = False
            Dim bolReported As Boolean = Await ReportProblem(CurrentProfileBeingViewed, False, False, strImageIndex_CurrentlyViewing)
            If bolReported Then
                LinkReportImage.Text = "Report submitted"
                If dictionary_ReportedProfiles.TryGetValue(strProfileLCase, lstShortReportedImages) Then
                    lstShortReportedImages.Add(shrImageIndex)
                    dictionary_ReportedProfiles.Item(strProfileLCase) = lstShortReportedImages
                Else
                    lstShortReportedImages = New List(Of Short)
                    lstShortReportedImages.Add(shrImageIndex)
                    dictionary_ReportedProfiles.Add(strProfileLCase, lstShortReportedImages)
                End If
            Else
                MessageBox.Show("Could not submit the report at this time. Please email us instead from www.cyvalor.com", "Please Email Us", MessageBoxButtons.OK)
            End If
        Catch ex As Exception
            LinkReportImage.Enabled = False
        End Try
    End Sub
End Class
