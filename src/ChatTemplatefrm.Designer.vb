<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChatTemplatefrm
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
        Me.TemplatePanel = New System.Windows.Forms.Panel()
        Me.TemplateLinkLabelChat = New System.Windows.Forms.LinkLabel()
        Me.TemplateLinkLabelTimeAndCopy = New System.Windows.Forms.LinkLabel()
        Me.TemplateLinklblNickname = New System.Windows.Forms.LinkLabel()
        Me.TemplatepbIcon = New System.Windows.Forms.PictureBox()
        Me.TemplatePanelOther = New System.Windows.Forms.Panel()
        Me.TemplateLinkLabelTimeAndCopyOther = New System.Windows.Forms.LinkLabel()
        Me.TemplateLinkLabelChatOther = New System.Windows.Forms.LinkLabel()
        Me.TemplatePanel.SuspendLayout()
        CType(Me.TemplatepbIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TemplatePanelOther.SuspendLayout()
        Me.SuspendLayout()
        '
        'TemplatePanel
        '
        Me.TemplatePanel.BackColor = System.Drawing.Color.White
        Me.TemplatePanel.Controls.Add(Me.TemplatepbIcon)
        Me.TemplatePanel.Controls.Add(Me.TemplateLinklblNickname)
        Me.TemplatePanel.Controls.Add(Me.TemplateLinkLabelTimeAndCopy)
        Me.TemplatePanel.Controls.Add(Me.TemplateLinkLabelChat)
        Me.TemplatePanel.Location = New System.Drawing.Point(12, 12)
        Me.TemplatePanel.MinimumSize = New System.Drawing.Size(665, 56)
        Me.TemplatePanel.Name = "TemplatePanel"
        Me.TemplatePanel.Size = New System.Drawing.Size(665, 56)
        Me.TemplatePanel.TabIndex = 0
        '
        'TemplateLinkLabelChat
        '
        Me.TemplateLinkLabelChat.AutoSize = True
        Me.TemplateLinkLabelChat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateLinkLabelChat.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.TemplateLinkLabelChat.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.TemplateLinkLabelChat.Location = New System.Drawing.Point(58, 22)
        Me.TemplateLinkLabelChat.MaximumSize = New System.Drawing.Size(598, 0)
        Me.TemplateLinkLabelChat.Name = "TemplateLinkLabelChat"
        Me.TemplateLinkLabelChat.Size = New System.Drawing.Size(63, 16)
        Me.TemplateLinkLabelChat.TabIndex = 3
        Me.TemplateLinkLabelChat.Text = "Chat text"
        '
        'TemplateLinkLabelTimeAndCopy
        '
        Me.TemplateLinkLabelTimeAndCopy.AutoSize = True
        Me.TemplateLinkLabelTimeAndCopy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateLinkLabelTimeAndCopy.LinkArea = New System.Windows.Forms.LinkArea(9, 4)
        Me.TemplateLinkLabelTimeAndCopy.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.TemplateLinkLabelTimeAndCopy.Location = New System.Drawing.Point(575, 4)
        Me.TemplateLinkLabelTimeAndCopy.Name = "TemplateLinkLabelTimeAndCopy"
        Me.TemplateLinkLabelTimeAndCopy.Size = New System.Drawing.Size(77, 13)
        Me.TemplateLinkLabelTimeAndCopy.TabIndex = 2
        Me.TemplateLinkLabelTimeAndCopy.TabStop = True
        Me.TemplateLinkLabelTimeAndCopy.Text = "12:00 PM Copy"
        '
        'TemplateLinklblNickname
        '
        Me.TemplateLinklblNickname.AutoSize = True
        Me.TemplateLinklblNickname.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateLinklblNickname.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.TemplateLinklblNickname.Location = New System.Drawing.Point(58, 4)
        Me.TemplateLinklblNickname.Name = "TemplateLinklblNickname"
        Me.TemplateLinklblNickname.Size = New System.Drawing.Size(72, 16)
        Me.TemplateLinklblNickname.TabIndex = 1
        Me.TemplateLinklblNickname.TabStop = True
        Me.TemplateLinklblNickname.Text = "Nickname"
        '
        'TemplatepbIcon
        '
        Me.TemplatepbIcon.Location = New System.Drawing.Point(4, 4)
        Me.TemplatepbIcon.Name = "TemplatepbIcon"
        Me.TemplatepbIcon.Size = New System.Drawing.Size(48, 48)
        Me.TemplatepbIcon.TabIndex = 0
        Me.TemplatepbIcon.TabStop = False
        '
        'TemplatePanelOther
        '
        Me.TemplatePanelOther.BackColor = System.Drawing.Color.White
        Me.TemplatePanelOther.Controls.Add(Me.TemplateLinkLabelChatOther)
        Me.TemplatePanelOther.Controls.Add(Me.TemplateLinkLabelTimeAndCopyOther)
        Me.TemplatePanelOther.Location = New System.Drawing.Point(12, 80)
        Me.TemplatePanelOther.MinimumSize = New System.Drawing.Size(665, 24)
        Me.TemplatePanelOther.Name = "TemplatePanelOther"
        Me.TemplatePanelOther.Size = New System.Drawing.Size(665, 24)
        Me.TemplatePanelOther.TabIndex = 1
        '
        'TemplateLinkLabelTimeAndCopyOther
        '
        Me.TemplateLinkLabelTimeAndCopyOther.AutoSize = True
        Me.TemplateLinkLabelTimeAndCopyOther.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateLinkLabelTimeAndCopyOther.LinkArea = New System.Windows.Forms.LinkArea(9, 4)
        Me.TemplateLinkLabelTimeAndCopyOther.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.TemplateLinkLabelTimeAndCopyOther.Location = New System.Drawing.Point(575, 4)
        Me.TemplateLinkLabelTimeAndCopyOther.Name = "TemplateLinkLabelTimeAndCopyOther"
        Me.TemplateLinkLabelTimeAndCopyOther.Size = New System.Drawing.Size(77, 13)
        Me.TemplateLinkLabelTimeAndCopyOther.TabIndex = 1
        Me.TemplateLinkLabelTimeAndCopyOther.TabStop = True
        Me.TemplateLinkLabelTimeAndCopyOther.Text = "12:00 PM Copy"
        '
        'TemplateLinkLabelChatOther
        '
        Me.TemplateLinkLabelChatOther.AutoSize = True
        Me.TemplateLinkLabelChatOther.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateLinkLabelChatOther.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.TemplateLinkLabelChatOther.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.TemplateLinkLabelChatOther.Location = New System.Drawing.Point(6, 4)
        Me.TemplateLinkLabelChatOther.MaximumSize = New System.Drawing.Size(560, 0)
        Me.TemplateLinkLabelChatOther.Name = "TemplateLinkLabelChatOther"
        Me.TemplateLinkLabelChatOther.Size = New System.Drawing.Size(81, 16)
        Me.TemplateLinkLabelChatOther.TabIndex = 0
        Me.TemplateLinkLabelChatOther.Text = "* Notice text"
        '
        'ChatTemplatefrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(689, 116)
        Me.Controls.Add(Me.TemplatePanelOther)
        Me.Controls.Add(Me.TemplatePanel)
        Me.Name = "ChatTemplatefrm"
        Me.ShowInTaskbar = False
        Me.Text = "ChatTemplatefrm"
        Me.TemplatePanel.ResumeLayout(False)
        Me.TemplatePanel.PerformLayout()
        CType(Me.TemplatepbIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TemplatePanelOther.ResumeLayout(False)
        Me.TemplatePanelOther.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TemplatePanel As System.Windows.Forms.Panel
    Friend WithEvents TemplatepbIcon As System.Windows.Forms.PictureBox
    Friend WithEvents TemplateLinklblNickname As System.Windows.Forms.LinkLabel
    Friend WithEvents TemplateLinkLabelTimeAndCopy As System.Windows.Forms.LinkLabel
    Friend WithEvents TemplateLinkLabelChat As System.Windows.Forms.LinkLabel
    Friend WithEvents TemplatePanelOther As System.Windows.Forms.Panel
    Friend WithEvents TemplateLinkLabelChatOther As System.Windows.Forms.LinkLabel
    Friend WithEvents TemplateLinkLabelTimeAndCopyOther As System.Windows.Forms.LinkLabel
End Class
