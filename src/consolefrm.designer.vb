Partial Class consolefrm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(consolefrm))
        Me.ReconnectTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ChannelsPanel = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblYellow = New System.Windows.Forms.Label()
        Me.lblPurple = New System.Windows.Forms.Label()
        Me.lblBlue = New System.Windows.Forms.Label()
        Me.lblGreen = New System.Windows.Forms.Label()
        Me.lblRed = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.pb_AdBanner = New System.Windows.Forms.PictureBox()
        Me.lblAdLink1 = New System.Windows.Forms.LinkLabel()
        Me.lblAdMessage1 = New System.Windows.Forms.Label()
        Me.pb_Load = New System.Windows.Forms.PictureBox()
        Me.ChatDialogPanel = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.pb_HikariCharacter = New System.Windows.Forms.PictureBox()
        Me.pb_ArrowDown = New System.Windows.Forms.PictureBox()
        Me.lblHikariName = New System.Windows.Forms.Label()
        Me.lblChat = New System.Windows.Forms.Label()
        Me.lstOptionsListBox = New System.Windows.Forms.ListBox()
        Me.ChannelInfoPanel = New System.Windows.Forms.Panel()
        Me.pb_SelectChannel = New System.Windows.Forms.PictureBox()
        Me.LinkChannelWebsite = New System.Windows.Forms.LinkLabel()
        Me.btnJoinChannel = New System.Windows.Forms.Button()
        Me.lblChannelDescription = New System.Windows.Forms.Label()
        Me.lblTitleChannel = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblOptions = New System.Windows.Forms.LinkLabel()
        Me.lblAboutHikari = New System.Windows.Forms.LinkLabel()
        Me.lblNickMentions = New System.Windows.Forms.LinkLabel()
        Me.lblProfileArea = New System.Windows.Forms.LinkLabel()
        Me.lblTalkToHikari = New System.Windows.Forms.LinkLabel()
        Me.GroupBox_AnimeCards = New System.Windows.Forms.GroupBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lblSubmitACard = New System.Windows.Forms.LinkLabel()
        Me.lblViewCards = New System.Windows.Forms.LinkLabel()
        Me.lblBuyCard = New System.Windows.Forms.LinkLabel()
        Me.lvChannels = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TalkTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Arrow_Movement_Timer = New System.Windows.Forms.Timer(Me.components)
        Me.DelayTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ImageListChannels = New System.Windows.Forms.ImageList(Me.components)
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.LoginPanelMain = New System.Windows.Forms.Panel()
        Me.lblStatusText = New System.Windows.Forms.Label()
        Me.LoginDetailsPanel = New System.Windows.Forms.Panel()
        Me.btnSignup = New System.Windows.Forms.Button()
        Me.Link_ForgotPassword = New System.Windows.Forms.LinkLabel()
        Me.lblNewToHikari = New System.Windows.Forms.Label()
        Me.chkRememberPassword = New System.Windows.Forms.CheckBox()
        Me.txtPassword = New System.Windows.Forms.MaskedTextBox()
        Me.txtNickName = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ChannelsPanel.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.pb_AdBanner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_Load, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ChatDialogPanel.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.pb_HikariCharacter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_ArrowDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ChannelInfoPanel.SuspendLayout()
        CType(Me.pb_SelectChannel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GroupBox_AnimeCards.SuspendLayout()
        Me.LoginPanelMain.SuspendLayout()
        Me.LoginDetailsPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'ReconnectTimer
        '
        Me.ReconnectTimer.Interval = 1000
        '
        'ChannelsPanel
        '
        Me.ChannelsPanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.ChannelsPanel.AutoScroll = True
        Me.ChannelsPanel.BackColor = System.Drawing.Color.White
        Me.ChannelsPanel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ChannelsPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ChannelsPanel.Controls.Add(Me.Panel2)
        Me.ChannelsPanel.Controls.Add(Me.GroupBox1)
        Me.ChannelsPanel.Controls.Add(Me.pb_Load)
        Me.ChannelsPanel.Controls.Add(Me.ChatDialogPanel)
        Me.ChannelsPanel.Controls.Add(Me.ChannelInfoPanel)
        Me.ChannelsPanel.Controls.Add(Me.Panel1)
        Me.ChannelsPanel.Controls.Add(Me.lblTalkToHikari)
        Me.ChannelsPanel.Controls.Add(Me.GroupBox_AnimeCards)
        Me.ChannelsPanel.Controls.Add(Me.lvChannels)
        Me.ChannelsPanel.Location = New System.Drawing.Point(80, 0)
        Me.ChannelsPanel.Name = "ChannelsPanel"
        Me.ChannelsPanel.Size = New System.Drawing.Size(971, 745)
        Me.ChannelsPanel.TabIndex = 35
        Me.ChannelsPanel.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackgroundImage = My.Resources.Resources.points_window
        Me.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel2.Controls.Add(Me.lblYellow)
        Me.Panel2.Controls.Add(Me.lblPurple)
        Me.Panel2.Controls.Add(Me.lblBlue)
        Me.Panel2.Controls.Add(Me.lblGreen)
        Me.Panel2.Controls.Add(Me.lblRed)
        Me.Panel2.Location = New System.Drawing.Point(11, 42)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(342, 51)
        Me.Panel2.TabIndex = 10
        '
        'lblYellow
        '
        Me.lblYellow.BackColor = System.Drawing.Color.Transparent
        Me.lblYellow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblYellow.ForeColor = System.Drawing.Color.Gray
        Me.lblYellow.Location = New System.Drawing.Point(275, 20)
        Me.lblYellow.Name = "lblYellow"
        Me.lblYellow.Size = New System.Drawing.Size(60, 21)
        Me.lblYellow.TabIndex = 17
        Me.lblYellow.Text = "0"
        Me.lblYellow.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPurple
        '
        Me.lblPurple.BackColor = System.Drawing.Color.Transparent
        Me.lblPurple.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPurple.ForeColor = System.Drawing.Color.Gray
        Me.lblPurple.Location = New System.Drawing.Point(206, 20)
        Me.lblPurple.Name = "lblPurple"
        Me.lblPurple.Size = New System.Drawing.Size(60, 21)
        Me.lblPurple.TabIndex = 16
        Me.lblPurple.Text = "0"
        Me.lblPurple.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBlue
        '
        Me.lblBlue.BackColor = System.Drawing.Color.Transparent
        Me.lblBlue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBlue.ForeColor = System.Drawing.Color.Gray
        Me.lblBlue.Location = New System.Drawing.Point(138, 20)
        Me.lblBlue.Name = "lblBlue"
        Me.lblBlue.Size = New System.Drawing.Size(60, 21)
        Me.lblBlue.TabIndex = 15
        Me.lblBlue.Text = "0"
        Me.lblBlue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGreen
        '
        Me.lblGreen.BackColor = System.Drawing.Color.Transparent
        Me.lblGreen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGreen.ForeColor = System.Drawing.Color.Gray
        Me.lblGreen.Location = New System.Drawing.Point(69, 20)
        Me.lblGreen.Name = "lblGreen"
        Me.lblGreen.Size = New System.Drawing.Size(60, 21)
        Me.lblGreen.TabIndex = 14
        Me.lblGreen.Text = "0"
        Me.lblGreen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRed
        '
        Me.lblRed.BackColor = System.Drawing.Color.Transparent
        Me.lblRed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRed.ForeColor = System.Drawing.Color.Gray
        Me.lblRed.Location = New System.Drawing.Point(0, 20)
        Me.lblRed.Name = "lblRed"
        Me.lblRed.Size = New System.Drawing.Size(60, 21)
        Me.lblRed.TabIndex = 13
        Me.lblRed.Text = "0"
        Me.lblRed.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.pb_AdBanner)
        Me.GroupBox1.Controls.Add(Me.lblAdLink1)
        Me.GroupBox1.Controls.Add(Me.lblAdMessage1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(11, 354)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(651, 97)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Advertisement"
        '
        'pb_AdBanner
        '
        Me.pb_AdBanner.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pb_AdBanner.Location = New System.Drawing.Point(91, 22)
        Me.pb_AdBanner.Name = "pb_AdBanner"
        Me.pb_AdBanner.Size = New System.Drawing.Size(468, 60)
        Me.pb_AdBanner.TabIndex = 2
        Me.pb_AdBanner.TabStop = False
        Me.pb_AdBanner.Visible = False
        '
        'lblAdLink1
        '
        Me.lblAdLink1.BackColor = System.Drawing.Color.White
        Me.lblAdLink1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdLink1.Location = New System.Drawing.Point(22, 50)
        Me.lblAdLink1.Name = "lblAdLink1"
        Me.lblAdLink1.Size = New System.Drawing.Size(611, 21)
        Me.lblAdLink1.TabIndex = 1
        Me.lblAdLink1.TabStop = True
        Me.lblAdLink1.Text = "www.sample-portal.example"
        'Mono draws no link text when it is centred; left-aligned it shows and can be clicked.
        Me.lblAdLink1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAdMessage1
        '
        Me.lblAdMessage1.BackColor = System.Drawing.Color.White
        Me.lblAdMessage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdMessage1.Location = New System.Drawing.Point(20, 30)
        Me.lblAdMessage1.Name = "lblAdMessage1"
        Me.lblAdMessage1.Size = New System.Drawing.Size(613, 20)
        Me.lblAdMessage1.TabIndex = 0
        Me.lblAdMessage1.Text = "To have your ad shown here, please visit our website for details."
        Me.lblAdMessage1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pb_Load
        '
        Me.pb_Load.BackColor = System.Drawing.Color.LightCyan
        Me.pb_Load.Image = My.Resources.Resources.loading
        Me.pb_Load.Location = New System.Drawing.Point(203, 205)
        Me.pb_Load.Name = "pb_Load"
        Me.pb_Load.Size = New System.Drawing.Size(223, 24)
        Me.pb_Load.TabIndex = 20
        Me.pb_Load.TabStop = False
        Me.pb_Load.Visible = False
        '
        'ChatDialogPanel
        '
        Me.ChatDialogPanel.BackColor = System.Drawing.Color.White
        Me.ChatDialogPanel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ChatDialogPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ChatDialogPanel.Controls.Add(Me.Panel4)
        Me.ChatDialogPanel.Controls.Add(Me.lstOptionsListBox)
        Me.ChatDialogPanel.Location = New System.Drawing.Point(11, 97)
        Me.ChatDialogPanel.Name = "ChatDialogPanel"
        Me.ChatDialogPanel.Size = New System.Drawing.Size(947, 251)
        Me.ChatDialogPanel.TabIndex = 18
        Me.ChatDialogPanel.Visible = False
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.MidnightBlue
        Me.Panel4.BackgroundImage = My.Resources.Resources.chattemplate_new3
        Me.Panel4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel4.Controls.Add(Me.pb_HikariCharacter)
        Me.Panel4.Controls.Add(Me.pb_ArrowDown)
        Me.Panel4.Controls.Add(Me.lblHikariName)
        Me.Panel4.Controls.Add(Me.lblChat)
        Me.Panel4.Location = New System.Drawing.Point(8, 23)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(692, 207)
        Me.Panel4.TabIndex = 9
        '
        'pb_HikariCharacter
        '
        Me.pb_HikariCharacter.BackColor = System.Drawing.Color.Transparent
        Me.pb_HikariCharacter.Location = New System.Drawing.Point(24, 23)
        Me.pb_HikariCharacter.Name = "pb_HikariCharacter"
        Me.pb_HikariCharacter.Size = New System.Drawing.Size(143, 154)
        Me.pb_HikariCharacter.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_HikariCharacter.TabIndex = 8
        Me.pb_HikariCharacter.TabStop = False
        '
        'pb_ArrowDown
        '
        Me.pb_ArrowDown.BackColor = System.Drawing.Color.Transparent
        Me.pb_ArrowDown.BackgroundImage = My.Resources.Resources.chatbox_arrowdown
        Me.pb_ArrowDown.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pb_ArrowDown.Location = New System.Drawing.Point(640, 159)
        Me.pb_ArrowDown.Name = "pb_ArrowDown"
        Me.pb_ArrowDown.Size = New System.Drawing.Size(20, 10)
        Me.pb_ArrowDown.TabIndex = 6
        Me.pb_ArrowDown.TabStop = False
        Me.pb_ArrowDown.Visible = False
        '
        'lblHikariName
        '
        Me.lblHikariName.AutoSize = True
        Me.lblHikariName.BackColor = System.Drawing.Color.Transparent
        Me.lblHikariName.Font = New System.Drawing.Font("Calibri", 14.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHikariName.ForeColor = System.Drawing.Color.Yellow
        Me.lblHikariName.Location = New System.Drawing.Point(180, 30)
        Me.lblHikariName.Name = "lblHikariName"
        Me.lblHikariName.Size = New System.Drawing.Size(57, 23)
        Me.lblHikariName.TabIndex = 7
        Me.lblHikariName.Text = "Hikari"
        '
        'lblChat
        '
        Me.lblChat.BackColor = System.Drawing.Color.Transparent
        Me.lblChat.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChat.ForeColor = System.Drawing.Color.White
        Me.lblChat.Location = New System.Drawing.Point(180, 56)
        Me.lblChat.Name = "lblChat"
        Me.lblChat.Size = New System.Drawing.Size(480, 99)
        Me.lblChat.TabIndex = 5
        '
        'lstOptionsListBox
        '
        Me.lstOptionsListBox.BackColor = System.Drawing.Color.White
        Me.lstOptionsListBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstOptionsListBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lstOptionsListBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstOptionsListBox.ForeColor = System.Drawing.Color.Blue
        Me.lstOptionsListBox.FormattingEnabled = True
        Me.lstOptionsListBox.ItemHeight = 24
        Me.lstOptionsListBox.Location = New System.Drawing.Point(706, 46)
        Me.lstOptionsListBox.Name = "lstOptionsListBox"
        Me.lstOptionsListBox.Size = New System.Drawing.Size(238, 168)
        Me.lstOptionsListBox.TabIndex = 4
        Me.lstOptionsListBox.Visible = False
        '
        'ChannelInfoPanel
        '
        Me.ChannelInfoPanel.BackColor = System.Drawing.Color.LightCyan
        Me.ChannelInfoPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ChannelInfoPanel.Controls.Add(Me.pb_SelectChannel)
        Me.ChannelInfoPanel.Controls.Add(Me.LinkChannelWebsite)
        Me.ChannelInfoPanel.Controls.Add(Me.btnJoinChannel)
        Me.ChannelInfoPanel.Controls.Add(Me.lblChannelDescription)
        Me.ChannelInfoPanel.Controls.Add(Me.lblTitleChannel)
        Me.ChannelInfoPanel.Location = New System.Drawing.Point(673, 130)
        Me.ChannelInfoPanel.Name = "ChannelInfoPanel"
        Me.ChannelInfoPanel.Size = New System.Drawing.Size(276, 209)
        Me.ChannelInfoPanel.TabIndex = 17
        '
        'pb_SelectChannel
        '
        Me.pb_SelectChannel.BackColor = System.Drawing.Color.Transparent
        Me.pb_SelectChannel.Image = My.Resources.Resources.selectchannel7
        Me.pb_SelectChannel.Location = New System.Drawing.Point(54, 95)
        Me.pb_SelectChannel.Name = "pb_SelectChannel"
        Me.pb_SelectChannel.Size = New System.Drawing.Size(159, 17)
        Me.pb_SelectChannel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_SelectChannel.TabIndex = 4
        Me.pb_SelectChannel.TabStop = False
        '
        'LinkChannelWebsite
        '
        Me.LinkChannelWebsite.BackColor = System.Drawing.Color.Transparent
        Me.LinkChannelWebsite.Location = New System.Drawing.Point(3, 135)
        Me.LinkChannelWebsite.Name = "LinkChannelWebsite"
        Me.LinkChannelWebsite.Size = New System.Drawing.Size(270, 19)
        Me.LinkChannelWebsite.TabIndex = 3
        Me.LinkChannelWebsite.TabStop = True
        Me.LinkChannelWebsite.Text = "No Website"
        Me.LinkChannelWebsite.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LinkChannelWebsite.Visible = False
        '
        'btnJoinChannel
        '
        Me.btnJoinChannel.BackColor = System.Drawing.Color.White
        Me.btnJoinChannel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnJoinChannel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnJoinChannel.ForeColor = System.Drawing.Color.Black
        Me.btnJoinChannel.Image = My.Resources.Resources.OK
        Me.btnJoinChannel.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnJoinChannel.Location = New System.Drawing.Point(89, 157)
        Me.btnJoinChannel.Name = "btnJoinChannel"
        Me.btnJoinChannel.Size = New System.Drawing.Size(99, 45)
        Me.btnJoinChannel.TabIndex = 2
        Me.btnJoinChannel.Text = "Chat Here"
        Me.btnJoinChannel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnJoinChannel.UseVisualStyleBackColor = False
        Me.btnJoinChannel.Visible = False
        '
        'lblChannelDescription
        '
        Me.lblChannelDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblChannelDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChannelDescription.Location = New System.Drawing.Point(6, 25)
        Me.lblChannelDescription.Name = "lblChannelDescription"
        Me.lblChannelDescription.Size = New System.Drawing.Size(267, 105)
        Me.lblChannelDescription.TabIndex = 1
        '
        'lblTitleChannel
        '
        Me.lblTitleChannel.BackColor = System.Drawing.Color.Transparent
        Me.lblTitleChannel.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleChannel.Location = New System.Drawing.Point(3, 2)
        Me.lblTitleChannel.Name = "lblTitleChannel"
        Me.lblTitleChannel.Size = New System.Drawing.Size(252, 20)
        Me.lblTitleChannel.TabIndex = 0
        Me.lblTitleChannel.Text = "#channel"
        Me.lblTitleChannel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTitleChannel.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.lblTitle)
        Me.Panel1.Controls.Add(Me.lblOptions)
        Me.Panel1.Controls.Add(Me.lblAboutHikari)
        Me.Panel1.Controls.Add(Me.lblNickMentions)
        Me.Panel1.Controls.Add(Me.lblProfileArea)
        Me.Panel1.Location = New System.Drawing.Point(-17, -2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1419, 36)
        Me.Panel1.TabIndex = 16
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(25, 8)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(56, 20)
        Me.lblTitle.TabIndex = 16
        Me.lblTitle.Text = "Home"
        '
        'lblOptions
        '
        Me.lblOptions.ActiveLinkColor = System.Drawing.Color.Red
        Me.lblOptions.AutoSize = True
        Me.lblOptions.BackColor = System.Drawing.Color.Transparent
        Me.lblOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOptions.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lblOptions.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblOptions.LinkColor = System.Drawing.Color.Blue
        Me.lblOptions.Location = New System.Drawing.Point(575, 7)
        Me.lblOptions.Name = "lblOptions"
        Me.lblOptions.Size = New System.Drawing.Size(60, 18)
        Me.lblOptions.TabIndex = 0
        Me.lblOptions.TabStop = True
        Me.lblOptions.Text = "Options"
        Me.lblOptions.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblOptions.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'lblAboutHikari
        '
        Me.lblAboutHikari.ActiveLinkColor = System.Drawing.Color.Red
        Me.lblAboutHikari.AutoSize = True
        Me.lblAboutHikari.BackColor = System.Drawing.Color.Transparent
        Me.lblAboutHikari.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAboutHikari.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lblAboutHikari.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblAboutHikari.LinkColor = System.Drawing.Color.Blue
        Me.lblAboutHikari.Location = New System.Drawing.Point(752, 7)
        Me.lblAboutHikari.Name = "lblAboutHikari"
        Me.lblAboutHikari.Size = New System.Drawing.Size(88, 18)
        Me.lblAboutHikari.TabIndex = 3
        Me.lblAboutHikari.TabStop = True
        Me.lblAboutHikari.Text = "About Hikari"
        Me.lblAboutHikari.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblAboutHikari.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'lblNickMentions
        '
        Me.lblNickMentions.AutoSize = True
        Me.lblNickMentions.BackColor = System.Drawing.Color.Transparent
        Me.lblNickMentions.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNickMentions.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblNickMentions.Location = New System.Drawing.Point(648, 7)
        Me.lblNickMentions.Name = "lblNickMentions"
        Me.lblNickMentions.Size = New System.Drawing.Size(93, 18)
        Me.lblNickMentions.TabIndex = 15
        Me.lblNickMentions.TabStop = True
        Me.lblNickMentions.Text = "My Mentions"
        Me.lblNickMentions.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblProfileArea
        '
        Me.lblProfileArea.ActiveLinkColor = System.Drawing.Color.Red
        Me.lblProfileArea.BackColor = System.Drawing.Color.Transparent
        Me.lblProfileArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProfileArea.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lblProfileArea.Image = My.Resources.Resources.contact16b_h
        Me.lblProfileArea.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblProfileArea.LinkColor = System.Drawing.Color.Blue
        Me.lblProfileArea.Location = New System.Drawing.Point(868, 6)
        Me.lblProfileArea.Name = "lblProfileArea"
        Me.lblProfileArea.Size = New System.Drawing.Size(105, 21)
        Me.lblProfileArea.TabIndex = 2
        Me.lblProfileArea.TabStop = True
        Me.lblProfileArea.Text = "Profile Area"
        Me.lblProfileArea.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblProfileArea.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'lblTalkToHikari
        '
        Me.lblTalkToHikari.ActiveLinkColor = System.Drawing.Color.Red
        Me.lblTalkToHikari.AutoSize = True
        Me.lblTalkToHikari.BackColor = System.Drawing.Color.Transparent
        Me.lblTalkToHikari.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTalkToHikari.ForeColor = System.Drawing.Color.Black
        Me.lblTalkToHikari.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblTalkToHikari.LinkColor = System.Drawing.Color.DeepSkyBlue
        Me.lblTalkToHikari.Location = New System.Drawing.Point(417, 475)
        Me.lblTalkToHikari.Name = "lblTalkToHikari"
        Me.lblTalkToHikari.Size = New System.Drawing.Size(137, 24)
        Me.lblTalkToHikari.TabIndex = 4
        Me.lblTalkToHikari.TabStop = True
        Me.lblTalkToHikari.Text = "Talk to Hikari!"
        Me.lblTalkToHikari.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'GroupBox_AnimeCards
        '
        Me.GroupBox_AnimeCards.Controls.Add(Me.Panel3)
        Me.GroupBox_AnimeCards.Controls.Add(Me.lblSubmitACard)
        Me.GroupBox_AnimeCards.Controls.Add(Me.lblViewCards)
        Me.GroupBox_AnimeCards.Controls.Add(Me.lblBuyCard)
        Me.GroupBox_AnimeCards.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_AnimeCards.Location = New System.Drawing.Point(673, 354)
        Me.GroupBox_AnimeCards.Name = "GroupBox_AnimeCards"
        Me.GroupBox_AnimeCards.Size = New System.Drawing.Size(285, 97)
        Me.GroupBox_AnimeCards.TabIndex = 7
        Me.GroupBox_AnimeCards.TabStop = False
        Me.GroupBox_AnimeCards.Text = "Anime Cards"
        '
        'Panel3
        '
        Me.Panel3.BackgroundImage = CType(resources.GetObject("Panel3.BackgroundImage"), System.Drawing.Image)
        Me.Panel3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel3.Location = New System.Drawing.Point(18, 23)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(125, 68)
        Me.Panel3.TabIndex = 3
        '
        'lblSubmitACard
        '
        Me.lblSubmitACard.AutoSize = True
        Me.lblSubmitACard.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubmitACard.Location = New System.Drawing.Point(155, 64)
        Me.lblSubmitACard.Name = "lblSubmitACard"
        Me.lblSubmitACard.Size = New System.Drawing.Size(92, 16)
        Me.lblSubmitACard.TabIndex = 2
        Me.lblSubmitACard.TabStop = True
        Me.lblSubmitACard.Text = "Submit a Card"
        Me.lblSubmitACard.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'lblViewCards
        '
        Me.lblViewCards.AutoSize = True
        Me.lblViewCards.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblViewCards.Location = New System.Drawing.Point(155, 43)
        Me.lblViewCards.Name = "lblViewCards"
        Me.lblViewCards.Size = New System.Drawing.Size(97, 16)
        Me.lblViewCards.TabIndex = 1
        Me.lblViewCards.TabStop = True
        Me.lblViewCards.Text = "View My Cards"
        Me.lblViewCards.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'lblBuyCard
        '
        Me.lblBuyCard.AutoSize = True
        Me.lblBuyCard.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBuyCard.Location = New System.Drawing.Point(155, 22)
        Me.lblBuyCard.Name = "lblBuyCard"
        Me.lblBuyCard.Size = New System.Drawing.Size(70, 16)
        Me.lblBuyCard.TabIndex = 0
        Me.lblBuyCard.TabStop = True
        Me.lblBuyCard.Text = "Buy Cards"
        Me.lblBuyCard.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'lvChannels
        '
        Me.lvChannels.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lvChannels.BackColor = System.Drawing.Color.LightCyan
        Me.lvChannels.BackgroundImage = My.Resources.Resources.channels_gradient_back6
        Me.lvChannels.BackgroundImageTiled = True
        Me.lvChannels.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvChannels.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvChannels.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvChannels.FullRowSelect = True
        Me.lvChannels.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvChannels.Location = New System.Drawing.Point(11, 97)
        Me.lvChannels.MultiSelect = False
        Me.lvChannels.Name = "lvChannels"
        Me.lvChannels.Size = New System.Drawing.Size(947, 251)
        Me.lvChannels.TabIndex = 5
        Me.lvChannels.UseCompatibleStateImageBehavior = False
        Me.lvChannels.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Chat Channel"
        Me.ColumnHeader1.Width = 138
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Description"
        Me.ColumnHeader2.Width = 482
        '
        'TalkTimer
        '
        Me.TalkTimer.Interval = 35
        '
        'Arrow_Movement_Timer
        '
        Me.Arrow_Movement_Timer.Interval = 165
        '
        'DelayTimer
        '
        Me.DelayTimer.Interval = 10
        '
        'ImageListChannels
        '
        Me.ImageListChannels.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.ImageListChannels.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageListChannels.TransparentColor = System.Drawing.Color.Transparent
        '
        'btnConnect
        '
        Me.btnConnect.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnConnect.Enabled = False
        Me.btnConnect.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConnect.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnConnect.ImageKey = "Login"
        Me.btnConnect.Location = New System.Drawing.Point(158, 151)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(116, 34)
        Me.btnConnect.TabIndex = 3
        Me.btnConnect.Text = "Sign in"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'LoginPanelMain
        '
        Me.LoginPanelMain.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LoginPanelMain.BackColor = System.Drawing.Color.Transparent
        Me.LoginPanelMain.BackgroundImage = My.Resources.Resources.hikari_login_27
        Me.LoginPanelMain.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.LoginPanelMain.Controls.Add(Me.lblStatusText)
        Me.LoginPanelMain.Controls.Add(Me.LoginDetailsPanel)
        Me.LoginPanelMain.Location = New System.Drawing.Point(128, 50)
        Me.LoginPanelMain.Name = "LoginPanelMain"
        Me.LoginPanelMain.Size = New System.Drawing.Size(881, 479)
        Me.LoginPanelMain.TabIndex = 9
        '
        'lblStatusText
        '
        Me.lblStatusText.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblStatusText.BackColor = System.Drawing.Color.Transparent
        Me.lblStatusText.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatusText.ForeColor = System.Drawing.Color.DimGray
        Me.lblStatusText.Image = My.Resources.Resources.loading
        Me.lblStatusText.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.lblStatusText.Location = New System.Drawing.Point(112, 417)
        Me.lblStatusText.Name = "lblStatusText"
        Me.lblStatusText.Size = New System.Drawing.Size(415, 53)
        Me.lblStatusText.TabIndex = 18
        Me.lblStatusText.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblStatusText.Visible = False
        '
        'LoginDetailsPanel
        '
        Me.LoginDetailsPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LoginDetailsPanel.Controls.Add(Me.btnSignup)
        Me.LoginDetailsPanel.Controls.Add(Me.Link_ForgotPassword)
        Me.LoginDetailsPanel.Controls.Add(Me.lblNewToHikari)
        Me.LoginDetailsPanel.Controls.Add(Me.chkRememberPassword)
        Me.LoginDetailsPanel.Controls.Add(Me.btnConnect)
        Me.LoginDetailsPanel.Controls.Add(Me.txtPassword)
        Me.LoginDetailsPanel.Controls.Add(Me.txtNickName)
        Me.LoginDetailsPanel.Controls.Add(Me.Label5)
        Me.LoginDetailsPanel.Controls.Add(Me.Label4)
        Me.LoginDetailsPanel.Location = New System.Drawing.Point(112, 114)
        Me.LoginDetailsPanel.Name = "LoginDetailsPanel"
        Me.LoginDetailsPanel.Size = New System.Drawing.Size(415, 288)
        Me.LoginDetailsPanel.TabIndex = 35
        '
        'btnSignup
        '
        Me.btnSignup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSignup.BackColor = System.Drawing.Color.Transparent
        Me.btnSignup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSignup.Location = New System.Drawing.Point(188, 11)
        Me.btnSignup.Name = "btnSignup"
        Me.btnSignup.Size = New System.Drawing.Size(116, 32)
        Me.btnSignup.TabIndex = 37
        Me.btnSignup.Text = "Sign up"
        Me.btnSignup.UseVisualStyleBackColor = False
        '
        'Link_ForgotPassword
        '
        Me.Link_ForgotPassword.AutoSize = True
        Me.Link_ForgotPassword.BackColor = System.Drawing.Color.Transparent
        Me.Link_ForgotPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Link_ForgotPassword.Location = New System.Drawing.Point(104, 260)
        Me.Link_ForgotPassword.Name = "Link_ForgotPassword"
        Me.Link_ForgotPassword.Size = New System.Drawing.Size(232, 18)
        Me.Link_ForgotPassword.TabIndex = 28
        Me.Link_ForgotPassword.TabStop = True
        Me.Link_ForgotPassword.Text = "Forgot your password? Click here"
        '
        'lblNewToHikari
        '
        Me.lblNewToHikari.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNewToHikari.AutoSize = True
        Me.lblNewToHikari.BackColor = System.Drawing.Color.Transparent
        Me.lblNewToHikari.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewToHikari.ForeColor = System.Drawing.Color.Black
        Me.lblNewToHikari.Location = New System.Drawing.Point(105, 18)
        Me.lblNewToHikari.Name = "lblNewToHikari"
        Me.lblNewToHikari.Size = New System.Drawing.Size(79, 16)
        Me.lblNewToHikari.TabIndex = 36
        Me.lblNewToHikari.Text = "First time?"
        '
        'chkRememberPassword
        '
        Me.chkRememberPassword.AutoSize = True
        Me.chkRememberPassword.BackColor = System.Drawing.Color.Transparent
        Me.chkRememberPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRememberPassword.Location = New System.Drawing.Point(29, 226)
        Me.chkRememberPassword.Name = "chkRememberPassword"
        Me.chkRememberPassword.Size = New System.Drawing.Size(170, 22)
        Me.chkRememberPassword.TabIndex = 27
        Me.chkRememberPassword.Text = "Remember password"
        Me.chkRememberPassword.UseVisualStyleBackColor = False
        '
        'txtPassword
        '
        Me.txtPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtPassword.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtPassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.ForeColor = System.Drawing.Color.DimGray
        Me.txtPassword.Location = New System.Drawing.Point(107, 103)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(224, 31)
        Me.txtPassword.TabIndex = 1
        '
        'txtNickName
        '
        Me.txtNickName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtNickName.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtNickName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNickName.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNickName.ForeColor = System.Drawing.Color.DimGray
        Me.txtNickName.Location = New System.Drawing.Point(107, 51)
        Me.txtNickName.MaxLength = 14
        Me.txtNickName.Name = "txtNickName"
        Me.txtNickName.Size = New System.Drawing.Size(224, 31)
        Me.txtNickName.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(26, 110)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 18)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "Password"
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(26, 57)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(75, 18)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "Nickname"
        '
        'consolefrm
        '
        Me.AcceptButton = Me.btnConnect
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1130, 741)
        Me.Controls.Add(Me.LoginPanelMain)
        Me.Controls.Add(Me.ChannelsPanel)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "consolefrm"
        Me.Tag = "console"
        Me.Text = "Home"
        Me.ChannelsPanel.ResumeLayout(False)
        Me.ChannelsPanel.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.pb_AdBanner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_Load, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ChatDialogPanel.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.pb_HikariCharacter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_ArrowDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ChannelInfoPanel.ResumeLayout(False)
        Me.ChannelInfoPanel.PerformLayout()
        CType(Me.pb_SelectChannel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox_AnimeCards.ResumeLayout(False)
        Me.GroupBox_AnimeCards.PerformLayout()
        Me.LoginPanelMain.ResumeLayout(False)
        Me.LoginDetailsPanel.ResumeLayout(False)
        Me.LoginDetailsPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
