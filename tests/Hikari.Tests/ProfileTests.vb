Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports Hikari

''' <summary>
''' Profile viewer, profile manager, About window and donation key.
''' Accounts: Tomoyo (privileged, owns the profile images), Meiling (privileged, views and reports), Suppi (no privileges).
''' </summary>
Public Class ProfileTests
    Private Shared ReadOnly strDir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "proftests-" & Process.GetCurrentProcess().Id)).FullName
    Private Shared bolTomoyoHasImages As Boolean

#Region "Features"

    <Fact>
    Public Sub ViewerShowsAProfileItsImagesSavesAndReports()
        ' Runs the one-time setup first, so the viewer has at least the approved setup images to
        ' list. Signing in as Meiling means the profile is viewed by someone other than its owner.
        TomoyoHasApprovedImages()
        Session.SignIn("Meiling", "meiling123")
        Dim viewer As profileviewerfrm = OpenViewer("Tomoyo")
        Try
            ' StartsWith rather than Equal, so the check holds both before and after the manager
            ' test appends a second line to this description.
            Assert.StartsWith("I film everything", Ui.Run(Function() viewer.txtProfileDescription.Text))
            ' The setup uploads three images, and the full-size test deletes one of them, so at
            ' least two are expected here.
            Assert.True(Ui.Run(Function() viewer.lvProfileListView.Items.Count) >= 2)
            ' Full-size image of the first thumbnail
            Ui.Run(Sub() viewer.lvProfileListView.Items(0).Selected = True)
            ' Waits for both the picture and the report link, because the report link is expected
            ' to appear once a non-owner is shown a full-size image.
            Assert.True(Ui.WaitFor(Function() viewer.pb_Main.Image IsNot Nothing AndAlso viewer.LinkReportImage.Visible))
            ' Captured here so that it can be compared with the file written by the save dialog.
            Dim szShown As Size = Ui.Run(Function() viewer.pb_Main.Image.Size)
            ' Save image: the file chosen in the save dialog gets the image
            Dim strSaved As String = Path.Combine(strDir, "saved.jpg")
            ' Later queues the click, so Ui.Run returns before the modal save dialog opens. A
            ' direct PerformClick would block inside Ui.Run and PickFile could never reach the
            ' dialog.
            Later(Sub() viewer.btnSaveImage.PerformClick())
            PickFile(strSaved)
            ' Writing the file may finish after the dialog closes, so this polls instead of
            ' checking once.
            Assert.True(Ui.WaitFor(Function() File.Exists(strSaved)))
            ' Reads the bytes first and decodes from memory, because Image.FromFile would keep the
            ' file locked. Only the size is compared; the pixels are not.
            Using img As Image = Image.FromStream(New MemoryStream(File.ReadAllBytes(strSaved)))
                Assert.Equal(szShown, img.Size)
            End Using
            ' Reports of the description and of the image
            Ui.Run(Sub() ClickLink(viewer.LinkReportProfile))
            ' Each report is confirmed by its link's text changing, so the wait polls for that
            ' text.
            Assert.True(Ui.WaitFor(Function() viewer.LinkReportProfile.Text = "Report submitted"))
            Ui.Run(Sub() ClickLink(viewer.LinkReportImage))
            Assert.True(Ui.WaitFor(Function() viewer.LinkReportImage.Text = "Report submitted"))
            ' Recent profiles: remembered in the box and in the settings
            Assert.Equal("tomoyo", Ui.Run(Function() CStr(viewer.ComboBox_ViewProfile.Items(0))))
            ' The same nick must also be persisted in the settings, which is where a new viewer
            ' loads its list from.
            Assert.Contains("tomoyo", Ui.Run(Function() Hikari.My.Settings.RecentProfileList.Cast(Of String).ToList()))
        Finally
            ' Closing in Finally keeps a stale viewer out of Application.OpenForms. The helpers
            ' pick forms with First or Last, so a leftover window could be found by later steps.
            Ui.Run(Sub() viewer.Close())
        End Try
    End Sub

    <Fact>
    Public Sub ManagerUploadsViewsAndDeletesImagesIconAndDescription()
        TomoyoHasApprovedImages()
        Session.SignIn("Tomoyo", "tomoyo123")
        Dim viewer As profileviewerfrm = OpenViewer("Tomoyo")
        Dim manager As profilemanagerfrm = OpenManager(viewer)
        Try
            ' Submission messages and approved images from the earlier uploads
            Assert.Contains("Profile image was accepted", Ui.Run(Function() manager.lvSubmissonMessages.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToList()))
            ' The second column of each thumbnail row holds the approval status.
            Assert.Contains("Verified", Ui.Run(Function() manager.lv_Thumbnails.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToList()))
            ' Upload an image: it is listed pending approval
            Dim intBefore As Integer = Ui.Run(Function() manager.lv_Thumbnails.Items.Count)
            ' A noise PNG of 210x170 has 210*170*3 = 107,100 bytes of raw colour that barely
            ' compress. That passes the 150x150 minimum, the 1280x960 maximum and the 300 KB
            ' limit, so it is sent to the server.
            Assert.Equal("Upload was successful!", UploadThroughManager(manager.LinkUploadNewImage, MakeImage("new.png", 210, 170, ImageFormat.Png, True), True))
            ' The new row is appended at the end, which is why index intBefore addresses it below.
            Assert.True(Ui.WaitFor(Function() manager.lv_Thumbnails.Items.Count = intBefore + 1))
            Dim itmNew As ListViewItem = Ui.Run(Function() manager.lv_Thumbnails.Items(intBefore))
            ' Fresh uploads stay pending until the review passes; the setup waits for that review,
            ' but this step does not.
            Assert.Equal("Pending Approval", Ui.Run(Function() itmNew.SubItems(1).Text))
            ' View it
            Ui.Run(Sub()
                       itmNew.Selected = True
                       manager.ViewImageToolStripMenuItem.PerformClick()
                   End Sub)
            ' The image viewer opens separately, and its picture loads after the window appears,
            ' so the wait polls for both.
            Assert.True(Ui.WaitFor(Function() Application.OpenForms.OfType(Of imageviewerfrm).Any(Function(f) f.pb_Main.Image IsNot Nothing)))
            ' Same dimensions as the uploaded file, so the full-size image comes back unscaled.
            Assert.Equal(New Size(210, 170), Ui.Run(Function() Application.OpenForms.OfType(Of imageviewerfrm).First().pb_Main.Image.Size))
            ' Saved where it cannot be written: the user is told
            Later(Sub() ClickLink(Application.OpenForms.OfType(Of imageviewerfrm).First().lblSaveAs))
            ' The "missing" subfolder is never created, so writing there fails and an error
            ' message is expected instead of a file.
            PickFile(Path.Combine(strDir, "missing", "view.png"))
            Assert.StartsWith("Error: ", Ui.TakeMessage())
            Ui.Run(Sub() Application.OpenForms.OfType(Of imageviewerfrm).First().Close())
            ' Delete it
            Ui.Run(Sub()
                       ' Clearing first leaves the new row as the only selection when the delete
                       ' link runs.
                       manager.lv_Thumbnails.SelectedItems.Clear()
                       itmNew.Selected = True
                       ClickLink(manager.LinkDeleteSelectedImage)
                   End Sub)
            ' TabControl1 being enabled again is the same readiness signal that OpenManager waits
            ' for, so both conditions mean the deletion has completed.
            Assert.True(Ui.WaitFor(Function() manager.lv_Thumbnails.Items.Count = intBefore AndAlso manager.TabControl1.Enabled))
            ' Icon: upload (pending), then delete
            Ui.Run(Sub() manager.TabControl1.SelectedTab = manager.TabPage3)
            ' A 48x48 noise icon has 6,912 bytes of raw colour, which is under the 15 KB icon
            ' limit. The 100x100 icon in the size checks has 30,000 bytes and is refused.
            Assert.Equal("Upload was successful!", UploadThroughManager(manager.LinkChangeIcon, MakeImage("icon.png", 48, 48, ImageFormat.Png, True), True))
            Assert.True(Ui.WaitFor(Function() manager.pb_Icon.Image IsNot Nothing AndAlso manager.lblIconApprovalStatus.Visible))
            ' Like profile images, a new icon waits for approval, and the label says so.
            Assert.Equal("Your icon is pending approval.", Ui.Run(Function() manager.lblIconApprovalStatus.Text))
            Ui.Run(Sub() ClickLink(manager.LinkDeleteIcon))
            ' After deletion the picture is cleared and the approval label is hidden.
            Assert.True(Ui.WaitFor(Function() manager.pb_Icon.Image Is Nothing AndAlso Not manager.lblIconApprovalStatus.Visible))
            ' Description
            Ui.Run(Sub()
                       manager.TabControl1.SelectedTab = manager.TabPage4
                       ' The first line is the text that the viewer test checks with StartsWith;
                       ' vbCrLf adds a second line.
                       manager.txtProfileDescription.Text = "I film everything my best friend does." & vbCrLf & "Updated."
                   End Sub)
            ' Queued with Later, because the confirmation is a modal message that TakeMessage must
            ' read and close.
            Later(Sub() ClickLink(manager.LinkUpdateDescription))
            Assert.Equal("Profile description has been updated successfully", Ui.TakeMessage())
            ' After a successful update the manager turns the update link off.
            Assert.False(Ui.Run(Function() manager.LinkUpdateDescription.Enabled))
        Finally
            ' The manager is opened from the viewer, so it is closed first.
            Ui.Run(Sub()
                       manager.Close()
                       viewer.Close()
                   End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub AboutWindowOpensTheDonationKeyWhichRefusesAWrongKey()
        ' Queued with Later, as the helper's summary states, for a click that opens a modal
        ' window.
        Later(Sub() ClickLink(consoleForm.lblAboutHikari))
        Assert.True(Ui.WaitFor(Function() Application.OpenForms.OfType(Of aboutfrm).Any(Function(f) f.Visible)))
        Assert.Equal("About Hikari Anime Chat", Ui.Run(Function() Application.OpenForms.OfType(Of aboutfrm).First().Text))
        ' The donate button must be visible on the About window.
        Assert.True(Ui.Run(Function() Application.OpenForms.OfType(Of aboutfrm).First().btnDonate.Visible))
        ' Donation Key... opens the key window and closes About
        Ui.Run(Sub() ClickLink(Application.OpenForms.OfType(Of aboutfrm).First().lblDonateKey))
        Assert.True(Ui.WaitFor(Function() Not Application.OpenForms.OfType(Of aboutfrm).Any() AndAlso Application.OpenForms.OfType(Of frmdonationkey).Any()))
        Dim frmKey As frmdonationkey = Ui.Run(Function() Application.OpenForms.OfType(Of frmdonationkey).First())
        Ui.Run(Sub()
                   frmKey.txtName.Text = "Tomoyo"
                   ' A key that the program must reject for this name.
                   frmKey.txtDonationKey.Text = "0123456789ABCDEF0123456789ABCDEF"
               End Sub)
        ' Queued because the refusal comes as a modal message read by TakeMessage.
        Later(Sub() frmKey.btnOK.PerformClick())
        Assert.Equal("Invalid donation key / name combination", Ui.TakeMessage())
        ' The key window closes itself after the refusal.
        Assert.True(Ui.WaitFor(Function() Not Application.OpenForms.OfType(Of frmdonationkey).Any()))
        ' A refused key stores neither a donor name nor a key in the settings.
        Assert.True(Ui.Run(Function() String.IsNullOrEmpty(general.ActualDonorName) AndAlso String.IsNullOrEmpty(Hikari.My.Settings.DonorKey)))
    End Sub

#End Region

#Region "Rules"

    <Fact>
    Public Sub UploadChecksSizesBeforeAndAfterSending()
        Session.SignIn("Tomoyo", "tomoyo123")
        Dim viewer As profileviewerfrm = OpenViewer("Tomoyo")
        Dim manager As profilemanagerfrm = OpenManager(viewer)
        Try
            ' Checked on the file before anything is sent; the upload button stays off
            Assert.Equal("File size is too big (15KB maximum allowed)", UploadThroughManager(manager.LinkChangeIcon, MakeImage("bigicon.png", 100, 100, ImageFormat.Png, True), False))
            ' A single-colour PNG compresses to very little, so it passes the size check. Its
            ' width of 64 is over 48, while its height of 40 is not.
            Assert.Equal("Icon is too big (48x48 is the maximum)", UploadThroughManager(manager.LinkChangeIcon, MakeImage("wideicon.png", 64, 40, ImageFormat.Png, False), False))
            ' 400*300*3 = 360,000 bytes of noise, which is over 300 KB, while both dimensions are
            ' within the allowed range.
            Assert.Equal("File size is too big (300KB maximum allowed)", UploadThroughManager(manager.LinkUploadNewImage, MakeImage("heavy.png", 400, 300, ImageFormat.Png, True), False))
            ' The height of 149 is one pixel under the 150 minimum; the width of 200 is fine.
            Assert.Equal("Image is too small (150x150 is the minimum)", UploadThroughManager(manager.LinkUploadNewImage, MakeImage("small.jpg", 200, 149, ImageFormat.Jpeg, True), False))
            ' The width of 1281 is one pixel over the 1280 maximum. A plain image keeps the file
            ' small, so only the dimension check can refuse it.
            Assert.Equal("Image is too big (1280x960 is the maximum)", UploadThroughManager(manager.LinkUploadNewImage, MakeImage("wide.jpg", 1281, 200, ImageFormat.Jpeg, False), False))
            ' Passes the client's checks, refused by the server (a plain 160x160 PNG is under 1 KB)
            Assert.Equal("File size is too small", UploadThroughManager(manager.LinkUploadNewImage, MakeImage("plain.png", 160, 160, ImageFormat.Png, False), True))
        Finally
            Ui.Run(Sub()
                       manager.Close()
                       viewer.Close()
                   End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub FullSizeImageIsFetchedReusedFromCacheOrReportedGone()
        TomoyoHasApprovedImages()
        Session.SignIn("Tomoyo", "tomoyo123")
        Dim viewer As profileviewerfrm = OpenViewer("Tomoyo")
        ' Starts as Nothing so that the Finally block can tell whether the manager was ever
        ' opened.
        Dim manager As profilemanagerfrm = Nothing
        Try
            ' Two thumbnails are viewed and the last one is deleted, so the two viewed images must
            ' survive the deletion.
            Assert.True(Ui.Run(Function() viewer.lvProfileListView.Items.Count) >= 3)
            Dim szFirst As Size = ShowFullSize(viewer, 0)
            Dim szSecond As Size = ShowFullSize(viewer, 1)     ' ok-<bytes>, kept in the cache
            ' The first two thumbnails must be different images, otherwise the cache checks below
            ' would prove nothing.
            Assert.NotEqual(szFirst, szSecond)
            Assert.Equal(szFirst, ShowFullSize(viewer, 0))     ' ok-same: shown from the cache
            Assert.Equal(szSecond, ShowFullSize(viewer, 1))
            ' The cache is keyed by the lower-case nick. Each entry carries its image number, and
            ' no number may appear twice after the images are shown again.
            Dim lstCached As List(Of String) = Ui.Run(Function() dictionary_ProfileImagesFullSize("tomoyo").Select(Function(c) c.strFileImageNumber).ToList())
            Assert.Equal(lstCached.Distinct().Count(), lstCached.Count)
            ' The last image is deleted in the manager after the viewer listed it
            manager = OpenManager(viewer)
            Dim intCount As Integer = Ui.Run(Function() manager.lv_Thumbnails.Items.Count)
            Ui.Run(Sub()
                       ' The last row is chosen so that the first two thumbnails used above stay
                       ' in place.
                       manager.lv_Thumbnails.Items(intCount - 1).Selected = True
                       ClickLink(manager.LinkDeleteSelectedImage)
                   End Sub)
            Assert.True(Ui.WaitFor(Function() manager.lv_Thumbnails.Items.Count = intCount - 1))
            Ui.Run(Sub()
                       ' Selecting the stale last thumbnail makes the viewer request an image that
                       ' the server no longer has.
                       viewer.lvProfileListView.SelectedItems.Clear()
                       viewer.lvProfileListView.Items(viewer.lvProfileListView.Items.Count - 1).Selected = True
                   End Sub)
            Assert.Equal("The requested image no longer exists; it's been deleted.", Ui.TakeMessage())
            ' After the message, the viewer clears the picture and hides the report link.
            Assert.True(Ui.WaitFor(Function() viewer.pb_Main.Image Is Nothing AndAlso Not viewer.LinkReportImage.Visible))
        Finally
            Ui.Run(Sub()
                       If manager IsNot Nothing Then manager.Close()
                       viewer.Close()
                   End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub SubmissionMessagesNameWhatWasAcceptedAndWhen()
        TomoyoHasApprovedImages()
        Session.SignIn("Tomoyo", "tomoyo123")
        Dim viewer As profileviewerfrm = OpenViewer("Tomoyo")
        Dim manager As profilemanagerfrm = OpenManager(viewer)
        Try
            ' Each row is joined as text|date so the message and its date can be compared
            ' together.
            Dim lstRows As List(Of String) = Ui.Run(Function() manager.lvSubmissonMessages.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "|" & i.SubItems(1).Text).ToList())
            ' Takes the date from the oldest row, so the assertions do not depend on the day the
            ' setup ran.
            Dim strDate As String = lstRows.Last().Split("|"c)(1)
            ' The card and the images pass the same review in the setup, so they are expected to
            ' share this date text.
            Assert.Equal("Profile image was accepted|" & strDate, lstRows.Last())   ' the oldest last
            ' The card name comes from the second field of the CardInfo header sent in
            ' TomoyoHasApprovedImages.
            Assert.Contains("Card was accepted (Video-Camera)|" & strDate, lstRows)  ' a name with a dash
        Finally
            Ui.Run(Sub()
                       manager.Close()
                       viewer.Close()
                   End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub RecentProfilesKeepTheLastFiveAndAnUnknownNickIsMarked()
        Session.SignIn("Meiling", "meiling123")
        ' Opening at Kero and then viewing five more nicks makes six entries. The list keeps five,
        ' so kero must be dropped.
        Dim viewer As profileviewerfrm = OpenViewer("Kero")
        Try
            For Each strNick As String In {"Sakura", "NetAdmin", "Suppi", "Tomoyo", "Nobody42"}
                View(viewer, strNick)
            Next
            ' Nobody42 does not exist, so the box shows this marker in place of the nick.
            Assert.Equal("<Profile does not exist>", Ui.Run(Function() viewer.ComboBox_ViewProfile.Text))
            Assert.Equal(Color.Red, Ui.Run(Function() viewer.ComboBox_ViewProfile.BackColor))
            ' Most recent first, all in lower case. The unknown nick is remembered too, and kero
            ' has fallen off the end.
            Assert.Equal({"nobody42", "tomoyo", "suppi", "netadmin", "sakura"}, Ui.Run(Function() viewer.ComboBox_ViewProfile.Items.Cast(Of String).ToArray()))
            ' A key press gives back the typed nick; a nick further down moves to the top
            Ui.Run(Sub() viewer.ComboBox_ViewProfile.GetType().GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(viewer.ComboBox_ViewProfile, {New KeyEventArgs(Keys.End)}))
            ' The nick comes back in place of the marker; case is ignored because the list stores
            ' nicks in lower case.
            Assert.Equal("Nobody42", Ui.Run(Function() viewer.ComboBox_ViewProfile.Text), ignoreCase:=True)
            View(viewer, "Suppi")
            ' Viewing a nick already in the list moves it to the top rather than adding it twice,
            ' so the count stays at five.
            Assert.Equal({"suppi", "nobody42", "tomoyo", "netadmin", "sakura"}, Ui.Run(Function() viewer.ComboBox_ViewProfile.Items.Cast(Of String).ToArray()))
            ' A new Profile Area starts with the saved list
            Ui.Run(Sub() ClickLink(consoleForm.lblProfileArea))
            ' Last picks the window that was just opened.
            Dim second As profileviewerfrm = Ui.Run(Function() Application.OpenForms.OfType(Of profileviewerfrm).Last())
            ' The new window loads the list that was saved in the settings.
            Assert.Equal({"suppi", "nobody42", "tomoyo", "netadmin", "sakura"}, Ui.Run(Function() second.ComboBox_ViewProfile.Items.Cast(Of String).ToArray()))
            Ui.Run(Sub() second.Close())
        Finally
            Ui.Run(Sub() viewer.Close())
        End Try
    End Sub

    <Fact>
    Public Sub ProfileEditsNeedPrivileges()
        Session.SignIn("Suppi", "suppi123")
        Dim viewer As profileviewerfrm = OpenViewer("Suppi")
        Dim manager As profilemanagerfrm = OpenManager(viewer)
        Try
            ' Each of these three links must open the privilege window in turn.
            For Each link As LinkLabel In {manager.LinkUploadNewImage, manager.LinkChangeIcon, manager.LinkDeleteSelectedImage}
                ' Queued because the privilege window is modal; TakePrivilegeMessage reads it and
                ' closes it.
                Later(Sub() ClickLink(link))
                Assert.Equal("Cannot edit your profile, yet.", TakePrivilegeMessage())
            Next
            Ui.Run(Sub() manager.txtProfileDescription.Text = "Let me in")
            Later(Sub() ClickLink(manager.LinkUpdateDescription))
            Assert.Equal("Cannot edit your profile, yet.", TakePrivilegeMessage())
            ' The refusals must open neither an upload window nor a file dialog.
            Assert.False(Ui.Run(Function() Application.OpenForms.OfType(Of uploadimagefrm).Any() OrElse Application.OpenForms.Cast(Of Form).Any(Function(f) f.GetType().Name = "DialogForm")))
            ' Submitting a card is refused in the same way
            Later(Sub() ClickLink(consoleForm.lblSubmitACard))
            Assert.Equal("Cannot upload cards, yet.", TakePrivilegeMessage())
            ' No upload station window may appear after the refusal.
            Assert.False(Ui.Run(Function() Application.OpenForms.OfType(Of uploadstationfrm).Any()))
        Finally
            Ui.Run(Sub()
                       manager.Close()
                       viewer.Close()
                   End Sub)
        End Try
    End Sub

#End Region

#Region "Helpers"

    ''' <summary>Once per run: Tomoyo uploads three profile images through the manager and a card; they pass review (10 s).</summary>
    Private Shared Sub TomoyoHasApprovedImages()
        ' The flag lives for the whole test process, so the uploads and the review wait happen
        ' once per run.
        If bolTomoyoHasImages Then Return
        Session.SignIn("Tomoyo", "tomoyo123")
        Dim viewer As profileviewerfrm = OpenViewer("Tomoyo")
        Dim manager As profilemanagerfrm = OpenManager(viewer)
        Try
            Dim intBefore As Integer = Ui.Run(Function() manager.lv_Thumbnails.Items.Count)
            Assert.Equal("Upload was successful!", UploadThroughManager(manager.LinkUploadNewImage, MakeImage("a.png", 200, 160, ImageFormat.Png, True), True))
            Assert.Equal("Upload was successful!", UploadThroughManager(manager.LinkUploadNewImage, MakeImage("b.jpg", 320, 240, ImageFormat.Jpeg, True), True))
            Assert.Equal("Upload was successful!", UploadThroughManager(manager.LinkUploadNewImage, MakeImage("c.png", 180, 180, ImageFormat.Png, True), True))
            ' All three uploads must be listed before the card is posted.
            Assert.True(Ui.WaitFor(Function() manager.lv_Thumbnails.Items.Count = intBefore + 3))
            ' A card submitted as the upload station posts it (for the submission messages)
            Dim content As New Net.Http.MultipartFormDataContent()
            ' A 200x280 noise JPEG is sent in a part named "Card" with the file name "File".
            content.Add(New Net.Http.StreamContent(New MemoryStream(File.ReadAllBytes(MakeImage("card.jpg", 200, 280, ImageFormat.Jpeg, True)))), "Card", "File")
            ' The semicolon-separated fields describe the card; the second field is the name that
            ' appears in the acceptance message.
            content.Headers.Add("CardInfo", "NA;Video-Camera;Tomoyo Films;NA;NA;Tomoyo;;NA")
            ' The request is started inside Ui.Run, and the test thread blocks on its Result after
            ' Ui.Run has returned.
            Dim reply As Net.Http.HttpResponseMessage = Ui.Run(Function() general.ASPClient.PostAsync("https://cardhub.example/app4/user.ashx?action=card-add", content)).Result
            ' The server's verdict comes back in the UploadReply response header.
            Assert.Equal("ok", reply.Headers.GetValues("UploadReply").First())
        Finally
            Ui.Run(Sub()
                       manager.Close()
                       viewer.Close()
                   End Sub)
        End Try
        ' Waits one second longer than the 10 s review named in the summary, so every upload is
        ' approved before any test uses it.
        Threading.Thread.Sleep(11000)
        ' Set only after the wait. If an assertion above throws, the setup runs again for the next
        ' test that needs it.
        bolTomoyoHasImages = True
    End Sub

    ''' <summary>Opens the Profile Area from the console, types the nick and clicks View; waits for the profile.</summary>
    Private Shared Function OpenViewer(strNick As String) As profileviewerfrm
        Ui.Run(Sub() ClickLink(consoleForm.lblProfileArea))
        ' Last picks the window that the link has just opened.
        Dim viewer As profileviewerfrm = Ui.Run(Function() Application.OpenForms.OfType(Of profileviewerfrm).Last())
        View(viewer, strNick)
        Return viewer
    End Function

    ''' <summary>Types the nick in the viewer's box and clicks View; waits until the profile (or its absence) is shown.</summary>
    Private Shared Sub View(viewer As profileviewerfrm, strNick As String)
        Ui.Run(Sub()
                   viewer.ComboBox_ViewProfile.Text = strNick
                   viewer.btnViewProfile.PerformClick()
               End Sub)
        ' The button is enabled again and the title matches the nick, ignoring case, once the
        ' lookup has finished. The title is updated even for a nick that does not exist.
        Assert.True(Ui.WaitFor(Function() viewer.btnViewProfile.Enabled AndAlso String.Compare(viewer.Text, strNick, True) = 0))
    End Sub

    ''' <summary>"Edit My Profile" in the viewer; waits until the manager has loaded.</summary>
    Private Shared Function OpenManager(viewer As profileviewerfrm) As profilemanagerfrm
        Ui.Run(Sub() ClickLink(viewer.LinkLabelEditProfile))
        ' ProfileManagerOpen and profileManager are the program's shared references to its single
        ' manager window; the enabled tab control marks the end of loading.
        Assert.True(Ui.WaitFor(Function() ProfileManagerOpen AndAlso profileManager.TabControl1.Enabled))
        Return Ui.Run(Function() profileManager)
    End Function

    ''' <summary>
    ''' Clicks an upload link of the manager, picks the file in the open dialog, and returns the upload window's status
    ''' text: after clicking Upload when bolSend (the server's answer), else as the checks left it (the Upload button must
    ''' then be off). Closes the upload window.
    ''' </summary>
    Private Shared Function UploadThroughManager(link As LinkLabel, strFile As String, bolSend As Boolean) As String
        ' The open-file dialog is modal, so the click is queued and PickFile answers the dialog.
        Later(Sub() ClickLink(link))
        PickFile(strFile)
        Assert.True(Ui.WaitFor(Function() UploadImageOpen AndAlso UploadImageForm.Visible))
        Dim frmUpload As uploadimagefrm = Ui.Run(Function() UploadImageForm)
        Try
            If Not bolSend Then
                ' When the file is not sent, the button must already be off, and the status label
                ' holds the client-side verdict.
                Assert.False(Ui.Run(Function() frmUpload.btnUploadNow.Enabled))
                Return Ui.Run(Function() frmUpload.lblImageStatus.Text)
            End If
            ' On failure, the assertion message shows the status text, which explains why Upload
            ' stayed off.
            Assert.True(Ui.Run(Function() frmUpload.btnUploadNow.Enabled), Ui.Run(Function() frmUpload.lblImageStatus.Text))
            Ui.Run(Sub() frmUpload.btnUploadNow.PerformClick())
            ' The status begins with "Uploading" while the request runs; any other text is the
            ' final result.
            Assert.True(Ui.WaitFor(Function() Not frmUpload.lblImageStatus.Text.StartsWith("Uploading")))
            Return Ui.Run(Function() frmUpload.lblImageStatus.Text)
        Finally
            ' Finally also runs on the early Return in the not-sent branch, so the window is
            ' always closed. Waiting for the flag to clear lets the next upload open a fresh
            ' window.
            Ui.Run(Sub() frmUpload.Close())
            Assert.True(Ui.WaitFor(Function() Not UploadImageOpen))
        End Try
    End Function

    ''' <summary>Selects a thumbnail of the viewer and returns the size of the full-size image it shows.</summary>
    Private Shared Function ShowFullSize(viewer As profileviewerfrm, intIndex As Integer) As Size
        ' A thumbnail's Name holds its image number, which is compared below with what the viewer
        ' is showing.
        Dim strNumber As String = Ui.Run(Function() viewer.lvProfileListView.Items(intIndex).Name)
        Ui.Run(Sub()
                   ' Clearing first makes choosing an already selected thumbnail a fresh
                   ' selection.
                   viewer.lvProfileListView.SelectedItems.Clear()
                   viewer.lvProfileListView.Items(intIndex).Selected = True
               End Sub)
        ' The private field is read by reflection, so the wait ends only when the requested image
        ' is shown, not the previous one. These tests sign in as the owner and expect the report
        ' link to stay hidden.
        Assert.True(Ui.WaitFor(Function() viewer.pb_Main.Image IsNot Nothing AndAlso viewer.LinkReportImage.Visible = False AndAlso
                                   CStr(viewer.GetType().GetField("strImageIndex_CurrentlyViewing", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(viewer)) = strNumber))
        Return Ui.Run(Function() viewer.pb_Main.Image.Size)
    End Function

    ''' <summary>Types the path in the program's open/save file dialog and clicks Open/Save.</summary>
    Private Shared Sub PickFile(strPath As String)
        ' The program's file dialog is found by its type name, and it must be visible before its
        ' controls are used.
        Assert.True(Ui.WaitFor(Function() Application.OpenForms.Cast(Of Form).Any(Function(f) f.GetType().Name = "DialogForm" AndAlso f.Visible)))
        Ui.Run(Sub()
                   Dim dlg As Form = Application.OpenForms.Cast(Of Form).First(Function(f) f.GetType().Name = "DialogForm")
                   ' The file name box is the one control whose type is exactly ComboBox (not a
                   ' subclass) with an editable DropDown style.
                   Dim cboFileName As ComboBox = dlg.Controls.OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
                   cboFileName.Text = strPath
                   ' Matching "Open" or "Save" lets this helper handle both kinds of dialog.
                   dlg.Controls.OfType(Of Button).First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
               End Sub)
    End Sub

    ''' <summary>
    ''' Reads the privilege window's message, dismisses it with OK and waits for it to close, so the
    ''' next click starts with no such window open.
    ''' </summary>
    Private Shared Function TakePrivilegeMessage() As String
        Dim strText As String = Nothing
        Assert.True(Ui.WaitFor(Function() Application.OpenForms.OfType(Of needprivilegefrm).Any(Function(f) f.Visible)))
        Ui.Run(Sub()
                   Dim frm As needprivilegefrm = Application.OpenForms.OfType(Of needprivilegefrm).First()
                   strText = frm.lblMainMessage.Text
                   frm.btnOK.PerformClick()
               End Sub)
        Assert.True(Ui.WaitFor(Function() Not Application.OpenForms.OfType(Of needprivilegefrm).Any()))
        Return strText
    End Function

    ''' <summary>Runs a click that opens a modal window after the current call returns.</summary>
    Private Shared Sub Later(a As Action)
        ' BeginInvoke on the main window queues the action and returns at once. Ui.Run therefore
        ' finishes, and the caller can then handle the modal window that the action opens.
        Ui.Run(Sub() Hikari.My.MyProject.Forms.mdifrm.BeginInvoke(a))
    End Sub

    ''' <summary>A click on the link, as the LinkLabel raises it.</summary>
    Private Shared Sub ClickLink(link As LinkLabel)
        ' Invokes the protected OnLinkClicked with the label's first link, which raises
        ' LinkClicked the way a mouse click would.
        link.GetType().GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
    End Sub

    ''' <summary>A test image: random pixels (bolNoise, hard to compress) or one colour.</summary>
    Private Shared Function MakeImage(strName As String, intWidth As Integer, intHeight As Integer, fmt As ImageFormat, bolNoise As Boolean) As String
        Dim strPath As String = Path.Combine(strDir, strName)
        ' Seeded from the pixel count, so the same dimensions give the same pixels and file size
        ' on every run.
        Dim rnd As New Random(intWidth * intHeight)
        Using bmp As New Bitmap(intWidth, intHeight)
            For x As Integer = 0 To intWidth - 1
                For y As Integer = 0 To intHeight - 1
                    ' With noise, each pixel gets three random channels, which defeats
                    ' compression. Otherwise every pixel is SteelBlue, which compresses to very
                    ' little.
                    bmp.SetPixel(x, y, If(bolNoise, Color.FromArgb(rnd.Next(256), rnd.Next(256), rnd.Next(256)), Color.SteelBlue))
                Next
            Next
            ' The encoding follows fmt; the extension in strName is not used to choose it.
            bmp.Save(strPath, fmt)
        End Using
        Return strPath
    End Function

#End Region
End Class
