<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditOfficeValues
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditOfficeValues))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtNewValue = New System.Windows.Forms.TextBox()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnDeleteAll = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnLink = New System.Windows.Forms.Button()
        Me.btnMakeDefault = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnUp = New System.Windows.Forms.Button()
        Me.btnDown = New System.Windows.Forms.Button()
        Me.lvValues = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.mnuMainBar = New DevComponents.DotNetBar.ContextMenuBar()
        Me.ctxMenu = New DevComponents.DotNetBar.ButtonItem()
        Me.biUp = New DevComponents.DotNetBar.ButtonItem()
        Me.biDown = New DevComponents.DotNetBar.ButtonItem()
        Me.biMakeDefault = New DevComponents.DotNetBar.ButtonItem()
        Me.biRename = New DevComponents.DotNetBar.ButtonItem()
        Me.biDelete = New DevComponents.DotNetBar.ButtonItem()
        Me.biDeleteAll = New DevComponents.DotNetBar.ButtonItem()
        Me.txtEdit = New System.Windows.Forms.TextBox()
        Me.lblNoValues = New System.Windows.Forms.Label()
        Me.lblEnterValue = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mnuMainBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(20, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(62, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Customise the Office values"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Add a &new value:"
        '
        'txtNewValue
        '
        Me.txtNewValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNewValue.Location = New System.Drawing.Point(20, 75)
        Me.txtNewValue.MaxLength = 255
        Me.txtNewValue.Name = "txtNewValue"
        Me.txtNewValue.Size = New System.Drawing.Size(315, 22)
        Me.txtNewValue.TabIndex = 3
        '
        'btnAdd
        '
        Me.btnAdd.Enabled = False
        Me.btnAdd.Location = New System.Drawing.Point(20, 103)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnAdd.TabIndex = 4
        Me.btnAdd.Text = "&Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(17, 145)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Office &values:"
        '
        'btnDeleteAll
        '
        Me.btnDeleteAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteAll.Location = New System.Drawing.Point(21, 334)
        Me.btnDeleteAll.Name = "btnDeleteAll"
        Me.btnDeleteAll.Size = New System.Drawing.Size(75, 23)
        Me.btnDeleteAll.TabIndex = 13
        Me.btnDeleteAll.Text = "D&elete All"
        Me.btnDeleteAll.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(237, 383)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 14
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(318, 383)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 15
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnLink
        '
        Me.btnLink.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLink.Image = CType(resources.GetObject("btnLink.Image"), System.Drawing.Image)
        Me.btnLink.Location = New System.Drawing.Point(352, 132)
        Me.btnLink.Name = "btnLink"
        Me.btnLink.Size = New System.Drawing.Size(30, 25)
        Me.btnLink.TabIndex = 8
        Me.btnLink.UseVisualStyleBackColor = True
        Me.btnLink.Visible = False
        '
        'btnMakeDefault
        '
        Me.btnMakeDefault.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMakeDefault.Image = CType(resources.GetObject("btnMakeDefault.Image"), System.Drawing.Image)
        Me.btnMakeDefault.Location = New System.Drawing.Point(352, 163)
        Me.btnMakeDefault.Name = "btnMakeDefault"
        Me.btnMakeDefault.Size = New System.Drawing.Size(30, 25)
        Me.btnMakeDefault.TabIndex = 9
        Me.btnMakeDefault.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnMakeDefault.UseCompatibleTextRendering = True
        Me.btnMakeDefault.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.Location = New System.Drawing.Point(352, 194)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(30, 25)
        Me.btnDelete.TabIndex = 10
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnUp
        '
        Me.btnUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
        Me.btnUp.Location = New System.Drawing.Point(352, 269)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(30, 25)
        Me.btnUp.TabIndex = 11
        Me.btnUp.UseVisualStyleBackColor = True
        '
        'btnDown
        '
        Me.btnDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
        Me.btnDown.Location = New System.Drawing.Point(352, 298)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(30, 25)
        Me.btnDown.TabIndex = 12
        Me.btnDown.UseVisualStyleBackColor = True
        '
        'lvValues
        '
        Me.lvValues.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvValues.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.mnuMainBar.SetContextMenuEx(Me.lvValues, Me.ctxMenu)
        Me.lvValues.FullRowSelect = True
        Me.lvValues.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvValues.HideSelection = False
        Me.lvValues.Location = New System.Drawing.Point(20, 163)
        Me.lvValues.Name = "lvValues"
        Me.lvValues.Size = New System.Drawing.Size(326, 160)
        Me.lvValues.TabIndex = 7
        Me.lvValues.UseCompatibleStateImageBehavior = False
        Me.lvValues.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        '
        'mnuMainBar
        '
        Me.mnuMainBar.AntiAlias = True
        Me.mnuMainBar.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ctxMenu})
        Me.mnuMainBar.Location = New System.Drawing.Point(24, 372)
        Me.mnuMainBar.Name = "mnuMainBar"
        Me.mnuMainBar.Size = New System.Drawing.Size(160, 25)
        Me.mnuMainBar.Stretch = True
        Me.mnuMainBar.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.mnuMainBar.TabIndex = 12
        Me.mnuMainBar.TabStop = False
        Me.mnuMainBar.Text = "ContextMenu"
        '
        'ctxMenu
        '
        Me.ctxMenu.AutoExpandOnClick = True
        Me.ctxMenu.Name = "ctxMenu"
        Me.ctxMenu.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biUp, Me.biDown, Me.biMakeDefault, Me.biRename, Me.biDelete, Me.biDeleteAll})
        Me.ctxMenu.Text = "ListView Context Menu"
        '
        'biUp
        '
        Me.biUp.Image = CType(resources.GetObject("biUp.Image"), System.Drawing.Image)
        Me.biUp.Name = "biUp"
        Me.biUp.Text = "Move Up"
        '
        'biDown
        '
        Me.biDown.Image = CType(resources.GetObject("biDown.Image"), System.Drawing.Image)
        Me.biDown.Name = "biDown"
        Me.biDown.Text = "Move Down"
        '
        'biMakeDefault
        '
        Me.biMakeDefault.Image = CType(resources.GetObject("biMakeDefault.Image"), System.Drawing.Image)
        Me.biMakeDefault.Name = "biMakeDefault"
        Me.biMakeDefault.Text = "Make Default"
        '
        'biRename
        '
        Me.biRename.Name = "biRename"
        Me.biRename.Text = "Rename"
        '
        'biDelete
        '
        Me.biDelete.BeginGroup = True
        Me.biDelete.Image = CType(resources.GetObject("biDelete.Image"), System.Drawing.Image)
        Me.biDelete.Name = "biDelete"
        Me.biDelete.Text = "Delete"
        '
        'biDeleteAll
        '
        Me.biDeleteAll.BeginGroup = True
        Me.biDeleteAll.Name = "biDeleteAll"
        Me.biDeleteAll.Text = "Delete All"
        '
        'txtEdit
        '
        Me.txtEdit.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEdit.Location = New System.Drawing.Point(24, 400)
        Me.txtEdit.Margin = New System.Windows.Forms.Padding(0)
        Me.txtEdit.MaxLength = 255
        Me.txtEdit.Name = "txtEdit"
        Me.txtEdit.Size = New System.Drawing.Size(100, 15)
        Me.txtEdit.TabIndex = 16
        Me.txtEdit.Visible = False
        '
        'lblNoValues
        '
        Me.lblNoValues.AutoSize = True
        Me.lblNoValues.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.lblNoValues.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoValues.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.lblNoValues.Location = New System.Drawing.Point(22, 165)
        Me.lblNoValues.Name = "lblNoValues"
        Me.lblNoValues.Size = New System.Drawing.Size(48, 13)
        Me.lblNoValues.TabIndex = 6
        Me.lblNoValues.Text = "<None>"
        Me.lblNoValues.Visible = False
        '
        'lblEnterValue
        '
        Me.lblEnterValue.AutoSize = True
        Me.lblEnterValue.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblEnterValue.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.lblEnterValue.Location = New System.Drawing.Point(22, 78)
        Me.lblEnterValue.Name = "lblEnterValue"
        Me.lblEnterValue.Size = New System.Drawing.Size(60, 13)
        Me.lblEnterValue.TabIndex = 2
        Me.lblEnterValue.Text = "Type value"
        '
        'frmEditOfficeValues
        '
        Me.AcceptButton = Me.btnAdd
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(405, 418)
        Me.Controls.Add(Me.lblEnterValue)
        Me.Controls.Add(Me.lblNoValues)
        Me.Controls.Add(Me.txtEdit)
        Me.Controls.Add(Me.mnuMainBar)
        Me.Controls.Add(Me.lvValues)
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnMakeDefault)
        Me.Controls.Add(Me.btnLink)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnDeleteAll)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.txtNewValue)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(421, 456)
        Me.Name = "frmEditOfficeValues"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Office Values List"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mnuMainBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtNewValue As System.Windows.Forms.TextBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnDeleteAll As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnLink As System.Windows.Forms.Button
    Friend WithEvents btnMakeDefault As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents lvValues As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuMainBar As DevComponents.DotNetBar.ContextMenuBar
    Friend WithEvents ctxMenu As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biRename As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biUp As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biDown As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biMakeDefault As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biDelete As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biDeleteAll As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents txtEdit As System.Windows.Forms.TextBox
    Friend WithEvents lblNoValues As System.Windows.Forms.Label
    Friend WithEvents lblEnterValue As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
