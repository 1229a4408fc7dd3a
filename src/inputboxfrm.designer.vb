<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class inputboxfrm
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
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.txtInput = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblInvalidCharacters = New System.Windows.Forms.Label()
        Me.pb_InputBox = New System.Windows.Forms.PictureBox()
        CType(Me.pb_InputBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.Location = New System.Drawing.Point(31, 16)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(60, 13)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "lblMessage"
        '
        'txtInput
        '
        Me.txtInput.Location = New System.Drawing.Point(34, 32)
        Me.txtInput.MaxLength = 120
        Me.txtInput.Name = "txtInput"
        Me.txtInput.Size = New System.Drawing.Size(323, 20)
        Me.txtInput.TabIndex = 1
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(235, 58)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(58, 25)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(299, 58)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(58, 25)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblInvalidCharacters
        '
        Me.lblInvalidCharacters.AutoSize = True
        Me.lblInvalidCharacters.ForeColor = System.Drawing.Color.Red
        Me.lblInvalidCharacters.Location = New System.Drawing.Point(9, 64)
        Me.lblInvalidCharacters.Name = "lblInvalidCharacters"
        Me.lblInvalidCharacters.Size = New System.Drawing.Size(186, 13)
        Me.lblInvalidCharacters.TabIndex = 4
        Me.lblInvalidCharacters.Text = "Cannot use characters: / \ : * ? "" < > |"
        Me.lblInvalidCharacters.Visible = False
        '
        'pb_InputBox
        '
        Me.pb_InputBox.Image = My.Resources.Resources.inputbox_16_h
        Me.pb_InputBox.Location = New System.Drawing.Point(12, 33)
        Me.pb_InputBox.Name = "pb_InputBox"
        Me.pb_InputBox.Size = New System.Drawing.Size(16, 16)
        Me.pb_InputBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_InputBox.TabIndex = 5
        Me.pb_InputBox.TabStop = False
        '
        'inputboxfrm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(369, 97)
        Me.Controls.Add(Me.pb_InputBox)
        Me.Controls.Add(Me.lblInvalidCharacters)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtInput)
        Me.Controls.Add(Me.lblMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "inputboxfrm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Input"
        Me.TopMost = True
        CType(Me.pb_InputBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents txtInput As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblInvalidCharacters As System.Windows.Forms.Label
    Friend WithEvents pb_InputBox As System.Windows.Forms.PictureBox
End Class
