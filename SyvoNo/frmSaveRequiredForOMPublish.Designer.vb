<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSaveRequiredForOMPublish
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSaveRequiredForOMPublish))
        Me.btnShowDetails = New DevComponents.DotNetBar.ButtonX()
        Me.lstSaveItems = New System.Windows.Forms.ListView()
        Me.TitleColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.NotationColumn = New System.Windows.Forms.ColumnHeader()
        Me.ClauseNumberColumn = New System.Windows.Forms.ColumnHeader()
        Me.TypeColumn = New System.Windows.Forms.ColumnHeader()
        Me.SystemColum = New System.Windows.Forms.ColumnHeader()
        Me.SystemNotationColumn = New System.Windows.Forms.ColumnHeader()
        Me.SystemNumberColumn = New System.Windows.Forms.ColumnHeader()
        Me.SystemTypeCol = New System.Windows.Forms.ColumnHeader()
        Me.ilQUAVOVEX = New System.Windows.Forms.ImageList(Me.components)
        Me.lblTitle = New DevComponents.DotNetBar.LabelX()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblAction = New DevComponents.DotNetBar.LabelX()
        Me.btnCancel = New DevComponents.DotNetBar.ButtonX()
        Me.btnHideDetails = New DevComponents.DotNetBar.ButtonX()
        Me.ctxMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ctxMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnShowDetails
        '
        Me.btnShowDetails.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnShowDetails.ColorTable = DevComponents.DotNetBar.eButtonColor.Flat
        Me.btnShowDetails.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShowDetails.ForeColor = System.Drawing.Color.Black
        Me.btnShowDetails.HotTrackingStyle = DevComponents.DotNetBar.eHotTrackingStyle.Image
        Me.btnShowDetails.Image = CType(resources.GetObject("btnShowDetails.Image"), System.Drawing.Image)
        Me.btnShowDetails.Location = New System.Drawing.Point(12, 150)
        Me.btnShowDetails.Name = "btnShowDetails"
        Me.btnShowDetails.Size = New System.Drawing.Size(93, 23)
        Me.btnShowDetails.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnShowDetails.TabIndex = 1
        Me.btnShowDetails.Text = "Show details"
        Me.btnShowDetails.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnShowDetails.ThemeAware = True
        '
        'lstSaveItems
        '
        Me.lstSaveItems.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lstSaveItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.TitleColumn, Me.NotationColumn, Me.ClauseNumberColumn, Me.TypeColumn, Me.SystemColum, Me.SystemNotationColumn, Me.SystemNumberColumn, Me.SystemTypeCol})
        Me.lstSaveItems.FullRowSelect = True
        Me.lstSaveItems.Location = New System.Drawing.Point(0, 179)
        Me.lstSaveItems.Name = "lstSaveItems"
        Me.lstSaveItems.ShowItemToolTips = True
        Me.lstSaveItems.Size = New System.Drawing.Size(560, 180)
        Me.lstSaveItems.SmallImageList = Me.ilQUAVOVEX
        Me.lstSaveItems.TabIndex = 49
        Me.lstSaveItems.UseCompatibleStateImageBehavior = False
        Me.lstSaveItems.View = System.Windows.Forms.View.Details
        Me.lstSaveItems.Visible = False
        '
        'TitleColumn
        '
        Me.TitleColumn.Text = "Save required for"
        Me.TitleColumn.Width = 120
        '
        'NotationColumn
        '
        Me.NotationColumn.Text = "Classification"
        Me.NotationColumn.Width = 65
        '
        'ClauseNumberColumn
        '
        Me.ClauseNumberColumn.Text = "Number"
        Me.ClauseNumberColumn.Width = 46
        '
        'TypeColumn
        '
        Me.TypeColumn.Text = "Type"
        Me.TypeColumn.Width = 41
        '
        'SystemColum
        '
        Me.SystemColum.Text = "In system"
        Me.SystemColum.Width = 113
        '
        'SystemNotationColumn
        '
        Me.SystemNotationColumn.Text = "Classification"
        Me.SystemNotationColumn.Width = 66
        '
        'SystemNumberColumn
        '
        Me.SystemNumberColumn.Text = "Number"
        Me.SystemNumberColumn.Width = 45
        '
        'SystemTypeCol
        '
        Me.SystemTypeCol.Text = "Type"
        '
        'ilQUAVOVEX
        '
        Me.ilQUAVOVEX.ImageStream = CType(resources.GetObject("ilQUAVOVEX.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilQUAVOVEX.TransparentColor = System.Drawing.Color.Black
        Me.ilQUAVOVEX.Images.SetKeyName(0, "Transparent")
        Me.ilQUAVOVEX.Images.SetKeyName(1, "system")
        Me.ilQUAVOVEX.Images.SetKeyName(2, "office-master")
        Me.ilQUAVOVEX.Images.SetKeyName(3, "office-masters")
        Me.ilQUAVOVEX.Images.SetKeyName(4, "prelims")
        Me.ilQUAVOVEX.Images.SetKeyName(5, "prelims-doc")
        Me.ilQUAVOVEX.Images.SetKeyName(6, "previous-project")
        Me.ilQUAVOVEX.Images.SetKeyName(7, "previous-projects")
        Me.ilQUAVOVEX.Images.SetKeyName(8, "primary-node")
        Me.ilQUAVOVEX.Images.SetKeyName(9, "schedule")
        Me.ilQUAVOVEX.Images.SetKeyName(10, "scope")
        Me.ilQUAVOVEX.Images.SetKeyName(11, "secondary-node")
        Me.ilQUAVOVEX.Images.SetKeyName(12, "space")
        Me.ilQUAVOVEX.Images.SetKeyName(13, "spaces")
        Me.ilQUAVOVEX.Images.SetKeyName(14, "specifications")
        Me.ilQUAVOVEX.Images.SetKeyName(15, "clause")
        Me.ilQUAVOVEX.Images.SetKeyName(16, "outline_old")
        Me.ilQUAVOVEX.Images.SetKeyName(17, "scope-editor")
        Me.ilQUAVOVEX.Images.SetKeyName(18, "system-outline")
        Me.ilQUAVOVEX.Images.SetKeyName(19, "performance")
        Me.ilQUAVOVEX.Images.SetKeyName(20, "products")
        Me.ilQUAVOVEX.Images.SetKeyName(21, "execution")
        Me.ilQUAVOVEX.Images.SetKeyName(22, "fabrication")
        Me.ilQUAVOVEX.Images.SetKeyName(23, "completion")
        Me.ilQUAVOVEX.Images.SetKeyName(24, "sched-outline")
        Me.ilQUAVOVEX.Images.SetKeyName(25, "sched-clause")
        Me.ilQUAVOVEX.Images.SetKeyName(26, "system-inactive")
        Me.ilQUAVOVEX.Images.SetKeyName(27, "clause-inactive")
        Me.ilQUAVOVEX.Images.SetKeyName(28, "facility-management")
        Me.ilQUAVOVEX.Images.SetKeyName(29, "facility-management-inactive")
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        '
        '
        '
        Me.lblTitle.BackgroundStyle.Class = ""
        Me.lblTitle.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(71, 17)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(440, 24)
        Me.lblTitle.TabIndex = 51
        Me.lblTitle.Text = "Can’t create Office Master because there are unsaved changes"
        Me.lblTitle.WordWrap = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.lblAction)
        Me.Panel1.Controls.Add(Me.lblTitle)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(560, 144)
        Me.Panel1.TabIndex = 52
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(23, 17)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 53
        Me.PictureBox1.TabStop = False
        '
        'lblAction
        '
        Me.lblAction.AutoSize = True
        '
        '
        '
        Me.lblAction.BackgroundStyle.Class = ""
        Me.lblAction.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblAction.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAction.ForeColor = System.Drawing.Color.Black
        Me.lblAction.Location = New System.Drawing.Point(71, 73)
        Me.lblAction.Name = "lblAction"
        Me.lblAction.Size = New System.Drawing.Size(238, 34)
        Me.lblAction.TabIndex = 52
        Me.lblAction.Text = "Save or discard changes in clauses related to " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "{0}"
        Me.lblAction.WordWrap = True
        '
        'btnCancel
        '
        Me.btnCancel.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnCancel.ForeColor = System.Drawing.Color.Black
        Me.btnCancel.Location = New System.Drawing.Point(473, 150)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "Close"
        Me.btnCancel.ThemeAware = True
        '
        'btnHideDetails
        '
        Me.btnHideDetails.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnHideDetails.ColorTable = DevComponents.DotNetBar.eButtonColor.Flat
        Me.btnHideDetails.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHideDetails.ForeColor = System.Drawing.Color.Black
        Me.btnHideDetails.HotTrackingStyle = DevComponents.DotNetBar.eHotTrackingStyle.Image
        Me.btnHideDetails.Image = CType(resources.GetObject("btnHideDetails.Image"), System.Drawing.Image)
        Me.btnHideDetails.Location = New System.Drawing.Point(12, 150)
        Me.btnHideDetails.Name = "btnHideDetails"
        Me.btnHideDetails.Size = New System.Drawing.Size(93, 23)
        Me.btnHideDetails.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnHideDetails.TabIndex = 1
        Me.btnHideDetails.Text = "Hide details"
        Me.btnHideDetails.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnHideDetails.ThemeAware = True
        Me.btnHideDetails.Visible = False
        '
        'ctxMenu
        '
        Me.ctxMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem})
        Me.ctxMenu.Name = "ctxMenu"
        Me.ctxMenu.Size = New System.Drawing.Size(103, 26)
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(102, 22)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'frmSaveRequiredForOMPublish
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(560, 359)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lstSaveItems)
        Me.Controls.Add(Me.btnShowDetails)
        Me.Controls.Add(Me.btnHideDetails)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSaveRequiredForOMPublish"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add to Office Master"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ctxMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnShowDetails As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lstSaveItems As System.Windows.Forms.ListView
    Friend WithEvents TitleColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents SystemColum As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblTitle As DevComponents.DotNetBar.LabelX
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblAction As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnCancel As DevComponents.DotNetBar.ButtonX
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnHideDetails As DevComponents.DotNetBar.ButtonX
    Friend WithEvents NotationColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents TypeColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents ClauseNumberColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents SystemNotationColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents SystemNumberColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents ilQUAVOVEX As ImageList
    Friend WithEvents ctxMenu As ContextMenuStrip
    Friend WithEvents CopyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SystemTypeCol As ColumnHeader
End Class
