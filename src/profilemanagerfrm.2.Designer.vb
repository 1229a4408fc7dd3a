<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class profilemanagerfrm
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ColumnHeader1 As System.Windows.Forms.ColumnHeader
        Dim ColumnHeader2 As System.Windows.Forms.ColumnHeader
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(profilemanagerfrm))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.lblIconApprovalStatus = New System.Windows.Forms.Label()
        Me.LinkDeleteIcon = New System.Windows.Forms.LinkLabel()
        Me.LinkUploadIcon = New System.Windows.Forms.LinkLabel()
        Me.LinkRefreshIcon = New System.Windows.Forms.LinkLabel()
        Me.pb_Icon = New System.Windows.Forms.PictureBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.btn_Delete = New System.Windows.Forms.Button()
        Me.btn_Add = New System.Windows.Forms.Button()
        Me.txt_FileContain = New System.Windows.Forms.TextBox()
        Me.ImageListThumbnails = New System.Windows.Forms.ImageList(Me.components)
        Me.lv_Thumbnails = New System.Windows.Forms.ListView()
        Me.strImageNumber = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.strApproval = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.LinkUpdateDescription = New System.Windows.Forms.LinkLabel()
        Me.txtProfileDescription = New System.Windows.Forms.RichTextBox()
        ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.pb_Icon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'ColumnHeader1
        '
        resources.ApplyResources(ColumnHeader1, "ColumnHeader1")
        '
        'ColumnHeader2
        '
        resources.ApplyResources(ColumnHeader2, "ColumnHeader2")
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.lblIconApprovalStatus)
        Me.TabPage1.Controls.Add(Me.LinkDeleteIcon)
        Me.TabPage1.Controls.Add(Me.LinkUploadIcon)
        Me.TabPage1.Controls.Add(Me.LinkRefreshIcon)
        Me.TabPage1.Controls.Add(Me.pb_Icon)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'lblIconApprovalStatus
        '
        Me.lblIconApprovalStatus.ForeColor = System.Drawing.Color.Green
        resources.ApplyResources(Me.lblIconApprovalStatus, "lblIconApprovalStatus")
        Me.lblIconApprovalStatus.Name = "lblIconApprovalStatus"
        '
        'LinkDeleteIcon
        '
        resources.ApplyResources(Me.LinkDeleteIcon, "LinkDeleteIcon")
        Me.LinkDeleteIcon.Name = "LinkDeleteIcon"
        Me.LinkDeleteIcon.TabStop = True
        '
        'LinkUploadIcon
        '
        resources.ApplyResources(Me.LinkUploadIcon, "LinkUploadIcon")
        Me.LinkUploadIcon.Name = "LinkUploadIcon"
        Me.LinkUploadIcon.TabStop = True
        '
        'LinkRefreshIcon
        '
        resources.ApplyResources(Me.LinkRefreshIcon, "LinkRefreshIcon")
        Me.LinkRefreshIcon.Name = "LinkRefreshIcon"
        Me.LinkRefreshIcon.TabStop = True
        '
        'pb_Icon
        '
        Me.pb_Icon.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.pb_Icon, "pb_Icon")
        Me.pb_Icon.Name = "pb_Icon"
        Me.pb_Icon.TabStop = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.btn_Delete)
        Me.TabPage2.Controls.Add(Me.btn_Add)
        Me.TabPage2.Controls.Add(Me.txt_FileContain)
        Me.TabPage2.Controls.Add(Me.lv_Thumbnails)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'btn_Delete
        '
        resources.ApplyResources(Me.btn_Delete, "btn_Delete")
        Me.btn_Delete.Name = "btn_Delete"
        Me.btn_Delete.UseVisualStyleBackColor = True
        '
        'btn_Add
        '
        resources.ApplyResources(Me.btn_Add, "btn_Add")
        Me.btn_Add.Name = "btn_Add"
        Me.btn_Add.UseVisualStyleBackColor = True
        '
        'txt_FileContain
        '
        resources.ApplyResources(Me.txt_FileContain, "txt_FileContain")
        Me.txt_FileContain.Name = "txt_FileContain"
        '
        'ImageListThumbnails
        '
        Me.ImageListThumbnails.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        resources.ApplyResources(Me.ImageListThumbnails, "ImageListThumbnails")
        Me.ImageListThumbnails.TransparentColor = System.Drawing.Color.Transparent
        '
        'lv_Thumbnails
        '
        Me.lv_Thumbnails.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.strImageNumber, Me.strApproval})
        resources.ApplyResources(Me.lv_Thumbnails, "lv_Thumbnails")
        Me.lv_Thumbnails.LargeImageList = Me.ImageListThumbnails
        Me.lv_Thumbnails.MultiSelect = False
        Me.lv_Thumbnails.Name = "lv_Thumbnails"
        Me.lv_Thumbnails.SmallImageList = Me.ImageListThumbnails
        Me.lv_Thumbnails.UseCompatibleStateImageBehavior = False
        '
        'strImageNumber
        '
        resources.ApplyResources(Me.strImageNumber, "strImageNumber")
        '
        'strApproval
        '
        resources.ApplyResources(Me.strApproval, "strApproval")
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.LinkUpdateDescription)
        Me.TabPage3.Controls.Add(Me.txtProfileDescription)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'LinkUpdateDescription
        '
        resources.ApplyResources(Me.LinkUpdateDescription, "LinkUpdateDescription")
        Me.LinkUpdateDescription.Name = "LinkUpdateDescription"
        Me.LinkUpdateDescription.TabStop = True
        '
        'txtProfileDescription
        '
        resources.ApplyResources(Me.txtProfileDescription, "txtProfileDescription")
        Me.txtProfileDescription.Name = "txtProfileDescription"
        '
        'profilemanagerfrm
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "profilemanagerfrm"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.pb_Icon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents LinkUploadIcon As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkRefreshIcon As System.Windows.Forms.LinkLabel
    Friend WithEvents txt_FileContain As System.Windows.Forms.TextBox
    Friend WithEvents btn_Delete As System.Windows.Forms.Button
    Friend WithEvents btn_Add As System.Windows.Forms.Button
    Friend WithEvents strImageNumber As System.Windows.Forms.ColumnHeader
    Friend WithEvents strApproval As System.Windows.Forms.ColumnHeader
End Class
