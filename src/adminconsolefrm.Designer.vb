<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class adminconsolefrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(adminconsolefrm))
        Me.txtConsole = New System.Windows.Forms.TextBox()
        Me.btnRegisterChanServ = New System.Windows.Forms.Button()
        Me.btnIdentify = New System.Windows.Forms.Button()
        Me.btnLockTopic = New System.Windows.Forms.Button()
        Me.btnLockModes = New System.Windows.Forms.Button()
        Me.btnGetChannelInfo = New System.Windows.Forms.Button()
        Me.btnChanServ = New System.Windows.Forms.Button()
        Me.ContextChanServMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DescriptionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.URLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChanServPasswordToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtConsoleSend = New System.Windows.Forms.TextBox()
        Me.btnProtect = New System.Windows.Forms.Button()
        Me.btnDeprotect = New System.Windows.Forms.Button()
        Me.btnSOP = New System.Windows.Forms.Button()
        Me.btnAutoVoice = New System.Windows.Forms.Button()
        Me.btnAutoOp = New System.Windows.Forms.Button()
        Me.ContextAutoCommandsMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SOPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.AddToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnSaJoin = New System.Windows.Forms.Button()
        Me.btnSaMode = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnGline = New System.Windows.Forms.Button()
        Me.btnGlineAdd = New System.Windows.Forms.Button()
        Me.btnListAllChannels = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.optionNickServ = New System.Windows.Forms.RadioButton()
        Me.optionChanServ = New System.Windows.Forms.RadioButton()
        Me.chkLockText = New System.Windows.Forms.CheckBox()
        Me.btnRedirectIfFull = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblInfoStatusText = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btnThrowFlower = New System.Windows.Forms.Button()
        Me.ContextChanServMenu.SuspendLayout()
        Me.ContextAutoCommandsMenu.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtConsole
        '
        Me.txtConsole.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtConsole.BackColor = System.Drawing.Color.Black
        Me.txtConsole.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtConsole.ForeColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.txtConsole.Location = New System.Drawing.Point(-2, -1)
        Me.txtConsole.Multiline = True
        Me.txtConsole.Name = "txtConsole"
        Me.txtConsole.ReadOnly = True
        Me.txtConsole.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtConsole.Size = New System.Drawing.Size(739, 251)
        Me.txtConsole.TabIndex = 1
        Me.txtConsole.TabStop = False
        Me.txtConsole.Text = "<Hikari Console Network Messages>"
        '
        'btnRegisterChanServ
        '
        Me.btnRegisterChanServ.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRegisterChanServ.Location = New System.Drawing.Point(15, 275)
        Me.btnRegisterChanServ.Name = "btnRegisterChanServ"
        Me.btnRegisterChanServ.Size = New System.Drawing.Size(128, 26)
        Me.btnRegisterChanServ.TabIndex = 1
        Me.btnRegisterChanServ.Text = "Register this channel"
        Me.btnRegisterChanServ.UseVisualStyleBackColor = True
        '
        'btnIdentify
        '
        Me.btnIdentify.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnIdentify.Location = New System.Drawing.Point(15, 307)
        Me.btnIdentify.Name = "btnIdentify"
        Me.btnIdentify.Size = New System.Drawing.Size(128, 26)
        Me.btnIdentify.TabIndex = 2
        Me.btnIdentify.Text = "Identify yourself"
        Me.btnIdentify.UseVisualStyleBackColor = True
        '
        'btnLockTopic
        '
        Me.btnLockTopic.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLockTopic.Location = New System.Drawing.Point(149, 275)
        Me.btnLockTopic.Name = "btnLockTopic"
        Me.btnLockTopic.Size = New System.Drawing.Size(143, 26)
        Me.btnLockTopic.TabIndex = 4
        Me.btnLockTopic.Text = "Lock Topic"
        Me.btnLockTopic.UseVisualStyleBackColor = True
        '
        'btnLockModes
        '
        Me.btnLockModes.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLockModes.Location = New System.Drawing.Point(298, 338)
        Me.btnLockModes.Name = "btnLockModes"
        Me.btnLockModes.Size = New System.Drawing.Size(132, 26)
        Me.btnLockModes.TabIndex = 5
        Me.btnLockModes.Text = "Lock Modes"
        Me.btnLockModes.UseVisualStyleBackColor = True
        '
        'btnGetChannelInfo
        '
        Me.btnGetChannelInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGetChannelInfo.Location = New System.Drawing.Point(149, 307)
        Me.btnGetChannelInfo.Name = "btnGetChannelInfo"
        Me.btnGetChannelInfo.Size = New System.Drawing.Size(143, 27)
        Me.btnGetChannelInfo.TabIndex = 0
        Me.btnGetChannelInfo.Text = "Get channel info..."
        Me.btnGetChannelInfo.UseVisualStyleBackColor = True
        '
        'btnChanServ
        '
        Me.btnChanServ.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChanServ.Location = New System.Drawing.Point(571, 275)
        Me.btnChanServ.Name = "btnChanServ"
        Me.btnChanServ.Size = New System.Drawing.Size(155, 26)
        Me.btnChanServ.TabIndex = 3
        Me.btnChanServ.Text = "Change ChanServ Settings"
        Me.btnChanServ.UseVisualStyleBackColor = True
        '
        'ContextChanServMenu
        '
        Me.ContextChanServMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DescriptionToolStripMenuItem, Me.EmailToolStripMenuItem, Me.URLToolStripMenuItem, Me.ChanServPasswordToolStripMenuItem})
        Me.ContextChanServMenu.Name = "ContextChanServMenu"
        Me.ContextChanServMenu.Size = New System.Drawing.Size(276, 92)
        '
        'DescriptionToolStripMenuItem
        '
        Me.DescriptionToolStripMenuItem.Name = "DescriptionToolStripMenuItem"
        Me.DescriptionToolStripMenuItem.Size = New System.Drawing.Size(275, 22)
        Me.DescriptionToolStripMenuItem.Text = "Description"
        '
        'EmailToolStripMenuItem
        '
        Me.EmailToolStripMenuItem.Name = "EmailToolStripMenuItem"
        Me.EmailToolStripMenuItem.Size = New System.Drawing.Size(275, 22)
        Me.EmailToolStripMenuItem.Text = "Email"
        '
        'URLToolStripMenuItem
        '
        Me.URLToolStripMenuItem.Name = "URLToolStripMenuItem"
        Me.URLToolStripMenuItem.Size = New System.Drawing.Size(275, 22)
        Me.URLToolStripMenuItem.Text = "URL"
        '
        'ChanServPasswordToolStripMenuItem
        '
        Me.ChanServPasswordToolStripMenuItem.Name = "ChanServPasswordToolStripMenuItem"
        Me.ChanServPasswordToolStripMenuItem.Size = New System.Drawing.Size(275, 22)
        Me.ChanServPasswordToolStripMenuItem.Text = "ChanServ Password (channel founder)"
        '
        'txtConsoleSend
        '
        Me.txtConsoleSend.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtConsoleSend.BackColor = System.Drawing.Color.Black
        Me.txtConsoleSend.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtConsoleSend.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtConsoleSend.ForeColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.txtConsoleSend.Location = New System.Drawing.Point(0, 248)
        Me.txtConsoleSend.MaxLength = 500
        Me.txtConsoleSend.Name = "txtConsoleSend"
        Me.txtConsoleSend.Size = New System.Drawing.Size(736, 22)
        Me.txtConsoleSend.TabIndex = 0
        '
        'btnProtect
        '
        Me.btnProtect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnProtect.Location = New System.Drawing.Point(436, 275)
        Me.btnProtect.Name = "btnProtect"
        Me.btnProtect.Size = New System.Drawing.Size(129, 26)
        Me.btnProtect.TabIndex = 8
        Me.btnProtect.Text = "Protect nickname..."
        Me.btnProtect.UseVisualStyleBackColor = True
        '
        'btnDeprotect
        '
        Me.btnDeprotect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDeprotect.Location = New System.Drawing.Point(298, 275)
        Me.btnDeprotect.Name = "btnDeprotect"
        Me.btnDeprotect.Size = New System.Drawing.Size(132, 26)
        Me.btnDeprotect.TabIndex = 9
        Me.btnDeprotect.Text = "Deprotect nickname..."
        Me.btnDeprotect.UseVisualStyleBackColor = True
        '
        'btnSOP
        '
        Me.btnSOP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSOP.Location = New System.Drawing.Point(298, 307)
        Me.btnSOP.Name = "btnSOP"
        Me.btnSOP.Size = New System.Drawing.Size(132, 26)
        Me.btnSOP.TabIndex = 10
        Me.btnSOP.Text = "SOP"
        Me.btnSOP.UseVisualStyleBackColor = True
        '
        'btnAutoVoice
        '
        Me.btnAutoVoice.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAutoVoice.Location = New System.Drawing.Point(571, 308)
        Me.btnAutoVoice.Name = "btnAutoVoice"
        Me.btnAutoVoice.Size = New System.Drawing.Size(155, 25)
        Me.btnAutoVoice.TabIndex = 11
        Me.btnAutoVoice.Text = "Auto Voice"
        Me.btnAutoVoice.UseVisualStyleBackColor = True
        '
        'btnAutoOp
        '
        Me.btnAutoOp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAutoOp.Location = New System.Drawing.Point(436, 308)
        Me.btnAutoOp.Name = "btnAutoOp"
        Me.btnAutoOp.Size = New System.Drawing.Size(129, 25)
        Me.btnAutoOp.TabIndex = 12
        Me.btnAutoOp.Text = "Auto Op"
        Me.btnAutoOp.UseVisualStyleBackColor = True
        '
        'ContextAutoCommandsMenu
        '
        Me.ContextAutoCommandsMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SOPToolStripMenuItem, Me.ToolStripMenuItem1, Me.AddToolStripMenuItem, Me.DeleteToolStripMenuItem, Me.ClearToolStripMenuItem, Me.ListToolStripMenuItem})
        Me.ContextAutoCommandsMenu.Name = "ContextAutoCommandsMenu"
        Me.ContextAutoCommandsMenu.Size = New System.Drawing.Size(122, 120)
        '
        'SOPToolStripMenuItem
        '
        Me.SOPToolStripMenuItem.Enabled = False
        Me.SOPToolStripMenuItem.Name = "SOPToolStripMenuItem"
        Me.SOPToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.SOPToolStripMenuItem.Text = "SOP"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(118, 6)
        '
        'AddToolStripMenuItem
        '
        Me.AddToolStripMenuItem.Name = "AddToolStripMenuItem"
        Me.AddToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.AddToolStripMenuItem.Text = "Add"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.DeleteToolStripMenuItem.Text = "Delete"
        '
        'ClearToolStripMenuItem
        '
        Me.ClearToolStripMenuItem.Name = "ClearToolStripMenuItem"
        Me.ClearToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.ClearToolStripMenuItem.Text = "Clear"
        '
        'ListToolStripMenuItem
        '
        Me.ListToolStripMenuItem.Name = "ListToolStripMenuItem"
        Me.ListToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.ListToolStripMenuItem.Text = "Show list"
        '
        'btnSaJoin
        '
        Me.btnSaJoin.Location = New System.Drawing.Point(15, 26)
        Me.btnSaJoin.Name = "btnSaJoin"
        Me.btnSaJoin.Size = New System.Drawing.Size(92, 26)
        Me.btnSaJoin.TabIndex = 13
        Me.btnSaJoin.Text = "SA Join"
        Me.btnSaJoin.UseVisualStyleBackColor = True
        '
        'btnSaMode
        '
        Me.btnSaMode.Location = New System.Drawing.Point(113, 26)
        Me.btnSaMode.Name = "btnSaMode"
        Me.btnSaMode.Size = New System.Drawing.Size(92, 26)
        Me.btnSaMode.TabIndex = 14
        Me.btnSaMode.Text = "SA Mode"
        Me.btnSaMode.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btnGline)
        Me.GroupBox1.Controls.Add(Me.btnGlineAdd)
        Me.GroupBox1.Controls.Add(Me.btnListAllChannels)
        Me.GroupBox1.Controls.Add(Me.btnSaJoin)
        Me.GroupBox1.Controls.Add(Me.btnSaMode)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 338)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(223, 115)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sysop Commands"
        '
        'btnGline
        '
        Me.btnGline.Location = New System.Drawing.Point(115, 56)
        Me.btnGline.Name = "btnGline"
        Me.btnGline.Size = New System.Drawing.Size(89, 24)
        Me.btnGline.TabIndex = 17
        Me.btnGline.Text = "GLine List"
        Me.btnGline.UseVisualStyleBackColor = True
        '
        'btnGlineAdd
        '
        Me.btnGlineAdd.Location = New System.Drawing.Point(15, 56)
        Me.btnGlineAdd.Name = "btnGlineAdd"
        Me.btnGlineAdd.Size = New System.Drawing.Size(92, 24)
        Me.btnGlineAdd.TabIndex = 16
        Me.btnGlineAdd.Text = "GLine User"
        Me.btnGlineAdd.UseVisualStyleBackColor = True
        '
        'btnListAllChannels
        '
        Me.btnListAllChannels.Location = New System.Drawing.Point(15, 83)
        Me.btnListAllChannels.Name = "btnListAllChannels"
        Me.btnListAllChannels.Size = New System.Drawing.Size(190, 26)
        Me.btnListAllChannels.TabIndex = 15
        Me.btnListAllChannels.Text = "List All Channels"
        Me.btnListAllChannels.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.optionNickServ)
        Me.GroupBox2.Controls.Add(Me.optionChanServ)
        Me.GroupBox2.Location = New System.Drawing.Point(264, 370)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(190, 83)
        Me.GroupBox2.TabIndex = 16
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Command to use"
        '
        'optionNickServ
        '
        Me.optionNickServ.AutoSize = True
        Me.optionNickServ.Location = New System.Drawing.Point(23, 47)
        Me.optionNickServ.Name = "optionNickServ"
        Me.optionNickServ.Size = New System.Drawing.Size(112, 17)
        Me.optionNickServ.TabIndex = 2
        Me.optionNickServ.TabStop = True
        Me.optionNickServ.Text = "Nickname Service"
        Me.optionNickServ.UseVisualStyleBackColor = True
        '
        'optionChanServ
        '
        Me.optionChanServ.AutoSize = True
        Me.optionChanServ.Checked = True
        Me.optionChanServ.Location = New System.Drawing.Point(23, 24)
        Me.optionChanServ.Name = "optionChanServ"
        Me.optionChanServ.Size = New System.Drawing.Size(103, 17)
        Me.optionChanServ.TabIndex = 0
        Me.optionChanServ.TabStop = True
        Me.optionChanServ.Text = "Channel Service"
        Me.optionChanServ.UseVisualStyleBackColor = True
        '
        'chkLockText
        '
        Me.chkLockText.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkLockText.AutoSize = True
        Me.chkLockText.BackColor = System.Drawing.Color.Black
        Me.chkLockText.ForeColor = System.Drawing.Color.White
        Me.chkLockText.Location = New System.Drawing.Point(638, 7)
        Me.chkLockText.Name = "chkLockText"
        Me.chkLockText.Size = New System.Drawing.Size(74, 17)
        Me.chkLockText.TabIndex = 17
        Me.chkLockText.Text = "Lock Text"
        Me.chkLockText.UseVisualStyleBackColor = False
        '
        'btnRedirectIfFull
        '
        Me.btnRedirectIfFull.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRedirectIfFull.Location = New System.Drawing.Point(436, 339)
        Me.btnRedirectIfFull.Name = "btnRedirectIfFull"
        Me.btnRedirectIfFull.Size = New System.Drawing.Size(290, 25)
        Me.btnRedirectIfFull.TabIndex = 18
        Me.btnRedirectIfFull.Text = "Redirect users to another channel if limit reached"
        Me.btnRedirectIfFull.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblInfoStatusText})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 465)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(738, 22)
        Me.StatusStrip1.TabIndex = 19
        '
        'lblInfoStatusText
        '
        Me.lblInfoStatusText.Image = My.Resources.Resources.help_16_h
        Me.lblInfoStatusText.Name = "lblInfoStatusText"
        Me.lblInfoStatusText.Size = New System.Drawing.Size(111, 17)
        Me.lblInfoStatusText.Text = "Settings apply to"
        '
        'btnThrowFlower
        '
        Me.btnThrowFlower.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnThrowFlower.Location = New System.Drawing.Point(540, 394)
        Me.btnThrowFlower.Name = "btnThrowFlower"
        Me.btnThrowFlower.Size = New System.Drawing.Size(119, 33)
        Me.btnThrowFlower.TabIndex = 20
        Me.btnThrowFlower.Text = "Throw Flower..."
        Me.btnThrowFlower.UseVisualStyleBackColor = True
        '
        'adminconsolefrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(738, 487)
        Me.Controls.Add(Me.btnThrowFlower)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.btnRedirectIfFull)
        Me.Controls.Add(Me.chkLockText)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.txtConsoleSend)
        Me.Controls.Add(Me.txtConsole)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnIdentify)
        Me.Controls.Add(Me.btnSOP)
        Me.Controls.Add(Me.btnLockModes)
        Me.Controls.Add(Me.btnAutoVoice)
        Me.Controls.Add(Me.btnChanServ)
        Me.Controls.Add(Me.btnProtect)
        Me.Controls.Add(Me.btnAutoOp)
        Me.Controls.Add(Me.btnGetChannelInfo)
        Me.Controls.Add(Me.btnDeprotect)
        Me.Controls.Add(Me.btnRegisterChanServ)
        Me.Controls.Add(Me.btnLockTopic)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(16, 388)
        Me.Name = "adminconsolefrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Channel Control Panel"
        Me.ContextChanServMenu.ResumeLayout(False)
        Me.ContextAutoCommandsMenu.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtConsole As System.Windows.Forms.TextBox
    Friend WithEvents btnRegisterChanServ As System.Windows.Forms.Button
    Friend WithEvents btnIdentify As System.Windows.Forms.Button
    Friend WithEvents btnLockTopic As System.Windows.Forms.Button
    Friend WithEvents btnLockModes As System.Windows.Forms.Button
    Friend WithEvents btnGetChannelInfo As System.Windows.Forms.Button
    Friend WithEvents btnChanServ As System.Windows.Forms.Button
    Friend WithEvents ContextChanServMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DescriptionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmailToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents URLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChanServPasswordToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtConsoleSend As System.Windows.Forms.TextBox
    Friend WithEvents btnProtect As System.Windows.Forms.Button
    Friend WithEvents btnDeprotect As System.Windows.Forms.Button
    Friend WithEvents btnSOP As System.Windows.Forms.Button
    Friend WithEvents btnAutoVoice As System.Windows.Forms.Button
    Friend WithEvents btnAutoOp As System.Windows.Forms.Button
    Friend WithEvents ContextAutoCommandsMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SOPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AddToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnSaJoin As System.Windows.Forms.Button
    Friend WithEvents btnSaMode As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents optionChanServ As System.Windows.Forms.RadioButton
    Friend WithEvents btnListAllChannels As System.Windows.Forms.Button
    Friend WithEvents chkLockText As System.Windows.Forms.CheckBox
    Friend WithEvents btnGline As System.Windows.Forms.Button
    Friend WithEvents btnGlineAdd As System.Windows.Forms.Button
    Friend WithEvents btnRedirectIfFull As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblInfoStatusText As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents optionNickServ As System.Windows.Forms.RadioButton
    Friend WithEvents btnThrowFlower As System.Windows.Forms.Button
End Class
