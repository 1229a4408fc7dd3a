<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class verifyimagefrm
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
        Me.lblVerifyInfo = New System.Windows.Forms.Label()
        Me.pb_VerifyImage = New System.Windows.Forms.PictureBox()
        Me.txtVerify = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.pb_VerifyImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblVerifyInfo
        '
        Me.lblVerifyInfo.AutoSize = True
        Me.lblVerifyInfo.Location = New System.Drawing.Point(12, 12)
        Me.lblVerifyInfo.Name = "lblVerifyInfo"
        Me.lblVerifyInfo.Size = New System.Drawing.Size(230, 13)
        Me.lblVerifyInfo.TabIndex = 0
        Me.lblVerifyInfo.Text = "Please type the characters shown in the picture:"
        '
        'pb_VerifyImage
        '
        Me.pb_VerifyImage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pb_VerifyImage.Location = New System.Drawing.Point(15, 32)
        Me.pb_VerifyImage.Name = "pb_VerifyImage"
        Me.pb_VerifyImage.Size = New System.Drawing.Size(260, 70)
        Me.pb_VerifyImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pb_VerifyImage.TabIndex = 1
        Me.pb_VerifyImage.TabStop = False
        '
        'txtVerify
        '
        Me.txtVerify.Location = New System.Drawing.Point(15, 110)
        Me.txtVerify.MaxLength = 30
        Me.txtVerify.Name = "txtVerify"
        Me.txtVerify.Size = New System.Drawing.Size(260, 20)
        Me.txtVerify.TabIndex = 2
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(146, 140)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(63, 27)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(212, 140)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(63, 27)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'verifyimagefrm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(290, 180)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtVerify)
        Me.Controls.Add(Me.pb_VerifyImage)
        Me.Controls.Add(Me.lblVerifyInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "verifyimagefrm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Image Verification"
        Me.TopMost = True
        CType(Me.pb_VerifyImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblVerifyInfo As System.Windows.Forms.Label
    Friend WithEvents pb_VerifyImage As System.Windows.Forms.PictureBox
    Friend WithEvents txtVerify As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
