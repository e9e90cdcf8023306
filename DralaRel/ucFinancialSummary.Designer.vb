<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucFinancialSummary
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucFinancialSummary))
        Me.UcProjectNavigator1 = New FenneTro.ucProjectNavigator()
        Me.lvSelected = New System.Windows.Forms.ListView()
        Me.colTitle = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colSrc = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colCost = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tbTitle = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlNotes = New System.Windows.Forms.Panel()
        Me.tbNotes = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.tbCurrency = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.tbCost = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.btnRemove = New DevComponents.DotNetBar.ButtonX()
        Me.btnAddNBS = New DevComponents.DotNetBar.ButtonX()
        Me.toolbarFS = New DevComponents.DotNetBar.Bar()
        Me.btnAddSpace = New DevComponents.DotNetBar.ButtonItem()
        Me.btnItmUp = New DevComponents.DotNetBar.ButtonItem()
        Me.btnItmDown = New DevComponents.DotNetBar.ButtonItem()
        Me.btnItmDel = New DevComponents.DotNetBar.ButtonItem()
        Me.btnItmEdit = New DevComponents.DotNetBar.ButtonItem()
        Me.tbColumnTitle = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.cbNotes = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.cbColumnTitleOverride = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.btnAddUser = New DevComponents.DotNetBar.ButtonX()
        Me.Panel1.SuspendLayout()
        Me.pnlNotes.SuspendLayout()
        CType(Me.toolbarFS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UcProjectNavigator1
        '
        Me.UcProjectNavigator1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.UcProjectNavigator1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UcProjectNavigator1.Location = New System.Drawing.Point(18, 36)
        Me.UcProjectNavigator1.Name = "UcProjectNavigator1"
        Me.UcProjectNavigator1.Size = New System.Drawing.Size(230, 322)
        Me.UcProjectNavigator1.TabIndex = 1
        '
        'lvSelected
        '
        Me.lvSelected.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvSelected.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colTitle, Me.colSrc, Me.colCost})
        Me.lvSelected.FullRowSelect = True
        Me.lvSelected.Location = New System.Drawing.Point(290, 36)
        Me.lvSelected.MaximumSize = New System.Drawing.Size(550, 322)
        Me.lvSelected.MinimumSize = New System.Drawing.Size(4, 322)
        Me.lvSelected.Name = "lvSelected"
        Me.lvSelected.Size = New System.Drawing.Size(259, 322)
        Me.lvSelected.TabIndex = 9
        Me.lvSelected.UseCompatibleStateImageBehavior = False
        Me.lvSelected.View = System.Windows.Forms.View.Details
        '
        'colTitle
        '
        Me.colTitle.Text = "Item"
        Me.colTitle.Width = 135
        '
        'colSrc
        '
        Me.colSrc.Text = "Src"
        '
        'colCost
        '
        Me.colCost.Text = "Cost"
        '
        'tbTitle
        '
        Me.tbTitle.Border.Class = "TextBoxBorder"
        Me.tbTitle.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.tbTitle.Location = New System.Drawing.Point(18, 380)
        Me.tbTitle.Name = "tbTitle"
        Me.tbTitle.Size = New System.Drawing.Size(230, 22)
        Me.tbTitle.TabIndex = 4
        Me.tbTitle.WatermarkFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbTitle.WatermarkText = "Item name"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.pnlNotes)
        Me.Panel1.Controls.Add(Me.LabelX1)
        Me.Panel1.Controls.Add(Me.tbCurrency)
        Me.Panel1.Controls.Add(Me.tbCost)
        Me.Panel1.Controls.Add(Me.btnRemove)
        Me.Panel1.Controls.Add(Me.btnAddNBS)
        Me.Panel1.Controls.Add(Me.lvSelected)
        Me.Panel1.Controls.Add(Me.toolbarFS)
        Me.Panel1.Controls.Add(Me.UcProjectNavigator1)
        Me.Panel1.Controls.Add(Me.tbColumnTitle)
        Me.Panel1.Controls.Add(Me.cbNotes)
        Me.Panel1.Controls.Add(Me.cbColumnTitleOverride)
        Me.Panel1.Controls.Add(Me.btnAddUser)
        Me.Panel1.Controls.Add(Me.tbTitle)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(591, 546)
        Me.Panel1.TabIndex = 0
        '
        'pnlNotes
        '
        Me.pnlNotes.Controls.Add(Me.tbNotes)
        Me.pnlNotes.Location = New System.Drawing.Point(290, 409)
        Me.pnlNotes.MaximumSize = New System.Drawing.Size(550, 120)
        Me.pnlNotes.MinimumSize = New System.Drawing.Size(100, 120)
        Me.pnlNotes.Name = "pnlNotes"
        Me.pnlNotes.Size = New System.Drawing.Size(259, 120)
        Me.pnlNotes.TabIndex = 84
        '
        'tbNotes
        '
        Me.tbNotes.Border.Class = "TextBoxBorder"
        Me.tbNotes.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.tbNotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbNotes.Enabled = False
        Me.tbNotes.Location = New System.Drawing.Point(0, 0)
        Me.tbNotes.MaximumSize = New System.Drawing.Size(550, 120)
        Me.tbNotes.MinimumSize = New System.Drawing.Size(100, 120)
        Me.tbNotes.Multiline = True
        Me.tbNotes.Name = "tbNotes"
        Me.tbNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbNotes.Size = New System.Drawing.Size(259, 120)
        Me.tbNotes.TabIndex = 13
        '
        'LabelX1
        '
        Me.LabelX1.BackgroundStyle.Class = ""
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.Location = New System.Drawing.Point(18, 504)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(53, 23)
        Me.LabelX1.TabIndex = 83
        Me.LabelX1.Text = "Currency"
        '
        'tbCurrency
        '
        Me.tbCurrency.Border.Class = "TextBoxBorder"
        Me.tbCurrency.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.tbCurrency.Location = New System.Drawing.Point(77, 507)
        Me.tbCurrency.Name = "tbCurrency"
        Me.tbCurrency.Size = New System.Drawing.Size(121, 22)
        Me.tbCurrency.TabIndex = 82
        Me.tbCurrency.WatermarkFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'tbCost
        '
        Me.tbCost.Border.Class = "TextBoxBorder"
        Me.tbCost.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.tbCost.Location = New System.Drawing.Point(18, 409)
        Me.tbCost.Name = "tbCost"
        Me.tbCost.Size = New System.Drawing.Size(148, 22)
        Me.tbCost.TabIndex = 5
        Me.tbCost.WatermarkFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCost.WatermarkText = "Item cost"
        '
        'btnRemove
        '
        Me.btnRemove.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRemove.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnRemove.Image = CType(resources.GetObject("btnRemove.Image"), System.Drawing.Image)
        Me.btnRemove.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnRemove.Location = New System.Drawing.Point(255, 188)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(29, 23)
        Me.btnRemove.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnRemove.TabIndex = 3
        Me.btnRemove.Tooltip = "Remove from financial summary"
        '
        'btnAddNBS
        '
        Me.btnAddNBS.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAddNBS.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAddNBS.Image = CType(resources.GetObject("btnAddNBS.Image"), System.Drawing.Image)
        Me.btnAddNBS.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnAddNBS.Location = New System.Drawing.Point(255, 159)
        Me.btnAddNBS.Name = "btnAddNBS"
        Me.btnAddNBS.Size = New System.Drawing.Size(29, 23)
        Me.btnAddNBS.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnAddNBS.TabIndex = 2
        Me.btnAddNBS.Tooltip = "Add to financial summary"
        '
        'toolbarFS
        '
        Me.toolbarFS.AntiAlias = True
        Me.toolbarFS.CanDockBottom = False
        Me.toolbarFS.CanDockLeft = False
        Me.toolbarFS.CanDockRight = False
        Me.toolbarFS.CanDockTab = False
        Me.toolbarFS.CanDockTop = False
        Me.toolbarFS.CanReorderTabs = False
        Me.toolbarFS.CanUndock = False
        Me.toolbarFS.DockSide = DevComponents.DotNetBar.eDockSide.Document
        Me.toolbarFS.EqualButtonSize = True
        Me.toolbarFS.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnAddSpace, Me.btnItmUp, Me.btnItmDown, Me.btnItmDel, Me.btnItmEdit})
        Me.toolbarFS.Location = New System.Drawing.Point(290, 11)
        Me.toolbarFS.Name = "toolbarFS"
        Me.toolbarFS.Size = New System.Drawing.Size(259, 25)
        Me.toolbarFS.Stretch = True
        Me.toolbarFS.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.toolbarFS.TabIndex = 81
        Me.toolbarFS.TabStop = False
        Me.toolbarFS.Text = "Bar1"
        '
        'btnAddSpace
        '
        Me.btnAddSpace.Image = CType(resources.GetObject("btnAddSpace.Image"), System.Drawing.Image)
        Me.btnAddSpace.Name = "btnAddSpace"
        Me.btnAddSpace.Text = "ButtonItem1"
        Me.btnAddSpace.Tooltip = "Add space"
        '
        'btnItmUp
        '
        Me.btnItmUp.Enabled = False
        Me.btnItmUp.Image = CType(resources.GetObject("btnItmUp.Image"), System.Drawing.Image)
        Me.btnItmUp.Name = "btnItmUp"
        Me.btnItmUp.Text = "ButtonItem1"
        Me.btnItmUp.Tooltip = "Move item up"
        '
        'btnItmDown
        '
        Me.btnItmDown.Enabled = False
        Me.btnItmDown.Image = CType(resources.GetObject("btnItmDown.Image"), System.Drawing.Image)
        Me.btnItmDown.Name = "btnItmDown"
        Me.btnItmDown.Text = "ButtonItem2"
        Me.btnItmDown.Tooltip = "Move item down"
        '
        'btnItmDel
        '
        Me.btnItmDel.Enabled = False
        Me.btnItmDel.Image = CType(resources.GetObject("btnItmDel.Image"), System.Drawing.Image)
        Me.btnItmDel.Name = "btnItmDel"
        Me.btnItmDel.Text = "ButtonItem3"
        Me.btnItmDel.Tooltip = "Delete item"
        '
        'btnItmEdit
        '
        Me.btnItmEdit.Enabled = False
        Me.btnItmEdit.Image = CType(resources.GetObject("btnItmEdit.Image"), System.Drawing.Image)
        Me.btnItmEdit.Name = "btnItmEdit"
        Me.btnItmEdit.Text = "ButtonItem4"
        Me.btnItmEdit.Tooltip = "Edit item"
        '
        'tbColumnTitle
        '
        Me.tbColumnTitle.Border.Class = "TextBoxBorder"
        Me.tbColumnTitle.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.tbColumnTitle.Enabled = False
        Me.tbColumnTitle.Location = New System.Drawing.Point(18, 466)
        Me.tbColumnTitle.Name = "tbColumnTitle"
        Me.tbColumnTitle.Size = New System.Drawing.Size(180, 22)
        Me.tbColumnTitle.TabIndex = 8
        '
        'cbNotes
        '
        Me.cbNotes.BackgroundStyle.Class = ""
        Me.cbNotes.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.cbNotes.Location = New System.Drawing.Point(290, 380)
        Me.cbNotes.Name = "cbNotes"
        Me.cbNotes.Size = New System.Drawing.Size(219, 23)
        Me.cbNotes.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cbNotes.TabIndex = 10
        Me.cbNotes.Text = "Include supplementary notes"
        '
        'cbColumnTitleOverride
        '
        Me.cbColumnTitleOverride.BackgroundStyle.Class = ""
        Me.cbColumnTitleOverride.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.cbColumnTitleOverride.Location = New System.Drawing.Point(18, 438)
        Me.cbColumnTitleOverride.Name = "cbColumnTitleOverride"
        Me.cbColumnTitleOverride.Size = New System.Drawing.Size(161, 23)
        Me.cbColumnTitleOverride.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cbColumnTitleOverride.TabIndex = 7
        Me.cbColumnTitleOverride.Text = "Override item column title:"
        '
        'btnAddUser
        '
        Me.btnAddUser.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAddUser.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAddUser.Location = New System.Drawing.Point(173, 408)
        Me.btnAddUser.Name = "btnAddUser"
        Me.btnAddUser.Size = New System.Drawing.Size(75, 23)
        Me.btnAddUser.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnAddUser.TabIndex = 6
        Me.btnAddUser.Text = "Add item"
        '
        'ucFinancialSummary
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.Panel1)
        Me.Name = "ucFinancialSummary"
        Me.Size = New System.Drawing.Size(591, 546)
        Me.Panel1.ResumeLayout(False)
        Me.pnlNotes.ResumeLayout(False)
        CType(Me.toolbarFS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents UcProjectNavigator1 As FenneTro.ucProjectNavigator
    Friend WithEvents lvSelected As System.Windows.Forms.ListView
    Friend WithEvents colTitle As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSrc As System.Windows.Forms.ColumnHeader
    Friend WithEvents colCost As System.Windows.Forms.ColumnHeader
    Friend WithEvents tbTitle As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnAddUser As DevComponents.DotNetBar.ButtonX
    Friend WithEvents tbColumnTitle As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents cbNotes As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cbColumnTitleOverride As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents btnRemove As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAddNBS As DevComponents.DotNetBar.ButtonX
    Friend WithEvents tbCost As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents toolbarFS As DevComponents.DotNetBar.Bar
    Friend WithEvents btnAddSpace As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnItmUp As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnItmDown As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnItmDel As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnItmEdit As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents pnlNotes As System.Windows.Forms.Panel
    Friend WithEvents tbNotes As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents tbCurrency As DevComponents.DotNetBar.Controls.TextBoxX
End Class
