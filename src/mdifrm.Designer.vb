<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdifrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdifrm))
        Me.WindowManagerPanel1 = New MDIWindowManager.WindowManagerPanel()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.Main_Timer = New System.Windows.Forms.Timer(Me.components)
        Me.Splitter_Flower_Area = New System.Windows.Forms.Splitter()
        Me.mnuAdmin = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AdministratorCommandsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SendFlowerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChannelControlPanelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pb_Flower = New System.Windows.Forms.PictureBox()
        Me.lblFlowerCatch = New System.Windows.Forms.Label()
        Me.lblFlowerDescription = New System.Windows.Forms.Label()
        Me.ImageListIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.MainStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.mnuAdmin.SuspendLayout()
        CType(Me.pb_Flower, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'WindowManagerPanel1
        '
        Me.WindowManagerPanel1.AllowUserVerticalRepositioning = False
        Me.WindowManagerPanel1.AutoDetectMdiChildWindows = True
        Me.WindowManagerPanel1.AutoHide = False
        Me.WindowManagerPanel1.AutoScroll = True
        Me.WindowManagerPanel1.AutoScrollMargin = New System.Drawing.Size(55, 0)
        Me.WindowManagerPanel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(189, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.WindowManagerPanel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WindowManagerPanel1.ButtonRenderMode = MDIWindowManager.ButtonRenderMode.Vista
        Me.WindowManagerPanel1.Cursor = System.Windows.Forms.Cursors.Default
        Me.WindowManagerPanel1.DisableCloseAction = False
        Me.WindowManagerPanel1.DisableHTileAction = True
        Me.WindowManagerPanel1.DisablePopoutAction = True
        Me.WindowManagerPanel1.DisableTileAction = True
        Me.WindowManagerPanel1.EnableTabPaintEvent = False
        Me.WindowManagerPanel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WindowManagerPanel1.Location = New System.Drawing.Point(2, 58)
        Me.WindowManagerPanel1.MinMode = False
        Me.WindowManagerPanel1.Name = "WindowManagerPanel1"
        Me.WindowManagerPanel1.Orientation = MDIWindowManager.WindowManagerOrientation.BottomLeft
        Me.WindowManagerPanel1.ShowCloseButton = True
        Me.WindowManagerPanel1.ShowIcons = True
        Me.WindowManagerPanel1.ShowLayoutButtons = False
        Me.WindowManagerPanel1.ShowTitle = False
        Me.WindowManagerPanel1.Size = New System.Drawing.Size(787, 35)
        Me.WindowManagerPanel1.Style = MDIWindowManager.TabStyle.Tabs
        Me.WindowManagerPanel1.TabIndex = 12
        Me.WindowManagerPanel1.TabRenderMode = MDIWindowManager.TabsProvider.Default
        Me.WindowManagerPanel1.TabStop = False
        Me.WindowManagerPanel1.Text = "[Offline]"
        Me.WindowManagerPanel1.TitleBackColor = System.Drawing.Color.LightBlue
        Me.WindowManagerPanel1.TitleForeColor = System.Drawing.SystemColors.ControlText
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(13, 22)
        Me.ToolStripLabel2.Text = "0"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(23, 23)
        '
        'Main_Timer
        '
        Me.Main_Timer.Enabled = True
        Me.Main_Timer.Interval = 1000
        '
        'Splitter_Flower_Area
        '
        Me.Splitter_Flower_Area.BackColor = System.Drawing.Color.LightBlue
        Me.Splitter_Flower_Area.Cursor = System.Windows.Forms.Cursors.Default
        Me.Splitter_Flower_Area.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter_Flower_Area.Location = New System.Drawing.Point(0, 0)
        Me.Splitter_Flower_Area.Name = "Splitter_Flower_Area"
        Me.Splitter_Flower_Area.Size = New System.Drawing.Size(791, 56)
        Me.Splitter_Flower_Area.TabIndex = 29
        Me.Splitter_Flower_Area.TabStop = False
        Me.Splitter_Flower_Area.Visible = False
        '
        'mnuAdmin
        '
        Me.mnuAdmin.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AdministratorCommandsToolStripMenuItem, Me.ToolStripMenuItem1, Me.SendFlowerToolStripMenuItem, Me.ChannelControlPanelToolStripMenuItem})
        Me.mnuAdmin.Name = "mnuAdmin"
        Me.mnuAdmin.ShowImageMargin = False
        Me.mnuAdmin.ShowItemToolTips = False
        Me.mnuAdmin.Size = New System.Drawing.Size(188, 76)
        '
        'AdministratorCommandsToolStripMenuItem
        '
        Me.AdministratorCommandsToolStripMenuItem.Enabled = False
        Me.AdministratorCommandsToolStripMenuItem.Name = "AdministratorCommandsToolStripMenuItem"
        Me.AdministratorCommandsToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.AdministratorCommandsToolStripMenuItem.Text = "Administrator Commands"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(184, 6)
        '
        'SendFlowerToolStripMenuItem
        '
        Me.SendFlowerToolStripMenuItem.Name = "SendFlowerToolStripMenuItem"
        Me.SendFlowerToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.SendFlowerToolStripMenuItem.Text = "Send Flower"
        '
        'ChannelControlPanelToolStripMenuItem
        '
        Me.ChannelControlPanelToolStripMenuItem.Name = "ChannelControlPanelToolStripMenuItem"
        Me.ChannelControlPanelToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.ChannelControlPanelToolStripMenuItem.Text = "Channel Control Panel"
        '
        'pb_Flower
        '
        Me.pb_Flower.BackColor = System.Drawing.Color.LightBlue
        Me.pb_Flower.Image = My.Resources.flowerred
        Me.pb_Flower.Location = New System.Drawing.Point(4, 8)
        Me.pb_Flower.Name = "pb_Flower"
        Me.pb_Flower.Size = New System.Drawing.Size(50, 47)
        Me.pb_Flower.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_Flower.TabIndex = 43
        Me.pb_Flower.TabStop = False
        '
        'lblFlowerCatch
        '
        Me.lblFlowerCatch.AutoSize = True
        Me.lblFlowerCatch.BackColor = System.Drawing.Color.LightBlue
        Me.lblFlowerCatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFlowerCatch.Location = New System.Drawing.Point(56, 33)
        Me.lblFlowerCatch.Name = "lblFlowerCatch"
        Me.lblFlowerCatch.Size = New System.Drawing.Size(229, 18)
        Me.lblFlowerCatch.TabIndex = 42
        Me.lblFlowerCatch.Text = "Type /catch to capture the flower! "
        '
        'lblFlowerDescription
        '
        Me.lblFlowerDescription.AutoSize = True
        Me.lblFlowerDescription.BackColor = System.Drawing.Color.LightBlue
        Me.lblFlowerDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFlowerDescription.Location = New System.Drawing.Point(57, 13)
        Me.lblFlowerDescription.Name = "lblFlowerDescription"
        Me.lblFlowerDescription.Size = New System.Drawing.Size(339, 18)
        Me.lblFlowerDescription.TabIndex = 41
        Me.lblFlowerDescription.Text = "A <color> flower has been spotted near the ocean!"
        '
        'ImageListIcons
        '
        Me.ImageListIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListIcons.ImageSize = New System.Drawing.Size(48, 48)
        Me.ImageListIcons.TransparentColor = System.Drawing.Color.Transparent
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.LightBlue
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MainStatusLabel})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 580)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.ShowItemToolTips = True
        Me.StatusStrip1.Size = New System.Drawing.Size(791, 22)
        Me.StatusStrip1.TabIndex = 45
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'MainStatusLabel
        '
        Me.MainStatusLabel.BackColor = System.Drawing.Color.Transparent
        Me.MainStatusLabel.Image = My.Resources.ftp_disconnect16_d
        Me.MainStatusLabel.Name = "MainStatusLabel"
        Me.MainStatusLabel.Size = New System.Drawing.Size(321, 17)
        Me.MainStatusLabel.Text = "Welcome to Hikari Anime Chat. Sign-in to start chatting."
        '
        'mdifrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.ClientSize = New System.Drawing.Size(791, 602)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.pb_Flower)
        Me.Controls.Add(Me.lblFlowerCatch)
        Me.Controls.Add(Me.lblFlowerDescription)
        Me.Controls.Add(Me.Splitter_Flower_Area)
        Me.Controls.Add(Me.WindowManagerPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "mdifrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Hikari Anime Chat"
        Me.mnuAdmin.ResumeLayout(False)
        CType(Me.pb_Flower, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents WindowManagerPanel1 As MDIWindowManager.WindowManagerPanel
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Main_Timer As System.Windows.Forms.Timer
    Friend WithEvents Splitter_Flower_Area As System.Windows.Forms.Splitter
    Friend WithEvents mnuAdmin As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SendFlowerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdministratorCommandsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChannelControlPanelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pb_Flower As System.Windows.Forms.PictureBox
    Friend WithEvents lblFlowerCatch As System.Windows.Forms.Label
    Friend WithEvents lblFlowerDescription As System.Windows.Forms.Label
    Friend WithEvents ImageListIcons As System.Windows.Forms.ImageList
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents MainStatusLabel As System.Windows.Forms.ToolStripStatusLabel

End Class
