<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddOfficeMasterFromJob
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddOfficeMasterFromJob))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ListViewEx1 = New DevComponents.DotNetBar.Controls.ListViewEx()
        Me.hdrImage = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ilLocalSpec = New System.Windows.Forms.ImageList(Me.components)
        Me.btnAddTags = New System.Windows.Forms.Button()
        Me.lblAction = New DevComponents.DotNetBar.LabelX()
        Me.lblTitle = New DevComponents.DotNetBar.LabelX()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.ListViewEx1)
        Me.Panel1.Controls.Add(Me.btnAddTags)
        Me.Panel1.Controls.Add(Me.lblAction)
        Me.Panel1.Controls.Add(Me.lblTitle)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(514, 330)
        Me.Panel1.TabIndex = 0
        '
        'ListViewEx1
        '
        Me.ListViewEx1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListViewEx1.Border.Class = "ListViewBorder"
        Me.ListViewEx1.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ListViewEx1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.hdrImage, Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.ListViewEx1.FullRowSelect = True
        Me.ListViewEx1.Location = New System.Drawing.Point(74, 100)
        Me.ListViewEx1.MultiSelect = False
        Me.ListViewEx1.Name = "ListViewEx1"
        Me.ListViewEx1.Size = New System.Drawing.Size(395, 186)
        Me.ListViewEx1.SmallImageList = Me.ilLocalSpec
        Me.ListViewEx1.TabIndex = 9
        Me.ListViewEx1.UseCompatibleStateImageBehavior = False
        Me.ListViewEx1.View = System.Windows.Forms.View.Details
        '
        'hdrImage
        '
        Me.hdrImage.Text = " "
        Me.hdrImage.Width = 21
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Notation"
        Me.ColumnHeader1.Width = 73
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Title"
        Me.ColumnHeader2.Width = 182
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Tags"
        Me.ColumnHeader3.Width = 147
        '
        'ilLocalSpec
        '
        Me.ilLocalSpec.ImageStream = CType(resources.GetObject("ilLocalSpec.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilLocalSpec.TransparentColor = System.Drawing.Color.Black
        Me.ilLocalSpec.Images.SetKeyName(0, "Transparent")
        Me.ilLocalSpec.Images.SetKeyName(1, "system")
        Me.ilLocalSpec.Images.SetKeyName(2, "office-master")
        Me.ilLocalSpec.Images.SetKeyName(3, "office-masters")
        Me.ilLocalSpec.Images.SetKeyName(4, "prelims")
        Me.ilLocalSpec.Images.SetKeyName(5, "prelims-doc")
        Me.ilLocalSpec.Images.SetKeyName(6, "previous-project")
        Me.ilLocalSpec.Images.SetKeyName(7, "previous-projects")
        Me.ilLocalSpec.Images.SetKeyName(8, "primary-node")
        Me.ilLocalSpec.Images.SetKeyName(9, "schedule")
        Me.ilLocalSpec.Images.SetKeyName(10, "scope")
        Me.ilLocalSpec.Images.SetKeyName(11, "secondary-node")
        Me.ilLocalSpec.Images.SetKeyName(12, "space")
        Me.ilLocalSpec.Images.SetKeyName(13, "spaces")
        Me.ilLocalSpec.Images.SetKeyName(14, "specifications")
        Me.ilLocalSpec.Images.SetKeyName(15, "clause")
        Me.ilLocalSpec.Images.SetKeyName(16, "outline_old")
        Me.ilLocalSpec.Images.SetKeyName(17, "scope-editor")
        Me.ilLocalSpec.Images.SetKeyName(18, "system-outline")
        Me.ilLocalSpec.Images.SetKeyName(19, "performance")
        Me.ilLocalSpec.Images.SetKeyName(20, "products")
        Me.ilLocalSpec.Images.SetKeyName(21, "execution")
        Me.ilLocalSpec.Images.SetKeyName(22, "fabrication")
        Me.ilLocalSpec.Images.SetKeyName(23, "completion")
        Me.ilLocalSpec.Images.SetKeyName(24, "sched-outline")
        Me.ilLocalSpec.Images.SetKeyName(25, "sched-clause")
        Me.ilLocalSpec.Images.SetKeyName(26, "system-inactive")
        Me.ilLocalSpec.Images.SetKeyName(27, "clause-inactive")
        Me.ilLocalSpec.Images.SetKeyName(28, "facility-management")
        Me.ilLocalSpec.Images.SetKeyName(29, "facility-management-inactive")
        '
        'btnAddTags
        '
        Me.btnAddTags.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddTags.Enabled = False
        Me.btnAddTags.ForeColor = System.Drawing.Color.Black
        Me.btnAddTags.Location = New System.Drawing.Point(394, 292)
        Me.btnAddTags.Name = "btnAddTags"
        Me.btnAddTags.Size = New System.Drawing.Size(75, 23)
        Me.btnAddTags.TabIndex = 8
        Me.btnAddTags.Text = "Edit tags..."
        Me.btnAddTags.UseVisualStyleBackColor = True
        '
        'lblAction
        '
        '
        '
        '
        Me.lblAction.BackgroundStyle.Class = ""
        Me.lblAction.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblAction.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblAction.ForeColor = System.Drawing.Color.Black
        Me.lblAction.Location = New System.Drawing.Point(74, 52)
        Me.lblAction.Name = "lblAction"
        Me.lblAction.Size = New System.Drawing.Size(395, 42)
        Me.lblAction.TabIndex = 2
        Me.lblAction.Text = "The following content will be added to your Office Master." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Please ensure all ite" & _
            "ms highlighted in red are given a tag."
        '
        'lblTitle
        '
        '
        '
        '
        Me.lblTitle.BackgroundStyle.Class = ""
        Me.lblTitle.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(74, 23)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(402, 23)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Add to Office Master"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(24, 23)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Enabled = False
        Me.btnOK.ForeColor = System.Drawing.Color.Black
        Me.btnOK.Location = New System.Drawing.Point(343, 339)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 10
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.Color.Black
        Me.btnCancel.Location = New System.Drawing.Point(424, 339)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmAddOfficeMasterFromJob
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(511, 371)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 350)
        Me.Name = "frmAddOfficeMasterFromJob"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Office Master"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblAction As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblTitle As DevComponents.DotNetBar.LabelX
    Friend WithEvents ilLocalSpec As System.Windows.Forms.ImageList
    Friend WithEvents ListViewEx1 As DevComponents.DotNetBar.Controls.ListViewEx
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnAddTags As System.Windows.Forms.Button
    Friend WithEvents hdrImage As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
