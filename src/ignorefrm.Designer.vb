<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ignorefrm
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
        Me.lblIgnoreNickname = New System.Windows.Forms.Label()
        Me.chkNoPublicMessages = New System.Windows.Forms.CheckBox()
        Me.chkNoPrivateMessages = New System.Windows.Forms.CheckBox()
        Me.chkNoHarmonization = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.chkNoIcon = New System.Windows.Forms.CheckBox()
        Me.pb_Ignore = New System.Windows.Forms.PictureBox()
        CType(Me.pb_Ignore, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblIgnoreNickname
        '
        Me.lblIgnoreNickname.AutoSize = True
        Me.lblIgnoreNickname.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIgnoreNickname.Location = New System.Drawing.Point(91, 32)
        Me.lblIgnoreNickname.Name = "lblIgnoreNickname"
        Me.lblIgnoreNickname.Size = New System.Drawing.Size(129, 25)
        Me.lblIgnoreNickname.TabIndex = 1
        Me.lblIgnoreNickname.Text = "User_Ignore"
        '
        'chkNoPublicMessages
        '
        Me.chkNoPublicMessages.AutoSize = True
        Me.chkNoPublicMessages.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNoPublicMessages.Location = New System.Drawing.Point(96, 128)
        Me.chkNoPublicMessages.Name = "chkNoPublicMessages"
        Me.chkNoPublicMessages.Size = New System.Drawing.Size(151, 20)
        Me.chkNoPublicMessages.TabIndex = 2
        Me.chkNoPublicMessages.Text = "No public messages"
        Me.chkNoPublicMessages.UseVisualStyleBackColor = True
        '
        'chkNoPrivateMessages
        '
        Me.chkNoPrivateMessages.AutoSize = True
        Me.chkNoPrivateMessages.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNoPrivateMessages.Location = New System.Drawing.Point(96, 154)
        Me.chkNoPrivateMessages.Name = "chkNoPrivateMessages"
        Me.chkNoPrivateMessages.Size = New System.Drawing.Size(156, 20)
        Me.chkNoPrivateMessages.TabIndex = 3
        Me.chkNoPrivateMessages.Text = "No private messages"
        Me.chkNoPrivateMessages.UseVisualStyleBackColor = True
        '
        'chkNoHarmonization
        '
        Me.chkNoHarmonization.AutoSize = True
        Me.chkNoHarmonization.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNoHarmonization.Location = New System.Drawing.Point(96, 180)
        Me.chkNoHarmonization.Name = "chkNoHarmonization"
        Me.chkNoHarmonization.Size = New System.Drawing.Size(131, 20)
        Me.chkNoHarmonization.TabIndex = 4
        Me.chkNoHarmonization.Text = "No harmonization"
        Me.chkNoHarmonization.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(243, 250)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(68, 29)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(317, 250)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(68, 29)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo.Location = New System.Drawing.Point(53, 99)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(234, 16)
        Me.lblInfo.TabIndex = 7
        Me.lblInfo.Text = "How do you want to block this person?"
        '
        'chkNoIcon
        '
        Me.chkNoIcon.AutoSize = True
        Me.chkNoIcon.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNoIcon.Location = New System.Drawing.Point(96, 206)
        Me.chkNoIcon.Name = "chkNoIcon"
        Me.chkNoIcon.Size = New System.Drawing.Size(120, 20)
        Me.chkNoIcon.TabIndex = 8
        Me.chkNoIcon.Text = "No icon display"
        Me.chkNoIcon.UseVisualStyleBackColor = True
        '
        'pb_Ignore
        '
        Me.pb_Ignore.Image = My.Resources.Resources.block_user2
        Me.pb_Ignore.Location = New System.Drawing.Point(12, 12)
        Me.pb_Ignore.Name = "pb_Ignore"
        Me.pb_Ignore.Size = New System.Drawing.Size(64, 64)
        Me.pb_Ignore.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_Ignore.TabIndex = 0
        Me.pb_Ignore.TabStop = False
        '
        'ignorefrm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightCyan
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(402, 294)
        Me.Controls.Add(Me.chkNoIcon)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chkNoHarmonization)
        Me.Controls.Add(Me.chkNoPrivateMessages)
        Me.Controls.Add(Me.chkNoPublicMessages)
        Me.Controls.Add(Me.lblIgnoreNickname)
        Me.Controls.Add(Me.pb_Ignore)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ignorefrm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Block"
        Me.TopMost = True
        CType(Me.pb_Ignore, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pb_Ignore As System.Windows.Forms.PictureBox
    Friend WithEvents lblIgnoreNickname As System.Windows.Forms.Label
    Friend WithEvents chkNoPublicMessages As System.Windows.Forms.CheckBox
    Friend WithEvents chkNoPrivateMessages As System.Windows.Forms.CheckBox
    Friend WithEvents chkNoHarmonization As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents chkNoIcon As System.Windows.Forms.CheckBox
End Class
