<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class marketfrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(marketfrm))
        Me.lblTitleCardsYouWantToSell = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.TemplatePanel = New System.Windows.Forms.Panel()
        Me.TemplateCardIDActualText = New System.Windows.Forms.Label()
        Me.TemplateCardID = New System.Windows.Forms.Label()
        Me.TemplatelblBrandActualText = New System.Windows.Forms.Label()
        Me.TemplatelblBrand = New System.Windows.Forms.Label()
        Me.TemplatelblStatus = New System.Windows.Forms.Label()
        Me.TemplatebtnRemoveCard = New System.Windows.Forms.Button()
        Me.TemplatelblYellow = New System.Windows.Forms.Label()
        Me.TemplateNumericUpDownYellow = New System.Windows.Forms.NumericUpDown()
        Me.TemplatelblPurple = New System.Windows.Forms.Label()
        Me.TemplateNumericUpDownPurple = New System.Windows.Forms.NumericUpDown()
        Me.TemplatelblBlue = New System.Windows.Forms.Label()
        Me.TemplateNumericUpDownBlue = New System.Windows.Forms.NumericUpDown()
        Me.TemplatelblGreen = New System.Windows.Forms.Label()
        Me.TemplateNumericUpDownGreen = New System.Windows.Forms.NumericUpDown()
        Me.TemplatelblRed = New System.Windows.Forms.Label()
        Me.TemplateNumericUpDownRed = New System.Windows.Forms.NumericUpDown()
        Me.TemplatelblThePriceToSellFor = New System.Windows.Forms.Label()
        Me.TemplateViewFullSizeLink = New System.Windows.Forms.LinkLabel()
        Me.TemplatelblGeneralMarketValueActualText = New System.Windows.Forms.Label()
        Me.TemplatelblGeneralMarketValueOfCard = New System.Windows.Forms.Label()
        Me.TemplatelblCategoryActualText = New System.Windows.Forms.Label()
        Me.TemplatelblCategory = New System.Windows.Forms.Label()
        Me.TemplatelblNameActualText = New System.Windows.Forms.Label()
        Me.TemplatelblName = New System.Windows.Forms.Label()
        Me.TemplatepbThumbnail = New System.Windows.Forms.PictureBox()
        Me.GroupBox_ChannelToSellIn = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.GroupBox_SellingInformation = New System.Windows.Forms.GroupBox()
        Me.txtLog = New System.Windows.Forms.TextBox()
        Me.btnStartSelling = New System.Windows.Forms.Button()
        Me.btnStopSelling = New System.Windows.Forms.Button()
        Me.GroupBox_StoreDescription = New System.Windows.Forms.GroupBox()
        Me.txtStoreDescription = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TemplatePanel.SuspendLayout()
        CType(Me.TemplateNumericUpDownYellow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TemplateNumericUpDownPurple, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TemplateNumericUpDownBlue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TemplateNumericUpDownGreen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TemplateNumericUpDownRed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TemplatepbThumbnail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox_ChannelToSellIn.SuspendLayout()
        Me.GroupBox_SellingInformation.SuspendLayout()
        Me.GroupBox_StoreDescription.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitleCardsYouWantToSell
        '
        Me.lblTitleCardsYouWantToSell.AutoSize = True
        Me.lblTitleCardsYouWantToSell.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleCardsYouWantToSell.Location = New System.Drawing.Point(3, 8)
        Me.lblTitleCardsYouWantToSell.Name = "lblTitleCardsYouWantToSell"
        Me.lblTitleCardsYouWantToSell.Size = New System.Drawing.Size(233, 24)
        Me.lblTitleCardsYouWantToSell.TabIndex = 0
        Me.lblTitleCardsYouWantToSell.Tag = "The cards you want to sell:"
        Me.lblTitleCardsYouWantToSell.Text = "The cards you want to sell:"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.BackColor = System.Drawing.Color.White
        Me.FlowLayoutPanel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(10, 35)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(951, 453)
        Me.FlowLayoutPanel1.TabIndex = 1
        Me.FlowLayoutPanel1.WrapContents = False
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
        Me.TemplatePanel.Controls.Add(Me.TemplatebtnRemoveCard)
        Me.TemplatePanel.Controls.Add(Me.TemplatelblYellow)
        Me.TemplatePanel.Controls.Add(Me.TemplateNumericUpDownYellow)
        Me.TemplatePanel.Controls.Add(Me.TemplatelblPurple)
        Me.TemplatePanel.Controls.Add(Me.TemplateNumericUpDownPurple)
        Me.TemplatePanel.Controls.Add(Me.TemplatelblBlue)
        Me.TemplatePanel.Controls.Add(Me.TemplateNumericUpDownBlue)
        Me.TemplatePanel.Controls.Add(Me.TemplatelblGreen)
        Me.TemplatePanel.Controls.Add(Me.TemplateNumericUpDownGreen)
        Me.TemplatePanel.Controls.Add(Me.TemplatelblRed)
        Me.TemplatePanel.Controls.Add(Me.TemplateNumericUpDownRed)
        Me.TemplatePanel.Controls.Add(Me.TemplatelblThePriceToSellFor)
        Me.TemplatePanel.Controls.Add(Me.TemplateViewFullSizeLink)
        Me.TemplatePanel.Controls.Add(Me.TemplatelblGeneralMarketValueActualText)
        Me.TemplatePanel.Controls.Add(Me.TemplatelblGeneralMarketValueOfCard)
        Me.TemplatePanel.Controls.Add(Me.TemplatelblCategoryActualText)
        Me.TemplatePanel.Controls.Add(Me.TemplatelblCategory)
        Me.TemplatePanel.Controls.Add(Me.TemplatelblNameActualText)
        Me.TemplatePanel.Controls.Add(Me.TemplatelblName)
        Me.TemplatePanel.Controls.Add(Me.TemplatepbThumbnail)
        Me.TemplatePanel.Location = New System.Drawing.Point(1178, 139)
        Me.TemplatePanel.Name = "TemplatePanel"
        Me.TemplatePanel.Size = New System.Drawing.Size(843, 332)
        Me.TemplatePanel.TabIndex = 2
        Me.TemplatePanel.Visible = False
        '
        'TemplateCardIDActualText
        '
        Me.TemplateCardIDActualText.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateCardIDActualText.Location = New System.Drawing.Point(145, 114)
        Me.TemplateCardIDActualText.Name = "TemplateCardIDActualText"
        Me.TemplateCardIDActualText.Size = New System.Drawing.Size(318, 27)
        Me.TemplateCardIDActualText.TabIndex = 24
        Me.TemplateCardIDActualText.Text = "000"
        '
        'TemplateCardID
        '
        Me.TemplateCardID.AutoSize = True
        Me.TemplateCardID.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateCardID.Location = New System.Drawing.Point(145, 94)
        Me.TemplateCardID.Name = "TemplateCardID"
        Me.TemplateCardID.Size = New System.Drawing.Size(71, 20)
        Me.TemplateCardID.TabIndex = 23
        Me.TemplateCardID.Text = "Card ID"
        '
        'TemplatelblBrandActualText
        '
        Me.TemplatelblBrandActualText.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplatelblBrandActualText.Location = New System.Drawing.Point(539, 113)
        Me.TemplatelblBrandActualText.Name = "TemplatelblBrandActualText"
        Me.TemplatelblBrandActualText.Size = New System.Drawing.Size(292, 27)
        Me.TemplatelblBrandActualText.TabIndex = 22
        Me.TemplatelblBrandActualText.Text = "Some Brand"
        '
        'TemplatelblBrand
        '
        Me.TemplatelblBrand.AutoSize = True
        Me.TemplatelblBrand.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplatelblBrand.Location = New System.Drawing.Point(539, 94)
        Me.TemplatelblBrand.Name = "TemplatelblBrand"
        Me.TemplatelblBrand.Size = New System.Drawing.Size(57, 20)
        Me.TemplatelblBrand.TabIndex = 21
        Me.TemplatelblBrand.Text = "Brand"
        '
        'TemplatelblStatus
        '
        Me.TemplatelblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplatelblStatus.Location = New System.Drawing.Point(-2, 303)
        Me.TemplatelblStatus.Name = "TemplatelblStatus"
        Me.TemplatelblStatus.Size = New System.Drawing.Size(843, 25)
        Me.TemplatelblStatus.TabIndex = 20
        Me.TemplatelblStatus.Text = "Ready to be sold"
        Me.TemplatelblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TemplatebtnRemoveCard
        '
        Me.TemplatebtnRemoveCard.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplatebtnRemoveCard.Location = New System.Drawing.Point(692, 154)
        Me.TemplatebtnRemoveCard.Name = "TemplatebtnRemoveCard"
        Me.TemplatebtnRemoveCard.Size = New System.Drawing.Size(129, 32)
        Me.TemplatebtnRemoveCard.TabIndex = 19
        Me.TemplatebtnRemoveCard.Text = "Remove Card"
        Me.TemplatebtnRemoveCard.UseVisualStyleBackColor = True
        '
        'TemplatelblYellow
        '
        Me.TemplatelblYellow.AutoSize = True
        Me.TemplatelblYellow.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplatelblYellow.Location = New System.Drawing.Point(650, 261)
        Me.TemplatelblYellow.Name = "TemplatelblYellow"
        Me.TemplatelblYellow.Size = New System.Drawing.Size(59, 20)
        Me.TemplatelblYellow.TabIndex = 18
        Me.TemplatelblYellow.Text = "Yellow:"
        '
        'TemplateNumericUpDownYellow
        '
        Me.TemplateNumericUpDownYellow.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateNumericUpDownYellow.Location = New System.Drawing.Point(715, 259)
        Me.TemplateNumericUpDownYellow.Name = "TemplateNumericUpDownYellow"
        Me.TemplateNumericUpDownYellow.Size = New System.Drawing.Size(48, 26)
        Me.TemplateNumericUpDownYellow.TabIndex = 17
        '
        'TemplatelblPurple
        '
        Me.TemplatelblPurple.AutoSize = True
        Me.TemplatelblPurple.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplatelblPurple.Location = New System.Drawing.Point(520, 261)
        Me.TemplatelblPurple.Name = "TemplatelblPurple"
        Me.TemplatelblPurple.Size = New System.Drawing.Size(58, 20)
        Me.TemplatelblPurple.TabIndex = 16
        Me.TemplatelblPurple.Text = "Purple:"
        '
        'TemplateNumericUpDownPurple
        '
        Me.TemplateNumericUpDownPurple.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateNumericUpDownPurple.Location = New System.Drawing.Point(584, 259)
        Me.TemplateNumericUpDownPurple.Name = "TemplateNumericUpDownPurple"
        Me.TemplateNumericUpDownPurple.Size = New System.Drawing.Size(48, 26)
        Me.TemplateNumericUpDownPurple.TabIndex = 15
        '
        'TemplatelblBlue
        '
        Me.TemplatelblBlue.AutoSize = True
        Me.TemplatelblBlue.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplatelblBlue.Location = New System.Drawing.Point(397, 261)
        Me.TemplatelblBlue.Name = "TemplatelblBlue"
        Me.TemplatelblBlue.Size = New System.Drawing.Size(45, 20)
        Me.TemplatelblBlue.TabIndex = 14
        Me.TemplatelblBlue.Text = "Blue:"
        '
        'TemplateNumericUpDownBlue
        '
        Me.TemplateNumericUpDownBlue.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateNumericUpDownBlue.Location = New System.Drawing.Point(448, 259)
        Me.TemplateNumericUpDownBlue.Name = "TemplateNumericUpDownBlue"
        Me.TemplateNumericUpDownBlue.Size = New System.Drawing.Size(48, 26)
        Me.TemplateNumericUpDownBlue.TabIndex = 13
        '
        'TemplatelblGreen
        '
        Me.TemplatelblGreen.AutoSize = True
        Me.TemplatelblGreen.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplatelblGreen.Location = New System.Drawing.Point(266, 261)
        Me.TemplatelblGreen.Name = "TemplatelblGreen"
        Me.TemplatelblGreen.Size = New System.Drawing.Size(58, 20)
        Me.TemplatelblGreen.TabIndex = 12
        Me.TemplatelblGreen.Text = "Green:"
        '
        'TemplateNumericUpDownGreen
        '
        Me.TemplateNumericUpDownGreen.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateNumericUpDownGreen.Location = New System.Drawing.Point(330, 259)
        Me.TemplateNumericUpDownGreen.Name = "TemplateNumericUpDownGreen"
        Me.TemplateNumericUpDownGreen.Size = New System.Drawing.Size(48, 26)
        Me.TemplateNumericUpDownGreen.TabIndex = 11
        '
        'TemplatelblRed
        '
        Me.TemplatelblRed.AutoSize = True
        Me.TemplatelblRed.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplatelblRed.Location = New System.Drawing.Point(144, 261)
        Me.TemplatelblRed.Name = "TemplatelblRed"
        Me.TemplatelblRed.Size = New System.Drawing.Size(43, 20)
        Me.TemplatelblRed.TabIndex = 10
        Me.TemplatelblRed.Text = "Red:"
        '
        'TemplateNumericUpDownRed
        '
        Me.TemplateNumericUpDownRed.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateNumericUpDownRed.Location = New System.Drawing.Point(193, 259)
        Me.TemplateNumericUpDownRed.Name = "TemplateNumericUpDownRed"
        Me.TemplateNumericUpDownRed.Size = New System.Drawing.Size(48, 26)
        Me.TemplateNumericUpDownRed.TabIndex = 9
        '
        'TemplatelblThePriceToSellFor
        '
        Me.TemplatelblThePriceToSellFor.AutoSize = True
        Me.TemplatelblThePriceToSellFor.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplatelblThePriceToSellFor.Location = New System.Drawing.Point(144, 236)
        Me.TemplatelblThePriceToSellFor.Name = "TemplatelblThePriceToSellFor"
        Me.TemplatelblThePriceToSellFor.Size = New System.Drawing.Size(318, 20)
        Me.TemplatelblThePriceToSellFor.TabIndex = 8
        Me.TemplatelblThePriceToSellFor.Text = "The price you want to sell this card for:"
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
        'TemplatelblGeneralMarketValueActualText
        '
        Me.TemplatelblGeneralMarketValueActualText.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplatelblGeneralMarketValueActualText.Location = New System.Drawing.Point(144, 197)
        Me.TemplatelblGeneralMarketValueActualText.Name = "TemplatelblGeneralMarketValueActualText"
        Me.TemplatelblGeneralMarketValueActualText.Size = New System.Drawing.Size(339, 26)
        Me.TemplatelblGeneralMarketValueActualText.TabIndex = 6
        Me.TemplatelblGeneralMarketValueActualText.Text = "Red: 0  Green: 0  Blue: 0  Purple: 0  Yellow: 0"
        '
        'TemplatelblGeneralMarketValueOfCard
        '
        Me.TemplatelblGeneralMarketValueOfCard.AutoSize = True
        Me.TemplatelblGeneralMarketValueOfCard.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplatelblGeneralMarketValueOfCard.Location = New System.Drawing.Point(145, 177)
        Me.TemplatelblGeneralMarketValueOfCard.Name = "TemplatelblGeneralMarketValueOfCard"
        Me.TemplatelblGeneralMarketValueOfCard.Size = New System.Drawing.Size(275, 20)
        Me.TemplatelblGeneralMarketValueOfCard.TabIndex = 5
        Me.TemplatelblGeneralMarketValueOfCard.Text = "General market value of this card"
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
        'GroupBox_ChannelToSellIn
        '
        Me.GroupBox_ChannelToSellIn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_ChannelToSellIn.Controls.Add(Me.Label3)
        Me.GroupBox_ChannelToSellIn.Controls.Add(Me.Label2)
        Me.GroupBox_ChannelToSellIn.Controls.Add(Me.ComboBox1)
        Me.GroupBox_ChannelToSellIn.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_ChannelToSellIn.Location = New System.Drawing.Point(10, 494)
        Me.GroupBox_ChannelToSellIn.Name = "GroupBox_ChannelToSellIn"
        Me.GroupBox_ChannelToSellIn.Size = New System.Drawing.Size(240, 156)
        Me.GroupBox_ChannelToSellIn.TabIndex = 3
        Me.GroupBox_ChannelToSellIn.TabStop = False
        Me.GroupBox_ChannelToSellIn.Text = "Which channel to sell in"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(18, 102)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(208, 43)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "You can only sell in one channel at a time."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(132, 18)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Choose a channel:"
        '
        'ComboBox1
        '
        Me.ComboBox1.BackColor = System.Drawing.Color.Cyan
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(21, 73)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(176, 26)
        Me.ComboBox1.TabIndex = 0
        '
        'GroupBox_SellingInformation
        '
        Me.GroupBox_SellingInformation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_SellingInformation.Controls.Add(Me.txtLog)
        Me.GroupBox_SellingInformation.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_SellingInformation.Location = New System.Drawing.Point(573, 494)
        Me.GroupBox_SellingInformation.Name = "GroupBox_SellingInformation"
        Me.GroupBox_SellingInformation.Size = New System.Drawing.Size(388, 156)
        Me.GroupBox_SellingInformation.TabIndex = 4
        Me.GroupBox_SellingInformation.TabStop = False
        Me.GroupBox_SellingInformation.Text = "Selling information (as they occur)"
        '
        'txtLog
        '
        Me.txtLog.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLog.BackColor = System.Drawing.Color.Cyan
        Me.txtLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLog.Location = New System.Drawing.Point(6, 23)
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ReadOnly = True
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLog.Size = New System.Drawing.Size(376, 126)
        Me.txtLog.TabIndex = 0
        '
        'btnStartSelling
        '
        Me.btnStartSelling.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStartSelling.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnStartSelling.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStartSelling.Location = New System.Drawing.Point(487, 667)
        Me.btnStartSelling.Name = "btnStartSelling"
        Me.btnStartSelling.Size = New System.Drawing.Size(114, 40)
        Me.btnStartSelling.TabIndex = 5
        Me.btnStartSelling.Text = "Start Selling!"
        Me.btnStartSelling.UseVisualStyleBackColor = False
        '
        'btnStopSelling
        '
        Me.btnStopSelling.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStopSelling.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnStopSelling.Enabled = False
        Me.btnStopSelling.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStopSelling.Location = New System.Drawing.Point(367, 667)
        Me.btnStopSelling.Name = "btnStopSelling"
        Me.btnStopSelling.Size = New System.Drawing.Size(114, 40)
        Me.btnStopSelling.TabIndex = 6
        Me.btnStopSelling.Text = "Stop Selling"
        Me.btnStopSelling.UseVisualStyleBackColor = False
        '
        'GroupBox_StoreDescription
        '
        Me.GroupBox_StoreDescription.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_StoreDescription.Controls.Add(Me.txtStoreDescription)
        Me.GroupBox_StoreDescription.Controls.Add(Me.Label1)
        Me.GroupBox_StoreDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_StoreDescription.Location = New System.Drawing.Point(256, 494)
        Me.GroupBox_StoreDescription.Name = "GroupBox_StoreDescription"
        Me.GroupBox_StoreDescription.Size = New System.Drawing.Size(311, 156)
        Me.GroupBox_StoreDescription.TabIndex = 7
        Me.GroupBox_StoreDescription.TabStop = False
        Me.GroupBox_StoreDescription.Text = "Your store's welcome message"
        '
        'txtStoreDescription
        '
        Me.txtStoreDescription.Location = New System.Drawing.Point(14, 97)
        Me.txtStoreDescription.MaxLength = 99
        Me.txtStoreDescription.Name = "txtStoreDescription"
        Me.txtStoreDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtStoreDescription.Size = New System.Drawing.Size(279, 24)
        Me.txtStoreDescription.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(11, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(264, 57)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "A welcome message for customers viewing your cards:"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Cyan
        Me.Panel1.Controls.Add(Me.lblTitleCardsYouWantToSell)
        Me.Panel1.Controls.Add(Me.FlowLayoutPanel1)
        Me.Panel1.Controls.Add(Me.GroupBox_StoreDescription)
        Me.Panel1.Controls.Add(Me.GroupBox_ChannelToSellIn)
        Me.Panel1.Controls.Add(Me.btnStopSelling)
        Me.Panel1.Controls.Add(Me.GroupBox_SellingInformation)
        Me.Panel1.Controls.Add(Me.btnStartSelling)
        Me.Panel1.Location = New System.Drawing.Point(119, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(971, 722)
        Me.Panel1.TabIndex = 8
        '
        'marketfrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.ClientSize = New System.Drawing.Size(1276, 724)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TemplatePanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "marketfrm"
        Me.Text = "Sell Cards"
        Me.TemplatePanel.ResumeLayout(False)
        Me.TemplatePanel.PerformLayout()
        CType(Me.TemplateNumericUpDownYellow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TemplateNumericUpDownPurple, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TemplateNumericUpDownBlue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TemplateNumericUpDownGreen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TemplateNumericUpDownRed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TemplatepbThumbnail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_ChannelToSellIn.ResumeLayout(False)
        Me.GroupBox_ChannelToSellIn.PerformLayout()
        Me.GroupBox_SellingInformation.ResumeLayout(False)
        Me.GroupBox_SellingInformation.PerformLayout()
        Me.GroupBox_StoreDescription.ResumeLayout(False)
        Me.GroupBox_StoreDescription.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblTitleCardsYouWantToSell As Label
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents TemplatePanel As Panel
    Friend WithEvents TemplatepbThumbnail As PictureBox
    Friend WithEvents TemplatelblGeneralMarketValueActualText As Label
    Friend WithEvents TemplatelblGeneralMarketValueOfCard As Label
    Friend WithEvents TemplatelblCategoryActualText As Label
    Friend WithEvents TemplatelblCategory As Label
    Friend WithEvents TemplatelblNameActualText As Label
    Friend WithEvents TemplatelblName As Label
    Friend WithEvents TemplatebtnRemoveCard As Button
    Friend WithEvents TemplatelblYellow As Label
    Friend WithEvents TemplateNumericUpDownYellow As NumericUpDown
    Friend WithEvents TemplatelblPurple As Label
    Friend WithEvents TemplateNumericUpDownPurple As NumericUpDown
    Friend WithEvents TemplatelblBlue As Label
    Friend WithEvents TemplateNumericUpDownBlue As NumericUpDown
    Friend WithEvents TemplatelblGreen As Label
    Friend WithEvents TemplateNumericUpDownGreen As NumericUpDown
    Friend WithEvents TemplatelblRed As Label
    Friend WithEvents TemplateNumericUpDownRed As NumericUpDown
    Friend WithEvents TemplatelblThePriceToSellFor As Label
    Friend WithEvents TemplateViewFullSizeLink As LinkLabel
    Friend WithEvents TemplatelblStatus As Label
    Friend WithEvents TemplatelblBrandActualText As Label
    Friend WithEvents TemplatelblBrand As Label
    Friend WithEvents GroupBox_ChannelToSellIn As GroupBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents GroupBox_SellingInformation As GroupBox
    Friend WithEvents txtLog As TextBox
    Friend WithEvents btnStartSelling As Button
    Friend WithEvents btnStopSelling As Button
    Friend WithEvents TemplateCardIDActualText As Label
    Friend WithEvents TemplateCardID As Label
    Friend WithEvents GroupBox_StoreDescription As GroupBox
    Friend WithEvents txtStoreDescription As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Panel1 As Panel
End Class
