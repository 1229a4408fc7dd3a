<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class aboutfrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(aboutfrm))
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.lblCopyright = New System.Windows.Forms.Label()
        Me.lblInfo2 = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.DonationGroupBox = New System.Windows.Forms.GroupBox()
        Me.lblThankYou = New System.Windows.Forms.Label()
        Me.lblDonateKey = New System.Windows.Forms.LinkLabel()
        Me.btnDonate = New System.Windows.Forms.Button()
        Me.lblDonate = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LinkWebsite = New System.Windows.Forms.LinkLabel()
        Me.lblCompileDate = New System.Windows.Forms.Label()
        Me.DonationGroupBox.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo.ForeColor = System.Drawing.Color.Black
        Me.lblInfo.Location = New System.Drawing.Point(252, 15)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(114, 16)
        Me.lblInfo.TabIndex = 2
        Me.lblInfo.Text = "Hikari Anime Chat"
        '
        'lblCopyright
        '
        Me.lblCopyright.AutoSize = True
        Me.lblCopyright.BackColor = System.Drawing.Color.Transparent
        Me.lblCopyright.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyright.ForeColor = System.Drawing.Color.Black
        Me.lblCopyright.Location = New System.Drawing.Point(252, 85)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(230, 16)
        Me.lblCopyright.TabIndex = 5
        Me.lblCopyright.Text = "Copyright © 2016 Contoso Software"
        '
        'lblInfo2
        '
        Me.lblInfo2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo2.Location = New System.Drawing.Point(133, 138)
        Me.lblInfo2.Name = "lblInfo2"
        Me.lblInfo2.Size = New System.Drawing.Size(249, 21)
        Me.lblInfo2.TabIndex = 7
        Me.lblInfo2.Text = "Chat for anime fans."
        Me.lblInfo2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(252, 32)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(81, 16)
        Me.lblVersion.TabIndex = 8
        Me.lblVersion.Text = "Version 4.01"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'DonationGroupBox
        '
        Me.DonationGroupBox.Controls.Add(Me.lblThankYou)
        Me.DonationGroupBox.Controls.Add(Me.lblDonateKey)
        Me.DonationGroupBox.Controls.Add(Me.btnDonate)
        Me.DonationGroupBox.Controls.Add(Me.lblDonate)
        Me.DonationGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DonationGroupBox.Location = New System.Drawing.Point(25, 172)
        Me.DonationGroupBox.Name = "DonationGroupBox"
        Me.DonationGroupBox.Size = New System.Drawing.Size(460, 89)
        Me.DonationGroupBox.TabIndex = 10
        Me.DonationGroupBox.TabStop = False
        Me.DonationGroupBox.Text = "Donation"
        '
        'lblThankYou
        '
        Me.lblThankYou.Location = New System.Drawing.Point(47, 47)
        Me.lblThankYou.Name = "lblThankYou"
        Me.lblThankYou.Size = New System.Drawing.Size(354, 18)
        Me.lblThankYou.TabIndex = 3
        Me.lblThankYou.Text = "Thank you for your contribution!"
        Me.lblThankYou.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblThankYou.Visible = False
        '
        'lblDonateKey
        '
        Me.lblDonateKey.Image = My.Resources.Resources.key_16_h
        Me.lblDonateKey.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblDonateKey.Location = New System.Drawing.Point(337, 60)
        Me.lblDonateKey.Name = "lblDonateKey"
        Me.lblDonateKey.Size = New System.Drawing.Size(117, 26)
        Me.lblDonateKey.TabIndex = 2
        Me.lblDonateKey.TabStop = True
        Me.lblDonateKey.Text = "Donation Key..."
        Me.lblDonateKey.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnDonate
        '
        Me.btnDonate.BackColor = System.Drawing.Color.RoyalBlue
        Me.btnDonate.ForeColor = System.Drawing.Color.White
        Me.btnDonate.Location = New System.Drawing.Point(187, 52)
        Me.btnDonate.Name = "btnDonate"
        Me.btnDonate.Size = New System.Drawing.Size(87, 26)
        Me.btnDonate.TabIndex = 1
        Me.btnDonate.Text = "Donate"
        Me.btnDonate.UseVisualStyleBackColor = False
        '
        'lblDonate
        '
        Me.lblDonate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDonate.Location = New System.Drawing.Point(17, 25)
        Me.lblDonate.Name = "lblDonate"
        Me.lblDonate.Size = New System.Drawing.Size(425, 22)
        Me.lblDonate.TabIndex = 0
        Me.lblDonate.Text = "If you enjoy using Hikari Anime Chat, please consider donating"
        Me.lblDonate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.Image = My.Resources.Resources.tick_16_h
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(396, 278)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(89, 32)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.hikari_logo
        Me.PictureBox1.Location = New System.Drawing.Point(25, 15)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(212, 109)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 9
        Me.PictureBox1.TabStop = False
        '
        'LinkWebsite
        '
        Me.LinkWebsite.BackColor = System.Drawing.Color.Transparent
        Me.LinkWebsite.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkWebsite.ForeColor = System.Drawing.Color.Blue
        Me.LinkWebsite.Image = My.Resources.Resources.web_search16_h
        Me.LinkWebsite.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkWebsite.LinkColor = System.Drawing.Color.Blue
        Me.LinkWebsite.Location = New System.Drawing.Point(252, 108)
        Me.LinkWebsite.Name = "LinkWebsite"
        Me.LinkWebsite.Size = New System.Drawing.Size(195, 16)
        Me.LinkWebsite.TabIndex = 1
        Me.LinkWebsite.TabStop = True
        Me.LinkWebsite.Text = "www.contoso-software.example"
        Me.LinkWebsite.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCompileDate
        '
        Me.lblCompileDate.AutoSize = True
        Me.lblCompileDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompileDate.Location = New System.Drawing.Point(22, 297)
        Me.lblCompileDate.Name = "lblCompileDate"
        Me.lblCompileDate.Size = New System.Drawing.Size(133, 13)
        Me.lblCompileDate.TabIndex = 11
        Me.lblCompileDate.Text = "Compiled on: June 1, 2016"
        '
        'aboutfrm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Cyan
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.CancelButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(513, 325)
        Me.Controls.Add(Me.lblCompileDate)
        Me.Controls.Add(Me.DonationGroupBox)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblInfo2)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblCopyright)
        Me.Controls.Add(Me.LinkWebsite)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "aboutfrm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About Hikari Anime Chat"
        Me.TransparencyKey = System.Drawing.Color.Transparent
        Me.DonationGroupBox.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents LinkWebsite As System.Windows.Forms.LinkLabel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents lblInfo2 As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents DonationGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents lblDonateKey As System.Windows.Forms.LinkLabel
    Friend WithEvents btnDonate As System.Windows.Forms.Button
    Friend WithEvents lblDonate As System.Windows.Forms.Label
    Friend WithEvents lblThankYou As System.Windows.Forms.Label
    Friend WithEvents lblCompileDate As Label
End Class
