<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class nickmentionfrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(nickmentionfrm))
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Time = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Channel = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Who = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Message = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblRemoveAll = New System.Windows.Forms.LinkLabel()
        Me.lblRemoveSelection = New System.Windows.Forms.LinkLabel()
        Me.chkEnableNickLogging = New System.Windows.Forms.CheckBox()
        Me.lblIgnoreChannels = New System.Windows.Forms.LinkLabel()
        Me.lblAdditionalCaptures = New System.Windows.Forms.LinkLabel()
        Me.pb_SaveAs = New System.Windows.Forms.PictureBox()
        Me.lblSaveLog = New System.Windows.Forms.LinkLabel()
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.pb_Help = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        CType(Me.pb_SaveAs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_Help, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Time, Me.Channel, Me.Who, Me.Message})
        Me.ListView1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView1.Location = New System.Drawing.Point(165, 29)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(686, 418)
        Me.ListView1.SmallImageList = Me.ImageList1
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'Time
        '
        Me.Time.Text = "Time"
        Me.Time.Width = 100
        '
        'Channel
        '
        Me.Channel.Text = "Channel"
        Me.Channel.Width = 110
        '
        'Who
        '
        Me.Who.Text = "Who"
        Me.Who.Width = 120
        '
        'Message
        '
        Me.Message.Text = "Message"
        Me.Message.Width = 350
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Magenta
        Me.ImageList1.Images.SetKeyName(0, "Timer16x16")
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.lblRemoveAll)
        Me.Panel1.Controls.Add(Me.lblRemoveSelection)
        Me.Panel1.Controls.Add(Me.chkEnableNickLogging)
        Me.Panel1.Controls.Add(Me.lblIgnoreChannels)
        Me.Panel1.Controls.Add(Me.lblAdditionalCaptures)
        Me.Panel1.Controls.Add(Me.pb_SaveAs)
        Me.Panel1.Controls.Add(Me.lblSaveLog)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(159, 534)
        Me.Panel1.TabIndex = 1
        '
        'lblRemoveAll
        '
        Me.lblRemoveAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblRemoveAll.AutoSize = True
        Me.lblRemoveAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemoveAll.Location = New System.Drawing.Point(17, 475)
        Me.lblRemoveAll.Name = "lblRemoveAll"
        Me.lblRemoveAll.Size = New System.Drawing.Size(77, 16)
        Me.lblRemoveAll.TabIndex = 6
        Me.lblRemoveAll.TabStop = True
        Me.lblRemoveAll.Text = "Remove all"
        '
        'lblRemoveSelection
        '
        Me.lblRemoveSelection.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblRemoveSelection.AutoSize = True
        Me.lblRemoveSelection.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemoveSelection.Location = New System.Drawing.Point(17, 459)
        Me.lblRemoveSelection.Name = "lblRemoveSelection"
        Me.lblRemoveSelection.Size = New System.Drawing.Size(117, 16)
        Me.lblRemoveSelection.TabIndex = 5
        Me.lblRemoveSelection.TabStop = True
        Me.lblRemoveSelection.Text = "Remove selection"
        '
        'chkEnableNickLogging
        '
        Me.chkEnableNickLogging.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkEnableNickLogging.AutoSize = True
        Me.chkEnableNickLogging.Location = New System.Drawing.Point(10, 505)
        Me.chkEnableNickLogging.Name = "chkEnableNickLogging"
        Me.chkEnableNickLogging.Size = New System.Drawing.Size(119, 17)
        Me.chkEnableNickLogging.TabIndex = 4
        Me.chkEnableNickLogging.Text = "Enable nick logging"
        Me.chkEnableNickLogging.UseVisualStyleBackColor = True
        '
        'lblIgnoreChannels
        '
        Me.lblIgnoreChannels.AutoSize = True
        Me.lblIgnoreChannels.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIgnoreChannels.Location = New System.Drawing.Point(17, 77)
        Me.lblIgnoreChannels.Name = "lblIgnoreChannels"
        Me.lblIgnoreChannels.Size = New System.Drawing.Size(112, 16)
        Me.lblIgnoreChannels.TabIndex = 3
        Me.lblIgnoreChannels.TabStop = True
        Me.lblIgnoreChannels.Text = "Ignore channels..."
        '
        'lblAdditionalCaptures
        '
        Me.lblAdditionalCaptures.AutoSize = True
        Me.lblAdditionalCaptures.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdditionalCaptures.Location = New System.Drawing.Point(17, 62)
        Me.lblAdditionalCaptures.Name = "lblAdditionalCaptures"
        Me.lblAdditionalCaptures.Size = New System.Drawing.Size(132, 16)
        Me.lblAdditionalCaptures.TabIndex = 2
        Me.lblAdditionalCaptures.TabStop = True
        Me.lblAdditionalCaptures.Text = "Additional captures..."
        '
        'pb_SaveAs
        '
        Me.pb_SaveAs.Image = CType(resources.GetObject("pb_SaveAs.Image"), System.Drawing.Image)
        Me.pb_SaveAs.Location = New System.Drawing.Point(16, 14)
        Me.pb_SaveAs.Name = "pb_SaveAs"
        Me.pb_SaveAs.Size = New System.Drawing.Size(16, 16)
        Me.pb_SaveAs.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_SaveAs.TabIndex = 1
        Me.pb_SaveAs.TabStop = False
        '
        'lblSaveLog
        '
        Me.lblSaveLog.AutoSize = True
        Me.lblSaveLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaveLog.Location = New System.Drawing.Point(35, 16)
        Me.lblSaveLog.Name = "lblSaveLog"
        Me.lblSaveLog.Size = New System.Drawing.Size(105, 16)
        Me.lblSaveLog.TabIndex = 0
        Me.lblSaveLog.TabStop = True
        Me.lblSaveLog.Text = "Save to log file..."
        '
        'txtMessage
        '
        Me.txtMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMessage.Location = New System.Drawing.Point(165, 448)
        Me.txtMessage.Multiline = True
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.ReadOnly = True
        Me.txtMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMessage.Size = New System.Drawing.Size(686, 85)
        Me.txtMessage.TabIndex = 2
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo.Location = New System.Drawing.Point(187, 8)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(483, 18)
        Me.lblInfo.TabIndex = 3
        Me.lblInfo.Text = "People who have mentioned your nickname in chat will appear in this list."
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pb_Help
        '
        Me.pb_Help.Image = My.Resources.Resources.help_16_h
        Me.pb_Help.Location = New System.Drawing.Point(165, 9)
        Me.pb_Help.Name = "pb_Help"
        Me.pb_Help.Size = New System.Drawing.Size(16, 16)
        Me.pb_Help.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_Help.TabIndex = 4
        Me.pb_Help.TabStop = False
        '
        'nickmentionfrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(851, 534)
        Me.Controls.Add(Me.pb_Help)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.txtMessage)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ListView1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(697, 368)
        Me.Name = "nickmentionfrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "My Mentions"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.pb_SaveAs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_Help, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Time As System.Windows.Forms.ColumnHeader
    Friend WithEvents Channel As System.Windows.Forms.ColumnHeader
    Friend WithEvents Who As System.Windows.Forms.ColumnHeader
    Friend WithEvents Message As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pb_SaveAs As System.Windows.Forms.PictureBox
    Friend WithEvents lblSaveLog As System.Windows.Forms.LinkLabel
    Friend WithEvents lblIgnoreChannels As System.Windows.Forms.LinkLabel
    Friend WithEvents lblAdditionalCaptures As System.Windows.Forms.LinkLabel
    Friend WithEvents chkEnableNickLogging As System.Windows.Forms.CheckBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents lblRemoveAll As System.Windows.Forms.LinkLabel
    Friend WithEvents lblRemoveSelection As System.Windows.Forms.LinkLabel
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents pb_Help As System.Windows.Forms.PictureBox
End Class
