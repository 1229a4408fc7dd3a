<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class profileviewerfrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(profileviewerfrm))
        Me.LinkLabelEditProfile = New System.Windows.Forms.LinkLabel()
        Me.txtProfileDescription = New System.Windows.Forms.TextBox()
        Me.ComboBox_ViewProfile = New System.Windows.Forms.ComboBox()
        Me.lvProfileListView = New System.Windows.Forms.ListView()
        Me.ImageListProfileArea = New System.Windows.Forms.ImageList(Me.components)
        Me.lblCurrentProfile = New System.Windows.Forms.Label()
        Me.lblInstructions = New System.Windows.Forms.Label()
        Me.ProfilePanel = New System.Windows.Forms.Panel()
        Me.btnViewProfile = New System.Windows.Forms.Button()
        Me.LinkReportProfile = New System.Windows.Forms.LinkLabel()
        Me.btnSaveImage = New System.Windows.Forms.Button()
        Me.pb_Loading = New System.Windows.Forms.PictureBox()
        Me.pb_Main = New System.Windows.Forms.PictureBox()
        Me.LinkReportImage = New System.Windows.Forms.LinkLabel()
        Me.ProfilePanel.SuspendLayout()
        CType(Me.pb_Loading, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LinkLabelEditProfile
        '
        Me.LinkLabelEditProfile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabelEditProfile.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabelEditProfile.Image = My.Resources.Resources.contact_edit24_h
        Me.LinkLabelEditProfile.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkLabelEditProfile.Location = New System.Drawing.Point(689, 10)
        Me.LinkLabelEditProfile.Name = "LinkLabelEditProfile"
        Me.LinkLabelEditProfile.Size = New System.Drawing.Size(131, 19)
        Me.LinkLabelEditProfile.TabIndex = 14
        Me.LinkLabelEditProfile.TabStop = True
        Me.LinkLabelEditProfile.Text = "Edit My Profile"
        Me.LinkLabelEditProfile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtProfileDescription
        '
        Me.txtProfileDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProfileDescription.BackColor = System.Drawing.Color.LightBlue
        Me.txtProfileDescription.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtProfileDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtProfileDescription.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProfileDescription.Location = New System.Drawing.Point(12, 83)
        Me.txtProfileDescription.Multiline = True
        Me.txtProfileDescription.Name = "txtProfileDescription"
        Me.txtProfileDescription.ReadOnly = True
        Me.txtProfileDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtProfileDescription.Size = New System.Drawing.Size(808, 110)
        Me.txtProfileDescription.TabIndex = 13
        Me.txtProfileDescription.TabStop = False
        '
        'ComboBox_ViewProfile
        '
        Me.ComboBox_ViewProfile.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ComboBox_ViewProfile.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox_ViewProfile.FormattingEnabled = True
        Me.ComboBox_ViewProfile.Location = New System.Drawing.Point(7, 35)
        Me.ComboBox_ViewProfile.MaxLength = 14
        Me.ComboBox_ViewProfile.Name = "ComboBox_ViewProfile"
        Me.ComboBox_ViewProfile.Size = New System.Drawing.Size(283, 28)
        Me.ComboBox_ViewProfile.TabIndex = 0
        '
        'lvProfileListView
        '
        Me.lvProfileListView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvProfileListView.BackColor = System.Drawing.Color.LightBlue
        Me.lvProfileListView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvProfileListView.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lvProfileListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvProfileListView.LargeImageList = Me.ImageListProfileArea
        Me.lvProfileListView.Location = New System.Drawing.Point(12, 193)
        Me.lvProfileListView.Name = "lvProfileListView"
        Me.lvProfileListView.Size = New System.Drawing.Size(808, 127)
        Me.lvProfileListView.SmallImageList = Me.ImageListProfileArea
        Me.lvProfileListView.TabIndex = 11
        Me.lvProfileListView.UseCompatibleStateImageBehavior = False
        '
        'ImageListProfileArea
        '
        Me.ImageListProfileArea.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListProfileArea.ImageSize = New System.Drawing.Size(96, 96)
        Me.ImageListProfileArea.TransparentColor = System.Drawing.Color.Magenta
        '
        'lblCurrentProfile
        '
        Me.lblCurrentProfile.AutoSize = True
        Me.lblCurrentProfile.BackColor = System.Drawing.Color.LightBlue
        Me.lblCurrentProfile.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentProfile.ForeColor = System.Drawing.Color.Black
        Me.lblCurrentProfile.Location = New System.Drawing.Point(12, 60)
        Me.lblCurrentProfile.Name = "lblCurrentProfile"
        Me.lblCurrentProfile.Size = New System.Drawing.Size(128, 23)
        Me.lblCurrentProfile.TabIndex = 16
        Me.lblCurrentProfile.Text = "Current Profile"
        '
        'lblInstructions
        '
        Me.lblInstructions.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblInstructions.AutoSize = True
        Me.lblInstructions.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInstructions.Location = New System.Drawing.Point(3, 9)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.Size = New System.Drawing.Size(115, 23)
        Me.lblInstructions.TabIndex = 19
        Me.lblInstructions.Text = "View a profile"
        '
        'ProfilePanel
        '
        Me.ProfilePanel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ProfilePanel.Controls.Add(Me.btnViewProfile)
        Me.ProfilePanel.Controls.Add(Me.lblInstructions)
        Me.ProfilePanel.Controls.Add(Me.ComboBox_ViewProfile)
        Me.ProfilePanel.Location = New System.Drawing.Point(250, 10)
        Me.ProfilePanel.Name = "ProfilePanel"
        Me.ProfilePanel.Size = New System.Drawing.Size(356, 67)
        Me.ProfilePanel.TabIndex = 22
        '
        'btnViewProfile
        '
        Me.btnViewProfile.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnViewProfile.BackColor = System.Drawing.Color.White
        Me.btnViewProfile.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnViewProfile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnViewProfile.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewProfile.ForeColor = System.Drawing.Color.White
        Me.btnViewProfile.Image = My.Resources.Resources.find_user_a_24_h
        Me.btnViewProfile.Location = New System.Drawing.Point(296, 34)
        Me.btnViewProfile.Name = "btnViewProfile"
        Me.btnViewProfile.Size = New System.Drawing.Size(41, 29)
        Me.btnViewProfile.TabIndex = 10
        Me.btnViewProfile.UseVisualStyleBackColor = False
        '
        'LinkReportProfile
        '
        Me.LinkReportProfile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LinkReportProfile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkReportProfile.Image = My.Resources.Resources.flag_red_16_h
        Me.LinkReportProfile.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkReportProfile.Location = New System.Drawing.Point(9, 529)
        Me.LinkReportProfile.Name = "LinkReportProfile"
        Me.LinkReportProfile.Size = New System.Drawing.Size(116, 18)
        Me.LinkReportProfile.TabIndex = 23
        Me.LinkReportProfile.TabStop = True
        Me.LinkReportProfile.Text = "Report description"
        Me.LinkReportProfile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LinkReportProfile.Visible = False
        '
        'btnSaveImage
        '
        Me.btnSaveImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveImage.FlatAppearance.BorderSize = 0
        Me.btnSaveImage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSaveImage.Image = My.Resources.Resources.Save
        Me.btnSaveImage.Location = New System.Drawing.Point(792, 524)
        Me.btnSaveImage.Name = "btnSaveImage"
        Me.btnSaveImage.Size = New System.Drawing.Size(28, 27)
        Me.btnSaveImage.TabIndex = 21
        Me.btnSaveImage.UseVisualStyleBackColor = True
        '
        'pb_Loading
        '
        Me.pb_Loading.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pb_Loading.BackColor = System.Drawing.Color.White
        Me.pb_Loading.Image = My.Resources.Resources.loading
        Me.pb_Loading.Location = New System.Drawing.Point(305, 529)
        Me.pb_Loading.Name = "pb_Loading"
        Me.pb_Loading.Size = New System.Drawing.Size(220, 19)
        Me.pb_Loading.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_Loading.TabIndex = 20
        Me.pb_Loading.TabStop = False
        Me.pb_Loading.Visible = False
        '
        'pb_Main
        '
        Me.pb_Main.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pb_Main.BackColor = System.Drawing.Color.LightBlue
        Me.pb_Main.Location = New System.Drawing.Point(12, 320)
        Me.pb_Main.Name = "pb_Main"
        Me.pb_Main.Size = New System.Drawing.Size(807, 203)
        Me.pb_Main.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pb_Main.TabIndex = 17
        Me.pb_Main.TabStop = False
        '
        'LinkReportImage
        '
        Me.LinkReportImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LinkReportImage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkReportImage.Image = My.Resources.Resources.flag_red_16_h
        Me.LinkReportImage.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkReportImage.Location = New System.Drawing.Point(161, 529)
        Me.LinkReportImage.Name = "LinkReportImage"
        Me.LinkReportImage.Size = New System.Drawing.Size(112, 18)
        Me.LinkReportImage.TabIndex = 24
        Me.LinkReportImage.TabStop = True
        Me.LinkReportImage.Text = "Report this image"
        Me.LinkReportImage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LinkReportImage.Visible = False
        '
        'profileviewerfrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(832, 554)
        Me.Controls.Add(Me.LinkReportImage)
        Me.Controls.Add(Me.LinkReportProfile)
        Me.Controls.Add(Me.ProfilePanel)
        Me.Controls.Add(Me.btnSaveImage)
        Me.Controls.Add(Me.pb_Loading)
        Me.Controls.Add(Me.pb_Main)
        Me.Controls.Add(Me.lblCurrentProfile)
        Me.Controls.Add(Me.LinkLabelEditProfile)
        Me.Controls.Add(Me.txtProfileDescription)
        Me.Controls.Add(Me.lvProfileListView)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "profileviewerfrm"
        Me.ShowInTaskbar = False
        Me.Text = "Profile Area"
        Me.ProfilePanel.ResumeLayout(False)
        Me.ProfilePanel.PerformLayout()
        CType(Me.pb_Loading, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_Main, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LinkLabelEditProfile As System.Windows.Forms.LinkLabel
    Friend WithEvents txtProfileDescription As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox_ViewProfile As System.Windows.Forms.ComboBox
    Friend WithEvents lvProfileListView As ListView
    Friend WithEvents btnViewProfile As Button
    Friend WithEvents lblCurrentProfile As System.Windows.Forms.Label
    Friend WithEvents pb_Main As System.Windows.Forms.PictureBox
    Friend WithEvents ImageListProfileArea As System.Windows.Forms.ImageList
    Friend WithEvents lblInstructions As System.Windows.Forms.Label
    Friend WithEvents pb_Loading As System.Windows.Forms.PictureBox
    Friend WithEvents btnSaveImage As System.Windows.Forms.Button
    Friend WithEvents ProfilePanel As System.Windows.Forms.Panel
    Friend WithEvents LinkReportProfile As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkReportImage As System.Windows.Forms.LinkLabel
End Class
