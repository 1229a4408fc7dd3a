<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class channeldialogfrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(channeldialogfrm))
        Me.lblChannelName = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTopic = New System.Windows.Forms.TextBox()
        Me.chkOpsChangeTopic = New System.Windows.Forms.CheckBox()
        Me.chkModerated = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnRemoveBan = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.chkLimitUsers = New System.Windows.Forms.CheckBox()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblChannelName
        '
        Me.lblChannelName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChannelName.Location = New System.Drawing.Point(15, 9)
        Me.lblChannelName.Name = "lblChannelName"
        Me.lblChannelName.Size = New System.Drawing.Size(395, 24)
        Me.lblChannelName.TabIndex = 0
        Me.lblChannelName.Text = "#channel"
        Me.lblChannelName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Topic"
        '
        'txtTopic
        '
        Me.txtTopic.Location = New System.Drawing.Point(15, 49)
        Me.txtTopic.MaxLength = 120
        Me.txtTopic.Name = "txtTopic"
        Me.txtTopic.Size = New System.Drawing.Size(395, 20)
        Me.txtTopic.TabIndex = 2
        '
        'chkOpsChangeTopic
        '
        Me.chkOpsChangeTopic.AutoSize = True
        Me.chkOpsChangeTopic.Location = New System.Drawing.Point(15, 75)
        Me.chkOpsChangeTopic.Name = "chkOpsChangeTopic"
        Me.chkOpsChangeTopic.Size = New System.Drawing.Size(189, 17)
        Me.chkOpsChangeTopic.TabIndex = 1
        Me.chkOpsChangeTopic.Text = "Only ops can change the topic (+t)"
        Me.chkOpsChangeTopic.UseVisualStyleBackColor = True
        '
        'chkModerated
        '
        Me.chkModerated.AutoSize = True
        Me.chkModerated.Location = New System.Drawing.Point(15, 98)
        Me.chkModerated.Name = "chkModerated"
        Me.chkModerated.Size = New System.Drawing.Size(225, 17)
        Me.chkModerated.TabIndex = 0
        Me.chkModerated.Text = "Only ops and voice can talk publicaly (+m)"
        Me.chkModerated.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnRemoveBan)
        Me.GroupBox2.Controls.Add(Me.ListView1)
        Me.GroupBox2.Location = New System.Drawing.Point(15, 168)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(395, 179)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Bans"
        '
        'btnRemoveBan
        '
        Me.btnRemoveBan.Location = New System.Drawing.Point(6, 148)
        Me.btnRemoveBan.Name = "btnRemoveBan"
        Me.btnRemoveBan.Size = New System.Drawing.Size(90, 25)
        Me.btnRemoveBan.TabIndex = 6
        Me.btnRemoveBan.Text = "Remove ban"
        Me.btnRemoveBan.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView1.Location = New System.Drawing.Point(6, 19)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(383, 123)
        Me.ListView1.TabIndex = 5
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Banned"
        Me.ColumnHeader1.Width = 230
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Banned by"
        Me.ColumnHeader2.Width = 125
        '
        'btnOK
        '
        Me.btnOK.Image = My.Resources.Resources.tick_16_h
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(242, 361)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(81, 27)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Image = My.Resources.Resources.cancel_16x16
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(329, 361)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(81, 27)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(261, 121)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {70, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(52, 20)
        Me.NumericUpDown1.TabIndex = 9
        Me.NumericUpDown1.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'chkLimitUsers
        '
        Me.chkLimitUsers.AutoSize = True
        Me.chkLimitUsers.Location = New System.Drawing.Point(15, 122)
        Me.chkLimitUsers.Name = "chkLimitUsers"
        Me.chkLimitUsers.Size = New System.Drawing.Size(242, 17)
        Me.chkLimitUsers.TabIndex = 10
        Me.chkLimitUsers.Text = "Limit the number of chatters in this channel to:"
        Me.chkLimitUsers.UseVisualStyleBackColor = True
        '
        'channeldialogfrm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(426, 401)
        Me.Controls.Add(Me.chkLimitUsers)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Controls.Add(Me.chkOpsChangeTopic)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.lblChannelName)
        Me.Controls.Add(Me.chkModerated)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtTopic)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "channeldialogfrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Channel Settings"
        Me.TopMost = True
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblChannelName As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTopic As System.Windows.Forms.TextBox
    Friend WithEvents chkOpsChangeTopic As System.Windows.Forms.CheckBox
    Friend WithEvents chkModerated As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnRemoveBan As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkLimitUsers As System.Windows.Forms.CheckBox
End Class
