<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDeleteOfficeMaster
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDeleteOfficeMaster))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.AdvTree1 = New DevComponents.AdvTree.AdvTree()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.NodeConnector1 = New DevComponents.AdvTree.NodeConnector()
        Me.ElementStyle1 = New DevComponents.DotNetBar.ElementStyle()
        Me.ElementStyleCantDelete = New DevComponents.DotNetBar.ElementStyle()
        Me.pbOMState = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblAction = New System.Windows.Forms.Label()
        Me.lblClause = New System.Windows.Forms.Label()
        Me.lblChildMessage = New System.Windows.Forms.Label()
        Me.btnOK = New DevComponents.DotNetBar.ButtonX()
        Me.btnCancel = New DevComponents.DotNetBar.ButtonX()
        Me.clauseTitleTooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1.SuspendLayout()
        CType(Me.AdvTree1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbOMState, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.lblTitle)
        Me.Panel1.Controls.Add(Me.AdvTree1)
        Me.Panel1.Controls.Add(Me.pbOMState)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.lblAction)
        Me.Panel1.Controls.Add(Me.lblClause)
        Me.Panel1.Controls.Add(Me.lblChildMessage)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(543, 285)
        Me.Panel1.TabIndex = 0
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(70, 23)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(207, 21)
        Me.lblTitle.TabIndex = 8
        Me.lblTitle.Text = "Delete Office Master content"
        '
        'AdvTree1
        '
        Me.AdvTree1.AccessibleRole = System.Windows.Forms.AccessibleRole.Outline
        Me.AdvTree1.AllowDrop = True
        Me.AdvTree1.BackColor = System.Drawing.SystemColors.Window
        Me.AdvTree1.BackgroundStyle.Class = "TreeBorderKey"
        Me.AdvTree1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.AdvTree1.ColumnsVisible = False
        Me.AdvTree1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.AdvTree1.ForeColor = System.Drawing.Color.Black
        Me.AdvTree1.FullRowSelect = False
        Me.AdvTree1.GridColumnLines = False
        Me.AdvTree1.HideSelection = True
        Me.AdvTree1.ImageList = Me.ImageList1
        Me.AdvTree1.Indent = 4
        Me.AdvTree1.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.AdvTree1.Location = New System.Drawing.Point(74, 135)
        Me.AdvTree1.MultiNodeDragCountVisible = False
        Me.AdvTree1.MultiNodeDragDropAllowed = False
        Me.AdvTree1.Name = "AdvTree1"
        Me.AdvTree1.NodesConnector = Me.NodeConnector1
        Me.AdvTree1.NodeStyle = Me.ElementStyle1
        Me.AdvTree1.PathSeparator = ";"
        Me.AdvTree1.SelectionBox = False
        Me.AdvTree1.SelectionFocusAware = False
        Me.AdvTree1.Size = New System.Drawing.Size(437, 133)
        Me.AdvTree1.Styles.Add(Me.ElementStyle1)
        Me.AdvTree1.Styles.Add(Me.ElementStyleCantDelete)
        Me.AdvTree1.TabIndex = 6
        Me.AdvTree1.Text = "AdvTree1"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "OM_completion")
        Me.ImageList1.Images.SetKeyName(1, "OM_custom-made-product")
        Me.ImageList1.Images.SetKeyName(2, "OM_execution")
        Me.ImageList1.Images.SetKeyName(3, "OM_fabrication")
        Me.ImageList1.Images.SetKeyName(4, "OM_fm")
        Me.ImageList1.Images.SetKeyName(5, "OM_performance")
        Me.ImageList1.Images.SetKeyName(6, "OM_product")
        Me.ImageList1.Images.SetKeyName(7, "OM_system")
        Me.ImageList1.Images.SetKeyName(8, "OMd_completion")
        Me.ImageList1.Images.SetKeyName(9, "OMd_custom-made-product")
        Me.ImageList1.Images.SetKeyName(10, "OMd_execution")
        Me.ImageList1.Images.SetKeyName(11, "OMd_fabrication")
        Me.ImageList1.Images.SetKeyName(12, "OMd_fm")
        Me.ImageList1.Images.SetKeyName(13, "OMd_performance")
        Me.ImageList1.Images.SetKeyName(14, "OMd_product")
        Me.ImageList1.Images.SetKeyName(15, "OMd_system")
        '
        'NodeConnector1
        '
        Me.NodeConnector1.LineColor = System.Drawing.SystemColors.ControlText
        '
        'ElementStyle1
        '
        Me.ElementStyle1.Class = ""
        Me.ElementStyle1.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyle1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElementStyle1.Name = "ElementStyle1"
        Me.ElementStyle1.TextColor = System.Drawing.SystemColors.ControlText
        '
        'ElementStyleCantDelete
        '
        Me.ElementStyleCantDelete.Class = ""
        Me.ElementStyleCantDelete.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyleCantDelete.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElementStyleCantDelete.MarginLeft = 8
        Me.ElementStyleCantDelete.Name = "ElementStyleCantDelete"
        Me.ElementStyleCantDelete.TextColor = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(198, Byte), Integer))
        '
        'pbOMState
        '
        Me.pbOMState.Location = New System.Drawing.Point(74, 83)
        Me.pbOMState.Name = "pbOMState"
        Me.pbOMState.Size = New System.Drawing.Size(16, 16)
        Me.pbOMState.TabIndex = 4
        Me.pbOMState.TabStop = False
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
        'lblAction
        '
        Me.lblAction.AutoSize = True
        Me.lblAction.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblAction.ForeColor = System.Drawing.Color.Black
        Me.lblAction.Location = New System.Drawing.Point(71, 56)
        Me.lblAction.Name = "lblAction"
        Me.lblAction.Size = New System.Drawing.Size(279, 15)
        Me.lblAction.TabIndex = 9
        Me.lblAction.Text = "Delete the following clause from your Office Master"
        '
        'lblClause
        '
        Me.lblClause.AutoSize = True
        Me.lblClause.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblClause.ForeColor = System.Drawing.Color.Black
        Me.lblClause.Location = New System.Drawing.Point(96, 85)
        Me.lblClause.Name = "lblClause"
        Me.lblClause.Size = New System.Drawing.Size(89, 15)
        Me.lblClause.TabIndex = 10
        Me.lblClause.Text = "{CLAUSE TITLE}"
        '
        'lblChildMessage
        '
        Me.lblChildMessage.AutoSize = True
        Me.lblChildMessage.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblChildMessage.ForeColor = System.Drawing.Color.Black
        Me.lblChildMessage.Location = New System.Drawing.Point(71, 111)
        Me.lblChildMessage.Name = "lblChildMessage"
        Me.lblChildMessage.Size = New System.Drawing.Size(384, 15)
        Me.lblChildMessage.TabIndex = 11
        Me.lblChildMessage.Text = "This item has the following child clauses. Items checked will be deleted:"
        '
        'btnOK
        '
        Me.btnOK.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnOK.ForeColor = System.Drawing.Color.Black
        Me.btnOK.Location = New System.Drawing.Point(371, 298)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.ThemeAware = True
        '
        'btnCancel
        '
        Me.btnCancel.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.Color.Black
        Me.btnCancel.Location = New System.Drawing.Point(453, 298)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.ThemeAware = True
        '
        'frmDeleteOfficeMaster
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(540, 333)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDeleteOfficeMaster"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Delete Office Master"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.AdvTree1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbOMState, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnOK As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnCancel As DevComponents.DotNetBar.ButtonX
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pbOMState As System.Windows.Forms.PictureBox
    Friend WithEvents AdvTree1 As DevComponents.AdvTree.AdvTree
    Friend WithEvents NodeConnector1 As DevComponents.AdvTree.NodeConnector
    Friend WithEvents ElementStyle1 As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents ElementStyleCantDelete As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblAction As System.Windows.Forms.Label
    Friend WithEvents lblClause As System.Windows.Forms.Label
    Friend WithEvents lblChildMessage As System.Windows.Forms.Label
    Friend WithEvents clauseTitleTooltip As System.Windows.Forms.ToolTip
End Class
