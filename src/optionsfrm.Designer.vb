<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class optionsfrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(optionsfrm))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabChat = New System.Windows.Forms.TabPage()
        Me.GroupBoxChat = New System.Windows.Forms.GroupBox()
        Me.chkShowModeChanges = New System.Windows.Forms.CheckBox()
        Me.chkShowKicks = New System.Windows.Forms.CheckBox()
        Me.chkShowParts = New System.Windows.Forms.CheckBox()
        Me.chkShowQuits = New System.Windows.Forms.CheckBox()
        Me.chkShowJoins = New System.Windows.Forms.CheckBox()
        Me.chkDontShowFlowers = New System.Windows.Forms.CheckBox()
        Me.chkDisableHarmonization = New System.Windows.Forms.CheckBox()
        Me.chkNotifyDisablePM = New System.Windows.Forms.CheckBox()
        Me.chkDisablePrivateMessages = New System.Windows.Forms.CheckBox()
        Me.tabColors = New System.Windows.Forms.TabPage()
        Me.GroupBoxColors = New System.Windows.Forms.GroupBox()
        Me.btnChangeChatBackgroundImage = New System.Windows.Forms.Button()
        Me.pb_ChatBackgroundImage = New System.Windows.Forms.PictureBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnActionBackcolor = New System.Windows.Forms.Button()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.btnQuitsBackcolor = New System.Windows.Forms.Button()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.btnPartsBackcolor = New System.Windows.Forms.Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.btnMyChatBackcolor = New System.Windows.Forms.Button()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.btnChatTypingAreaBackcolor = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.btnNoticeBackcolor = New System.Windows.Forms.Button()
        Me.btnNormalChatBackcolor = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.btnAction = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.RestoreButton = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btnNicknameListBackground = New System.Windows.Forms.Button()
        Me.btnNicknameListText = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btnChatTypingArea = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btnChatbackground = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btnMyNickname = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnMychat = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnQuits = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnParts = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnNotice = New System.Windows.Forms.Button()
        Me.btnNickname = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnNormalChat = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tabVIPFriends = New System.Windows.Forms.TabPage()
        Me.GroupBoxVIP = New System.Windows.Forms.GroupBox()
        Me.VIPListBox = New System.Windows.Forms.ListBox()
        Me.btnRemoveSelection = New System.Windows.Forms.Button()
        Me.pb_HelpIcon = New System.Windows.Forms.PictureBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.btnAddVIP = New System.Windows.Forms.Button()
        Me.chkHarmonizationFromFriendsOnly = New System.Windows.Forms.CheckBox()
        Me.chkPrivateFromFriendsOnly = New System.Windows.Forms.CheckBox()
        Me.tabBlockedUsers = New System.Windows.Forms.TabPage()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.btnBlockNew = New System.Windows.Forms.Button()
        Me.lvBlocks = New System.Windows.Forms.ListView()
        Me.NicknamesHeader = New System.Windows.Forms.ColumnHeader()
        Me.PublicMessagesHeader = New System.Windows.Forms.ColumnHeader()
        Me.PrivateMessagesHeader = New System.Windows.Forms.ColumnHeader()
        Me.HarmonizationHeader = New System.Windows.Forms.ColumnHeader()
        Me.IconHeader = New System.Windows.Forms.ColumnHeader()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.tabBadWordFilter = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.pb_WordFilter = New System.Windows.Forms.PictureBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.btnEditBadWords = New System.Windows.Forms.Button()
        Me.chkWordFilterEnabled = New System.Windows.Forms.CheckBox()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ChooseColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TransparentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.BrowseForFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.NoImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabControl1.SuspendLayout()
        Me.tabChat.SuspendLayout()
        Me.GroupBoxChat.SuspendLayout()
        Me.tabColors.SuspendLayout()
        Me.GroupBoxColors.SuspendLayout()
        CType(Me.pb_ChatBackgroundImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabVIPFriends.SuspendLayout()
        Me.GroupBoxVIP.SuspendLayout()
        CType(Me.pb_HelpIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabBlockedUsers.SuspendLayout()
        Me.tabBadWordFilter.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.pb_WordFilter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabChat)
        Me.TabControl1.Controls.Add(Me.tabColors)
        Me.TabControl1.Controls.Add(Me.tabVIPFriends)
        Me.TabControl1.Controls.Add(Me.tabBlockedUsers)
        Me.TabControl1.Controls.Add(Me.tabBadWordFilter)
        Me.TabControl1.ImageList = Me.ImageList1
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(567, 292)
        Me.TabControl1.TabIndex = 0
        '
        'tabChat
        '
        Me.tabChat.Controls.Add(Me.GroupBoxChat)
        Me.tabChat.ImageIndex = 0
        Me.tabChat.Location = New System.Drawing.Point(4, 23)
        Me.tabChat.Name = "tabChat"
        Me.tabChat.Padding = New System.Windows.Forms.Padding(3)
        Me.tabChat.Size = New System.Drawing.Size(559, 265)
        Me.tabChat.TabIndex = 0
        Me.tabChat.Text = "Chat"
        Me.tabChat.UseVisualStyleBackColor = True
        '
        'GroupBoxChat
        '
        Me.GroupBoxChat.Controls.Add(Me.chkShowModeChanges)
        Me.GroupBoxChat.Controls.Add(Me.chkShowKicks)
        Me.GroupBoxChat.Controls.Add(Me.chkShowParts)
        Me.GroupBoxChat.Controls.Add(Me.chkShowQuits)
        Me.GroupBoxChat.Controls.Add(Me.chkShowJoins)
        Me.GroupBoxChat.Controls.Add(Me.chkDontShowFlowers)
        Me.GroupBoxChat.Controls.Add(Me.chkDisableHarmonization)
        Me.GroupBoxChat.Controls.Add(Me.chkNotifyDisablePM)
        Me.GroupBoxChat.Controls.Add(Me.chkDisablePrivateMessages)
        Me.GroupBoxChat.Location = New System.Drawing.Point(16, 6)
        Me.GroupBoxChat.Name = "GroupBoxChat"
        Me.GroupBoxChat.Size = New System.Drawing.Size(525, 254)
        Me.GroupBoxChat.TabIndex = 12
        Me.GroupBoxChat.TabStop = False
        Me.GroupBoxChat.Text = "Chat Options"
        '
        'chkShowModeChanges
        '
        Me.chkShowModeChanges.AutoSize = True
        Me.chkShowModeChanges.Checked = True
        Me.chkShowModeChanges.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowModeChanges.Location = New System.Drawing.Point(13, 223)
        Me.chkShowModeChanges.Name = "chkShowModeChanges"
        Me.chkShowModeChanges.Size = New System.Drawing.Size(126, 17)
        Me.chkShowModeChanges.TabIndex = 26
        Me.chkShowModeChanges.Text = "Show mode changes"
        Me.chkShowModeChanges.UseVisualStyleBackColor = True
        '
        'chkShowKicks
        '
        Me.chkShowKicks.AutoSize = True
        Me.chkShowKicks.Checked = True
        Me.chkShowKicks.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowKicks.Location = New System.Drawing.Point(13, 200)
        Me.chkShowKicks.Name = "chkShowKicks"
        Me.chkShowKicks.Size = New System.Drawing.Size(81, 17)
        Me.chkShowKicks.TabIndex = 25
        Me.chkShowKicks.Text = "Show kicks"
        Me.chkShowKicks.UseVisualStyleBackColor = True
        '
        'chkShowParts
        '
        Me.chkShowParts.AutoSize = True
        Me.chkShowParts.Checked = True
        Me.chkShowParts.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowParts.Location = New System.Drawing.Point(13, 177)
        Me.chkShowParts.Name = "chkShowParts"
        Me.chkShowParts.Size = New System.Drawing.Size(79, 17)
        Me.chkShowParts.TabIndex = 24
        Me.chkShowParts.Text = "Show parts"
        Me.chkShowParts.UseVisualStyleBackColor = True
        '
        'chkShowQuits
        '
        Me.chkShowQuits.AutoSize = True
        Me.chkShowQuits.Checked = True
        Me.chkShowQuits.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowQuits.Location = New System.Drawing.Point(12, 154)
        Me.chkShowQuits.Name = "chkShowQuits"
        Me.chkShowQuits.Size = New System.Drawing.Size(78, 17)
        Me.chkShowQuits.TabIndex = 23
        Me.chkShowQuits.Text = "Show quits"
        Me.chkShowQuits.UseVisualStyleBackColor = True
        '
        'chkShowJoins
        '
        Me.chkShowJoins.AutoSize = True
        Me.chkShowJoins.Checked = True
        Me.chkShowJoins.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowJoins.Location = New System.Drawing.Point(13, 131)
        Me.chkShowJoins.Name = "chkShowJoins"
        Me.chkShowJoins.Size = New System.Drawing.Size(77, 17)
        Me.chkShowJoins.TabIndex = 22
        Me.chkShowJoins.Text = "Show joins"
        Me.chkShowJoins.UseVisualStyleBackColor = True
        '
        'chkDontShowFlowers
        '
        Me.chkDontShowFlowers.AutoSize = True
        Me.chkDontShowFlowers.Location = New System.Drawing.Point(13, 108)
        Me.chkDontShowFlowers.Name = "chkDontShowFlowers"
        Me.chkDontShowFlowers.Size = New System.Drawing.Size(154, 17)
        Me.chkDontShowFlowers.TabIndex = 20
        Me.chkDontShowFlowers.Text = "Don't show flower sightings"
        Me.chkDontShowFlowers.UseVisualStyleBackColor = True
        '
        'chkDisableHarmonization
        '
        Me.chkDisableHarmonization.AutoSize = True
        Me.chkDisableHarmonization.Location = New System.Drawing.Point(13, 86)
        Me.chkDisableHarmonization.Name = "chkDisableHarmonization"
        Me.chkDisableHarmonization.Size = New System.Drawing.Size(185, 17)
        Me.chkDisableHarmonization.TabIndex = 19
        Me.chkDisableHarmonization.Text = "Disable all harmonization requests"
        Me.chkDisableHarmonization.UseVisualStyleBackColor = True
        '
        'chkNotifyDisablePM
        '
        Me.chkNotifyDisablePM.AutoSize = True
        Me.chkNotifyDisablePM.Enabled = False
        Me.chkNotifyDisablePM.Location = New System.Drawing.Point(26, 52)
        Me.chkNotifyDisablePM.Name = "chkNotifyDisablePM"
        Me.chkNotifyDisablePM.Size = New System.Drawing.Size(276, 17)
        Me.chkNotifyDisablePM.TabIndex = 12
        Me.chkNotifyDisablePM.Text = "But notify me when someone tries to send a message"
        Me.chkNotifyDisablePM.UseVisualStyleBackColor = True
        '
        'chkDisablePrivateMessages
        '
        Me.chkDisablePrivateMessages.AutoSize = True
        Me.chkDisablePrivateMessages.Location = New System.Drawing.Point(13, 34)
        Me.chkDisablePrivateMessages.Name = "chkDisablePrivateMessages"
        Me.chkDisablePrivateMessages.Size = New System.Drawing.Size(159, 17)
        Me.chkDisablePrivateMessages.TabIndex = 11
        Me.chkDisablePrivateMessages.Text = "Disable all private messages"
        Me.chkDisablePrivateMessages.UseVisualStyleBackColor = True
        '
        'tabColors
        '
        Me.tabColors.Controls.Add(Me.GroupBoxColors)
        Me.tabColors.ImageIndex = 1
        Me.tabColors.Location = New System.Drawing.Point(4, 23)
        Me.tabColors.Name = "tabColors"
        Me.tabColors.Padding = New System.Windows.Forms.Padding(3)
        Me.tabColors.Size = New System.Drawing.Size(559, 265)
        Me.tabColors.TabIndex = 1
        Me.tabColors.Text = "Colors"
        Me.tabColors.UseVisualStyleBackColor = True
        '
        'GroupBoxColors
        '
        Me.GroupBoxColors.Controls.Add(Me.btnChangeChatBackgroundImage)
        Me.GroupBoxColors.Controls.Add(Me.pb_ChatBackgroundImage)
        Me.GroupBoxColors.Controls.Add(Me.Label8)
        Me.GroupBoxColors.Controls.Add(Me.btnActionBackcolor)
        Me.GroupBoxColors.Controls.Add(Me.Label26)
        Me.GroupBoxColors.Controls.Add(Me.btnQuitsBackcolor)
        Me.GroupBoxColors.Controls.Add(Me.Label25)
        Me.GroupBoxColors.Controls.Add(Me.btnPartsBackcolor)
        Me.GroupBoxColors.Controls.Add(Me.Label24)
        Me.GroupBoxColors.Controls.Add(Me.btnMyChatBackcolor)
        Me.GroupBoxColors.Controls.Add(Me.Label21)
        Me.GroupBoxColors.Controls.Add(Me.Label20)
        Me.GroupBoxColors.Controls.Add(Me.btnChatTypingAreaBackcolor)
        Me.GroupBoxColors.Controls.Add(Me.Label19)
        Me.GroupBoxColors.Controls.Add(Me.btnNoticeBackcolor)
        Me.GroupBoxColors.Controls.Add(Me.btnNormalChatBackcolor)
        Me.GroupBoxColors.Controls.Add(Me.Label15)
        Me.GroupBoxColors.Controls.Add(Me.btnAction)
        Me.GroupBoxColors.Controls.Add(Me.Label13)
        Me.GroupBoxColors.Controls.Add(Me.RestoreButton)
        Me.GroupBoxColors.Controls.Add(Me.Label12)
        Me.GroupBoxColors.Controls.Add(Me.btnNicknameListBackground)
        Me.GroupBoxColors.Controls.Add(Me.btnNicknameListText)
        Me.GroupBoxColors.Controls.Add(Me.Label11)
        Me.GroupBoxColors.Controls.Add(Me.btnChatTypingArea)
        Me.GroupBoxColors.Controls.Add(Me.Label10)
        Me.GroupBoxColors.Controls.Add(Me.btnChatbackground)
        Me.GroupBoxColors.Controls.Add(Me.Label9)
        Me.GroupBoxColors.Controls.Add(Me.btnMyNickname)
        Me.GroupBoxColors.Controls.Add(Me.Label7)
        Me.GroupBoxColors.Controls.Add(Me.btnMychat)
        Me.GroupBoxColors.Controls.Add(Me.Label6)
        Me.GroupBoxColors.Controls.Add(Me.btnQuits)
        Me.GroupBoxColors.Controls.Add(Me.Label5)
        Me.GroupBoxColors.Controls.Add(Me.btnParts)
        Me.GroupBoxColors.Controls.Add(Me.Label4)
        Me.GroupBoxColors.Controls.Add(Me.Label3)
        Me.GroupBoxColors.Controls.Add(Me.btnNotice)
        Me.GroupBoxColors.Controls.Add(Me.btnNickname)
        Me.GroupBoxColors.Controls.Add(Me.Label2)
        Me.GroupBoxColors.Controls.Add(Me.btnNormalChat)
        Me.GroupBoxColors.Controls.Add(Me.Label1)
        Me.GroupBoxColors.Location = New System.Drawing.Point(6, 0)
        Me.GroupBoxColors.Name = "GroupBoxColors"
        Me.GroupBoxColors.Size = New System.Drawing.Size(550, 265)
        Me.GroupBoxColors.TabIndex = 27
        Me.GroupBoxColors.TabStop = False
        '
        'btnChangeChatBackgroundImage
        '
        Me.btnChangeChatBackgroundImage.Location = New System.Drawing.Point(419, 192)
        Me.btnChangeChatBackgroundImage.Name = "btnChangeChatBackgroundImage"
        Me.btnChangeChatBackgroundImage.Size = New System.Drawing.Size(105, 23)
        Me.btnChangeChatBackgroundImage.TabIndex = 49
        Me.btnChangeChatBackgroundImage.Text = "Change image..."
        Me.btnChangeChatBackgroundImage.UseVisualStyleBackColor = True
        '
        'pb_ChatBackgroundImage
        '
        Me.pb_ChatBackgroundImage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pb_ChatBackgroundImage.Location = New System.Drawing.Point(427, 145)
        Me.pb_ChatBackgroundImage.Name = "pb_ChatBackgroundImage"
        Me.pb_ChatBackgroundImage.Size = New System.Drawing.Size(91, 44)
        Me.pb_ChatBackgroundImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pb_ChatBackgroundImage.TabIndex = 48
        Me.pb_ChatBackgroundImage.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(410, 129)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 13)
        Me.Label8.TabIndex = 47
        Me.Label8.Text = "Chat background image"
        '
        'btnActionBackcolor
        '
        Me.btnActionBackcolor.BackColor = System.Drawing.Color.Black
        Me.btnActionBackcolor.Location = New System.Drawing.Point(317, 138)
        Me.btnActionBackcolor.Name = "btnActionBackcolor"
        Me.btnActionBackcolor.Size = New System.Drawing.Size(60, 14)
        Me.btnActionBackcolor.TabIndex = 46
        Me.btnActionBackcolor.UseVisualStyleBackColor = False
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(315, 123)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(65, 13)
        Me.Label26.TabIndex = 45
        Me.Label26.Text = "Background"
        '
        'btnQuitsBackcolor
        '
        Me.btnQuitsBackcolor.BackColor = System.Drawing.Color.Black
        Me.btnQuitsBackcolor.Location = New System.Drawing.Point(182, 212)
        Me.btnQuitsBackcolor.Name = "btnQuitsBackcolor"
        Me.btnQuitsBackcolor.Size = New System.Drawing.Size(60, 14)
        Me.btnQuitsBackcolor.TabIndex = 44
        Me.btnQuitsBackcolor.UseVisualStyleBackColor = False
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(180, 197)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(65, 13)
        Me.Label25.TabIndex = 43
        Me.Label25.Text = "Background"
        '
        'btnPartsBackcolor
        '
        Me.btnPartsBackcolor.BackColor = System.Drawing.Color.Black
        Me.btnPartsBackcolor.Location = New System.Drawing.Point(46, 213)
        Me.btnPartsBackcolor.Name = "btnPartsBackcolor"
        Me.btnPartsBackcolor.Size = New System.Drawing.Size(60, 14)
        Me.btnPartsBackcolor.TabIndex = 42
        Me.btnPartsBackcolor.UseVisualStyleBackColor = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(43, 197)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(65, 13)
        Me.Label24.TabIndex = 41
        Me.Label24.Text = "Background"
        '
        'btnMyChatBackcolor
        '
        Me.btnMyChatBackcolor.BackColor = System.Drawing.Color.Black
        Me.btnMyChatBackcolor.Location = New System.Drawing.Point(46, 138)
        Me.btnMyChatBackcolor.Name = "btnMyChatBackcolor"
        Me.btnMyChatBackcolor.Size = New System.Drawing.Size(60, 14)
        Me.btnMyChatBackcolor.TabIndex = 36
        Me.btnMyChatBackcolor.UseVisualStyleBackColor = False
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(45, 122)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(65, 13)
        Me.Label21.TabIndex = 35
        Me.Label21.Text = "Background"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(436, 46)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(65, 13)
        Me.Label20.TabIndex = 34
        Me.Label20.Text = "Background"
        '
        'btnChatTypingAreaBackcolor
        '
        Me.btnChatTypingAreaBackcolor.BackColor = System.Drawing.Color.Black
        Me.btnChatTypingAreaBackcolor.Location = New System.Drawing.Point(439, 62)
        Me.btnChatTypingAreaBackcolor.Name = "btnChatTypingAreaBackcolor"
        Me.btnChatTypingAreaBackcolor.Size = New System.Drawing.Size(60, 14)
        Me.btnChatTypingAreaBackcolor.TabIndex = 33
        Me.btnChatTypingAreaBackcolor.UseVisualStyleBackColor = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(314, 46)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(65, 13)
        Me.Label19.TabIndex = 32
        Me.Label19.Text = "Background"
        '
        'btnNoticeBackcolor
        '
        Me.btnNoticeBackcolor.BackColor = System.Drawing.Color.Black
        Me.btnNoticeBackcolor.Location = New System.Drawing.Point(317, 62)
        Me.btnNoticeBackcolor.Name = "btnNoticeBackcolor"
        Me.btnNoticeBackcolor.Size = New System.Drawing.Size(60, 14)
        Me.btnNoticeBackcolor.TabIndex = 31
        Me.btnNoticeBackcolor.UseVisualStyleBackColor = False
        '
        'btnNormalChatBackcolor
        '
        Me.btnNormalChatBackcolor.BackColor = System.Drawing.Color.Black
        Me.btnNormalChatBackcolor.Location = New System.Drawing.Point(46, 62)
        Me.btnNormalChatBackcolor.Name = "btnNormalChatBackcolor"
        Me.btnNormalChatBackcolor.Size = New System.Drawing.Size(60, 14)
        Me.btnNormalChatBackcolor.TabIndex = 28
        Me.btnNormalChatBackcolor.UseVisualStyleBackColor = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(43, 46)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(65, 13)
        Me.Label15.TabIndex = 27
        Me.Label15.Text = "Background"
        '
        'btnAction
        '
        Me.btnAction.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnAction.Location = New System.Drawing.Point(317, 108)
        Me.btnAction.Name = "btnAction"
        Me.btnAction.Size = New System.Drawing.Size(60, 14)
        Me.btnAction.TabIndex = 26
        Me.btnAction.UseVisualStyleBackColor = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(320, 94)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(57, 13)
        Me.Label13.TabIndex = 25
        Me.Label13.Text = "Action text"
        '
        'RestoreButton
        '
        Me.RestoreButton.Image = My.Resources.Resources.reset_16_h
        Me.RestoreButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RestoreButton.Location = New System.Drawing.Point(190, 234)
        Me.RestoreButton.Name = "RestoreButton"
        Me.RestoreButton.Size = New System.Drawing.Size(171, 24)
        Me.RestoreButton.TabIndex = 24
        Me.RestoreButton.Text = "Restore to original colors"
        Me.RestoreButton.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(179, 122)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(65, 13)
        Me.Label12.TabIndex = 23
        Me.Label12.Text = "Background"
        '
        'btnNicknameListBackground
        '
        Me.btnNicknameListBackground.BackColor = System.Drawing.Color.White
        Me.btnNicknameListBackground.Location = New System.Drawing.Point(182, 138)
        Me.btnNicknameListBackground.Name = "btnNicknameListBackground"
        Me.btnNicknameListBackground.Size = New System.Drawing.Size(60, 14)
        Me.btnNicknameListBackground.TabIndex = 22
        Me.btnNicknameListBackground.UseVisualStyleBackColor = False
        '
        'btnNicknameListText
        '
        Me.btnNicknameListText.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.btnNicknameListText.Location = New System.Drawing.Point(182, 107)
        Me.btnNicknameListText.Name = "btnNicknameListText"
        Me.btnNicknameListText.Size = New System.Drawing.Size(60, 14)
        Me.btnNicknameListText.TabIndex = 21
        Me.btnNicknameListText.UseVisualStyleBackColor = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(168, 92)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(90, 13)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "Nickname list text"
        '
        'btnChatTypingArea
        '
        Me.btnChatTypingArea.BackColor = System.Drawing.Color.White
        Me.btnChatTypingArea.Location = New System.Drawing.Point(439, 30)
        Me.btnChatTypingArea.Name = "btnChatTypingArea"
        Me.btnChatTypingArea.Size = New System.Drawing.Size(60, 14)
        Me.btnChatTypingArea.TabIndex = 19
        Me.btnChatTypingArea.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(425, 15)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(84, 13)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "Chat typing area"
        '
        'btnChatbackground
        '
        Me.btnChatbackground.BackColor = System.Drawing.Color.White
        Me.btnChatbackground.Location = New System.Drawing.Point(439, 108)
        Me.btnChatbackground.Name = "btnChatbackground"
        Me.btnChatbackground.Size = New System.Drawing.Size(60, 14)
        Me.btnChatbackground.TabIndex = 17
        Me.btnChatbackground.UseVisualStyleBackColor = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(427, 94)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(89, 13)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Chat background"
        '
        'btnMyNickname
        '
        Me.btnMyNickname.BackColor = System.Drawing.Color.Black
        Me.btnMyNickname.Location = New System.Drawing.Point(182, 62)
        Me.btnMyNickname.Name = "btnMyNickname"
        Me.btnMyNickname.Size = New System.Drawing.Size(60, 14)
        Me.btnMyNickname.TabIndex = 13
        Me.btnMyNickname.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(159, 46)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(111, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "My nickname (in chat)"
        '
        'btnMychat
        '
        Me.btnMychat.BackColor = System.Drawing.Color.Black
        Me.btnMychat.Location = New System.Drawing.Point(46, 107)
        Me.btnMychat.Name = "btnMychat"
        Me.btnMychat.Size = New System.Drawing.Size(60, 14)
        Me.btnMychat.TabIndex = 11
        Me.btnMychat.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(43, 91)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "My chat text"
        '
        'btnQuits
        '
        Me.btnQuits.BackColor = System.Drawing.Color.Green
        Me.btnQuits.Location = New System.Drawing.Point(182, 180)
        Me.btnQuits.Name = "btnQuits"
        Me.btnQuits.Size = New System.Drawing.Size(60, 14)
        Me.btnQuits.TabIndex = 9
        Me.btnQuits.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(172, 166)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Someone quits"
        '
        'btnParts
        '
        Me.btnParts.BackColor = System.Drawing.Color.Green
        Me.btnParts.Location = New System.Drawing.Point(46, 180)
        Me.btnParts.Name = "btnParts"
        Me.btnParts.Size = New System.Drawing.Size(60, 14)
        Me.btnParts.TabIndex = 7
        Me.btnParts.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 166)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(127, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Someone leaves channel"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(307, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Service notices"
        '
        'btnNotice
        '
        Me.btnNotice.BackColor = System.Drawing.Color.Green
        Me.btnNotice.Location = New System.Drawing.Point(317, 30)
        Me.btnNotice.Name = "btnNotice"
        Me.btnNotice.Size = New System.Drawing.Size(60, 14)
        Me.btnNotice.TabIndex = 4
        Me.btnNotice.UseVisualStyleBackColor = False
        '
        'btnNickname
        '
        Me.btnNickname.BackColor = System.Drawing.Color.Black
        Me.btnNickname.Location = New System.Drawing.Point(182, 30)
        Me.btnNickname.Name = "btnNickname"
        Me.btnNickname.Size = New System.Drawing.Size(60, 14)
        Me.btnNickname.TabIndex = 3
        Me.btnNickname.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(150, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(130, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Other chatters' nicknames"
        '
        'btnNormalChat
        '
        Me.btnNormalChat.BackColor = System.Drawing.Color.Black
        Me.btnNormalChat.Location = New System.Drawing.Point(46, 30)
        Me.btnNormalChat.Name = "btnNormalChat"
        Me.btnNormalChat.Size = New System.Drawing.Size(60, 14)
        Me.btnNormalChat.TabIndex = 1
        Me.btnNormalChat.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(31, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Other chatters' text"
        '
        'tabVIPFriends
        '
        Me.tabVIPFriends.Controls.Add(Me.GroupBoxVIP)
        Me.tabVIPFriends.ImageIndex = 3
        Me.tabVIPFriends.Location = New System.Drawing.Point(4, 23)
        Me.tabVIPFriends.Name = "tabVIPFriends"
        Me.tabVIPFriends.Padding = New System.Windows.Forms.Padding(3)
        Me.tabVIPFriends.Size = New System.Drawing.Size(559, 265)
        Me.tabVIPFriends.TabIndex = 3
        Me.tabVIPFriends.Text = "VIP Friends"
        Me.tabVIPFriends.UseVisualStyleBackColor = True
        '
        'GroupBoxVIP
        '
        Me.GroupBoxVIP.Controls.Add(Me.VIPListBox)
        Me.GroupBoxVIP.Controls.Add(Me.btnRemoveSelection)
        Me.GroupBoxVIP.Controls.Add(Me.pb_HelpIcon)
        Me.GroupBoxVIP.Controls.Add(Me.Label14)
        Me.GroupBoxVIP.Controls.Add(Me.btnAddVIP)
        Me.GroupBoxVIP.Controls.Add(Me.chkHarmonizationFromFriendsOnly)
        Me.GroupBoxVIP.Controls.Add(Me.chkPrivateFromFriendsOnly)
        Me.GroupBoxVIP.Location = New System.Drawing.Point(11, 10)
        Me.GroupBoxVIP.Name = "GroupBoxVIP"
        Me.GroupBoxVIP.Size = New System.Drawing.Size(531, 242)
        Me.GroupBoxVIP.TabIndex = 0
        Me.GroupBoxVIP.TabStop = False
        Me.GroupBoxVIP.Text = "Very Important Friends"
        '
        'VIPListBox
        '
        Me.VIPListBox.FormattingEnabled = True
        Me.VIPListBox.Location = New System.Drawing.Point(18, 77)
        Me.VIPListBox.Name = "VIPListBox"
        Me.VIPListBox.Size = New System.Drawing.Size(233, 121)
        Me.VIPListBox.TabIndex = 7
        '
        'btnRemoveSelection
        '
        Me.btnRemoveSelection.Image = My.Resources.Resources.font_char45_red_16_h
        Me.btnRemoveSelection.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRemoveSelection.Location = New System.Drawing.Point(157, 205)
        Me.btnRemoveSelection.Name = "btnRemoveSelection"
        Me.btnRemoveSelection.Size = New System.Drawing.Size(95, 31)
        Me.btnRemoveSelection.TabIndex = 6
        Me.btnRemoveSelection.Text = "Remove..."
        Me.btnRemoveSelection.UseVisualStyleBackColor = True
        '
        'pb_HelpIcon
        '
        Me.pb_HelpIcon.Image = My.Resources.Resources.help_16_h
        Me.pb_HelpIcon.Location = New System.Drawing.Point(389, 83)
        Me.pb_HelpIcon.Name = "pb_HelpIcon"
        Me.pb_HelpIcon.Size = New System.Drawing.Size(16, 16)
        Me.pb_HelpIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_HelpIcon.TabIndex = 5
        Me.pb_HelpIcon.TabStop = False
        '
        'Label14
        '
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label14.Location = New System.Drawing.Point(280, 77)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(234, 121)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = resources.GetString("Label14.Text")
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnAddVIP
        '
        Me.btnAddVIP.Image = My.Resources.Resources.font_char43_orange_16_h
        Me.btnAddVIP.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAddVIP.Location = New System.Drawing.Point(18, 205)
        Me.btnAddVIP.Name = "btnAddVIP"
        Me.btnAddVIP.Size = New System.Drawing.Size(133, 31)
        Me.btnAddVIP.TabIndex = 3
        Me.btnAddVIP.Text = "Add VIP friend..."
        Me.btnAddVIP.UseVisualStyleBackColor = True
        '
        'chkHarmonizationFromFriendsOnly
        '
        Me.chkHarmonizationFromFriendsOnly.AutoSize = True
        Me.chkHarmonizationFromFriendsOnly.Location = New System.Drawing.Point(18, 52)
        Me.chkHarmonizationFromFriendsOnly.Name = "chkHarmonizationFromFriendsOnly"
        Me.chkHarmonizationFromFriendsOnly.Size = New System.Drawing.Size(351, 17)
        Me.chkHarmonizationFromFriendsOnly.TabIndex = 1
        Me.chkHarmonizationFromFriendsOnly.Text = "Get harmonization requests only from my VIP friends, and no one else"
        Me.chkHarmonizationFromFriendsOnly.UseVisualStyleBackColor = True
        '
        'chkPrivateFromFriendsOnly
        '
        Me.chkPrivateFromFriendsOnly.AutoSize = True
        Me.chkPrivateFromFriendsOnly.Location = New System.Drawing.Point(18, 29)
        Me.chkPrivateFromFriendsOnly.Name = "chkPrivateFromFriendsOnly"
        Me.chkPrivateFromFriendsOnly.Size = New System.Drawing.Size(325, 17)
        Me.chkPrivateFromFriendsOnly.TabIndex = 0
        Me.chkPrivateFromFriendsOnly.Text = "Get private messages only from my VIP friends, and no one else"
        Me.chkPrivateFromFriendsOnly.UseVisualStyleBackColor = True
        '
        'tabBlockedUsers
        '
        Me.tabBlockedUsers.Controls.Add(Me.Label17)
        Me.tabBlockedUsers.Controls.Add(Me.btnBlockNew)
        Me.tabBlockedUsers.Controls.Add(Me.lvBlocks)
        Me.tabBlockedUsers.ImageIndex = 4
        Me.tabBlockedUsers.Location = New System.Drawing.Point(4, 23)
        Me.tabBlockedUsers.Name = "tabBlockedUsers"
        Me.tabBlockedUsers.Size = New System.Drawing.Size(559, 265)
        Me.tabBlockedUsers.TabIndex = 5
        Me.tabBlockedUsers.Text = "Block Management"
        Me.tabBlockedUsers.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(366, 238)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(190, 13)
        Me.Label17.TabIndex = 4
        Me.Label17.Text = "Changes here are saved automatically."
        '
        'btnBlockNew
        '
        Me.btnBlockNew.Image = My.Resources.Resources.block_user_16
        Me.btnBlockNew.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBlockNew.Location = New System.Drawing.Point(3, 230)
        Me.btnBlockNew.Name = "btnBlockNew"
        Me.btnBlockNew.Size = New System.Drawing.Size(175, 29)
        Me.btnBlockNew.TabIndex = 3
        Me.btnBlockNew.Text = "New or Update Block..."
        Me.btnBlockNew.UseVisualStyleBackColor = True
        '
        'lvBlocks
        '
        Me.lvBlocks.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvBlocks.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvBlocks.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.NicknamesHeader, Me.PublicMessagesHeader, Me.PrivateMessagesHeader, Me.HarmonizationHeader, Me.IconHeader})
        Me.lvBlocks.FullRowSelect = True
        Me.lvBlocks.GridLines = True
        Me.lvBlocks.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvBlocks.Location = New System.Drawing.Point(3, 3)
        Me.lvBlocks.MultiSelect = False
        Me.lvBlocks.Name = "lvBlocks"
        Me.lvBlocks.Size = New System.Drawing.Size(553, 221)
        Me.lvBlocks.SmallImageList = Me.ImageList1
        Me.lvBlocks.TabIndex = 1
        Me.lvBlocks.UseCompatibleStateImageBehavior = False
        Me.lvBlocks.View = System.Windows.Forms.View.Details
        '
        'NicknamesHeader
        '
        Me.NicknamesHeader.Text = "Nicknames"
        Me.NicknamesHeader.Width = 92
        '
        'PublicMessagesHeader
        '
        Me.PublicMessagesHeader.Text = "Public messages"
        Me.PublicMessagesHeader.Width = 117
        '
        'PrivateMessagesHeader
        '
        Me.PrivateMessagesHeader.Text = "Private messages"
        Me.PrivateMessagesHeader.Width = 110
        '
        'HarmonizationHeader
        '
        Me.HarmonizationHeader.Text = "Harmonization"
        Me.HarmonizationHeader.Width = 103
        '
        'IconHeader
        '
        Me.IconHeader.Text = "Icon display"
        Me.IconHeader.Width = 89
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "instant_message_16_h.png")
        Me.ImageList1.Images.SetKeyName(1, "colour_16_h.png")
        Me.ImageList1.Images.SetKeyName(2, "gamepad.png")
        Me.ImageList1.Images.SetKeyName(3, "user_permissions_16.png")
        Me.ImageList1.Images.SetKeyName(4, "block_user_16_h.ico")
        Me.ImageList1.Images.SetKeyName(5, "Filter.png")
        '
        'tabBadWordFilter
        '
        Me.tabBadWordFilter.Controls.Add(Me.GroupBox1)
        Me.tabBadWordFilter.ImageIndex = 5
        Me.tabBadWordFilter.Location = New System.Drawing.Point(4, 23)
        Me.tabBadWordFilter.Name = "tabBadWordFilter"
        Me.tabBadWordFilter.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBadWordFilter.Size = New System.Drawing.Size(559, 265)
        Me.tabBadWordFilter.TabIndex = 4
        Me.tabBadWordFilter.Text = "Word Filter"
        Me.tabBadWordFilter.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.pb_WordFilter)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.btnEditBadWords)
        Me.GroupBox1.Controls.Add(Me.chkWordFilterEnabled)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 9)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(546, 250)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Word Filter"
        '
        'pb_WordFilter
        '
        Me.pb_WordFilter.Image = My.Resources.Resources.help_16_h
        Me.pb_WordFilter.Location = New System.Drawing.Point(265, 211)
        Me.pb_WordFilter.Name = "pb_WordFilter"
        Me.pb_WordFilter.Size = New System.Drawing.Size(16, 16)
        Me.pb_WordFilter.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_WordFilter.TabIndex = 5
        Me.pb_WordFilter.TabStop = False
        '
        'Label16
        '
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label16.Location = New System.Drawing.Point(6, 204)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(534, 39)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "The Word Filter helps prevent bad words from appearing in chat. You can also defin" & _
    "e your own filter here."
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnEditBadWords
        '
        Me.btnEditBadWords.Image = My.Resources.Resources.edit_16_h
        Me.btnEditBadWords.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEditBadWords.Location = New System.Drawing.Point(213, 82)
        Me.btnEditBadWords.Name = "btnEditBadWords"
        Me.btnEditBadWords.Size = New System.Drawing.Size(113, 27)
        Me.btnEditBadWords.TabIndex = 2
        Me.btnEditBadWords.Text = "Edit Word Filter..."
        Me.btnEditBadWords.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnEditBadWords.UseVisualStyleBackColor = True
        '
        'chkWordFilterEnabled
        '
        Me.chkWordFilterEnabled.AutoSize = True
        Me.chkWordFilterEnabled.Location = New System.Drawing.Point(213, 115)
        Me.chkWordFilterEnabled.Name = "chkWordFilterEnabled"
        Me.chkWordFilterEnabled.Size = New System.Drawing.Size(113, 17)
        Me.chkWordFilterEnabled.TabIndex = 3
        Me.chkWordFilterEnabled.Text = "Enable Word Filter"
        Me.chkWordFilterEnabled.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Image = My.Resources.Resources.cancel_16x16
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(490, 310)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(89, 28)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Image = My.Resources.Resources.tick_16_h
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(395, 310)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(89, 28)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChooseColorToolStripMenuItem, Me.ToolStripSeparator1, Me.TransparentToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.ShowImageMargin = False
        Me.ContextMenuStrip1.ShowItemToolTips = False
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(129, 54)
        '
        'ChooseColorToolStripMenuItem
        '
        Me.ChooseColorToolStripMenuItem.Name = "ChooseColorToolStripMenuItem"
        Me.ChooseColorToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.ChooseColorToolStripMenuItem.Text = "Choose color..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(125, 6)
        '
        'TransparentToolStripMenuItem
        '
        Me.TransparentToolStripMenuItem.Name = "TransparentToolStripMenuItem"
        Me.TransparentToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.TransparentToolStripMenuItem.Text = "Transparent"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "Jpeg and Png (*.jpg;*.png)|*.jpg;*.png"
        Me.OpenFileDialog1.Title = "Background image..."
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BrowseForFileToolStripMenuItem, Me.ToolStripSeparator2, Me.NoImageToolStripMenuItem})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.ShowImageMargin = False
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(134, 54)
        '
        'BrowseForFileToolStripMenuItem
        '
        Me.BrowseForFileToolStripMenuItem.Name = "BrowseForFileToolStripMenuItem"
        Me.BrowseForFileToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.BrowseForFileToolStripMenuItem.Text = "Browse for file..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(130, 6)
        '
        'NoImageToolStripMenuItem
        '
        Me.NoImageToolStripMenuItem.Name = "NoImageToolStripMenuItem"
        Me.NoImageToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.NoImageToolStripMenuItem.Text = "No image"
        '
        'optionsfrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(589, 345)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "optionsfrm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options"
        Me.TopMost = True
        Me.TabControl1.ResumeLayout(False)
        Me.tabChat.ResumeLayout(False)
        Me.GroupBoxChat.ResumeLayout(False)
        Me.GroupBoxChat.PerformLayout()
        Me.tabColors.ResumeLayout(False)
        Me.GroupBoxColors.ResumeLayout(False)
        Me.GroupBoxColors.PerformLayout()
        CType(Me.pb_ChatBackgroundImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabVIPFriends.ResumeLayout(False)
        Me.GroupBoxVIP.ResumeLayout(False)
        Me.GroupBoxVIP.PerformLayout()
        CType(Me.pb_HelpIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabBlockedUsers.ResumeLayout(False)
        Me.tabBlockedUsers.PerformLayout()
        Me.tabBadWordFilter.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.pb_WordFilter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabChat As System.Windows.Forms.TabPage
    Friend WithEvents tabColors As System.Windows.Forms.TabPage
    Friend WithEvents btnQuits As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnParts As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnNotice As System.Windows.Forms.Button
    Friend WithEvents btnNickname As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnNormalChat As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnChatbackground As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnMyNickname As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnMychat As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents btnNicknameListBackground As System.Windows.Forms.Button
    Friend WithEvents btnNicknameListText As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnChatTypingArea As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents RestoreButton As System.Windows.Forms.Button
    Friend WithEvents btnAction As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxChat As System.Windows.Forms.GroupBox
    Friend WithEvents chkDontShowFlowers As System.Windows.Forms.CheckBox
    Friend WithEvents chkDisableHarmonization As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotifyDisablePM As System.Windows.Forms.CheckBox
    Friend WithEvents chkDisablePrivateMessages As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowModeChanges As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowKicks As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowParts As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowQuits As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowJoins As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxColors As System.Windows.Forms.GroupBox
    Friend WithEvents tabVIPFriends As System.Windows.Forms.TabPage
    Friend WithEvents GroupBoxVIP As System.Windows.Forms.GroupBox
    Friend WithEvents chkPrivateFromFriendsOnly As System.Windows.Forms.CheckBox
    Friend WithEvents chkHarmonizationFromFriendsOnly As System.Windows.Forms.CheckBox
    Friend WithEvents btnAddVIP As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents pb_HelpIcon As System.Windows.Forms.PictureBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btnRemoveSelection As System.Windows.Forms.Button
    Friend WithEvents VIPListBox As System.Windows.Forms.ListBox
    Friend WithEvents tabBadWordFilter As System.Windows.Forms.TabPage
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents chkWordFilterEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents btnEditBadWords As System.Windows.Forms.Button
    Friend WithEvents tabBlockedUsers As System.Windows.Forms.TabPage
    Friend WithEvents lvBlocks As System.Windows.Forms.ListView
    Friend WithEvents NicknamesHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents PublicMessagesHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents PrivateMessagesHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents HarmonizationHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents IconHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnBlockNew As System.Windows.Forms.Button
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents pb_WordFilter As System.Windows.Forms.PictureBox
    Friend WithEvents btnActionBackcolor As System.Windows.Forms.Button
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents btnQuitsBackcolor As System.Windows.Forms.Button
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents btnPartsBackcolor As System.Windows.Forms.Button
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents btnMyChatBackcolor As System.Windows.Forms.Button
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents btnChatTypingAreaBackcolor As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents btnNoticeBackcolor As System.Windows.Forms.Button
    Friend WithEvents btnNormalChatBackcolor As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents btnChangeChatBackgroundImage As System.Windows.Forms.Button
    Friend WithEvents pb_ChatBackgroundImage As System.Windows.Forms.PictureBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ChooseColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TransparentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents BrowseForFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NoImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
