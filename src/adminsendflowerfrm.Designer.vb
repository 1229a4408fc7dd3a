<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class adminsendflowerfrm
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.optionYellow = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.optionPurple = New System.Windows.Forms.RadioButton()
        Me.optionBlue = New System.Windows.Forms.RadioButton()
        Me.optionGreen = New System.Windows.Forms.RadioButton()
        Me.optionRed = New System.Windows.Forms.RadioButton()
        Me.txtPointSend = New System.Windows.Forms.TextBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnSendPoint = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optionYellow)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.optionPurple)
        Me.GroupBox1.Controls.Add(Me.optionBlue)
        Me.GroupBox1.Controls.Add(Me.optionGreen)
        Me.GroupBox1.Controls.Add(Me.optionRed)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(214, 235)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Point to send"
        '
        'optionYellow
        '
        Me.optionYellow.AutoSize = True
        Me.optionYellow.Location = New System.Drawing.Point(23, 129)
        Me.optionYellow.Name = "optionYellow"
        Me.optionYellow.Size = New System.Drawing.Size(108, 17)
        Me.optionYellow.TabIndex = 4
        Me.optionYellow.Text = "Yellow - 13 points"
        Me.optionYellow.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(20, 163)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(188, 69)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Point sending should be done approximately four or five times a day. Higher point" & _
    "s should be sent less frequently than lower points, such as Red or Green."
        '
        'optionPurple
        '
        Me.optionPurple.AutoSize = True
        Me.optionPurple.Location = New System.Drawing.Point(23, 106)
        Me.optionPurple.Name = "optionPurple"
        Me.optionPurple.Size = New System.Drawing.Size(101, 17)
        Me.optionPurple.TabIndex = 3
        Me.optionPurple.Text = "Purple - 9 points"
        Me.optionPurple.UseVisualStyleBackColor = True
        '
        'optionBlue
        '
        Me.optionBlue.AutoSize = True
        Me.optionBlue.Location = New System.Drawing.Point(23, 83)
        Me.optionBlue.Name = "optionBlue"
        Me.optionBlue.Size = New System.Drawing.Size(92, 17)
        Me.optionBlue.TabIndex = 2
        Me.optionBlue.Text = "Blue - 5 points"
        Me.optionBlue.UseVisualStyleBackColor = True
        '
        'optionGreen
        '
        Me.optionGreen.AutoSize = True
        Me.optionGreen.Location = New System.Drawing.Point(23, 60)
        Me.optionGreen.Name = "optionGreen"
        Me.optionGreen.Size = New System.Drawing.Size(100, 17)
        Me.optionGreen.TabIndex = 1
        Me.optionGreen.Text = "Green - 3 points"
        Me.optionGreen.UseVisualStyleBackColor = True
        '
        'optionRed
        '
        Me.optionRed.AutoSize = True
        Me.optionRed.Checked = True
        Me.optionRed.Location = New System.Drawing.Point(23, 37)
        Me.optionRed.Name = "optionRed"
        Me.optionRed.Size = New System.Drawing.Size(86, 17)
        Me.optionRed.TabIndex = 0
        Me.optionRed.TabStop = True
        Me.optionRed.Text = "Red - 1 point"
        Me.optionRed.UseVisualStyleBackColor = True
        '
        'txtPointSend
        '
        Me.txtPointSend.Location = New System.Drawing.Point(16, 285)
        Me.txtPointSend.MaxLength = 460
        Me.txtPointSend.Name = "txtPointSend"
        Me.txtPointSend.Size = New System.Drawing.Size(624, 20)
        Me.txtPointSend.TabIndex = 2
        '
        'ListBox1
        '
        Me.ListBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(234, 38)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(405, 210)
        Me.ListBox1.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(13, 266)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(195, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Actual message to be sent:"
        '
        'btnSendPoint
        '
        Me.btnSendPoint.Location = New System.Drawing.Point(548, 311)
        Me.btnSendPoint.Name = "btnSendPoint"
        Me.btnSendPoint.Size = New System.Drawing.Size(91, 27)
        Me.btnSendPoint.TabIndex = 5
        Me.btnSendPoint.Text = "Send Point"
        Me.btnSendPoint.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(231, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(129, 16)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Preset messages"
        '
        'adminsendflowerfrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(652, 349)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnSendPoint)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.txtPointSend)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.Name = "adminsendflowerfrm"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Send Point"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optionYellow As System.Windows.Forms.RadioButton
    Friend WithEvents optionPurple As System.Windows.Forms.RadioButton
    Friend WithEvents optionBlue As System.Windows.Forms.RadioButton
    Friend WithEvents optionGreen As System.Windows.Forms.RadioButton
    Friend WithEvents optionRed As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPointSend As System.Windows.Forms.TextBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnSendPoint As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
