<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class imageviewerfrm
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
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.lblSaveAs = New System.Windows.Forms.LinkLabel()
        Me.lblCopyToClipboard = New System.Windows.Forms.LinkLabel()
        Me.pb_Main = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        CType(Me.pb_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.White
        Me.Splitter1.Location = New System.Drawing.Point(0, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(110, 360)
        Me.Splitter1.TabIndex = 0
        Me.Splitter1.TabStop = False
        '
        'lblSaveAs
        '
        Me.lblSaveAs.AutoSize = True
        Me.lblSaveAs.BackColor = System.Drawing.Color.White
        Me.lblSaveAs.Location = New System.Drawing.Point(34, 18)
        Me.lblSaveAs.Name = "lblSaveAs"
        Me.lblSaveAs.Size = New System.Drawing.Size(56, 13)
        Me.lblSaveAs.TabIndex = 1
        Me.lblSaveAs.TabStop = True
        Me.lblSaveAs.Text = "Save As..."
        '
        'lblCopyToClipboard
        '
        Me.lblCopyToClipboard.AutoSize = True
        Me.lblCopyToClipboard.BackColor = System.Drawing.Color.White
        Me.lblCopyToClipboard.Location = New System.Drawing.Point(34, 42)
        Me.lblCopyToClipboard.Name = "lblCopyToClipboard"
        Me.lblCopyToClipboard.Size = New System.Drawing.Size(62, 13)
        Me.lblCopyToClipboard.TabIndex = 2
        Me.lblCopyToClipboard.TabStop = True
        Me.lblCopyToClipboard.Text = "Copy image"
        '
        'pb_Main
        '
        Me.pb_Main.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pb_Main.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pb_Main.Location = New System.Drawing.Point(111, 0)
        Me.pb_Main.Name = "pb_Main"
        Me.pb_Main.Size = New System.Drawing.Size(392, 360)
        Me.pb_Main.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pb_Main.TabIndex = 3
        Me.pb_Main.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.save_as_16_h
        Me.PictureBox1.Location = New System.Drawing.Point(12, 13)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 18)
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'imageviewerfrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(503, 360)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.pb_Main)
        Me.Controls.Add(Me.lblCopyToClipboard)
        Me.Controls.Add(Me.lblSaveAs)
        Me.Controls.Add(Me.Splitter1)
        Me.Name = "imageviewerfrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Image Viewer"
        CType(Me.pb_Main, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents lblSaveAs As System.Windows.Forms.LinkLabel
    Friend WithEvents lblCopyToClipboard As System.Windows.Forms.LinkLabel
    Friend WithEvents pb_Main As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
End Class
