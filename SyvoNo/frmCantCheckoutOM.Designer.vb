<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCantCheckoutOM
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCantCheckoutOM))
        Me.btnShowDetails = New DevComponents.DotNetBar.ButtonX()
        Me.lstCheckoutItems = New System.Windows.Forms.ListView()
        Me.UserColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ClauseColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ClassificationColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.NumberColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TypeColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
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
        Me.btnShowDetails.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnShowDetails.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShowDetails.ForeColor = System.Drawing.Color.Black
        Me.btnShowDetails.HotTrackingStyle = DevComponents.DotNetBar.eHotTrackingStyle.Image
        Me.btnShowDetails.Image = CType(resources.GetObject("btnShowDetails.Image"), System.Drawing.Image)
        Me.btnShowDetails.Location = New System.Drawing.Point(12, 146)
        Me.btnShowDetails.Name = "btnShowDetails"
        Me.btnShowDetails.Size = New System.Drawing.Size(93, 23)
        Me.btnShowDetails.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnShowDetails.TabIndex = 1
        Me.btnShowDetails.Text = "Show details"
        Me.btnShowDetails.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnShowDetails.ThemeAware = True
        '
        'lstCheckoutItems
        '
        Me.lstCheckoutItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.UserColumn, Me.ClauseColumn, Me.ClassificationColumn, Me.NumberColumn, Me.TypeColumn})
        Me.lstCheckoutItems.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lstCheckoutItems.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lstCheckoutItems.FullRowSelect = True
        Me.lstCheckoutItems.LabelEdit = True
        Me.lstCheckoutItems.Location = New System.Drawing.Point(0, 179)
        Me.lstCheckoutItems.Name = "lstCheckoutItems"
        Me.lstCheckoutItems.ShowItemToolTips = True
        Me.lstCheckoutItems.Size = New System.Drawing.Size(531, 150)
        Me.lstCheckoutItems.TabIndex = 49
        Me.lstCheckoutItems.UseCompatibleStateImageBehavior = False
        Me.lstCheckoutItems.View = System.Windows.Forms.View.Details
        Me.lstCheckoutItems.Visible = False
        '
        'UserColumn
        '
        Me.UserColumn.Text = "User"
        Me.UserColumn.Width = 191
        '
        'ClauseColumn
        '
        Me.ClauseColumn.Text = "Is editing clause"
        Me.ClauseColumn.Width = 190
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
        'TypeColumn
        '
        Me.TypeColumn.Text = "Type"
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
        Me.lblTitle.Size = New System.Drawing.Size(377, 45)
        Me.lblTitle.TabIndex = 51
        Me.lblTitle.Text = "Can’t create Office Master because others are editing " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "{0} related clause{1}"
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
        Me.Panel1.Size = New System.Drawing.Size(531, 144)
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
        Me.lblAction.Location = New System.Drawing.Point(71, 74)
        Me.lblAction.Name = "lblAction"
        Me.lblAction.Size = New System.Drawing.Size(372, 34)
        Me.lblAction.TabIndex = 52
        Me.lblAction.Text = CONVERT_TO_OM_SECONDARY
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
        Me.btnCancel.Location = New System.Drawing.Point(444, 146)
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
        Me.btnHideDetails.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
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
        'frmCantCheckoutOM
        '
        Me.AcceptButton = Me.btnCancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(531, 329)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lstCheckoutItems)
        Me.Controls.Add(Me.btnShowDetails)
        Me.Controls.Add(Me.btnHideDetails)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCantCheckoutOM"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = CONVERT_TO_OM_FORM_TITLE
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ctxMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnShowDetails As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lstCheckoutItems As System.Windows.Forms.ListView
    Friend WithEvents UserColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents ClauseColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblTitle As DevComponents.DotNetBar.LabelX
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblAction As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnCancel As DevComponents.DotNetBar.ButtonX
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnHideDetails As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ctxMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NumberColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents TypeColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents ClassificationColumn As System.Windows.Forms.ColumnHeader
End Class
