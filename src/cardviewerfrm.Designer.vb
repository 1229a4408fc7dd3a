<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cardviewerfrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(cardviewerfrm))
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.StatusStrip2 = New System.Windows.Forms.StatusStrip()
        Me.lblStatusPages = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblStatusTotalCards = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.TemplatePanel = New System.Windows.Forms.Panel()
        Me.TemplateMoreLink = New System.Windows.Forms.LinkLabel()
        Me.TemplateMarketValueActualText = New System.Windows.Forms.Label()
        Me.TemplateMarketValueTitle = New System.Windows.Forms.Label()
        Me.TemplateViewFullSizeLink = New System.Windows.Forms.LinkLabel()
        Me.TemplateBrandActualText = New System.Windows.Forms.Label()
        Me.TemplateBrandTitle = New System.Windows.Forms.Label()
        Me.TemplateCardIDActualText = New System.Windows.Forms.Label()
        Me.TemplateCardIDTitle = New System.Windows.Forms.Label()
        Me.TemplateCardCategoryActualText = New System.Windows.Forms.Label()
        Me.TemplateCardCategoryTitle = New System.Windows.Forms.Label()
        Me.TemplateCardNameActualText = New System.Windows.Forms.Label()
        Me.TemplateCardNameTitle = New System.Windows.Forms.Label()
        Me.TemplateCardPictureBox = New System.Windows.Forms.PictureBox()
        Me.lblCardLevel = New System.Windows.Forms.Label()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.pb_Info = New System.Windows.Forms.PictureBox()
        Me.btnPreviousPage = New System.Windows.Forms.Button()
        Me.btnNextPage = New System.Windows.Forms.Button()
        Me.RightClickMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddToSellingListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteSelectedCardsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.ImageListCategories = New System.Windows.Forms.ImageList(Me.components)
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.StatusStrip2.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.TemplatePanel.SuspendLayout()
        CType(Me.TemplateCardPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_Info, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RightClickMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.SystemColors.Control
        Me.Splitter1.Location = New System.Drawing.Point(254, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 727)
        Me.Splitter1.TabIndex = 2
        Me.Splitter1.TabStop = False
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(128, 128)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'StatusStrip2
        '
        Me.StatusStrip2.AutoSize = False
        Me.StatusStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatusPages, Me.lblStatusTotalCards})
        Me.StatusStrip2.Location = New System.Drawing.Point(257, 700)
        Me.StatusStrip2.Name = "StatusStrip2"
        Me.StatusStrip2.Size = New System.Drawing.Size(979, 27)
        Me.StatusStrip2.SizingGrip = False
        Me.StatusStrip2.TabIndex = 7
        Me.StatusStrip2.Text = "StatusStrip2"
        '
        'lblStatusPages
        '
        Me.lblStatusPages.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatusPages.Name = "lblStatusPages"
        Me.lblStatusPages.Size = New System.Drawing.Size(41, 22)
        Me.lblStatusPages.Text = "Ready"
        '
        'lblStatusTotalCards
        '
        Me.lblStatusTotalCards.Name = "lblStatusTotalCards"
        Me.lblStatusTotalCards.Size = New System.Drawing.Size(223, 22)
        Me.lblStatusTotalCards.Text = "Click on a category to start viewing cards"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer2.IsSplitterFixed = True
        Me.SplitContainer2.Location = New System.Drawing.Point(257, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.FlowLayoutPanel1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TemplatePanel)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.lblCardLevel)
        Me.SplitContainer2.Panel2.Controls.Add(Me.lblInfo)
        Me.SplitContainer2.Panel2.Controls.Add(Me.pb_Info)
        Me.SplitContainer2.Panel2.Controls.Add(Me.btnPreviousPage)
        Me.SplitContainer2.Panel2.Controls.Add(Me.btnNextPage)
        Me.SplitContainer2.Size = New System.Drawing.Size(979, 700)
        Me.SplitContainer2.SplitterDistance = 639
        Me.SplitContainer2.TabIndex = 15
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(979, 639)
        Me.FlowLayoutPanel1.TabIndex = 1
        Me.FlowLayoutPanel1.WrapContents = False
        '
        'TemplatePanel
        '
        Me.TemplatePanel.BackColor = System.Drawing.Color.White
        Me.TemplatePanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TemplatePanel.Controls.Add(Me.TemplateMoreLink)
        Me.TemplatePanel.Controls.Add(Me.TemplateMarketValueActualText)
        Me.TemplatePanel.Controls.Add(Me.TemplateMarketValueTitle)
        Me.TemplatePanel.Controls.Add(Me.TemplateViewFullSizeLink)
        Me.TemplatePanel.Controls.Add(Me.TemplateBrandActualText)
        Me.TemplatePanel.Controls.Add(Me.TemplateBrandTitle)
        Me.TemplatePanel.Controls.Add(Me.TemplateCardIDActualText)
        Me.TemplatePanel.Controls.Add(Me.TemplateCardIDTitle)
        Me.TemplatePanel.Controls.Add(Me.TemplateCardCategoryActualText)
        Me.TemplatePanel.Controls.Add(Me.TemplateCardCategoryTitle)
        Me.TemplatePanel.Controls.Add(Me.TemplateCardNameActualText)
        Me.TemplatePanel.Controls.Add(Me.TemplateCardNameTitle)
        Me.TemplatePanel.Controls.Add(Me.TemplateCardPictureBox)
        Me.TemplatePanel.Location = New System.Drawing.Point(55, 336)
        Me.TemplatePanel.Name = "TemplatePanel"
        Me.TemplatePanel.Size = New System.Drawing.Size(773, 230)
        Me.TemplatePanel.TabIndex = 5
        Me.TemplatePanel.Visible = False
        '
        'TemplateMoreLink
        '
        Me.TemplateMoreLink.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateMoreLink.Image = My.Resources.Resources.down_arrow
        Me.TemplateMoreLink.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TemplateMoreLink.Location = New System.Drawing.Point(684, 190)
        Me.TemplateMoreLink.Name = "TemplateMoreLink"
        Me.TemplateMoreLink.Size = New System.Drawing.Size(74, 20)
        Me.TemplateMoreLink.TabIndex = 12
        Me.TemplateMoreLink.TabStop = True
        Me.TemplateMoreLink.Text = "More..."
        Me.TemplateMoreLink.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TemplateMarketValueActualText
        '
        Me.TemplateMarketValueActualText.AutoSize = True
        Me.TemplateMarketValueActualText.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateMarketValueActualText.Location = New System.Drawing.Point(159, 190)
        Me.TemplateMarketValueActualText.Name = "TemplateMarketValueActualText"
        Me.TemplateMarketValueActualText.Size = New System.Drawing.Size(324, 20)
        Me.TemplateMarketValueActualText.TabIndex = 11
        Me.TemplateMarketValueActualText.Text = "Red: 0  Green: 0  Blue: 0  Purple: 0  Yellow: 0"
        '
        'TemplateMarketValueTitle
        '
        Me.TemplateMarketValueTitle.AutoSize = True
        Me.TemplateMarketValueTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateMarketValueTitle.Location = New System.Drawing.Point(159, 170)
        Me.TemplateMarketValueTitle.Name = "TemplateMarketValueTitle"
        Me.TemplateMarketValueTitle.Size = New System.Drawing.Size(120, 20)
        Me.TemplateMarketValueTitle.TabIndex = 10
        Me.TemplateMarketValueTitle.Text = "Market Value:"
        '
        'TemplateViewFullSizeLink
        '
        Me.TemplateViewFullSizeLink.AutoSize = True
        Me.TemplateViewFullSizeLink.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateViewFullSizeLink.Location = New System.Drawing.Point(32, 148)
        Me.TemplateViewFullSizeLink.Name = "TemplateViewFullSizeLink"
        Me.TemplateViewFullSizeLink.Size = New System.Drawing.Size(105, 20)
        Me.TemplateViewFullSizeLink.TabIndex = 9
        Me.TemplateViewFullSizeLink.TabStop = True
        Me.TemplateViewFullSizeLink.Text = "View Full-size"
        '
        'TemplateBrandActualText
        '
        Me.TemplateBrandActualText.AutoSize = True
        Me.TemplateBrandActualText.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateBrandActualText.Location = New System.Drawing.Point(478, 118)
        Me.TemplateBrandActualText.Name = "TemplateBrandActualText"
        Me.TemplateBrandActualText.Size = New System.Drawing.Size(180, 20)
        Me.TemplateBrandActualText.TabIndex = 8
        Me.TemplateBrandActualText.Text = "Some Brand Goes Here"
        '
        'TemplateBrandTitle
        '
        Me.TemplateBrandTitle.AutoSize = True
        Me.TemplateBrandTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateBrandTitle.Location = New System.Drawing.Point(478, 98)
        Me.TemplateBrandTitle.Name = "TemplateBrandTitle"
        Me.TemplateBrandTitle.Size = New System.Drawing.Size(62, 20)
        Me.TemplateBrandTitle.TabIndex = 7
        Me.TemplateBrandTitle.Text = "Brand:"
        '
        'TemplateCardIDActualText
        '
        Me.TemplateCardIDActualText.AutoSize = True
        Me.TemplateCardIDActualText.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateCardIDActualText.Location = New System.Drawing.Point(159, 118)
        Me.TemplateCardIDActualText.Name = "TemplateCardIDActualText"
        Me.TemplateCardIDActualText.Size = New System.Drawing.Size(45, 20)
        Me.TemplateCardIDActualText.TabIndex = 6
        Me.TemplateCardIDActualText.Text = "0000"
        '
        'TemplateCardIDTitle
        '
        Me.TemplateCardIDTitle.AutoSize = True
        Me.TemplateCardIDTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateCardIDTitle.Location = New System.Drawing.Point(159, 98)
        Me.TemplateCardIDTitle.Name = "TemplateCardIDTitle"
        Me.TemplateCardIDTitle.Size = New System.Drawing.Size(76, 20)
        Me.TemplateCardIDTitle.TabIndex = 5
        Me.TemplateCardIDTitle.Text = "Card ID:"
        '
        'TemplateCardCategoryActualText
        '
        Me.TemplateCardCategoryActualText.AutoSize = True
        Me.TemplateCardCategoryActualText.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateCardCategoryActualText.Location = New System.Drawing.Point(478, 39)
        Me.TemplateCardCategoryActualText.Name = "TemplateCardCategoryActualText"
        Me.TemplateCardCategoryActualText.Size = New System.Drawing.Size(201, 20)
        Me.TemplateCardCategoryActualText.TabIndex = 4
        Me.TemplateCardCategoryActualText.Text = "Some Category Goes Here"
        '
        'TemplateCardCategoryTitle
        '
        Me.TemplateCardCategoryTitle.AutoSize = True
        Me.TemplateCardCategoryTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateCardCategoryTitle.Location = New System.Drawing.Point(478, 19)
        Me.TemplateCardCategoryTitle.Name = "TemplateCardCategoryTitle"
        Me.TemplateCardCategoryTitle.Size = New System.Drawing.Size(86, 20)
        Me.TemplateCardCategoryTitle.TabIndex = 3
        Me.TemplateCardCategoryTitle.Text = "Category:"
        '
        'TemplateCardNameActualText
        '
        Me.TemplateCardNameActualText.AutoSize = True
        Me.TemplateCardNameActualText.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateCardNameActualText.Location = New System.Drawing.Point(159, 39)
        Me.TemplateCardNameActualText.Name = "TemplateCardNameActualText"
        Me.TemplateCardNameActualText.Size = New System.Drawing.Size(179, 20)
        Me.TemplateCardNameActualText.TabIndex = 2
        Me.TemplateCardNameActualText.Text = "Some Name Goes Here"
        '
        'TemplateCardNameTitle
        '
        Me.TemplateCardNameTitle.AutoSize = True
        Me.TemplateCardNameTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateCardNameTitle.Location = New System.Drawing.Point(159, 19)
        Me.TemplateCardNameTitle.Name = "TemplateCardNameTitle"
        Me.TemplateCardNameTitle.Size = New System.Drawing.Size(60, 20)
        Me.TemplateCardNameTitle.TabIndex = 1
        Me.TemplateCardNameTitle.Text = "Name:"
        '
        'TemplateCardPictureBox
        '
        Me.TemplateCardPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TemplateCardPictureBox.Location = New System.Drawing.Point(20, 17)
        Me.TemplateCardPictureBox.Name = "TemplateCardPictureBox"
        Me.TemplateCardPictureBox.Size = New System.Drawing.Size(128, 128)
        Me.TemplateCardPictureBox.TabIndex = 0
        Me.TemplateCardPictureBox.TabStop = False
        '
        'lblCardLevel
        '
        Me.lblCardLevel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCardLevel.AutoSize = True
        Me.lblCardLevel.Location = New System.Drawing.Point(6, 39)
        Me.lblCardLevel.Name = "lblCardLevel"
        Me.lblCardLevel.Size = New System.Drawing.Size(97, 13)
        Me.lblCardLevel.TabIndex = 19
        Me.lblCardLevel.Text = "Your card level is 0"
        '
        'lblInfo
        '
        Me.lblInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInfo.Location = New System.Drawing.Point(621, 19)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(132, 33)
        Me.lblInfo.TabIndex = 18
        Me.lblInfo.Text = "Hold down the directional buttons to skip pages."
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pb_Info
        '
        Me.pb_Info.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pb_Info.Image = My.Resources.Resources.help_16_h
        Me.pb_Info.Location = New System.Drawing.Point(680, 3)
        Me.pb_Info.Name = "pb_Info"
        Me.pb_Info.Size = New System.Drawing.Size(16, 16)
        Me.pb_Info.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_Info.TabIndex = 17
        Me.pb_Info.TabStop = False
        '
        'btnPreviousPage
        '
        Me.btnPreviousPage.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnPreviousPage.Enabled = False
        Me.btnPreviousPage.Image = My.Resources.Resources.arrow_blue_left_24_h
        Me.btnPreviousPage.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPreviousPage.Location = New System.Drawing.Point(282, 3)
        Me.btnPreviousPage.Name = "btnPreviousPage"
        Me.btnPreviousPage.Size = New System.Drawing.Size(92, 49)
        Me.btnPreviousPage.TabIndex = 3
        Me.btnPreviousPage.Text = "Go Back..."
        Me.btnPreviousPage.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPreviousPage.UseVisualStyleBackColor = True
        '
        'btnNextPage
        '
        Me.btnNextPage.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnNextPage.Enabled = False
        Me.btnNextPage.Image = My.Resources.Resources.arrow_blue_right_24_h
        Me.btnNextPage.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNextPage.Location = New System.Drawing.Point(380, 3)
        Me.btnNextPage.Name = "btnNextPage"
        Me.btnNextPage.Size = New System.Drawing.Size(92, 49)
        Me.btnNextPage.TabIndex = 2
        Me.btnNextPage.Text = "Next Page..."
        Me.btnNextPage.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNextPage.UseVisualStyleBackColor = True
        '
        'RightClickMenuStrip1
        '
        Me.RightClickMenuStrip1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RightClickMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddToSellingListToolStripMenuItem, Me.ToolStripMenuItem1, Me.DeleteSelectedCardsToolStripMenuItem})
        Me.RightClickMenuStrip1.Name = "RightClickMenuStrip1"
        Me.RightClickMenuStrip1.Size = New System.Drawing.Size(200, 84)
        '
        'AddToSellingListToolStripMenuItem
        '
        Me.AddToSellingListToolStripMenuItem.Image = My.Resources.Resources.add_to_list16_h
        Me.AddToSellingListToolStripMenuItem.Name = "AddToSellingListToolStripMenuItem"
        Me.AddToSellingListToolStripMenuItem.Size = New System.Drawing.Size(199, 26)
        Me.AddToSellingListToolStripMenuItem.Text = "Add to selling list"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(171, 6)
        '
        'DeleteSelectedCardsToolStripMenuItem
        '
        Me.DeleteSelectedCardsToolStripMenuItem.Image = My.Resources.Resources.cancel_16x16
        Me.DeleteSelectedCardsToolStripMenuItem.Name = "DeleteSelectedCardsToolStripMenuItem"
        Me.DeleteSelectedCardsToolStripMenuItem.Size = New System.Drawing.Size(199, 26)
        Me.DeleteSelectedCardsToolStripMenuItem.Text = "Delete this card"
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'txtSearch
        '
        Me.txtSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSearch.ForeColor = System.Drawing.Color.LightGray
        Me.txtSearch.Location = New System.Drawing.Point(970, 703)
        Me.txtSearch.MaxLength = 25
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(145, 20)
        Me.txtSearch.TabIndex = 4
        Me.txtSearch.Text = "Card Name, Category, ID"
        '
        'btnSearch
        '
        Me.btnSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSearch.Location = New System.Drawing.Point(1121, 703)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(71, 20)
        Me.btnSearch.TabIndex = 5
        Me.btnSearch.Text = "Search"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'ImageListCategories
        '
        Me.ImageListCategories.ImageStream = CType(resources.GetObject("ImageListCategories.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListCategories.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListCategories.Images.SetKeyName(0, "folderclosed")
        Me.ImageListCategories.Images.SetKeyName(1, "folderopen")
        '
        'ListView1
        '
        Me.ListView1.BackColor = System.Drawing.SystemColors.Window
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Left
        Me.ListView1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView1.LabelWrap = False
        Me.ListView1.Location = New System.Drawing.Point(0, 0)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.ShowGroups = False
        Me.ListView1.Size = New System.Drawing.Size(254, 727)
        Me.ListView1.SmallImageList = Me.ImageListCategories
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.SmallIcon
        '
        'cardviewerfrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1236, 727)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.SplitContainer2)
        Me.Controls.Add(Me.StatusStrip2)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.ListView1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(827, 419)
        Me.Name = "cardviewerfrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "My Cards"
        Me.StatusStrip2.ResumeLayout(False)
        Me.StatusStrip2.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.TemplatePanel.ResumeLayout(False)
        Me.TemplatePanel.PerformLayout()
        CType(Me.TemplateCardPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_Info, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RightClickMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents StatusStrip2 As System.Windows.Forms.StatusStrip
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents btnPreviousPage As System.Windows.Forms.Button
    Friend WithEvents btnNextPage As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblStatusPages As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblStatusTotalCards As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents RightClickMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DeleteSelectedCardsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents pb_Info As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AddToSellingListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TemplatePanel As System.Windows.Forms.Panel
    Friend WithEvents TemplateCardIDActualText As System.Windows.Forms.Label
    Friend WithEvents TemplateCardIDTitle As System.Windows.Forms.Label
    Friend WithEvents TemplateCardCategoryActualText As System.Windows.Forms.Label
    Friend WithEvents TemplateCardCategoryTitle As System.Windows.Forms.Label
    Friend WithEvents TemplateCardNameActualText As System.Windows.Forms.Label
    Friend WithEvents TemplateCardNameTitle As System.Windows.Forms.Label
    Friend WithEvents TemplateCardPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents TemplateBrandActualText As System.Windows.Forms.Label
    Friend WithEvents TemplateBrandTitle As System.Windows.Forms.Label
    Friend WithEvents TemplateViewFullSizeLink As System.Windows.Forms.LinkLabel
    Friend WithEvents TemplateMarketValueActualText As System.Windows.Forms.Label
    Friend WithEvents TemplateMarketValueTitle As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents TemplateMoreLink As System.Windows.Forms.LinkLabel
    Friend WithEvents lblCardLevel As System.Windows.Forms.Label
    Friend WithEvents ImageListCategories As System.Windows.Forms.ImageList
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
End Class
