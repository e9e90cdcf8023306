<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewOMPMClause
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewOMPMClause))
        Me.pnlStep1 = New System.Windows.Forms.Panel()
        Me.btnContract = New DevComponents.DotNetBar.ButtonX()
        Me.btnContractCommon = New DevComponents.DotNetBar.ButtonItem()
        Me.biMoreContracts = New DevComponents.DotNetBar.ButtonItem()
        Me.lblContractSelect = New System.Windows.Forms.Label()
        Me.lvwInUse = New System.Windows.Forms.ListView()
        Me.colNumber = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colClauseTitle = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colResource = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btnShowInUse = New DevComponents.DotNetBar.ButtonX()
        Me.btnHideInUse = New DevComponents.DotNetBar.ButtonX()
        Me.btnClassification = New DevComponents.DotNetBar.ButtonX()
        Me.biMoreClassificationOptions = New DevComponents.DotNetBar.ButtonItem()
        Me.btnClauseType = New DevComponents.DotNetBar.ButtonX()
        Me.biClauseTypeSystemOutline = New DevComponents.DotNetBar.ButtonItem()
        Me.biClauseTypeSystemPerformance = New DevComponents.DotNetBar.ButtonItem()
        Me.biClauseTypeProduct = New DevComponents.DotNetBar.ButtonItem()
        Me.biClauseTypeFabrication = New DevComponents.DotNetBar.ButtonItem()
        Me.biClauseTypeExecution = New DevComponents.DotNetBar.ButtonItem()
        Me.biClauseTypeSystemCompletion = New DevComponents.DotNetBar.ButtonItem()
        Me.biClauseTypeFM = New DevComponents.DotNetBar.ButtonItem()
        Me.btnStep1Finish = New System.Windows.Forms.Button()
        Me.lblClauseNumberInfo = New System.Windows.Forms.Label()
        Me.picStep1Title = New System.Windows.Forms.PictureBox()
        Me.lblStep1Text = New System.Windows.Forms.Label()
        Me.lblStep1Title = New System.Windows.Forms.Label()
        Me.nudClauseNumber = New System.Windows.Forms.NumericUpDown()
        Me.lblNumber = New System.Windows.Forms.Label()
        Me.lblClassification = New System.Windows.Forms.Label()
        Me.txtClauseTitle = New System.Windows.Forms.TextBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btnStep1Cancel = New System.Windows.Forms.Button()
        Me.btnStep1Next = New System.Windows.Forms.Button()
        Me.lblClauseType = New System.Windows.Forms.Label()
        Me.pnlStep2 = New System.Windows.Forms.Panel()
        Me.btnRemove = New DevComponents.DotNetBar.ButtonX()
        Me.btnNewKeyword = New DevComponents.DotNetBar.ButtonX()
        Me.clbRelationships = New System.Windows.Forms.CheckedListBox()
        Me.lblRelationships = New System.Windows.Forms.Label()
        Me.lblKeywords = New System.Windows.Forms.Label()
        Me.clbUniversalKeywords = New System.Windows.Forms.CheckedListBox()
        Me.lblUniversalKeywords = New System.Windows.Forms.Label()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.pbStep2Icon = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblStep2Title = New System.Windows.Forms.Label()
        Me.btnCancel2 = New System.Windows.Forms.Button()
        Me.btnFinish = New System.Windows.Forms.Button()
        Me.dgvKeywords = New System.Windows.Forms.DataGridView()
        Me.KeywordName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GalleryContainer1 = New DevComponents.DotNetBar.GalleryContainer()
        Me.GalleryContainer2 = New DevComponents.DotNetBar.GalleryContainer()
        Me.GalleryContainer3 = New DevComponents.DotNetBar.GalleryContainer()
        Me.pnlStep1.SuspendLayout()
        CType(Me.picStep1Title, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudClauseNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlStep2.SuspendLayout()
        CType(Me.pbStep2Icon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvKeywords, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStep1
        '
        Me.pnlStep1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlStep1.Controls.Add(Me.btnContract)
        Me.pnlStep1.Controls.Add(Me.lblContractSelect)
        Me.pnlStep1.Controls.Add(Me.lvwInUse)
        Me.pnlStep1.Controls.Add(Me.btnShowInUse)
        Me.pnlStep1.Controls.Add(Me.btnHideInUse)
        Me.pnlStep1.Controls.Add(Me.btnClassification)
        Me.pnlStep1.Controls.Add(Me.btnClauseType)
        Me.pnlStep1.Controls.Add(Me.btnStep1Finish)
        Me.pnlStep1.Controls.Add(Me.lblClauseNumberInfo)
        Me.pnlStep1.Controls.Add(Me.picStep1Title)
        Me.pnlStep1.Controls.Add(Me.lblStep1Text)
        Me.pnlStep1.Controls.Add(Me.lblStep1Title)
        Me.pnlStep1.Controls.Add(Me.nudClauseNumber)
        Me.pnlStep1.Controls.Add(Me.lblNumber)
        Me.pnlStep1.Controls.Add(Me.lblClassification)
        Me.pnlStep1.Controls.Add(Me.txtClauseTitle)
        Me.pnlStep1.Controls.Add(Me.lblTitle)
        Me.pnlStep1.Controls.Add(Me.btnStep1Cancel)
        Me.pnlStep1.Controls.Add(Me.btnStep1Next)
        Me.pnlStep1.Controls.Add(Me.lblClauseType)
        Me.pnlStep1.Location = New System.Drawing.Point(16, 9)
        Me.pnlStep1.Name = "pnlStep1"
        Me.pnlStep1.Size = New System.Drawing.Size(497, 475)
        Me.pnlStep1.TabIndex = 0
        '
        'btnContract
        '
        Me.btnContract.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnContract.AntiAlias = True
        Me.btnContract.AutoExpandOnClick = True
        Me.btnContract.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnContract.ForeColor = System.Drawing.Color.Black
        Me.btnContract.Location = New System.Drawing.Point(92, 205)
        Me.btnContract.Name = "btnContract"
        Me.btnContract.Size = New System.Drawing.Size(394, 22)
        Me.btnContract.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnContract.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnContractCommon, Me.biMoreContracts})
        Me.btnContract.TabIndex = 41
        Me.btnContract.Text = "No contract"
        Me.btnContract.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnContract.ThemeAware = True
        '
        'btnContractCommon
        '
        Me.btnContractCommon.Checked = True
        Me.btnContractCommon.Name = "btnContractCommon"
        Me.btnContractCommon.Text = "No contract"
        Me.btnContractCommon.ThemeAware = True
        '
        'biMoreContracts
        '
        Me.biMoreContracts.AutoExpandOnClick = True
        Me.biMoreContracts.Name = "biMoreContracts"
        Me.biMoreContracts.OptionGroup = "ClauseType"
        Me.biMoreContracts.Text = "All Contracts..."
        Me.biMoreContracts.ThemeAware = True
        Me.biMoreContracts.Visible = False
        '
        'lblContractSelect
        '
        Me.lblContractSelect.AutoSize = True
        Me.lblContractSelect.Location = New System.Drawing.Point(-1, 208)
        Me.lblContractSelect.Name = "lblContractSelect"
        Me.lblContractSelect.Size = New System.Drawing.Size(54, 13)
        Me.lblContractSelect.TabIndex = 40
        Me.lblContractSelect.Text = "C&ontract:"
        '
        'lvwInUse
        '
        Me.lvwInUse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvwInUse.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colNumber, Me.colClauseTitle, Me.colResource})
        Me.lvwInUse.Location = New System.Drawing.Point(0, 279)
        Me.lvwInUse.MultiSelect = False
        Me.lvwInUse.Name = "lvwInUse"
        Me.lvwInUse.Size = New System.Drawing.Size(497, 196)
        Me.lvwInUse.TabIndex = 39
        Me.lvwInUse.UseCompatibleStateImageBehavior = False
        Me.lvwInUse.View = System.Windows.Forms.View.Details
        '
        'colNumber
        '
        Me.colNumber.Text = "#"
        Me.colNumber.Width = 42
        '
        'colClauseTitle
        '
        Me.colClauseTitle.Text = "Clause title"
        Me.colClauseTitle.Width = 297
        '
        'colResource
        '
        Me.colResource.Text = "Resource"
        Me.colResource.Width = 129
        '
        'btnShowInUse
        '
        Me.btnShowInUse.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnShowInUse.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnShowInUse.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShowInUse.ForeColor = System.Drawing.Color.Black
        Me.btnShowInUse.HotTrackingStyle = DevComponents.DotNetBar.eHotTrackingStyle.Image
        Me.btnShowInUse.Image = CType(resources.GetObject("btnShowInUse.Image"), System.Drawing.Image)
        Me.btnShowInUse.Location = New System.Drawing.Point(9, 246)
        Me.btnShowInUse.Name = "btnShowInUse"
        Me.btnShowInUse.Size = New System.Drawing.Size(213, 23)
        Me.btnShowInUse.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnShowInUse.TabIndex = 38
        Me.btnShowInUse.TabStop = False
        Me.btnShowInUse.Text = "Show numbers already in use"
        Me.btnShowInUse.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnShowInUse.ThemeAware = True
        '
        'btnHideInUse
        '
        Me.btnHideInUse.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnHideInUse.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnHideInUse.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHideInUse.ForeColor = System.Drawing.Color.Black
        Me.btnHideInUse.HotTrackingStyle = DevComponents.DotNetBar.eHotTrackingStyle.Image
        Me.btnHideInUse.Image = CType(resources.GetObject("btnHideInUse.Image"), System.Drawing.Image)
        Me.btnHideInUse.Location = New System.Drawing.Point(9, 246)
        Me.btnHideInUse.Name = "btnHideInUse"
        Me.btnHideInUse.Size = New System.Drawing.Size(213, 23)
        Me.btnHideInUse.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnHideInUse.TabIndex = 37
        Me.btnHideInUse.TabStop = False
        Me.btnHideInUse.Text = "Hide numbers already in use"
        Me.btnHideInUse.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnHideInUse.ThemeAware = True
        '
        'btnClassification
        '
        Me.btnClassification.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnClassification.AntiAlias = True
        Me.btnClassification.AutoExpandOnClick = True
        Me.btnClassification.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnClassification.ForeColor = System.Drawing.Color.Black
        Me.btnClassification.Location = New System.Drawing.Point(92, 126)
        Me.btnClassification.Name = "btnClassification"
        Me.btnClassification.Size = New System.Drawing.Size(240, 22)
        Me.btnClassification.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnClassification.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biMoreClassificationOptions})
        Me.btnClassification.TabIndex = 7
        Me.btnClassification.Text = "Classify"
        Me.btnClassification.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnClassification.ThemeAware = True
        '
        'biMoreClassificationOptions
        '
        Me.biMoreClassificationOptions.AutoExpandOnClick = True
        Me.biMoreClassificationOptions.GlobalItem = False
        Me.biMoreClassificationOptions.Name = "biMoreClassificationOptions"
        Me.biMoreClassificationOptions.Text = "More classification options<span>...</span>"
        Me.biMoreClassificationOptions.ThemeAware = True
        '
        'btnClauseType
        '
        Me.btnClauseType.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnClauseType.AntiAlias = True
        Me.btnClauseType.AutoExpandOnClick = True
        Me.btnClauseType.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnClauseType.ForeColor = System.Drawing.Color.Black
        Me.btnClauseType.Location = New System.Drawing.Point(92, 69)
        Me.btnClauseType.Name = "btnClauseType"
        Me.btnClauseType.Size = New System.Drawing.Size(154, 22)
        Me.btnClauseType.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnClauseType.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biClauseTypeSystemOutline, Me.biClauseTypeSystemPerformance, Me.biClauseTypeProduct, Me.biClauseTypeFabrication, Me.biClauseTypeExecution, Me.biClauseTypeSystemCompletion, Me.biClauseTypeFM})
        Me.btnClauseType.TabIndex = 3
        Me.btnClauseType.Text = "System performance"
        Me.btnClauseType.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnClauseType.ThemeAware = True
        '
        'biClauseTypeSystemOutline
        '
        Me.biClauseTypeSystemOutline.Name = "biClauseTypeSystemOutline"
        Me.biClauseTypeSystemOutline.OptionGroup = "ClauseType"
        Me.biClauseTypeSystemOutline.Text = "System outline"
        Me.biClauseTypeSystemOutline.ThemeAware = True
        '
        'biClauseTypeSystemPerformance
        '
        Me.biClauseTypeSystemPerformance.GlobalItem = False
        Me.biClauseTypeSystemPerformance.Name = "biClauseTypeSystemPerformance"
        Me.biClauseTypeSystemPerformance.OptionGroup = "ClauseType"
        Me.biClauseTypeSystemPerformance.Text = "System performance"
        Me.biClauseTypeSystemPerformance.ThemeAware = True
        '
        'biClauseTypeProduct
        '
        Me.biClauseTypeProduct.GlobalItem = False
        Me.biClauseTypeProduct.Name = "biClauseTypeProduct"
        Me.biClauseTypeProduct.OptionGroup = "ClauseType"
        Me.biClauseTypeProduct.Text = "Manufactured Product"
        Me.biClauseTypeProduct.ThemeAware = True
        '
        'biClauseTypeFabrication
        '
        Me.biClauseTypeFabrication.GlobalItem = False
        Me.biClauseTypeFabrication.Name = "biClauseTypeFabrication"
        Me.biClauseTypeFabrication.OptionGroup = "ClauseType"
        Me.biClauseTypeFabrication.Text = "Custom made products"
        Me.biClauseTypeFabrication.ThemeAware = True
        '
        'biClauseTypeExecution
        '
        Me.biClauseTypeExecution.GlobalItem = False
        Me.biClauseTypeExecution.Name = "biClauseTypeExecution"
        Me.biClauseTypeExecution.OptionGroup = "ClauseType"
        Me.biClauseTypeExecution.Text = "Execution"
        Me.biClauseTypeExecution.ThemeAware = True
        '
        'biClauseTypeSystemCompletion
        '
        Me.biClauseTypeSystemCompletion.Name = "biClauseTypeSystemCompletion"
        Me.biClauseTypeSystemCompletion.OptionGroup = "ClauseType"
        Me.biClauseTypeSystemCompletion.Text = "System completion"
        Me.biClauseTypeSystemCompletion.ThemeAware = True
        '
        'biClauseTypeFM
        '
        Me.biClauseTypeFM.Name = "biClauseTypeFM"
        Me.biClauseTypeFM.OptionGroup = "ClauseType"
        Me.biClauseTypeFM.Text = "Facilities management"
        Me.biClauseTypeFM.ThemeAware = True
        '
        'btnStep1Finish
        '
        Me.btnStep1Finish.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStep1Finish.Enabled = False
        Me.btnStep1Finish.Location = New System.Drawing.Point(330, 246)
        Me.btnStep1Finish.Name = "btnStep1Finish"
        Me.btnStep1Finish.Size = New System.Drawing.Size(75, 23)
        Me.btnStep1Finish.TabIndex = 12
        Me.btnStep1Finish.Text = "&Finish"
        Me.btnStep1Finish.UseVisualStyleBackColor = True
        '
        'lblClauseNumberInfo
        '
        Me.lblClauseNumberInfo.Location = New System.Drawing.Point(92, 182)
        Me.lblClauseNumberInfo.Name = "lblClauseNumberInfo"
        Me.lblClauseNumberInfo.Size = New System.Drawing.Size(402, 20)
        Me.lblClauseNumberInfo.TabIndex = 10
        Me.lblClauseNumberInfo.Tag = "For this clause type, please select a number between {0} and {1}."
        Me.lblClauseNumberInfo.Text = "For this clause type, please select a number between {0} and {1}."
        '
        'picStep1Title
        '
        Me.picStep1Title.Image = CType(resources.GetObject("picStep1Title.Image"), System.Drawing.Image)
        Me.picStep1Title.Location = New System.Drawing.Point(2, 4)
        Me.picStep1Title.Name = "picStep1Title"
        Me.picStep1Title.Size = New System.Drawing.Size(32, 32)
        Me.picStep1Title.TabIndex = 36
        Me.picStep1Title.TabStop = False
        '
        'lblStep1Text
        '
        Me.lblStep1Text.Location = New System.Drawing.Point(56, 23)
        Me.lblStep1Text.Name = "lblStep1Text"
        Me.lblStep1Text.Size = New System.Drawing.Size(438, 26)
        Me.lblStep1Text.TabIndex = 1
        Me.lblStep1Text.Text = "Create the framework for your new clause. In this 1st step, choose the type of cl" & _
    "ause you need, give it a title and a place in the classification scheme."
        '
        'lblStep1Title
        '
        Me.lblStep1Title.AutoSize = True
        Me.lblStep1Title.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep1Title.Location = New System.Drawing.Point(56, 4)
        Me.lblStep1Title.Name = "lblStep1Title"
        Me.lblStep1Title.Size = New System.Drawing.Size(211, 13)
        Me.lblStep1Title.TabIndex = 0
        Me.lblStep1Title.Text = "Step 1 - Title, classification and contract"
        '
        'nudClauseNumber
        '
        Me.nudClauseNumber.Location = New System.Drawing.Point(92, 153)
        Me.nudClauseNumber.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nudClauseNumber.Minimum = New Decimal(New Integer() {110, 0, 0, 0})
        Me.nudClauseNumber.Name = "nudClauseNumber"
        Me.nudClauseNumber.Size = New System.Drawing.Size(74, 22)
        Me.nudClauseNumber.TabIndex = 9
        Me.nudClauseNumber.Value = New Decimal(New Integer() {110, 0, 0, 0})
        '
        'lblNumber
        '
        Me.lblNumber.AutoSize = True
        Me.lblNumber.Location = New System.Drawing.Point(-1, 155)
        Me.lblNumber.Name = "lblNumber"
        Me.lblNumber.Size = New System.Drawing.Size(87, 13)
        Me.lblNumber.TabIndex = 8
        Me.lblNumber.Text = "Clause nu&mber:"
        '
        'lblClassification
        '
        Me.lblClassification.AutoSize = True
        Me.lblClassification.Location = New System.Drawing.Point(-1, 129)
        Me.lblClassification.Name = "lblClassification"
        Me.lblClassification.Size = New System.Drawing.Size(78, 13)
        Me.lblClassification.TabIndex = 6
        Me.lblClassification.Text = "Cla&ssification:"
        '
        'txtClauseTitle
        '
        Me.txtClauseTitle.Location = New System.Drawing.Point(92, 97)
        Me.txtClauseTitle.Name = "txtClauseTitle"
        Me.txtClauseTitle.Size = New System.Drawing.Size(402, 22)
        Me.txtClauseTitle.TabIndex = 5
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Location = New System.Drawing.Point(-1, 100)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(31, 13)
        Me.lblTitle.TabIndex = 4
        Me.lblTitle.Text = "&Title:"
        '
        'btnStep1Cancel
        '
        Me.btnStep1Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStep1Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnStep1Cancel.Location = New System.Drawing.Point(411, 246)
        Me.btnStep1Cancel.Name = "btnStep1Cancel"
        Me.btnStep1Cancel.Size = New System.Drawing.Size(75, 23)
        Me.btnStep1Cancel.TabIndex = 13
        Me.btnStep1Cancel.Text = "&Cancel"
        Me.btnStep1Cancel.UseVisualStyleBackColor = True
        '
        'btnStep1Next
        '
        Me.btnStep1Next.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStep1Next.Enabled = False
        Me.btnStep1Next.Location = New System.Drawing.Point(249, 246)
        Me.btnStep1Next.Name = "btnStep1Next"
        Me.btnStep1Next.Size = New System.Drawing.Size(75, 23)
        Me.btnStep1Next.TabIndex = 11
        Me.btnStep1Next.Text = "&Next >"
        Me.btnStep1Next.UseVisualStyleBackColor = True
        '
        'lblClauseType
        '
        Me.lblClauseType.AutoSize = True
        Me.lblClauseType.Location = New System.Drawing.Point(-1, 72)
        Me.lblClauseType.Name = "lblClauseType"
        Me.lblClauseType.Size = New System.Drawing.Size(69, 13)
        Me.lblClauseType.TabIndex = 2
        Me.lblClauseType.Text = "Cl&ause type:"
        '
        'pnlStep2
        '
        Me.pnlStep2.Controls.Add(Me.btnRemove)
        Me.pnlStep2.Controls.Add(Me.btnNewKeyword)
        Me.pnlStep2.Controls.Add(Me.clbRelationships)
        Me.pnlStep2.Controls.Add(Me.lblRelationships)
        Me.pnlStep2.Controls.Add(Me.lblKeywords)
        Me.pnlStep2.Controls.Add(Me.clbUniversalKeywords)
        Me.pnlStep2.Controls.Add(Me.lblUniversalKeywords)
        Me.pnlStep2.Controls.Add(Me.btnBack)
        Me.pnlStep2.Controls.Add(Me.pbStep2Icon)
        Me.pnlStep2.Controls.Add(Me.Label1)
        Me.pnlStep2.Controls.Add(Me.lblStep2Title)
        Me.pnlStep2.Controls.Add(Me.btnCancel2)
        Me.pnlStep2.Controls.Add(Me.btnFinish)
        Me.pnlStep2.Controls.Add(Me.dgvKeywords)
        Me.pnlStep2.Location = New System.Drawing.Point(19, 9)
        Me.pnlStep2.Name = "pnlStep2"
        Me.pnlStep2.Size = New System.Drawing.Size(497, 459)
        Me.pnlStep2.TabIndex = 1
        Me.pnlStep2.Visible = False
        '
        'btnRemove
        '
        Me.btnRemove.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRemove.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnRemove.Enabled = False
        Me.btnRemove.Image = CType(resources.GetObject("btnRemove.Image"), System.Drawing.Image)
        Me.btnRemove.Location = New System.Drawing.Point(118, 276)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(112, 23)
        Me.btnRemove.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnRemove.TabIndex = 7
        Me.btnRemove.Text = "Delete item"
        '
        'btnNewKeyword
        '
        Me.btnNewKeyword.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnNewKeyword.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNewKeyword.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnNewKeyword.Image = CType(resources.GetObject("btnNewKeyword.Image"), System.Drawing.Image)
        Me.btnNewKeyword.Location = New System.Drawing.Point(6, 276)
        Me.btnNewKeyword.Name = "btnNewKeyword"
        Me.btnNewKeyword.Size = New System.Drawing.Size(106, 23)
        Me.btnNewKeyword.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnNewKeyword.TabIndex = 6
        Me.btnNewKeyword.Text = "New item"
        '
        'clbRelationships
        '
        Me.clbRelationships.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.clbRelationships.CheckOnClick = True
        Me.clbRelationships.FormattingEnabled = True
        Me.clbRelationships.Location = New System.Drawing.Point(6, 332)
        Me.clbRelationships.Name = "clbRelationships"
        Me.clbRelationships.Size = New System.Drawing.Size(488, 89)
        Me.clbRelationships.TabIndex = 9
        '
        'lblRelationships
        '
        Me.lblRelationships.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblRelationships.AutoSize = True
        Me.lblRelationships.Location = New System.Drawing.Point(3, 315)
        Me.lblRelationships.Name = "lblRelationships"
        Me.lblRelationships.Size = New System.Drawing.Size(94, 13)
        Me.lblRelationships.TabIndex = 8
        Me.lblRelationships.Text = "&Cross references:"
        '
        'lblKeywords
        '
        Me.lblKeywords.AutoSize = True
        Me.lblKeywords.Location = New System.Drawing.Point(3, 178)
        Me.lblKeywords.Name = "lblKeywords"
        Me.lblKeywords.Size = New System.Drawing.Size(74, 13)
        Me.lblKeywords.TabIndex = 4
        Me.lblKeywords.Text = "Clause &items:"
        '
        'clbUniversalKeywords
        '
        Me.clbUniversalKeywords.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.clbUniversalKeywords.CheckOnClick = True
        Me.clbUniversalKeywords.FormattingEnabled = True
        Me.clbUniversalKeywords.Location = New System.Drawing.Point(6, 77)
        Me.clbUniversalKeywords.Name = "clbUniversalKeywords"
        Me.clbUniversalKeywords.Size = New System.Drawing.Size(488, 89)
        Me.clbUniversalKeywords.TabIndex = 3
        '
        'lblUniversalKeywords
        '
        Me.lblUniversalKeywords.AutoSize = True
        Me.lblUniversalKeywords.Location = New System.Drawing.Point(3, 61)
        Me.lblUniversalKeywords.Name = "lblUniversalKeywords"
        Me.lblUniversalKeywords.Size = New System.Drawing.Size(57, 13)
        Me.lblUniversalKeywords.TabIndex = 2
        Me.lblUniversalKeywords.Text = "&Universal:"
        '
        'btnBack
        '
        Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBack.Location = New System.Drawing.Point(257, 436)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(75, 23)
        Me.btnBack.TabIndex = 10
        Me.btnBack.Text = "< &Back"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'pbStep2Icon
        '
        Me.pbStep2Icon.Image = CType(resources.GetObject("pbStep2Icon.Image"), System.Drawing.Image)
        Me.pbStep2Icon.Location = New System.Drawing.Point(2, 4)
        Me.pbStep2Icon.Name = "pbStep2Icon"
        Me.pbStep2Icon.Size = New System.Drawing.Size(32, 32)
        Me.pbStep2Icon.TabIndex = 36
        Me.pbStep2Icon.TabStop = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(56, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(438, 26)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Select the keywords for your new clause."
        '
        'lblStep2Title
        '
        Me.lblStep2Title.AutoSize = True
        Me.lblStep2Title.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep2Title.Location = New System.Drawing.Point(56, 4)
        Me.lblStep2Title.Name = "lblStep2Title"
        Me.lblStep2Title.Size = New System.Drawing.Size(114, 13)
        Me.lblStep2Title.TabIndex = 0
        Me.lblStep2Title.Text = "Step 2 - Clause items"
        '
        'btnCancel2
        '
        Me.btnCancel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel2.Location = New System.Drawing.Point(419, 436)
        Me.btnCancel2.Name = "btnCancel2"
        Me.btnCancel2.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel2.TabIndex = 12
        Me.btnCancel2.Text = "Cancel"
        Me.btnCancel2.UseVisualStyleBackColor = True
        '
        'btnFinish
        '
        Me.btnFinish.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFinish.Enabled = False
        Me.btnFinish.Location = New System.Drawing.Point(338, 436)
        Me.btnFinish.Name = "btnFinish"
        Me.btnFinish.Size = New System.Drawing.Size(75, 23)
        Me.btnFinish.TabIndex = 11
        Me.btnFinish.Text = "&Finish"
        Me.btnFinish.UseVisualStyleBackColor = True
        '
        'dgvKeywords
        '
        Me.dgvKeywords.AllowUserToResizeColumns = False
        Me.dgvKeywords.AllowUserToResizeRows = False
        Me.dgvKeywords.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvKeywords.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvKeywords.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvKeywords.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvKeywords.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvKeywords.ColumnHeadersVisible = False
        Me.dgvKeywords.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.KeywordName})
        Me.dgvKeywords.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvKeywords.GridColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.dgvKeywords.Location = New System.Drawing.Point(6, 194)
        Me.dgvKeywords.Name = "dgvKeywords"
        Me.dgvKeywords.RowHeadersVisible = False
        Me.dgvKeywords.Size = New System.Drawing.Size(488, 75)
        Me.dgvKeywords.TabIndex = 5
        '
        'KeywordName
        '
        Me.KeywordName.FillWeight = 80.0!
        Me.KeywordName.HeaderText = "Keyword Name"
        Me.KeywordName.Name = "KeywordName"
        '
        'GalleryContainer1
        '
        Me.GalleryContainer1.BackgroundStyle.Class = ""
        Me.GalleryContainer1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.GalleryContainer1.EnableGalleryPopup = False
        Me.GalleryContainer1.LayoutOrientation = DevComponents.DotNetBar.eOrientation.Vertical
        Me.GalleryContainer1.MinimumSize = New System.Drawing.Size(150, 200)
        Me.GalleryContainer1.MultiLine = False
        Me.GalleryContainer1.Name = "GalleryContainer1"
        Me.GalleryContainer1.PopupUsesStandardScrollbars = False
        '
        'GalleryContainer2
        '
        Me.GalleryContainer2.BackgroundStyle.Class = ""
        Me.GalleryContainer2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.GalleryContainer2.EnableGalleryPopup = False
        Me.GalleryContainer2.LayoutOrientation = DevComponents.DotNetBar.eOrientation.Vertical
        Me.GalleryContainer2.MinimumSize = New System.Drawing.Size(150, 200)
        Me.GalleryContainer2.MultiLine = False
        Me.GalleryContainer2.Name = "GalleryContainer2"
        Me.GalleryContainer2.PopupUsesStandardScrollbars = False
        '
        'GalleryContainer3
        '
        Me.GalleryContainer3.BackgroundStyle.Class = ""
        Me.GalleryContainer3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.GalleryContainer3.EnableGalleryPopup = False
        Me.GalleryContainer3.LayoutOrientation = DevComponents.DotNetBar.eOrientation.Vertical
        Me.GalleryContainer3.MinimumSize = New System.Drawing.Size(150, 200)
        Me.GalleryContainer3.MultiLine = False
        Me.GalleryContainer3.Name = "GalleryContainer3"
        Me.GalleryContainer3.PopupUsesStandardScrollbars = False
        '
        'frmNewOMPMClause
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnStep1Cancel
        Me.ClientSize = New System.Drawing.Size(534, 504)
        Me.Controls.Add(Me.pnlStep1)
        Me.Controls.Add(Me.pnlStep2)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNewOMPMClause"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Create a new clause"
        Me.pnlStep1.ResumeLayout(False)
        Me.pnlStep1.PerformLayout()
        CType(Me.picStep1Title, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudClauseNumber, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlStep2.ResumeLayout(False)
        Me.pnlStep2.PerformLayout()
        CType(Me.pbStep2Icon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvKeywords, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlStep1 As System.Windows.Forms.Panel
    Friend WithEvents picStep1Title As System.Windows.Forms.PictureBox
    Friend WithEvents lblStep1Text As System.Windows.Forms.Label
    Friend WithEvents lblStep1Title As System.Windows.Forms.Label
    Friend WithEvents nudClauseNumber As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblNumber As System.Windows.Forms.Label
    Friend WithEvents lblClassification As System.Windows.Forms.Label
    Friend WithEvents txtClauseTitle As System.Windows.Forms.TextBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents btnStep1Cancel As System.Windows.Forms.Button
    Friend WithEvents btnStep1Next As System.Windows.Forms.Button
    Friend WithEvents pnlStep2 As System.Windows.Forms.Panel
    Friend WithEvents pbStep2Icon As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblStep2Title As System.Windows.Forms.Label
    Friend WithEvents btnCancel2 As System.Windows.Forms.Button
    Friend WithEvents btnFinish As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents clbUniversalKeywords As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblUniversalKeywords As System.Windows.Forms.Label
    Friend WithEvents lblKeywords As System.Windows.Forms.Label
    Friend WithEvents clbRelationships As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblRelationships As System.Windows.Forms.Label
    Friend WithEvents btnNewKeyword As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnRemove As DevComponents.DotNetBar.ButtonX
    Friend WithEvents dgvKeywords As System.Windows.Forms.DataGridView
    Friend WithEvents lblClauseType As System.Windows.Forms.Label
    Friend WithEvents btnStep1Finish As System.Windows.Forms.Button
    Friend WithEvents lblClauseNumberInfo As System.Windows.Forms.Label
    Friend WithEvents GalleryContainer1 As DevComponents.DotNetBar.GalleryContainer
    Friend WithEvents GalleryContainer2 As DevComponents.DotNetBar.GalleryContainer
    Friend WithEvents GalleryContainer3 As DevComponents.DotNetBar.GalleryContainer
    Friend WithEvents btnClauseType As DevComponents.DotNetBar.ButtonX
    Friend WithEvents biClauseTypeSystemOutline As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnClassification As DevComponents.DotNetBar.ButtonX
    Friend WithEvents biMoreClassificationOptions As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biClauseTypeSystemPerformance As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biClauseTypeProduct As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biClauseTypeFabrication As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biClauseTypeExecution As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biClauseTypeSystemCompletion As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biClauseTypeFM As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnShowInUse As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnHideInUse As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lvwInUse As System.Windows.Forms.ListView
    Friend WithEvents colNumber As System.Windows.Forms.ColumnHeader
    Friend WithEvents colClauseTitle As System.Windows.Forms.ColumnHeader
    Friend WithEvents colResource As System.Windows.Forms.ColumnHeader
    Friend WithEvents KeywordName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnContract As DevComponents.DotNetBar.ButtonX
    Friend WithEvents biMoreContracts As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents lblContractSelect As System.Windows.Forms.Label
    Friend WithEvents btnContractCommon As DevComponents.DotNetBar.ButtonItem


End Class
