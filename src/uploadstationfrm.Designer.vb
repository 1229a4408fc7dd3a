<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uploadstationfrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uploadstationfrm))
        Me.lblCardNamePreview = New System.Windows.Forms.Label()
        Me.lblSeriesPreview = New System.Windows.Forms.Label()
        Me.txtCardName = New System.Windows.Forms.TextBox()
        Me.lblCardName = New System.Windows.Forms.Label()
        Me.txtCardSeries = New System.Windows.Forms.TextBox()
        Me.lblAnimeSeries = New System.Windows.Forms.Label()
        Me.lblImageFile = New System.Windows.Forms.Label()
        Me.lblImageFileToUpload = New System.Windows.Forms.Label()
        Me.lblCardImage = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.DelayTimer = New System.Windows.Forms.Timer(Me.components)
        Me.lblBrandInfo = New System.Windows.Forms.Label()
        Me.txtBrand = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkBrandNotAvailable = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtCopyright = New System.Windows.Forms.TextBox()
        Me.chkCopyrightNotAvailable = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.pb_BrandStatus = New System.Windows.Forms.PictureBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.lblStep4 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.lblStep5 = New System.Windows.Forms.Label()
        Me.btnUpload = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lblStep3 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblStep2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblStep1 = New System.Windows.Forms.Label()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel_Upload = New System.Windows.Forms.Panel()
        Me.Panel7.SuspendLayout()
        CType(Me.pb_BrandStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel_Upload.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblCardNamePreview
        '
        Me.lblCardNamePreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCardNamePreview.Location = New System.Drawing.Point(439, 595)
        Me.lblCardNamePreview.Name = "lblCardNamePreview"
        Me.lblCardNamePreview.Size = New System.Drawing.Size(512, 20)
        Me.lblCardNamePreview.TabIndex = 52
        Me.lblCardNamePreview.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSeriesPreview
        '
        Me.lblSeriesPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeriesPreview.Location = New System.Drawing.Point(439, 615)
        Me.lblSeriesPreview.Name = "lblSeriesPreview"
        Me.lblSeriesPreview.Size = New System.Drawing.Size(512, 18)
        Me.lblSeriesPreview.TabIndex = 51
        Me.lblSeriesPreview.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtCardName
        '
        Me.txtCardName.BackColor = System.Drawing.Color.White
        Me.txtCardName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCardName.Location = New System.Drawing.Point(81, 134)
        Me.txtCardName.MaxLength = 30
        Me.txtCardName.Name = "txtCardName"
        Me.txtCardName.Size = New System.Drawing.Size(218, 22)
        Me.txtCardName.TabIndex = 0
        '
        'lblCardName
        '
        Me.lblCardName.AutoSize = True
        Me.lblCardName.BackColor = System.Drawing.Color.White
        Me.lblCardName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCardName.Location = New System.Drawing.Point(78, 115)
        Me.lblCardName.Name = "lblCardName"
        Me.lblCardName.Size = New System.Drawing.Size(121, 16)
        Me.lblCardName.TabIndex = 44
        Me.lblCardName.Text = "Name of your card:"
        '
        'txtCardSeries
        '
        Me.txtCardSeries.BackColor = System.Drawing.Color.White
        Me.txtCardSeries.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCardSeries.Location = New System.Drawing.Point(81, 221)
        Me.txtCardSeries.MaxLength = 30
        Me.txtCardSeries.Name = "txtCardSeries"
        Me.txtCardSeries.Size = New System.Drawing.Size(208, 22)
        Me.txtCardSeries.TabIndex = 1
        '
        'lblAnimeSeries
        '
        Me.lblAnimeSeries.AutoSize = True
        Me.lblAnimeSeries.BackColor = System.Drawing.Color.White
        Me.lblAnimeSeries.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnimeSeries.Location = New System.Drawing.Point(78, 202)
        Me.lblAnimeSeries.Name = "lblAnimeSeries"
        Me.lblAnimeSeries.Size = New System.Drawing.Size(187, 16)
        Me.lblAnimeSeries.TabIndex = 41
        Me.lblAnimeSeries.Text = "Which anime is this card from?"
        '
        'lblImageFile
        '
        Me.lblImageFile.BackColor = System.Drawing.Color.White
        Me.lblImageFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImageFile.ForeColor = System.Drawing.Color.Gray
        Me.lblImageFile.Location = New System.Drawing.Point(81, 27)
        Me.lblImageFile.Name = "lblImageFile"
        Me.lblImageFile.Size = New System.Drawing.Size(287, 18)
        Me.lblImageFile.TabIndex = 40
        Me.lblImageFile.Text = "<No image specified>"
        '
        'lblImageFileToUpload
        '
        Me.lblImageFileToUpload.AutoSize = True
        Me.lblImageFileToUpload.BackColor = System.Drawing.Color.White
        Me.lblImageFileToUpload.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImageFileToUpload.Location = New System.Drawing.Point(78, 10)
        Me.lblImageFileToUpload.Name = "lblImageFileToUpload"
        Me.lblImageFileToUpload.Size = New System.Drawing.Size(128, 16)
        Me.lblImageFileToUpload.TabIndex = 38
        Me.lblImageFileToUpload.Text = "Image file to upload:"
        '
        'lblCardImage
        '
        Me.lblCardImage.AutoSize = True
        Me.lblCardImage.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCardImage.Location = New System.Drawing.Point(576, 60)
        Me.lblCardImage.Name = "lblCardImage"
        Me.lblCardImage.Size = New System.Drawing.Size(239, 18)
        Me.lblCardImage.TabIndex = 36
        Me.lblCardImage.Text = "This is what your card will look like:"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Title = "Choose image"
        '
        'DelayTimer
        '
        Me.DelayTimer.Interval = 1000
        '
        'lblBrandInfo
        '
        Me.lblBrandInfo.AutoSize = True
        Me.lblBrandInfo.BackColor = System.Drawing.Color.White
        Me.lblBrandInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBrandInfo.Location = New System.Drawing.Point(79, 284)
        Me.lblBrandInfo.Name = "lblBrandInfo"
        Me.lblBrandInfo.Size = New System.Drawing.Size(118, 16)
        Me.lblBrandInfo.TabIndex = 59
        Me.lblBrandInfo.Text = "Brand for this card:"
        '
        'txtBrand
        '
        Me.txtBrand.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBrand.Location = New System.Drawing.Point(82, 301)
        Me.txtBrand.MaxLength = 30
        Me.txtBrand.Name = "txtBrand"
        Me.txtBrand.Size = New System.Drawing.Size(184, 22)
        Me.txtBrand.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(91, 326)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(28, 16)
        Me.Label2.TabIndex = 61
        Me.Label2.Text = "OR"
        '
        'chkBrandNotAvailable
        '
        Me.chkBrandNotAvailable.AutoSize = True
        Me.chkBrandNotAvailable.BackColor = System.Drawing.Color.White
        Me.chkBrandNotAvailable.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBrandNotAvailable.Location = New System.Drawing.Point(122, 325)
        Me.chkBrandNotAvailable.Name = "chkBrandNotAvailable"
        Me.chkBrandNotAvailable.Size = New System.Drawing.Size(143, 20)
        Me.chkBrandNotAvailable.TabIndex = 4
        Me.chkBrandNotAvailable.Text = "Brand not available"
        Me.chkBrandNotAvailable.UseVisualStyleBackColor = False
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 100
        Me.ToolTip1.AutoPopDelay = 8000
        Me.ToolTip1.InitialDelay = 100
        Me.ToolTip1.ReshowDelay = 20
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.[Error]
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.White
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(83, 365)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(163, 16)
        Me.Label4.TabIndex = 64
        Me.Label4.Text = "Copyright info for this card:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.White
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(83, 382)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(202, 16)
        Me.Label5.TabIndex = 65
        Me.Label5.Text = "Example: X && Y Animation Studio"
        '
        'txtCopyright
        '
        Me.txtCopyright.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCopyright.Location = New System.Drawing.Point(82, 401)
        Me.txtCopyright.MaxLength = 49
        Me.txtCopyright.Name = "txtCopyright"
        Me.txtCopyright.Size = New System.Drawing.Size(207, 22)
        Me.txtCopyright.TabIndex = 5
        '
        'chkCopyrightNotAvailable
        '
        Me.chkCopyrightNotAvailable.AutoSize = True
        Me.chkCopyrightNotAvailable.BackColor = System.Drawing.Color.White
        Me.chkCopyrightNotAvailable.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCopyrightNotAvailable.Location = New System.Drawing.Point(125, 425)
        Me.chkCopyrightNotAvailable.Name = "chkCopyrightNotAvailable"
        Me.chkCopyrightNotAvailable.Size = New System.Drawing.Size(188, 20)
        Me.chkCopyrightNotAvailable.TabIndex = 6
        Me.chkCopyrightNotAvailable.Text = "Copyright info not available"
        Me.chkCopyrightNotAvailable.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.White
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(91, 427)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(28, 16)
        Me.Label6.TabIndex = 68
        Me.Label6.Text = "OR"
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.White
        Me.Panel7.BackgroundImage = CType(resources.GetObject("Panel7.BackgroundImage"), System.Drawing.Image)
        Me.Panel7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel7.Controls.Add(Me.Label3)
        Me.Panel7.Location = New System.Drawing.Point(14, 444)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(62, 71)
        Me.Panel7.TabIndex = 63
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(11, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 32)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Step" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "6"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pb_BrandStatus
        '
        Me.pb_BrandStatus.BackColor = System.Drawing.Color.White
        Me.pb_BrandStatus.Image = My.Resources.Resources.about_16_h
        Me.pb_BrandStatus.Location = New System.Drawing.Point(269, 301)
        Me.pb_BrandStatus.Name = "pb_BrandStatus"
        Me.pb_BrandStatus.Size = New System.Drawing.Size(30, 22)
        Me.pb_BrandStatus.TabIndex = 62
        Me.pb_BrandStatus.TabStop = False
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.White
        Me.Panel4.BackgroundImage = CType(resources.GetObject("Panel4.BackgroundImage"), System.Drawing.Image)
        Me.Panel4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel4.Controls.Add(Me.lblStep4)
        Me.Panel4.Location = New System.Drawing.Point(12, 278)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(64, 67)
        Me.Panel4.TabIndex = 58
        '
        'lblStep4
        '
        Me.lblStep4.BackColor = System.Drawing.Color.Transparent
        Me.lblStep4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep4.Location = New System.Drawing.Point(10, 11)
        Me.lblStep4.Name = "lblStep4"
        Me.lblStep4.Size = New System.Drawing.Size(45, 46)
        Me.lblStep4.TabIndex = 0
        Me.lblStep4.Text = "Step4"
        Me.lblStep4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Black
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(439, 81)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(512, 512)
        Me.PictureBox1.TabIndex = 54
        Me.PictureBox1.TabStop = False
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.White
        Me.Panel5.BackgroundImage = CType(resources.GetObject("Panel5.BackgroundImage"), System.Drawing.Image)
        Me.Panel5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel5.Controls.Add(Me.lblStep5)
        Me.Panel5.Location = New System.Drawing.Point(13, 365)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(61, 64)
        Me.Panel5.TabIndex = 50
        '
        'lblStep5
        '
        Me.lblStep5.AutoSize = True
        Me.lblStep5.BackColor = System.Drawing.Color.Transparent
        Me.lblStep5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep5.Location = New System.Drawing.Point(12, 17)
        Me.lblStep5.Name = "lblStep5"
        Me.lblStep5.Size = New System.Drawing.Size(40, 32)
        Me.lblStep5.TabIndex = 0
        Me.lblStep5.Text = "Step" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "5"
        Me.lblStep5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnUpload
        '
        Me.btnUpload.Image = My.Resources.Resources.upload_auto16_h
        Me.btnUpload.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnUpload.Location = New System.Drawing.Point(82, 460)
        Me.btnUpload.Name = "btnUpload"
        Me.btnUpload.Size = New System.Drawing.Size(94, 32)
        Me.btnUpload.TabIndex = 7
        Me.btnUpload.Text = "Upload Card"
        Me.btnUpload.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnUpload.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.BackgroundImage = CType(resources.GetObject("Panel3.BackgroundImage"), System.Drawing.Image)
        Me.Panel3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel3.Controls.Add(Me.lblStep3)
        Me.Panel3.Location = New System.Drawing.Point(13, 193)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(62, 63)
        Me.Panel3.TabIndex = 48
        '
        'lblStep3
        '
        Me.lblStep3.AutoSize = True
        Me.lblStep3.BackColor = System.Drawing.Color.Transparent
        Me.lblStep3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep3.Location = New System.Drawing.Point(12, 17)
        Me.lblStep3.Name = "lblStep3"
        Me.lblStep3.Size = New System.Drawing.Size(40, 32)
        Me.lblStep3.TabIndex = 0
        Me.lblStep3.Text = "Step" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "3"
        Me.lblStep3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.BackgroundImage = CType(resources.GetObject("Panel2.BackgroundImage"), System.Drawing.Image)
        Me.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel2.Controls.Add(Me.lblStep2)
        Me.Panel2.Location = New System.Drawing.Point(13, 107)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(63, 61)
        Me.Panel2.TabIndex = 47
        '
        'lblStep2
        '
        Me.lblStep2.AutoSize = True
        Me.lblStep2.BackColor = System.Drawing.Color.Transparent
        Me.lblStep2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep2.Location = New System.Drawing.Point(12, 17)
        Me.lblStep2.Name = "lblStep2"
        Me.lblStep2.Size = New System.Drawing.Size(40, 32)
        Me.lblStep2.TabIndex = 0
        Me.lblStep2.Text = "Step" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2"
        Me.lblStep2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Controls.Add(Me.lblStep1)
        Me.Panel1.Location = New System.Drawing.Point(13, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(62, 68)
        Me.Panel1.TabIndex = 46
        '
        'lblStep1
        '
        Me.lblStep1.AutoSize = True
        Me.lblStep1.BackColor = System.Drawing.Color.Transparent
        Me.lblStep1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep1.Location = New System.Drawing.Point(12, 17)
        Me.lblStep1.Name = "lblStep1"
        Me.lblStep1.Size = New System.Drawing.Size(40, 32)
        Me.lblStep1.TabIndex = 11
        Me.lblStep1.Text = "Step" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "1"
        Me.lblStep1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnBrowse
        '
        Me.btnBrowse.Image = My.Resources.Resources.new_image16_h
        Me.btnBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBrowse.Location = New System.Drawing.Point(81, 48)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(113, 32)
        Me.btnBrowse.TabIndex = 39
        Me.btnBrowse.Text = "Choose image..."
        Me.btnBrowse.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'Panel8
        '
        Me.Panel8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.Panel8.BackColor = System.Drawing.Color.PaleTurquoise
        Me.Panel8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel8.Controls.Add(Me.Label7)
        Me.Panel8.Controls.Add(Me.Label1)
        Me.Panel8.Controls.Add(Me.Panel_Upload)
        Me.Panel8.Controls.Add(Me.lblSeriesPreview)
        Me.Panel8.Controls.Add(Me.lblCardImage)
        Me.Panel8.Controls.Add(Me.PictureBox1)
        Me.Panel8.Controls.Add(Me.lblCardNamePreview)
        Me.Panel8.Location = New System.Drawing.Point(85, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(971, 672)
        Me.Panel8.TabIndex = 69
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(55, 33)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(379, 18)
        Me.Label7.TabIndex = 56
        Me.Label7.Text = "Be a responsible uploader; do not upload anything illegal."
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Image = My.Resources.Resources.help_16_h
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(29, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(900, 27)
        Me.Label1.TabIndex = 55
        Me.Label1.Text = "From here, you can upload a new anime image and have it made into an anime card. U" & _
    "pon approval, it'll be made part of the rotation."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel_Upload
        '
        Me.Panel_Upload.BackColor = System.Drawing.Color.White
        Me.Panel_Upload.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_Upload.Controls.Add(Me.Panel1)
        Me.Panel_Upload.Controls.Add(Me.lblImageFileToUpload)
        Me.Panel_Upload.Controls.Add(Me.chkCopyrightNotAvailable)
        Me.Panel_Upload.Controls.Add(Me.btnBrowse)
        Me.Panel_Upload.Controls.Add(Me.Label6)
        Me.Panel_Upload.Controls.Add(Me.lblImageFile)
        Me.Panel_Upload.Controls.Add(Me.txtCopyright)
        Me.Panel_Upload.Controls.Add(Me.lblAnimeSeries)
        Me.Panel_Upload.Controls.Add(Me.Label5)
        Me.Panel_Upload.Controls.Add(Me.txtCardSeries)
        Me.Panel_Upload.Controls.Add(Me.Label4)
        Me.Panel_Upload.Controls.Add(Me.Panel7)
        Me.Panel_Upload.Controls.Add(Me.lblCardName)
        Me.Panel_Upload.Controls.Add(Me.pb_BrandStatus)
        Me.Panel_Upload.Controls.Add(Me.txtCardName)
        Me.Panel_Upload.Controls.Add(Me.chkBrandNotAvailable)
        Me.Panel_Upload.Controls.Add(Me.Panel2)
        Me.Panel_Upload.Controls.Add(Me.Label2)
        Me.Panel_Upload.Controls.Add(Me.Panel3)
        Me.Panel_Upload.Controls.Add(Me.txtBrand)
        Me.Panel_Upload.Controls.Add(Me.btnUpload)
        Me.Panel_Upload.Controls.Add(Me.lblBrandInfo)
        Me.Panel_Upload.Controls.Add(Me.Panel5)
        Me.Panel_Upload.Controls.Add(Me.Panel4)
        Me.Panel_Upload.Location = New System.Drawing.Point(32, 70)
        Me.Panel_Upload.Name = "Panel_Upload"
        Me.Panel_Upload.Size = New System.Drawing.Size(383, 532)
        Me.Panel_Upload.TabIndex = 0
        '
        'uploadstationfrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1141, 660)
        Me.Controls.Add(Me.Panel8)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "uploadstationfrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Submit a Card"
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        CType(Me.pb_BrandStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.Panel_Upload.ResumeLayout(False)
        Me.Panel_Upload.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblCardNamePreview As System.Windows.Forms.Label
    Friend WithEvents lblSeriesPreview As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents lblStep5 As System.Windows.Forms.Label
    Friend WithEvents btnUpload As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lblStep3 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblStep2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblStep1 As System.Windows.Forms.Label
    Friend WithEvents txtCardName As System.Windows.Forms.TextBox
    Friend WithEvents lblCardName As System.Windows.Forms.Label
    Friend WithEvents txtCardSeries As System.Windows.Forms.TextBox
    Friend WithEvents lblAnimeSeries As System.Windows.Forms.Label
    Friend WithEvents lblImageFile As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents lblImageFileToUpload As System.Windows.Forms.Label
    Friend WithEvents lblCardImage As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents DelayTimer As System.Windows.Forms.Timer
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents lblStep4 As System.Windows.Forms.Label
    Friend WithEvents lblBrandInfo As System.Windows.Forms.Label
    Friend WithEvents txtBrand As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkBrandNotAvailable As System.Windows.Forms.CheckBox
    Friend WithEvents pb_BrandStatus As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtCopyright As System.Windows.Forms.TextBox
    Friend WithEvents chkCopyrightNotAvailable As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Upload As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
End Class
