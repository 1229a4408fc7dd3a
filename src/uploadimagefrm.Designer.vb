<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uploadimagefrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uploadimagefrm))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lblTitleUpload = New System.Windows.Forms.Label()
        Me.lblImageStatus = New System.Windows.Forms.Label()
        Me.btnUploadNow = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.pb_Upload = New System.Windows.Forms.PictureBox()
        Me.timer_Loading = New System.Windows.Forms.Timer(Me.components)
        Me.lblSuccessMessage = New System.Windows.Forms.Label()
        Me.lblSuccessTitle = New System.Windows.Forms.Label()
        CType(Me.pb_Upload, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Magenta
        Me.ImageList1.Images.SetKeyName(0, "Upload")
        Me.ImageList1.Images.SetKeyName(1, "Cancel")
        Me.ImageList1.Images.SetKeyName(2, "Apply.png")
        '
        'lblTitleUpload
        '
        Me.lblTitleUpload.AutoSize = True
        Me.lblTitleUpload.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleUpload.Location = New System.Drawing.Point(12, 9)
        Me.lblTitleUpload.Name = "lblTitleUpload"
        Me.lblTitleUpload.Size = New System.Drawing.Size(132, 16)
        Me.lblTitleUpload.TabIndex = 0
        Me.lblTitleUpload.Text = "Upload a new image"
        '
        'lblImageStatus
        '
        Me.lblImageStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblImageStatus.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblImageStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImageStatus.Location = New System.Drawing.Point(0, 283)
        Me.lblImageStatus.Name = "lblImageStatus"
        Me.lblImageStatus.Size = New System.Drawing.Size(348, 21)
        Me.lblImageStatus.TabIndex = 4
        Me.lblImageStatus.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnUploadNow
        '
        Me.btnUploadNow.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnUploadNow.ImageKey = "Upload"
        Me.btnUploadNow.ImageList = Me.ImageList1
        Me.btnUploadNow.Location = New System.Drawing.Point(98, 226)
        Me.btnUploadNow.Name = "btnUploadNow"
        Me.btnUploadNow.Size = New System.Drawing.Size(73, 50)
        Me.btnUploadNow.TabIndex = 2
        Me.btnUploadNow.Text = "Upload"
        Me.btnUploadNow.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnUploadNow.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCancel.ImageKey = "Cancel"
        Me.btnCancel.ImageList = Me.ImageList1
        Me.btnCancel.Location = New System.Drawing.Point(177, 226)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 50)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'pb_Upload
        '
        Me.pb_Upload.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.pb_Upload.Location = New System.Drawing.Point(15, 28)
        Me.pb_Upload.Name = "pb_Upload"
        Me.pb_Upload.Size = New System.Drawing.Size(317, 192)
        Me.pb_Upload.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pb_Upload.TabIndex = 1
        Me.pb_Upload.TabStop = False
        '
        'timer_Loading
        '
        '
        'lblSuccessMessage
        '
        Me.lblSuccessMessage.BackColor = System.Drawing.SystemColors.Control
        Me.lblSuccessMessage.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSuccessMessage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSuccessMessage.Location = New System.Drawing.Point(15, 28)
        Me.lblSuccessMessage.Name = "lblSuccessMessage"
        Me.lblSuccessMessage.Size = New System.Drawing.Size(317, 192)
        Me.lblSuccessMessage.TabIndex = 5
        Me.lblSuccessMessage.Text = "Info Status"
        Me.lblSuccessMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSuccessMessage.Visible = False
        '
        'lblSuccessTitle
        '
        Me.lblSuccessTitle.AutoSize = True
        Me.lblSuccessTitle.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSuccessTitle.Location = New System.Drawing.Point(139, 49)
        Me.lblSuccessTitle.Name = "lblSuccessTitle"
        Me.lblSuccessTitle.Size = New System.Drawing.Size(65, 19)
        Me.lblSuccessTitle.TabIndex = 6
        Me.lblSuccessTitle.Text = "Finished"
        Me.lblSuccessTitle.Visible = False
        '
        'uploadimagefrm
        '
        Me.AcceptButton = Me.btnUploadNow
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(348, 304)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblSuccessTitle)
        Me.Controls.Add(Me.lblSuccessMessage)
        Me.Controls.Add(Me.lblImageStatus)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnUploadNow)
        Me.Controls.Add(Me.pb_Upload)
        Me.Controls.Add(Me.lblTitleUpload)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "uploadimagefrm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        CType(Me.pb_Upload, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pb_Upload As PictureBox
    Friend WithEvents btnUploadNow As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents lblTitleUpload As Label
    Friend WithEvents lblImageStatus As Label
    Friend WithEvents timer_Loading As Timer
    Friend WithEvents lblSuccessMessage As Label
    Friend WithEvents lblSuccessTitle As Label
End Class
