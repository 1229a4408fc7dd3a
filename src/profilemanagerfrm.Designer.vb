<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class profilemanagerfrm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(profilemanagerfrm))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.MyPicturesPanel = New System.Windows.Forms.Panel()
        Me.LinkUploadNewImage = New System.Windows.Forms.LinkLabel()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.LinkDeleteSelectedImage = New System.Windows.Forms.LinkLabel()
        Me.lv_Thumbnails = New System.Windows.Forms.ListView()
        Me.ImageColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.VerificationColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageListThumbnails = New System.Windows.Forms.ImageList(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.MyIconPanel = New System.Windows.Forms.Panel()
        Me.LinkDeleteIcon = New System.Windows.Forms.LinkLabel()
        Me.LinkChangeIcon = New System.Windows.Forms.LinkLabel()
        Me.lblIconApprovalStatus = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.pb_Icon = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.DescriptionPanel = New System.Windows.Forms.Panel()
        Me.LinkUpdateDescription = New System.Windows.Forms.LinkLabel()
        Me.pb_Warning = New System.Windows.Forms.PictureBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtProfileDescription = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.MessagesPanel = New System.Windows.Forms.Panel()
        Me.lblPasswordInfo = New System.Windows.Forms.Label()
        Me.lblChangePassword = New System.Windows.Forms.LinkLabel()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.lvSubmissonMessages = New System.Windows.Forms.ListView()
        Me.MessageHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.DateHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ViewImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CancelMenuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.MyPicturesPanel.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.MyIconPanel.SuspendLayout()
        CType(Me.pb_Icon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.DescriptionPanel.SuspendLayout()
        CType(Me.pb_Warning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.MessagesPanel.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.ImageList = Me.ImageList1
        Me.TabControl1.Location = New System.Drawing.Point(9, 6)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(506, 327)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.MyPicturesPanel)
        Me.TabPage2.ImageIndex = 0
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(498, 300)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "My Images"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'MyPicturesPanel
        '
        Me.MyPicturesPanel.Controls.Add(Me.LinkUploadNewImage)
        Me.MyPicturesPanel.Controls.Add(Me.LinkDeleteSelectedImage)
        Me.MyPicturesPanel.Controls.Add(Me.lv_Thumbnails)
        Me.MyPicturesPanel.Controls.Add(Me.Label4)
        Me.MyPicturesPanel.Controls.Add(Me.Label3)
        Me.MyPicturesPanel.Location = New System.Drawing.Point(3, 3)
        Me.MyPicturesPanel.Name = "MyPicturesPanel"
        Me.MyPicturesPanel.Size = New System.Drawing.Size(492, 296)
        Me.MyPicturesPanel.TabIndex = 0
        '
        'LinkUploadNewImage
        '
        Me.LinkUploadNewImage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkUploadNewImage.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkUploadNewImage.ImageKey = "Update.png"
        Me.LinkUploadNewImage.ImageList = Me.ImageList1
        Me.LinkUploadNewImage.Location = New System.Drawing.Point(299, 267)
        Me.LinkUploadNewImage.Name = "LinkUploadNewImage"
        Me.LinkUploadNewImage.Size = New System.Drawing.Size(133, 24)
        Me.LinkUploadNewImage.TabIndex = 16
        Me.LinkUploadNewImage.TabStop = True
        Me.LinkUploadNewImage.Text = "Upload new image"
        Me.LinkUploadNewImage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "image16_h.png")
        Me.ImageList1.Images.SetKeyName(1, "Key.png")
        Me.ImageList1.Images.SetKeyName(2, "Smile.png")
        Me.ImageList1.Images.SetKeyName(3, "Upload.png")
        Me.ImageList1.Images.SetKeyName(4, "Delete.png")
        Me.ImageList1.Images.SetKeyName(5, "Notes.png")
        Me.ImageList1.Images.SetKeyName(6, "Update.png")
        Me.ImageList1.Images.SetKeyName(7, "Messages.png")
        Me.ImageList1.Images.SetKeyName(8, "Tick.png")
        '
        'LinkDeleteSelectedImage
        '
        Me.LinkDeleteSelectedImage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkDeleteSelectedImage.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkDeleteSelectedImage.ImageKey = "Delete.png"
        Me.LinkDeleteSelectedImage.ImageList = Me.ImageList1
        Me.LinkDeleteSelectedImage.Location = New System.Drawing.Point(66, 267)
        Me.LinkDeleteSelectedImage.Name = "LinkDeleteSelectedImage"
        Me.LinkDeleteSelectedImage.Size = New System.Drawing.Size(152, 24)
        Me.LinkDeleteSelectedImage.TabIndex = 15
        Me.LinkDeleteSelectedImage.TabStop = True
        Me.LinkDeleteSelectedImage.Text = "Delete selected image"
        Me.LinkDeleteSelectedImage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lv_Thumbnails
        '
        Me.lv_Thumbnails.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ImageColumn, Me.VerificationColumn})
        Me.lv_Thumbnails.FullRowSelect = True
        Me.lv_Thumbnails.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lv_Thumbnails.LargeImageList = Me.ImageListThumbnails
        Me.lv_Thumbnails.Location = New System.Drawing.Point(69, 42)
        Me.lv_Thumbnails.Name = "lv_Thumbnails"
        Me.lv_Thumbnails.Size = New System.Drawing.Size(363, 222)
        Me.lv_Thumbnails.SmallImageList = Me.ImageListThumbnails
        Me.lv_Thumbnails.TabIndex = 14
        Me.lv_Thumbnails.UseCompatibleStateImageBehavior = False
        Me.lv_Thumbnails.View = System.Windows.Forms.View.Details
        '
        'ImageColumn
        '
        Me.ImageColumn.Text = "Image"
        Me.ImageColumn.Width = 199
        '
        'VerificationColumn
        '
        Me.VerificationColumn.Text = "Verification"
        Me.VerificationColumn.Width = 132
        '
        'ImageListThumbnails
        '
        Me.ImageListThumbnails.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListThumbnails.ImageSize = New System.Drawing.Size(96, 96)
        Me.ImageListThumbnails.TransparentColor = System.Drawing.Color.Transparent
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(66, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(357, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "All uploaded images go through an approval stage before appearing public"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(66, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(246, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Share anime-related images with everyone"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.MyIconPanel)
        Me.TabPage3.ImageIndex = 2
        Me.TabPage3.Location = New System.Drawing.Point(4, 23)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(498, 300)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "My Icon"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'MyIconPanel
        '
        Me.MyIconPanel.Controls.Add(Me.LinkDeleteIcon)
        Me.MyIconPanel.Controls.Add(Me.LinkChangeIcon)
        Me.MyIconPanel.Controls.Add(Me.lblIconApprovalStatus)
        Me.MyIconPanel.Controls.Add(Me.Label9)
        Me.MyIconPanel.Controls.Add(Me.pb_Icon)
        Me.MyIconPanel.Controls.Add(Me.Label7)
        Me.MyIconPanel.Controls.Add(Me.Label6)
        Me.MyIconPanel.Location = New System.Drawing.Point(4, 3)
        Me.MyIconPanel.Name = "MyIconPanel"
        Me.MyIconPanel.Size = New System.Drawing.Size(491, 297)
        Me.MyIconPanel.TabIndex = 0
        '
        'LinkDeleteIcon
        '
        Me.LinkDeleteIcon.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkDeleteIcon.ImageKey = "Delete.png"
        Me.LinkDeleteIcon.ImageList = Me.ImageList1
        Me.LinkDeleteIcon.Location = New System.Drawing.Point(194, 179)
        Me.LinkDeleteIcon.Name = "LinkDeleteIcon"
        Me.LinkDeleteIcon.Size = New System.Drawing.Size(85, 25)
        Me.LinkDeleteIcon.TabIndex = 16
        Me.LinkDeleteIcon.TabStop = True
        Me.LinkDeleteIcon.Text = "Delete icon"
        Me.LinkDeleteIcon.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LinkChangeIcon
        '
        Me.LinkChangeIcon.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkChangeIcon.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkChangeIcon.ImageKey = "Update.png"
        Me.LinkChangeIcon.ImageList = Me.ImageList1
        Me.LinkChangeIcon.Location = New System.Drawing.Point(194, 204)
        Me.LinkChangeIcon.Name = "LinkChangeIcon"
        Me.LinkChangeIcon.Size = New System.Drawing.Size(122, 25)
        Me.LinkChangeIcon.TabIndex = 15
        Me.LinkChangeIcon.TabStop = True
        Me.LinkChangeIcon.Text = "Upload new icon"
        Me.LinkChangeIcon.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblIconApprovalStatus
        '
        Me.lblIconApprovalStatus.Location = New System.Drawing.Point(56, 244)
        Me.lblIconApprovalStatus.Name = "lblIconApprovalStatus"
        Me.lblIconApprovalStatus.Size = New System.Drawing.Size(374, 18)
        Me.lblIconApprovalStatus.TabIndex = 14
        Me.lblIconApprovalStatus.Text = "Your icon is pending approval."
        Me.lblIconApprovalStatus.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblIconApprovalStatus.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(74, 65)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(140, 13)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "Icons must be 48 x 48 pixels"
        '
        'pb_Icon
        '
        Me.pb_Icon.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pb_Icon.Location = New System.Drawing.Point(221, 121)
        Me.pb_Icon.Name = "pb_Icon"
        Me.pb_Icon.Size = New System.Drawing.Size(58, 55)
        Me.pb_Icon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pb_Icon.TabIndex = 9
        Me.pb_Icon.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(74, 39)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(349, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "All uploaded icons go through an approval stage before appearing public"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(74, 26)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(149, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Customize your chat icon"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.DescriptionPanel)
        Me.TabPage4.ImageIndex = 5
        Me.TabPage4.Location = New System.Drawing.Point(4, 23)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(498, 300)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Description"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'DescriptionPanel
        '
        Me.DescriptionPanel.Controls.Add(Me.LinkUpdateDescription)
        Me.DescriptionPanel.Controls.Add(Me.pb_Warning)
        Me.DescriptionPanel.Controls.Add(Me.Label12)
        Me.DescriptionPanel.Controls.Add(Me.txtProfileDescription)
        Me.DescriptionPanel.Controls.Add(Me.Label11)
        Me.DescriptionPanel.Controls.Add(Me.Label10)
        Me.DescriptionPanel.Location = New System.Drawing.Point(4, 4)
        Me.DescriptionPanel.Name = "DescriptionPanel"
        Me.DescriptionPanel.Size = New System.Drawing.Size(491, 296)
        Me.DescriptionPanel.TabIndex = 0
        '
        'LinkUpdateDescription
        '
        Me.LinkUpdateDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkUpdateDescription.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkUpdateDescription.ImageKey = "Update.png"
        Me.LinkUpdateDescription.ImageList = Me.ImageList1
        Me.LinkUpdateDescription.Location = New System.Drawing.Point(170, 197)
        Me.LinkUpdateDescription.Name = "LinkUpdateDescription"
        Me.LinkUpdateDescription.Size = New System.Drawing.Size(134, 26)
        Me.LinkUpdateDescription.TabIndex = 11
        Me.LinkUpdateDescription.TabStop = True
        Me.LinkUpdateDescription.Text = "Update description"
        Me.LinkUpdateDescription.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pb_Warning
        '
        Me.pb_Warning.Image = My.Resources.Resources.MISC02
        Me.pb_Warning.Location = New System.Drawing.Point(75, 237)
        Me.pb_Warning.Name = "pb_Warning"
        Me.pb_Warning.Size = New System.Drawing.Size(27, 26)
        Me.pb_Warning.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_Warning.TabIndex = 10
        Me.pb_Warning.TabStop = False
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Red
        Me.Label12.Location = New System.Drawing.Point(108, 236)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(308, 51)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "Do not share personal information, such as phone numbers or addresses in your desc" & _
    "ription. Anything that you type here can be viewed publicaly."
        '
        'txtProfileDescription
        '
        Me.txtProfileDescription.Location = New System.Drawing.Point(16, 36)
        Me.txtProfileDescription.MaxLength = 400
        Me.txtProfileDescription.Multiline = True
        Me.txtProfileDescription.Name = "txtProfileDescription"
        Me.txtProfileDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtProfileDescription.Size = New System.Drawing.Size(459, 160)
        Me.txtProfileDescription.TabIndex = 7
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(13, 20)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(291, 13)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Write which anime movies / series you have watched so far."
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(13, 7)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(109, 13)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "Profile description"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.MessagesPanel)
        Me.TabPage5.ImageIndex = 1
        Me.TabPage5.Location = New System.Drawing.Point(4, 23)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(498, 300)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Password"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'MessagesPanel
        '
        Me.MessagesPanel.Controls.Add(Me.lblPasswordInfo)
        Me.MessagesPanel.Controls.Add(Me.lblChangePassword)
        Me.MessagesPanel.Location = New System.Drawing.Point(4, 3)
        Me.MessagesPanel.Name = "MessagesPanel"
        Me.MessagesPanel.Size = New System.Drawing.Size(491, 297)
        Me.MessagesPanel.TabIndex = 0
        '
        'lblPasswordInfo
        '
        Me.lblPasswordInfo.AutoSize = True
        Me.lblPasswordInfo.Location = New System.Drawing.Point(138, 156)
        Me.lblPasswordInfo.Name = "lblPasswordInfo"
        Me.lblPasswordInfo.Size = New System.Drawing.Size(221, 13)
        Me.lblPasswordInfo.TabIndex = 9
        Me.lblPasswordInfo.Text = "Use the link above to change your password."
        '
        'lblChangePassword
        '
        Me.lblChangePassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChangePassword.Image = My.Resources.Resources.reset_16_h
        Me.lblChangePassword.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblChangePassword.Location = New System.Drawing.Point(172, 116)
        Me.lblChangePassword.Name = "lblChangePassword"
        Me.lblChangePassword.Size = New System.Drawing.Size(156, 24)
        Me.lblChangePassword.TabIndex = 8
        Me.lblChangePassword.TabStop = True
        Me.lblChangePassword.Text = "Reset my password"
        Me.lblChangePassword.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.lvSubmissonMessages)
        Me.TabPage6.Controls.Add(Me.Label2)
        Me.TabPage6.Controls.Add(Me.Label5)
        Me.TabPage6.ImageIndex = 7
        Me.TabPage6.Location = New System.Drawing.Point(4, 23)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(498, 300)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Submission Messages"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'lvSubmissonMessages
        '
        Me.lvSubmissonMessages.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvSubmissonMessages.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.MessageHeader, Me.DateHeader})
        Me.lvSubmissonMessages.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvSubmissonMessages.FullRowSelect = True
        Me.lvSubmissonMessages.GridLines = True
        Me.lvSubmissonMessages.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvSubmissonMessages.Location = New System.Drawing.Point(3, 42)
        Me.lvSubmissonMessages.MultiSelect = False
        Me.lvSubmissonMessages.Name = "lvSubmissonMessages"
        Me.lvSubmissonMessages.Size = New System.Drawing.Size(492, 255)
        Me.lvSubmissonMessages.SmallImageList = Me.ImageList1
        Me.lvSubmissonMessages.TabIndex = 9
        Me.lvSubmissonMessages.UseCompatibleStateImageBehavior = False
        Me.lvSubmissonMessages.View = System.Windows.Forms.View.Details
        '
        'MessageHeader
        '
        Me.MessageHeader.Text = "Message"
        Me.MessageHeader.Width = 328
        '
        'DateHeader
        '
        Me.DateHeader.Text = "Date"
        Me.DateHeader.Width = 127
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(389, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "From here, you can find out whether your submissions were approved or rejected."
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(13, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(130, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Submission Messages"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.BackColor = System.Drawing.Color.White
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewImageToolStripMenuItem, Me.ToolStripMenuItem1, Me.CancelMenuToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.ShowImageMargin = False
        Me.ContextMenuStrip1.ShowItemToolTips = False
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(120, 54)
        '
        'ViewImageToolStripMenuItem
        '
        Me.ViewImageToolStripMenuItem.Name = "ViewImageToolStripMenuItem"
        Me.ViewImageToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.ViewImageToolStripMenuItem.Text = "View image"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(116, 6)
        '
        'CancelMenuToolStripMenuItem
        '
        Me.CancelMenuToolStripMenuItem.Name = "CancelMenuToolStripMenuItem"
        Me.CancelMenuToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.CancelMenuToolStripMenuItem.Text = "Cancel menu"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(88, 336)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(352, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Note: Be a responsible uploader; do not upload anything illegal."
        '
        'profilemanagerfrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(526, 362)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "profilemanagerfrm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Profile Manager"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.MyPicturesPanel.ResumeLayout(False)
        Me.MyPicturesPanel.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.MyIconPanel.ResumeLayout(False)
        Me.MyIconPanel.PerformLayout()
        CType(Me.pb_Icon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.DescriptionPanel.ResumeLayout(False)
        Me.DescriptionPanel.PerformLayout()
        CType(Me.pb_Warning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.MessagesPanel.ResumeLayout(False)
        Me.MessagesPanel.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents MyPicturesPanel As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MyIconPanel As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents pb_Icon As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents DescriptionPanel As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtProfileDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents MessagesPanel As System.Windows.Forms.Panel
    Friend WithEvents pb_Warning As System.Windows.Forms.PictureBox
    Friend WithEvents lblIconApprovalStatus As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ViewImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CancelMenuToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblChangePassword As System.Windows.Forms.LinkLabel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents lv_Thumbnails As System.Windows.Forms.ListView
    Friend WithEvents ImageListThumbnails As System.Windows.Forms.ImageList
    Friend WithEvents LinkDeleteSelectedImage As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkUploadNewImage As System.Windows.Forms.LinkLabel
    Friend WithEvents ImageColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents VerificationColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents LinkChangeIcon As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkDeleteIcon As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkUpdateDescription As System.Windows.Forms.LinkLabel
    Friend WithEvents lblPasswordInfo As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents lvSubmissonMessages As System.Windows.Forms.ListView
    Friend WithEvents MessageHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents DateHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
