<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class buyfrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(buyfrm))
        Me.lblSeller = New System.Windows.Forms.Label()
        Me.TemplatePanel = New System.Windows.Forms.Panel()
        Me.TemplateCardIDActualText = New System.Windows.Forms.Label()
        Me.TemplateCardID = New System.Windows.Forms.Label()
        Me.TemplatelblBrandActualText = New System.Windows.Forms.Label()
        Me.TemplatelblBrand = New System.Windows.Forms.Label()
        Me.TemplatelblStatus = New System.Windows.Forms.Label()
        Me.TemplatebtnBuyCard = New System.Windows.Forms.Button()
        Me.TemplateViewFullSizeLink = New System.Windows.Forms.LinkLabel()
        Me.TemplatelblPriceOfCardActualText = New System.Windows.Forms.Label()
        Me.TemplatelblPriceOfCard = New System.Windows.Forms.Label()
        Me.TemplatelblCategoryActualText = New System.Windows.Forms.Label()
        Me.TemplatelblCategory = New System.Windows.Forms.Label()
        Me.TemplatelblNameActualText = New System.Windows.Forms.Label()
        Me.TemplatelblName = New System.Windows.Forms.Label()
        Me.TemplatepbThumbnail = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.pb_SellerIcon = New System.Windows.Forms.PictureBox()
        Me.lblWelcomeMessage = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TemplatePanel.SuspendLayout()
        CType(Me.TemplatepbThumbnail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.pb_SellerIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSeller
        '
        Me.lblSeller.AutoSize = True
        Me.lblSeller.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeller.Location = New System.Drawing.Point(82, 30)
        Me.lblSeller.Name = "lblSeller"
        Me.lblSeller.Size = New System.Drawing.Size(156, 25)
        Me.lblSeller.TabIndex = 0
        Me.lblSeller.Text = "Seller: <name>"
        '
        'TemplatePanel
        '
        Me.TemplatePanel.BackColor = System.Drawing.Color.White
        Me.TemplatePanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TemplatePanel.Controls.Add(Me.TemplateCardIDActualText)
        Me.TemplatePanel.Controls.Add(Me.TemplateCardID)
        Me.TemplatePanel.Controls.Add(Me.TemplatelblBrandActualText)
        Me.TemplatePanel.Controls.Add(Me.TemplatelblBrand)
        Me.TemplatePanel.Controls.Add(Me.TemplatelblStatus)
        Me.TemplatePanel.Controls.Add(Me.TemplatebtnBuyCard)
        Me.TemplatePanel.Controls.Add(Me.TemplateViewFullSizeLink)
        Me.TemplatePanel.Controls.Add(Me.TemplatelblPriceOfCardActualText)
        Me.TemplatePanel.Controls.Add(Me.TemplatelblPriceOfCard)
        Me.TemplatePanel.Controls.Add(Me.TemplatelblCategoryActualText)
        Me.TemplatePanel.Controls.Add(Me.TemplatelblCategory)
        Me.TemplatePanel.Controls.Add(Me.TemplatelblNameActualText)
        Me.TemplatePanel.Controls.Add(Me.TemplatelblName)
        Me.TemplatePanel.Controls.Add(Me.TemplatepbThumbnail)
        Me.TemplatePanel.Location = New System.Drawing.Point(177, 457)
        Me.TemplatePanel.Name = "TemplatePanel"
        Me.TemplatePanel.Size = New System.Drawing.Size(843, 207)
        Me.TemplatePanel.TabIndex = 3
        Me.TemplatePanel.Visible = False
        '
        'TemplateCardIDActualText
        '
        Me.TemplateCardIDActualText.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateCardIDActualText.Location = New System.Drawing.Point(145, 91)
        Me.TemplateCardIDActualText.Name = "TemplateCardIDActualText"
        Me.TemplateCardIDActualText.Size = New System.Drawing.Size(318, 27)
        Me.TemplateCardIDActualText.TabIndex = 24
        Me.TemplateCardIDActualText.Text = "000"
        '
        'TemplateCardID
        '
        Me.TemplateCardID.AutoSize = True
        Me.TemplateCardID.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateCardID.Location = New System.Drawing.Point(145, 71)
        Me.TemplateCardID.Name = "TemplateCardID"
        Me.TemplateCardID.Size = New System.Drawing.Size(71, 20)
        Me.TemplateCardID.TabIndex = 23
        Me.TemplateCardID.Text = "Card ID"
        '
        'TemplatelblBrandActualText
        '
        Me.TemplatelblBrandActualText.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplatelblBrandActualText.Location = New System.Drawing.Point(539, 90)
        Me.TemplatelblBrandActualText.Name = "TemplatelblBrandActualText"
        Me.TemplatelblBrandActualText.Size = New System.Drawing.Size(292, 27)
        Me.TemplatelblBrandActualText.TabIndex = 22
        Me.TemplatelblBrandActualText.Text = "Some Brand"
        '
        'TemplatelblBrand
        '
        Me.TemplatelblBrand.AutoSize = True
        Me.TemplatelblBrand.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplatelblBrand.Location = New System.Drawing.Point(539, 71)
        Me.TemplatelblBrand.Name = "TemplatelblBrand"
        Me.TemplatelblBrand.Size = New System.Drawing.Size(57, 20)
        Me.TemplatelblBrand.TabIndex = 21
        Me.TemplatelblBrand.Text = "Brand"
        '
        'TemplatelblStatus
        '
        Me.TemplatelblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplatelblStatus.Location = New System.Drawing.Point(-1, 181)
        Me.TemplatelblStatus.Name = "TemplatelblStatus"
        Me.TemplatelblStatus.Size = New System.Drawing.Size(843, 25)
        Me.TemplatelblStatus.TabIndex = 20
        Me.TemplatelblStatus.Text = "Available for sale"
        Me.TemplatelblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TemplatebtnBuyCard
        '
        Me.TemplatebtnBuyCard.BackColor = System.Drawing.Color.Blue
        Me.TemplatebtnBuyCard.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplatebtnBuyCard.ForeColor = System.Drawing.Color.White
        Me.TemplatebtnBuyCard.Location = New System.Drawing.Point(678, 127)
        Me.TemplatebtnBuyCard.Name = "TemplatebtnBuyCard"
        Me.TemplatebtnBuyCard.Size = New System.Drawing.Size(129, 42)
        Me.TemplatebtnBuyCard.TabIndex = 19
        Me.TemplatebtnBuyCard.Text = "Buy Card"
        Me.TemplatebtnBuyCard.UseVisualStyleBackColor = False
        '
        'TemplateViewFullSizeLink
        '
        Me.TemplateViewFullSizeLink.AutoSize = True
        Me.TemplateViewFullSizeLink.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateViewFullSizeLink.Location = New System.Drawing.Point(20, 143)
        Me.TemplateViewFullSizeLink.Name = "TemplateViewFullSizeLink"
        Me.TemplateViewFullSizeLink.Size = New System.Drawing.Size(105, 20)
        Me.TemplateViewFullSizeLink.TabIndex = 7
        Me.TemplateViewFullSizeLink.TabStop = True
        Me.TemplateViewFullSizeLink.Text = "View Full-size"
        '
        'TemplatelblPriceOfCardActualText
        '
        Me.TemplatelblPriceOfCardActualText.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplatelblPriceOfCardActualText.Location = New System.Drawing.Point(145, 147)
        Me.TemplatelblPriceOfCardActualText.Name = "TemplatelblPriceOfCardActualText"
        Me.TemplatelblPriceOfCardActualText.Size = New System.Drawing.Size(339, 26)
        Me.TemplatelblPriceOfCardActualText.TabIndex = 6
        Me.TemplatelblPriceOfCardActualText.Text = "Red: 0  Green: 0  Blue: 0  Purple: 0  Yellow: 0"
        '
        'TemplatelblPriceOfCard
        '
        Me.TemplatelblPriceOfCard.AutoSize = True
        Me.TemplatelblPriceOfCard.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplatelblPriceOfCard.Location = New System.Drawing.Point(145, 127)
        Me.TemplatelblPriceOfCard.Name = "TemplatelblPriceOfCard"
        Me.TemplatelblPriceOfCard.Size = New System.Drawing.Size(92, 20)
        Me.TemplatelblPriceOfCard.TabIndex = 5
        Me.TemplatelblPriceOfCard.Text = "Card Price"
        '
        'TemplatelblCategoryActualText
        '
        Me.TemplatelblCategoryActualText.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplatelblCategoryActualText.Location = New System.Drawing.Point(539, 33)
        Me.TemplatelblCategoryActualText.Name = "TemplatelblCategoryActualText"
        Me.TemplatelblCategoryActualText.Size = New System.Drawing.Size(292, 27)
        Me.TemplatelblCategoryActualText.TabIndex = 4
        Me.TemplatelblCategoryActualText.Text = "Some Category"
        '
        'TemplatelblCategory
        '
        Me.TemplatelblCategory.AutoSize = True
        Me.TemplatelblCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplatelblCategory.Location = New System.Drawing.Point(539, 13)
        Me.TemplatelblCategory.Name = "TemplatelblCategory"
        Me.TemplatelblCategory.Size = New System.Drawing.Size(81, 20)
        Me.TemplatelblCategory.TabIndex = 3
        Me.TemplatelblCategory.Text = "Category"
        '
        'TemplatelblNameActualText
        '
        Me.TemplatelblNameActualText.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplatelblNameActualText.Location = New System.Drawing.Point(145, 33)
        Me.TemplatelblNameActualText.Name = "TemplatelblNameActualText"
        Me.TemplatelblNameActualText.Size = New System.Drawing.Size(318, 27)
        Me.TemplatelblNameActualText.TabIndex = 2
        Me.TemplatelblNameActualText.Text = "Some Name Goes Here"
        '
        'TemplatelblName
        '
        Me.TemplatelblName.AutoSize = True
        Me.TemplatelblName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplatelblName.Location = New System.Drawing.Point(145, 13)
        Me.TemplatelblName.Name = "TemplatelblName"
        Me.TemplatelblName.Size = New System.Drawing.Size(55, 20)
        Me.TemplatelblName.TabIndex = 1
        Me.TemplatelblName.Text = "Name"
        '
        'TemplatepbThumbnail
        '
        Me.TemplatepbThumbnail.Location = New System.Drawing.Point(10, 12)
        Me.TemplatepbThumbnail.Name = "TemplatepbThumbnail"
        Me.TemplatepbThumbnail.Size = New System.Drawing.Size(128, 128)
        Me.TemplatepbThumbnail.TabIndex = 0
        Me.TemplatepbThumbnail.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.pb_SellerIcon)
        Me.GroupBox1.Controls.Add(Me.lblWelcomeMessage)
        Me.GroupBox1.Controls.Add(Me.lblSeller)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(14, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(942, 110)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Seller Information"
        '
        'pb_SellerIcon
        '
        Me.pb_SellerIcon.Location = New System.Drawing.Point(19, 30)
        Me.pb_SellerIcon.Name = "pb_SellerIcon"
        Me.pb_SellerIcon.Size = New System.Drawing.Size(48, 48)
        Me.pb_SellerIcon.TabIndex = 2
        Me.pb_SellerIcon.TabStop = False
        '
        'lblWelcomeMessage
        '
        Me.lblWelcomeMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWelcomeMessage.Location = New System.Drawing.Point(83, 65)
        Me.lblWelcomeMessage.Name = "lblWelcomeMessage"
        Me.lblWelcomeMessage.Size = New System.Drawing.Size(848, 36)
        Me.lblWelcomeMessage.TabIndex = 1
        Me.lblWelcomeMessage.Text = "<Welcome Message>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.BackColor = System.Drawing.Color.LightBlue
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(13, 126)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(943, 528)
        Me.FlowLayoutPanel1.TabIndex = 5
        Me.FlowLayoutPanel1.WrapContents = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.FlowLayoutPanel1)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Location = New System.Drawing.Point(98, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(971, 659)
        Me.Panel1.TabIndex = 6
        '
        'buyfrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.ClientSize = New System.Drawing.Size(1167, 658)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TemplatePanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "buyfrm"
        Me.Text = "Buy Cards"
        Me.TemplatePanel.ResumeLayout(False)
        Me.TemplatePanel.PerformLayout()
        CType(Me.TemplatepbThumbnail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.pb_SellerIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblSeller As Label
    Friend WithEvents TemplatePanel As Panel
    Friend WithEvents TemplateCardIDActualText As Label
    Friend WithEvents TemplateCardID As Label
    Friend WithEvents TemplatelblBrandActualText As Label
    Friend WithEvents TemplatelblBrand As Label
    Friend WithEvents TemplatelblStatus As Label
    Friend WithEvents TemplatebtnBuyCard As Button
    Friend WithEvents TemplateViewFullSizeLink As LinkLabel
    Friend WithEvents TemplatelblPriceOfCardActualText As Label
    Friend WithEvents TemplatelblPriceOfCard As Label
    Friend WithEvents TemplatelblCategoryActualText As Label
    Friend WithEvents TemplatelblCategory As Label
    Friend WithEvents TemplatelblNameActualText As Label
    Friend WithEvents TemplatelblName As Label
    Friend WithEvents TemplatepbThumbnail As PictureBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents lblWelcomeMessage As Label
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents pb_SellerIcon As PictureBox
    Friend WithEvents Panel1 As Panel
End Class
