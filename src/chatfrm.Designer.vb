<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class chatfrm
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblTopic = New System.Windows.Forms.Label()
        Me.MainFlowLayoutPanel = New Hikari.CustomFlowLayoutPanel()
        Me.txtChat = New System.Windows.Forms.TextBox()
        Me.lbLinkLabelChannelSettings = New System.Windows.Forms.LinkLabel()
        Me.lblNicknameCount = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeaderNickname = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PrivateChatToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewProfileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HarmonizePointsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BlockToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeopToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VoiceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DevoiceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KickToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KickBanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BanHostToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.WhereIsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblCardSellerCount = New System.Windows.Forms.Label()
        Me.StoresLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnBanList = New System.Windows.Forms.Button()
        Me.btnGLine = New System.Windows.Forms.Button()
        Me.btnShun = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.PaleTurquoise
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.btnShun)
        Me.Panel1.Controls.Add(Me.btnGLine)
        Me.Panel1.Controls.Add(Me.btnBanList)
        Me.Panel1.Controls.Add(Me.StoresLayoutPanel)
        Me.Panel1.Controls.Add(Me.lblCardSellerCount)
        Me.Panel1.Controls.Add(Me.ListView1)
        Me.Panel1.Controls.Add(Me.lblNicknameCount)
        Me.Panel1.Controls.Add(Me.lbLinkLabelChannelSettings)
        Me.Panel1.Controls.Add(Me.lblTopic)
        Me.Panel1.Controls.Add(Me.MainFlowLayoutPanel)
        Me.Panel1.Controls.Add(Me.txtChat)
        Me.Panel1.Location = New System.Drawing.Point(63, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(971, 600)
        Me.Panel1.TabIndex = 6
        '
        'lblTopic
        '
        Me.lblTopic.AutoEllipsis = True
        Me.lblTopic.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblTopic.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTopic.Location = New System.Drawing.Point(3, 3)
        Me.lblTopic.Name = "lblTopic"
        Me.lblTopic.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblTopic.Size = New System.Drawing.Size(693, 24)
        Me.lblTopic.TabIndex = 1
        Me.lblTopic.Text = "Chat Topic:"
        Me.lblTopic.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MainFlowLayoutPanel
        '
        Me.MainFlowLayoutPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MainFlowLayoutPanel.BackColor = System.Drawing.Color.WhiteSmoke
        Me.MainFlowLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.MainFlowLayoutPanel.Location = New System.Drawing.Point(3, 30)
        Me.MainFlowLayoutPanel.Name = "MainFlowLayoutPanel"
        Me.MainFlowLayoutPanel.Size = New System.Drawing.Size(693, 528)
        Me.MainFlowLayoutPanel.TabIndex = 4
        Me.MainFlowLayoutPanel.WrapContents = False
        '
        'txtChat
        '
        Me.txtChat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtChat.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtChat.Location = New System.Drawing.Point(3, 562)
        Me.txtChat.MaxLength = 329
        Me.txtChat.Name = "txtChat"
        Me.txtChat.Size = New System.Drawing.Size(962, 31)
        Me.txtChat.TabIndex = 0
        '
        'lbLinkLabelChannelSettings
        '
        Me.lbLinkLabelChannelSettings.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lbLinkLabelChannelSettings.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLinkLabelChannelSettings.Location = New System.Drawing.Point(702, 3)
        Me.lbLinkLabelChannelSettings.Name = "lbLinkLabelChannelSettings"
        Me.lbLinkLabelChannelSettings.Size = New System.Drawing.Size(263, 24)
        Me.lbLinkLabelChannelSettings.TabIndex = 5
        Me.lbLinkLabelChannelSettings.TabStop = True
        Me.lbLinkLabelChannelSettings.Text = "Channel Settings"
        Me.lbLinkLabelChannelSettings.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNicknameCount
        '
        Me.lblNicknameCount.BackColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblNicknameCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNicknameCount.ForeColor = System.Drawing.Color.MediumPurple
        Me.lblNicknameCount.Location = New System.Drawing.Point(702, 30)
        Me.lblNicknameCount.Name = "lblNicknameCount"
        Me.lblNicknameCount.Size = New System.Drawing.Size(263, 19)
        Me.lblNicknameCount.TabIndex = 6
        Me.lblNicknameCount.Text = "0 Chatters"
        Me.lblNicknameCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ListView1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderNickname})
        Me.ListView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListView1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(702, 49)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(263, 320)
        Me.ListView1.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ListView1.TabIndex = 7
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderNickname
        '
        Me.ColumnHeaderNickname.Text = "Nickname"
        Me.ColumnHeaderNickname.Width = 238
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrivateChatToolStripMenuItem, Me.ViewProfileToolStripMenuItem, Me.HarmonizePointsToolStripMenuItem, Me.BlockToolStripMenuItem, Me.ToolStripSeparator1, Me.OpToolStripMenuItem, Me.DeopToolStripMenuItem, Me.VoiceToolStripMenuItem, Me.DevoiceToolStripMenuItem, Me.KickToolStripMenuItem, Me.BanToolStripMenuItem, Me.KickBanToolStripMenuItem, Me.BanHostToolStripMenuItem, Me.ToolStripSeparator2, Me.WhereIsToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(169, 302)
        '
        'PrivateChatToolStripMenuItem
        '
        Me.PrivateChatToolStripMenuItem.Image = My.Resources.Resources.contact16b_h
        Me.PrivateChatToolStripMenuItem.Name = "PrivateChatToolStripMenuItem"
        Me.PrivateChatToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.PrivateChatToolStripMenuItem.Text = "Private Chat"
        '
        'ViewProfileToolStripMenuItem
        '
        Me.ViewProfileToolStripMenuItem.Image = My.Resources.Resources.read_16_h
        Me.ViewProfileToolStripMenuItem.Name = "ViewProfileToolStripMenuItem"
        Me.ViewProfileToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.ViewProfileToolStripMenuItem.Text = "View Profile"
        '
        'HarmonizePointsToolStripMenuItem
        '
        Me.HarmonizePointsToolStripMenuItem.Image = My.Resources.Resources.harmonize
        Me.HarmonizePointsToolStripMenuItem.Name = "HarmonizePointsToolStripMenuItem"
        Me.HarmonizePointsToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.HarmonizePointsToolStripMenuItem.Text = "Harmonize Points"
        '
        'BlockToolStripMenuItem
        '
        Me.BlockToolStripMenuItem.Image = My.Resources.Resources.block_user_16
        Me.BlockToolStripMenuItem.Name = "BlockToolStripMenuItem"
        Me.BlockToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.BlockToolStripMenuItem.Text = "Block This Person"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(165, 6)
        Me.ToolStripSeparator1.Tag = "op"
        '
        'OpToolStripMenuItem
        '
        Me.OpToolStripMenuItem.Image = My.Resources.Resources.op
        Me.OpToolStripMenuItem.Name = "OpToolStripMenuItem"
        Me.OpToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.OpToolStripMenuItem.Tag = "op"
        Me.OpToolStripMenuItem.Text = "Op"
        '
        'DeopToolStripMenuItem
        '
        Me.DeopToolStripMenuItem.Image = My.Resources.Resources.deop
        Me.DeopToolStripMenuItem.Name = "DeopToolStripMenuItem"
        Me.DeopToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.DeopToolStripMenuItem.Tag = "op"
        Me.DeopToolStripMenuItem.Text = "Deop"
        '
        'VoiceToolStripMenuItem
        '
        Me.VoiceToolStripMenuItem.Image = My.Resources.Resources.voice
        Me.VoiceToolStripMenuItem.Name = "VoiceToolStripMenuItem"
        Me.VoiceToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.VoiceToolStripMenuItem.Tag = "op"
        Me.VoiceToolStripMenuItem.Text = "Voice"
        '
        'DevoiceToolStripMenuItem
        '
        Me.DevoiceToolStripMenuItem.Image = My.Resources.Resources.devoice
        Me.DevoiceToolStripMenuItem.Name = "DevoiceToolStripMenuItem"
        Me.DevoiceToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.DevoiceToolStripMenuItem.Tag = "op"
        Me.DevoiceToolStripMenuItem.Text = "Devoice"
        '
        'KickToolStripMenuItem
        '
        Me.KickToolStripMenuItem.Image = My.Resources.Resources.kick_png
        Me.KickToolStripMenuItem.Name = "KickToolStripMenuItem"
        Me.KickToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.KickToolStripMenuItem.Tag = "op"
        Me.KickToolStripMenuItem.Text = "Kick"
        '
        'BanToolStripMenuItem
        '
        Me.BanToolStripMenuItem.Image = My.Resources.Resources.flag_red_16_h
        Me.BanToolStripMenuItem.Name = "BanToolStripMenuItem"
        Me.BanToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.BanToolStripMenuItem.Tag = "op"
        Me.BanToolStripMenuItem.Text = "Ban"
        '
        'KickBanToolStripMenuItem
        '
        Me.KickBanToolStripMenuItem.Image = My.Resources.Resources.kickandban
        Me.KickBanToolStripMenuItem.Name = "KickBanToolStripMenuItem"
        Me.KickBanToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.KickBanToolStripMenuItem.Tag = "op"
        Me.KickBanToolStripMenuItem.Text = "Kick && Ban"
        '
        'BanHostToolStripMenuItem
        '
        Me.BanHostToolStripMenuItem.Image = My.Resources.Resources.lock_16_h
        Me.BanHostToolStripMenuItem.Name = "BanHostToolStripMenuItem"
        Me.BanHostToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.BanHostToolStripMenuItem.Tag = "op"
        Me.BanHostToolStripMenuItem.Text = "Ban Host"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(165, 6)
        Me.ToolStripSeparator2.Tag = "admin"
        '
        'WhereIsToolStripMenuItem
        '
        Me.WhereIsToolStripMenuItem.Image = My.Resources.Resources.find_user_a_16_h
        Me.WhereIsToolStripMenuItem.Name = "WhereIsToolStripMenuItem"
        Me.WhereIsToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.WhereIsToolStripMenuItem.Tag = "admin"
        Me.WhereIsToolStripMenuItem.Text = "Where Is..."
        '
        'lblCardSellerCount
        '
        Me.lblCardSellerCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCardSellerCount.BackColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblCardSellerCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCardSellerCount.ForeColor = System.Drawing.Color.MediumPurple
        Me.lblCardSellerCount.Location = New System.Drawing.Point(702, 373)
        Me.lblCardSellerCount.Name = "lblCardSellerCount"
        Me.lblCardSellerCount.Size = New System.Drawing.Size(263, 19)
        Me.lblCardSellerCount.TabIndex = 8
        Me.lblCardSellerCount.Text = "0 Stores"
        Me.lblCardSellerCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'StoresLayoutPanel
        '
        Me.StoresLayoutPanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.StoresLayoutPanel.AutoScroll = True
        Me.StoresLayoutPanel.BackColor = System.Drawing.Color.WhiteSmoke
        Me.StoresLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.StoresLayoutPanel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StoresLayoutPanel.Location = New System.Drawing.Point(702, 392)
        Me.StoresLayoutPanel.Name = "StoresLayoutPanel"
        Me.StoresLayoutPanel.Size = New System.Drawing.Size(263, 130)
        Me.StoresLayoutPanel.TabIndex = 9
        Me.StoresLayoutPanel.WrapContents = False
        '
        'btnBanList
        '
        Me.btnBanList.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnBanList.Location = New System.Drawing.Point(702, 528)
        Me.btnBanList.Name = "btnBanList"
        Me.btnBanList.Size = New System.Drawing.Size(85, 28)
        Me.btnBanList.TabIndex = 10
        Me.btnBanList.Text = "Ban List"
        Me.btnBanList.UseVisualStyleBackColor = True
        '
        'btnGLine
        '
        Me.btnGLine.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnGLine.Location = New System.Drawing.Point(791, 528)
        Me.btnGLine.Name = "btnGLine"
        Me.btnGLine.Size = New System.Drawing.Size(85, 28)
        Me.btnGLine.TabIndex = 11
        Me.btnGLine.Text = "G-Line"
        Me.btnGLine.UseVisualStyleBackColor = True
        Me.btnGLine.Visible = False
        '
        'btnShun
        '
        Me.btnShun.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnShun.Location = New System.Drawing.Point(880, 528)
        Me.btnShun.Name = "btnShun"
        Me.btnShun.Size = New System.Drawing.Size(85, 28)
        Me.btnShun.TabIndex = 12
        Me.btnShun.Text = "Shun"
        Me.btnShun.UseVisualStyleBackColor = True
        Me.btnShun.Visible = False
        '
        'chatfrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.ClientSize = New System.Drawing.Size(1096, 598)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "chatfrm"
        Me.Text = "#Channel"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblTopic As System.Windows.Forms.Label
    Friend WithEvents MainFlowLayoutPanel As Hikari.CustomFlowLayoutPanel
    Friend WithEvents txtChat As System.Windows.Forms.TextBox
    Friend WithEvents lbLinkLabelChannelSettings As System.Windows.Forms.LinkLabel
    Friend WithEvents lblNicknameCount As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeaderNickname As System.Windows.Forms.ColumnHeader
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PrivateChatToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewProfileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HarmonizePointsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BlockToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeopToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VoiceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DevoiceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KickToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KickBanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BanHostToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents WhereIsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblCardSellerCount As System.Windows.Forms.Label
    Friend WithEvents StoresLayoutPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnBanList As System.Windows.Forms.Button
    Friend WithEvents btnGLine As System.Windows.Forms.Button
    Friend WithEvents btnShun As System.Windows.Forms.Button
End Class
