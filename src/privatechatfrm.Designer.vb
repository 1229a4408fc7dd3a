<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class privatechatfrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(privatechatfrm))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblShortcuts = New System.Windows.Forms.Label()
        Me.pb_Shortcut = New System.Windows.Forms.PictureBox()
        Me.lblRemoteNickname = New System.Windows.Forms.Label()
        Me.lblYouAreNowChattingWith = New System.Windows.Forms.Label()
        Me.ShortcutPanel = New System.Windows.Forms.Panel()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        Me.lblLinkLabelBlock = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.txtChat = New System.Windows.Forms.TextBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ViewProfileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HarmonizePointsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblShortcutsText = New System.Windows.Forms.Label()
        Me.MainFlowLayoutPanel = New Hikari.CustomFlowLayoutPanel()
        Me.Panel1.SuspendLayout()
        CType(Me.pb_Shortcut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ShortcutPanel.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.PaleTurquoise
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lblShortcutsText)
        Me.Panel1.Controls.Add(Me.lblShortcuts)
        Me.Panel1.Controls.Add(Me.pb_Shortcut)
        Me.Panel1.Controls.Add(Me.lblRemoteNickname)
        Me.Panel1.Controls.Add(Me.lblYouAreNowChattingWith)
        Me.Panel1.Controls.Add(Me.ShortcutPanel)
        Me.Panel1.Controls.Add(Me.MainFlowLayoutPanel)
        Me.Panel1.Controls.Add(Me.txtChat)
        Me.Panel1.Location = New System.Drawing.Point(63, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(971, 600)
        Me.Panel1.TabIndex = 6
        '
        'lblShortcuts
        '
        Me.lblShortcuts.AutoSize = True
        Me.lblShortcuts.BackColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblShortcuts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblShortcuts.ForeColor = System.Drawing.Color.MediumPurple
        Me.lblShortcuts.Location = New System.Drawing.Point(708, 11)
        Me.lblShortcuts.Name = "lblShortcuts"
        Me.lblShortcuts.Size = New System.Drawing.Size(52, 13)
        Me.lblShortcuts.TabIndex = 9
        Me.lblShortcuts.Text = "Shortcuts"
        Me.lblShortcuts.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pb_Shortcut
        '
        Me.pb_Shortcut.Image = My.Resources.Resources.list_header
        Me.pb_Shortcut.Location = New System.Drawing.Point(702, 8)
        Me.pb_Shortcut.Name = "pb_Shortcut"
        Me.pb_Shortcut.Size = New System.Drawing.Size(262, 19)
        Me.pb_Shortcut.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_Shortcut.TabIndex = 13
        Me.pb_Shortcut.TabStop = False
        '
        'lblRemoteNickname
        '
        Me.lblRemoteNickname.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemoteNickname.Location = New System.Drawing.Point(702, 195)
        Me.lblRemoteNickname.Name = "lblRemoteNickname"
        Me.lblRemoteNickname.Size = New System.Drawing.Size(263, 28)
        Me.lblRemoteNickname.TabIndex = 12
        Me.lblRemoteNickname.Text = "RemoteUser"
        Me.lblRemoteNickname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblYouAreNowChattingWith
        '
        Me.lblYouAreNowChattingWith.AutoSize = True
        Me.lblYouAreNowChattingWith.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblYouAreNowChattingWith.Location = New System.Drawing.Point(745, 177)
        Me.lblYouAreNowChattingWith.Name = "lblYouAreNowChattingWith"
        Me.lblYouAreNowChattingWith.Size = New System.Drawing.Size(176, 18)
        Me.lblYouAreNowChattingWith.TabIndex = 11
        Me.lblYouAreNowChattingWith.Text = "You are now chatting with"
        '
        'ShortcutPanel
        '
        Me.ShortcutPanel.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ShortcutPanel.Controls.Add(Me.LinkLabel3)
        Me.ShortcutPanel.Controls.Add(Me.lblLinkLabelBlock)
        Me.ShortcutPanel.Controls.Add(Me.LinkLabel2)
        Me.ShortcutPanel.Controls.Add(Me.LinkLabel1)
        Me.ShortcutPanel.Location = New System.Drawing.Point(702, 29)
        Me.ShortcutPanel.Name = "ShortcutPanel"
        Me.ShortcutPanel.Size = New System.Drawing.Size(263, 116)
        Me.ShortcutPanel.TabIndex = 10
        '
        'LinkLabel3
        '
        Me.LinkLabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel3.Image = My.Resources.Resources.save_as_16_h
        Me.LinkLabel3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkLabel3.Location = New System.Drawing.Point(15, 58)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(164, 24)
        Me.LinkLabel3.TabIndex = 3
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "Save Chat to File..."
        Me.LinkLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLinkLabelBlock
        '
        Me.lblLinkLabelBlock.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLinkLabelBlock.Image = My.Resources.Resources.block_user_16
        Me.lblLinkLabelBlock.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblLinkLabelBlock.Location = New System.Drawing.Point(15, 83)
        Me.lblLinkLabelBlock.Name = "lblLinkLabelBlock"
        Me.lblLinkLabelBlock.Size = New System.Drawing.Size(164, 23)
        Me.lblLinkLabelBlock.TabIndex = 2
        Me.lblLinkLabelBlock.TabStop = True
        Me.lblLinkLabelBlock.Text = "Block This Person"
        Me.lblLinkLabelBlock.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LinkLabel2
        '
        Me.LinkLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel2.Image = My.Resources.Resources.harmonize
        Me.LinkLabel2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkLabel2.Location = New System.Drawing.Point(15, 34)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(160, 24)
        Me.LinkLabel2.TabIndex = 1
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Harmonize Points"
        Me.LinkLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.Image = My.Resources.Resources.read_16_h
        Me.LinkLabel1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkLabel1.Location = New System.Drawing.Point(15, 11)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(127, 24)
        Me.LinkLabel1.TabIndex = 0
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "View Profile"
        Me.LinkLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewProfileToolStripMenuItem, Me.HarmonizePointsToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(169, 48)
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
        'lblShortcutsText
        '
        Me.lblShortcutsText.BackColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblShortcutsText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblShortcutsText.ForeColor = System.Drawing.Color.MediumPurple
        Me.lblShortcutsText.Location = New System.Drawing.Point(802, 11)
        Me.lblShortcutsText.Name = "lblShortcutsText"
        Me.lblShortcutsText.Size = New System.Drawing.Size(161, 13)
        Me.lblShortcutsText.TabIndex = 14
        Me.lblShortcutsText.Text = "4 Links"
        Me.lblShortcutsText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MainFlowLayoutPanel
        '
        Me.MainFlowLayoutPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MainFlowLayoutPanel.BackColor = System.Drawing.Color.WhiteSmoke
        Me.MainFlowLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.MainFlowLayoutPanel.Location = New System.Drawing.Point(3, 3)
        Me.MainFlowLayoutPanel.Name = "MainFlowLayoutPanel"
        Me.MainFlowLayoutPanel.Size = New System.Drawing.Size(693, 555)
        Me.MainFlowLayoutPanel.TabIndex = 4
        Me.MainFlowLayoutPanel.WrapContents = False
        '
        'privatechatfrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.ClientSize = New System.Drawing.Size(1096, 598)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "privatechatfrm"
        Me.Text = "Private_Nick"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.pb_Shortcut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ShortcutPanel.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents MainFlowLayoutPanel As Hikari.CustomFlowLayoutPanel
    Friend WithEvents txtChat As System.Windows.Forms.TextBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ViewProfileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HarmonizePointsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblShortcuts As System.Windows.Forms.Label
    Friend WithEvents ShortcutPanel As System.Windows.Forms.Panel
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents lblLinkLabelBlock As System.Windows.Forms.LinkLabel
    Friend WithEvents lblYouAreNowChattingWith As System.Windows.Forms.Label
    Friend WithEvents lblRemoteNickname As System.Windows.Forms.Label
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
    Friend WithEvents pb_Shortcut As System.Windows.Forms.PictureBox
    Friend WithEvents lblShortcutsText As System.Windows.Forms.Label
End Class
