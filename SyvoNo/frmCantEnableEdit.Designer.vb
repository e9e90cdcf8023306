<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCantEnableEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCantEnableEdit))
        Me.btnShowDetails = New DevComponents.DotNetBar.ButtonX()
        Me.lstCacheItems = New System.Windows.Forms.ListView()
        Me.TitleColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ClassificationColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.NumberColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TagsColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.helpLink = New System.Windows.Forms.LinkLabel()
        Me.picBoxReload = New System.Windows.Forms.PictureBox()
        Me.lblSecondaryInstruction = New System.Windows.Forms.Label()
        Me.lblMainInstruction = New System.Windows.Forms.Label()
        Me.picBoxError = New System.Windows.Forms.PictureBox()
        Me.btnHideDetails = New DevComponents.DotNetBar.ButtonX()
        Me.ctxMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnRefreshEditor = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.pnlMain.SuspendLayout()
        CType(Me.picBoxReload, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBoxError, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ctxMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnShowDetails
        '
        Me.btnShowDetails.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnShowDetails.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnShowDetails.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnShowDetails.ForeColor = System.Drawing.Color.Black
        Me.btnShowDetails.HotTrackingStyle = DevComponents.DotNetBar.eHotTrackingStyle.Image
        Me.btnShowDetails.Image = CType(resources.GetObject("btnShowDetails.Image"), System.Drawing.Image)
        Me.btnShowDetails.Location = New System.Drawing.Point(12, 154)
        Me.btnShowDetails.Name = "btnShowDetails"
        Me.btnShowDetails.Size = New System.Drawing.Size(93, 23)
        Me.btnShowDetails.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnShowDetails.TabIndex = 4
        Me.btnShowDetails.Text = "Show details"
        Me.btnShowDetails.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnShowDetails.ThemeAware = True
        '
        'lstCacheItems
        '
        Me.lstCacheItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.TitleColumn, Me.ClassificationColumn, Me.NumberColumn, Me.TagsColumn})
        Me.lstCacheItems.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lstCacheItems.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lstCacheItems.FullRowSelect = True
        Me.lstCacheItems.LabelEdit = True
        Me.lstCacheItems.Location = New System.Drawing.Point(0, 181)
        Me.lstCacheItems.Name = "lstCacheItems"
        Me.lstCacheItems.ShowItemToolTips = True
        Me.lstCacheItems.Size = New System.Drawing.Size(485, 161)
        Me.lstCacheItems.TabIndex = 49
        Me.lstCacheItems.UseCompatibleStateImageBehavior = False
        Me.lstCacheItems.View = System.Windows.Forms.View.Details
        Me.lstCacheItems.Visible = False
        '
        'TitleColumn
        '
        Me.TitleColumn.Text = "Title"
        Me.TitleColumn.Width = 228
        '
        'ClassificationColumn
        '
        Me.ClassificationColumn.Text = "Classification"
        Me.ClassificationColumn.Width = 83
        '
        'NumberColumn
        '
        Me.NumberColumn.Text = "Number"
        '
        'TagsColumn
        '
        Me.TagsColumn.Text = "Tags"
        Me.TagsColumn.Width = 89
        '
        'pnlMain
        '
        Me.pnlMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMain.BackColor = System.Drawing.Color.White
        Me.pnlMain.Controls.Add(Me.helpLink)
        Me.pnlMain.Controls.Add(Me.picBoxReload)
        Me.pnlMain.Controls.Add(Me.lblSecondaryInstruction)
        Me.pnlMain.Controls.Add(Me.lblMainInstruction)
        Me.pnlMain.Controls.Add(Me.picBoxError)
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(550, 150)
        Me.pnlMain.TabIndex = 52
        '
        'helpLink
        '
        Me.helpLink.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.helpLink.AutoSize = True
        Me.helpLink.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.helpLink.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.helpLink.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.helpLink.Location = New System.Drawing.Point(20, 124)
        Me.helpLink.Name = "helpLink"
        Me.helpLink.Size = New System.Drawing.Size(67, 15)
        Me.helpLink.TabIndex = 57
        Me.helpLink.TabStop = True
        Me.helpLink.Text = "Why must I"
        '
        'picBoxReload
        '
        Me.picBoxReload.Image = My.Resources.Resources.refresh_office_master_32x32
        Me.picBoxReload.Location = New System.Drawing.Point(23, 17)
        Me.picBoxReload.Name = "picBoxReload"
        Me.picBoxReload.Size = New System.Drawing.Size(32, 32)
        Me.picBoxReload.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picBoxReload.TabIndex = 56
        Me.picBoxReload.TabStop = False
        '
        'lblSecondaryInstruction
        '
        Me.lblSecondaryInstruction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSecondaryInstruction.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblSecondaryInstruction.ForeColor = System.Drawing.Color.Black
        Me.lblSecondaryInstruction.Location = New System.Drawing.Point(66, 74)
        Me.lblSecondaryInstruction.Name = "lblSecondaryInstruction"
        Me.lblSecondaryInstruction.Size = New System.Drawing.Size(376, 39)
        Me.lblSecondaryInstruction.TabIndex = 55
        Me.lblSecondaryInstruction.Text = "Secondary instruction text" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Always two lines"
        '
        'lblMainInstruction
        '
        Me.lblMainInstruction.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.lblMainInstruction.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblMainInstruction.Location = New System.Drawing.Point(65, 17)
        Me.lblMainInstruction.Name = "lblMainInstruction"
        Me.lblMainInstruction.Size = New System.Drawing.Size(380, 48)
        Me.lblMainInstruction.TabIndex = 54
        Me.lblMainInstruction.Text = "Main instruction text" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Sometimes two lines"
        '
        'picBoxError
        '
        Me.picBoxError.Image = CType(resources.GetObject("picBoxError.Image"), System.Drawing.Image)
        Me.picBoxError.Location = New System.Drawing.Point(23, 17)
        Me.picBoxError.Name = "picBoxError"
        Me.picBoxError.Size = New System.Drawing.Size(32, 32)
        Me.picBoxError.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picBoxError.TabIndex = 53
        Me.picBoxError.TabStop = False
        '
        'btnHideDetails
        '
        Me.btnHideDetails.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnHideDetails.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnHideDetails.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnHideDetails.ForeColor = System.Drawing.Color.Black
        Me.btnHideDetails.HotTrackingStyle = DevComponents.DotNetBar.eHotTrackingStyle.Image
        Me.btnHideDetails.Image = CType(resources.GetObject("btnHideDetails.Image"), System.Drawing.Image)
        Me.btnHideDetails.Location = New System.Drawing.Point(12, 157)
        Me.btnHideDetails.Name = "btnHideDetails"
        Me.btnHideDetails.Size = New System.Drawing.Size(93, 23)
        Me.btnHideDetails.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnHideDetails.TabIndex = 2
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
        'btnRefreshEditor
        '
        Me.btnRefreshEditor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefreshEditor.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.btnRefreshEditor.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnRefreshEditor.Location = New System.Drawing.Point(280, 154)
        Me.btnRefreshEditor.Name = "btnRefreshEditor"
        Me.btnRefreshEditor.Size = New System.Drawing.Size(112, 23)
        Me.btnRefreshEditor.TabIndex = 0
        Me.btnRefreshEditor.Text = "Refresh and Edit"
        Me.btnRefreshEditor.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnClose.Location = New System.Drawing.Point(398, 154)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmCantEnableEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(485, 342)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnRefreshEditor)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.lstCacheItems)
        Me.Controls.Add(Me.btnShowDetails)
        Me.Controls.Add(Me.btnHideDetails)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCantEnableEdit"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Office Master"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        CType(Me.picBoxReload, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBoxError, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ctxMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnShowDetails As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lstCacheItems As System.Windows.Forms.ListView
    Friend WithEvents TitleColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents picBoxError As System.Windows.Forms.PictureBox
    Friend WithEvents btnHideDetails As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ctxMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NumberColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents TagsColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents ClassificationColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnRefreshEditor As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblSecondaryInstruction As System.Windows.Forms.Label
    Friend WithEvents lblMainInstruction As System.Windows.Forms.Label
    Friend WithEvents picBoxReload As System.Windows.Forms.PictureBox
    Friend WithEvents helpLink As LinkLabel
End Class
