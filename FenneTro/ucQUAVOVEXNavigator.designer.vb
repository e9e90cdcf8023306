Partial Class ucQUAVOVEXNavigator
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucQUAVOVEXNavigator))
        Dim ListViewGroup1 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup(QuavovexGroupKey, System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup2 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("In job", System.Windows.Forms.HorizontalAlignment.Left)
        Me.lblLoading = New System.Windows.Forms.Label()
        Me.tvQUAVOVEX = New DevComponents.AdvTree.AdvTree()
        Me.ilQUAVOVEX = New System.Windows.Forms.ImageList(Me.components)
        Me.ElementStyle1 = New DevComponents.DotNetBar.ElementStyle()
        Me.ElementStyle2 = New DevComponents.DotNetBar.ElementStyle()
        Me.NoServiceLevelAccess = New DevComponents.DotNetBar.ElementStyle()
        Me.ElementStyleValidate = New DevComponents.DotNetBar.ElementStyle()
        Me.ElementStyleNotVisible = New DevComponents.DotNetBar.ElementStyle()
        Me.txtSearch = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx()
        Me.barSearchFilters = New DevComponents.DotNetBar.Bar()
        Me.btnSearchFilters = New DevComponents.DotNetBar.ButtonItem()
        Me.biRefreshSearch = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem3 = New DevComponents.DotNetBar.ButtonItem()
        Me.btnViewPrelims = New DevComponents.DotNetBar.ButtonItem()
        Me.btnViewArchitecture = New DevComponents.DotNetBar.ButtonItem()
        Me.btnViewServices = New DevComponents.DotNetBar.ButtonItem()
        Me.btnViewStructure = New DevComponents.DotNetBar.ButtonItem()
        Me.btnViewLandscape = New DevComponents.DotNetBar.ButtonItem()
        Me.btnViewOfficeMasters = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem5 = New DevComponents.DotNetBar.ButtonItem()
        Me.btnContractSpecific = New DevComponents.DotNetBar.ButtonItem()
        Me.btnContractCommon = New DevComponents.DotNetBar.ButtonItem()
        Me.btnSystemOutline = New DevComponents.DotNetBar.ButtonItem()
        Me.btnManuProduct = New DevComponents.DotNetBar.ButtonItem()
        Me.btnCustomProd = New DevComponents.DotNetBar.ButtonItem()
        Me.btnExecution = New DevComponents.DotNetBar.ButtonItem()
        Me.btnPerformance = New DevComponents.DotNetBar.ButtonItem()
        Me.btnCompletion = New DevComponents.DotNetBar.ButtonItem()
        Me.btnManagement = New DevComponents.DotNetBar.ButtonItem()
        Me.biClearSearch = New DevComponents.DotNetBar.ButtonItem()
        Me.ContextMenuBar1 = New DevComponents.DotNetBar.ContextMenuBar()
        Me.biQUAVOVEXNavigatorRightClickMenu = New ElteNex.RightClickMenu()
        Me.biQUAVOVEXNavigatorAddSystem = New DevComponents.DotNetBar.ButtonItem()
        Me.biQUAVOVEXNavigatorAddSection = New DevComponents.DotNetBar.ButtonItem()
        Me.biQUAVOVEXNavigatorAddToJobWith = New DevComponents.DotNetBar.ButtonItem()
        Me.biQUAVOVEXNavigatorExpandThisNode = New DevComponents.DotNetBar.ButtonItem()
        Me.biQUAVOVEXNavigatorExpandAllNodes = New DevComponents.DotNetBar.ButtonItem()
        Me.biQUAVOVEXNavigatorCollapseThisNode = New DevComponents.DotNetBar.ButtonItem()
        Me.biQUAVOVEXNavigatorCollapseAllNodes = New DevComponents.DotNetBar.ButtonItem()
        Me.biRefresh = New DevComponents.DotNetBar.ButtonItem()
        Me.biQUAVOVEXNavigatorAddOfficeMaster = New DevComponents.DotNetBar.ButtonItem()
        Me.biQUAVOVEXNavigatorOpenOfficeMaster = New DevComponents.DotNetBar.ButtonItem()
        Me.biQUAVOVEXNavigatorRemoveOfficeMaster = New DevComponents.DotNetBar.ButtonItem()
        Me.biViewClauseType = New DevComponents.DotNetBar.ButtonItem()
        Me.biViewCTContractSpec = New DevComponents.DotNetBar.ButtonItem()
        Me.biViewCTContractComm = New DevComponents.DotNetBar.ButtonItem()
        Me.biViewCTSystemOut = New DevComponents.DotNetBar.ButtonItem()
        Me.biViewCTManuProd = New DevComponents.DotNetBar.ButtonItem()
        Me.biViewCTCustProd = New DevComponents.DotNetBar.ButtonItem()
        Me.biViewCTExecution = New DevComponents.DotNetBar.ButtonItem()
        Me.biViewCTPerformance = New DevComponents.DotNetBar.ButtonItem()
        Me.biViewCTCompletion = New DevComponents.DotNetBar.ButtonItem()
        Me.biViewCTFacM = New DevComponents.DotNetBar.ButtonItem()
        Me.lvwSystems = New System.Windows.Forms.ListView()
        Me.colTitle = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colTag = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colClassification = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colNumber = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colLastModified = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colSource = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.PanelSearchCount = New DevComponents.DotNetBar.PanelEx()
        Me.SearchCountBrowser = New ElteNex.UI.QUAVOVEXWebBrowser(Me.components)
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.Node1 = New DevComponents.AdvTree.Node()
        CType(Me.tvQUAVOVEX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelEx1.SuspendLayout()
        CType(Me.barSearchFilters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ContextMenuBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelSearchCount.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblLoading
        '
        Me.lblLoading.AutoSize = True
        Me.lblLoading.BackColor = System.Drawing.Color.Transparent
        Me.lblLoading.Cursor = System.Windows.Forms.Cursors.AppStarting
        Me.lblLoading.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblLoading.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblLoading.ForeColor = System.Drawing.Color.DarkRed
        Me.lblLoading.Location = New System.Drawing.Point(3, 32)
        Me.lblLoading.Name = "lblLoading"
        Me.lblLoading.Size = New System.Drawing.Size(59, 15)
        Me.lblLoading.TabIndex = 4
        Me.lblLoading.Text = "Loading..."
        Me.lblLoading.Visible = False
        '
        'tvQUAVOVEX
        '
        Me.tvQUAVOVEX.AllowDrop = True
        Me.tvQUAVOVEX.BackColor = System.Drawing.SystemColors.Window
        Me.tvQUAVOVEX.BackgroundStyle.Class = ""
        Me.tvQUAVOVEX.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.tvQUAVOVEX.ColumnsVisible = false
        Me.tvQUAVOVEX.DragDropNodeCopyEnabled = false
        Me.tvQUAVOVEX.ExpandButtonType = DevComponents.AdvTree.eExpandButtonType.Triangle
        Me.tvQUAVOVEX.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvQUAVOVEX.HotTracking = true
        Me.tvQUAVOVEX.ImageIndex = 0
        Me.tvQUAVOVEX.ImageList = Me.ilQUAVOVEX
        Me.tvQUAVOVEX.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.tvQUAVOVEX.Location = New System.Drawing.Point(0, 103)
        Me.tvQUAVOVEX.MultiSelectRule = DevComponents.AdvTree.eMultiSelectRule.AnyNode
        Me.tvQUAVOVEX.Name = "tvQUAVOVEX"
        Me.tvQUAVOVEX.PathSeparator = ";"
        Me.tvQUAVOVEX.Size = New System.Drawing.Size(263, 200)
        Me.tvQUAVOVEX.Styles.Add(Me.ElementStyle1)
        Me.tvQUAVOVEX.Styles.Add(Me.ElementStyle2)
        Me.tvQUAVOVEX.Styles.Add(Me.NoServiceLevelAccess)
        Me.tvQUAVOVEX.Styles.Add(Me.ElementStyleValidate)
        Me.tvQUAVOVEX.Styles.Add(Me.ElementStyleNotVisible)
        Me.tvQUAVOVEX.TabIndex = 3
        '
        'ilQUAVOVEX
        '
        Me.ilQUAVOVEX.ImageStream = CType(resources.GetObject("ilQUAVOVEX.ImageStream"),System.Windows.Forms.ImageListStreamer)
        Me.ilQUAVOVEX.TransparentColor = System.Drawing.Color.Black
        Me.ilQUAVOVEX.Images.SetKeyName(0, "Transparent.png")
        Me.ilQUAVOVEX.Images.SetKeyName(1, "System")
        Me.ilQUAVOVEX.Images.SetKeyName(2, QuavovexGroupKey)
        Me.ilQUAVOVEX.Images.SetKeyName(3, "Office-master")
        Me.ilQUAVOVEX.Images.SetKeyName(4, "Office-masters")
        Me.ilQUAVOVEX.Images.SetKeyName(5, "Prelims")
        Me.ilQUAVOVEX.Images.SetKeyName(6, "Prelims-doc")
        Me.ilQUAVOVEX.Images.SetKeyName(7, "Previous-project")
        Me.ilQUAVOVEX.Images.SetKeyName(8, "Previous-projects")
        Me.ilQUAVOVEX.Images.SetKeyName(9, "Primary-node")
        Me.ilQUAVOVEX.Images.SetKeyName(10, "Schedule")
        Me.ilQUAVOVEX.Images.SetKeyName(11, "Scope")
        Me.ilQUAVOVEX.Images.SetKeyName(12, "Secondary-node")
        Me.ilQUAVOVEX.Images.SetKeyName(13, "Space")
        Me.ilQUAVOVEX.Images.SetKeyName(14, "Spaces")
        Me.ilQUAVOVEX.Images.SetKeyName(15, "Specifications")
        Me.ilQUAVOVEX.Images.SetKeyName(16, "Clause")
        Me.ilQUAVOVEX.Images.SetKeyName(17, "OMd_ProjMan")
        Me.ilQUAVOVEX.Images.SetKeyName(18, "OM_System")
        Me.ilQUAVOVEX.Images.SetKeyName(19, "OM_Clause")
        Me.ilQUAVOVEX.Images.SetKeyName(20, "OMd_Clause")
        Me.ilQUAVOVEX.Images.SetKeyName(21, "OM_Completion")
        Me.ilQUAVOVEX.Images.SetKeyName(22, "OMd_Completion")
        Me.ilQUAVOVEX.Images.SetKeyName(23, "OM_CustomMade")
        Me.ilQUAVOVEX.Images.SetKeyName(24, "OMd_CustomMade")
        Me.ilQUAVOVEX.Images.SetKeyName(25, "OM_Execution")
        Me.ilQUAVOVEX.Images.SetKeyName(26, "OMd_Execution")
        Me.ilQUAVOVEX.Images.SetKeyName(27, "OM_Fabrication")
        Me.ilQUAVOVEX.Images.SetKeyName(28, "OMd_Fabrication")
        Me.ilQUAVOVEX.Images.SetKeyName(29, "OM_Performance")
        Me.ilQUAVOVEX.Images.SetKeyName(30, "OMd_Performance")
        Me.ilQUAVOVEX.Images.SetKeyName(31, "OM_Product")
        Me.ilQUAVOVEX.Images.SetKeyName(32, "OMd_Product")
        Me.ilQUAVOVEX.Images.SetKeyName(33, "OM_System")
        Me.ilQUAVOVEX.Images.SetKeyName(34, "OMd_System")
        Me.ilQUAVOVEX.Images.SetKeyName(35, "OM_SystemOutline")
        Me.ilQUAVOVEX.Images.SetKeyName(36, "OMd_SystemOutline")
        Me.ilQUAVOVEX.Images.SetKeyName(37, "SystemInactive")
        Me.ilQUAVOVEX.Images.SetKeyName(38, "ClauseInactive")
        '
        'ElementStyle1
        '
        Me.ElementStyle1.Class = ""
        Me.ElementStyle1.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElementStyle1.Name = "ElementStyle1"
        Me.ElementStyle1.TextColor = System.Drawing.SystemColors.ControlText
        '
        'ElementStyle2
        '
        Me.ElementStyle2.Class = ""
        Me.ElementStyle2.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyle2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElementStyle2.Name = "ElementStyle2"
        Me.ElementStyle2.TextColor = System.Drawing.Color.DarkRed
        '
        'NoServiceLevelAccess
        '
        Me.NoServiceLevelAccess.Class = ""
        Me.NoServiceLevelAccess.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.NoServiceLevelAccess.Name = "NoServiceLevelAccess"
        Me.NoServiceLevelAccess.TextColor = System.Drawing.Color.FromArgb(CType(CType(198,Byte),Integer), CType(CType(195,Byte),Integer), CType(CType(198,Byte),Integer))
        '
        'ElementStyleValidate
        '
        Me.ElementStyleValidate.Class = ""
        Me.ElementStyleValidate.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyleValidate.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElementStyleValidate.Name = "ElementStyleValidate"
        Me.ElementStyleValidate.TextColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))
        '
        'ElementStyleNotVisible
        '
        Me.ElementStyleNotVisible.Class = ""
        Me.ElementStyleNotVisible.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyleNotVisible.Name = "ElementStyleNotVisible"
        '
        'txtSearch
        '
        Me.txtSearch.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.txtSearch.Border.Class = "TextBoxBorder"
        Me.txtSearch.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtSearch.ButtonCustom.Image = CType(resources.GetObject("txtSearch.ButtonCustom.Image"),System.Drawing.Image)
        Me.txtSearch.ButtonCustom.Visible = true
        Me.txtSearch.ButtonCustom2.Image = CType(resources.GetObject("txtSearch.ButtonCustom2.Image"),System.Drawing.Image)
        Me.txtSearch.Location = New System.Drawing.Point(0, 0)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.PreventEnterBeep = true
        Me.txtSearch.Size = New System.Drawing.Size(268, 22)
        Me.txtSearch.TabIndex = 0
        Me.txtSearch.WatermarkFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSearch.WatermarkText = "Search Resources"
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.PanelEx1.Controls.Add(Me.txtSearch)
        Me.PanelEx1.Controls.Add(Me.barSearchFilters)
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelEx1.Location = New System.Drawing.Point(0, 0)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(303, 25)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 5
        '
        'barSearchFilters
        '
        Me.barSearchFilters.AccessibleDescription = "Bar1 (barSearchFilters)"
        Me.barSearchFilters.AccessibleName = "SearchResourceFilters"
        Me.barSearchFilters.AccessibleRole = System.Windows.Forms.AccessibleRole.ToolBar
        Me.barSearchFilters.AntiAlias = true
        Me.barSearchFilters.BackColor = System.Drawing.Color.Transparent
        Me.barSearchFilters.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.barSearchFilters.CanDockBottom = false
        Me.barSearchFilters.CanDockLeft = false
        Me.barSearchFilters.CanDockRight = false
        Me.barSearchFilters.CanDockTab = false
        Me.barSearchFilters.CanDockTop = false
        Me.barSearchFilters.CanReorderTabs = false
        Me.barSearchFilters.CanUndock = false
        Me.barSearchFilters.Dock = System.Windows.Forms.DockStyle.Right
        Me.barSearchFilters.DockSide = DevComponents.DotNetBar.eDockSide.Top
        Me.barSearchFilters.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.barSearchFilters.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnSearchFilters})
        Me.barSearchFilters.Location = New System.Drawing.Point(269, 0)
        Me.barSearchFilters.Name = "barSearchFilters"
        Me.barSearchFilters.PaddingRight = 3
        Me.barSearchFilters.Size = New System.Drawing.Size(34, 23)
        Me.barSearchFilters.Stretch = true
        Me.barSearchFilters.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.barSearchFilters.TabIndex = 2
        Me.barSearchFilters.TabStop = false
        Me.barSearchFilters.Text = "FilterBar"
        '
        'btnSearchFilters
        '
        Me.btnSearchFilters.AutoExpandOnClick = true
        Me.btnSearchFilters.Image = CType(resources.GetObject("btnSearchFilters.Image"),System.Drawing.Image)
        Me.btnSearchFilters.ImagePaddingHorizontal = 4
        Me.btnSearchFilters.ImagePaddingVertical = 4
        Me.btnSearchFilters.Name = "btnSearchFilters"
        Me.btnSearchFilters.PopupSide = DevComponents.DotNetBar.ePopupSide.Bottom
        Me.btnSearchFilters.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biRefreshSearch, Me.ButtonItem3, Me.ButtonItem5, Me.biClearSearch})
        Me.btnSearchFilters.Text = "SearchFilters"
        Me.btnSearchFilters.Tooltip = "Resources options"
        '
        'biRefreshSearch
        '
        Me.biRefreshSearch.Image = CType(resources.GetObject("biRefreshSearch.Image"),System.Drawing.Image)
        Me.biRefreshSearch.Name = "biRefreshSearch"
        Me.biRefreshSearch.Text = "Refresh"
        '
        'ButtonItem3
        '
        Me.ButtonItem3.BeginGroup = true
        Me.ButtonItem3.Name = "ButtonItem3"
        Me.ButtonItem3.PopupSide = DevComponents.DotNetBar.ePopupSide.Right
        Me.ButtonItem3.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnViewPrelims, Me.btnViewArchitecture, Me.btnViewServices, Me.btnViewStructure, Me.btnViewLandscape, Me.btnViewOfficeMasters})
        Me.ButtonItem3.Text = "View Libraries"
        '
        'btnViewPrelims
        '
        Me.btnViewPrelims.AutoCheckOnClick = true
        Me.btnViewPrelims.AutoCollapseOnClick = false
        Me.btnViewPrelims.Image = CType(resources.GetObject("btnViewPrelims.Image"),System.Drawing.Image)
        Me.btnViewPrelims.Name = "btnViewPrelims"
        Me.btnViewPrelims.Tag = "1"
        Me.btnViewPrelims.Text = "Project Management"
        '
        'btnViewArchitecture
        '
        Me.btnViewArchitecture.AutoCheckOnClick = true
        Me.btnViewArchitecture.AutoCollapseOnClick = false
        Me.btnViewArchitecture.Image = CType(resources.GetObject("btnViewArchitecture.Image"),System.Drawing.Image)
        Me.btnViewArchitecture.Name = "btnViewArchitecture"
        Me.btnViewArchitecture.Tag = "2"
        Me.btnViewArchitecture.Text = "Architecture"
        '
        'btnViewServices
        '
        Me.btnViewServices.AutoCheckOnClick = true
        Me.btnViewServices.AutoCollapseOnClick = false
        Me.btnViewServices.Image = CType(resources.GetObject("btnViewServices.Image"),System.Drawing.Image)
        Me.btnViewServices.Name = "btnViewServices"
        Me.btnViewServices.Tag = "3"
        Me.btnViewServices.Text = "Services"
        '
        'btnViewStructure
        '
        Me.btnViewStructure.AutoCheckOnClick = true
        Me.btnViewStructure.AutoCollapseOnClick = false
        Me.btnViewStructure.Image = CType(resources.GetObject("btnViewStructure.Image"),System.Drawing.Image)
        Me.btnViewStructure.Name = "btnViewStructure"
        Me.btnViewStructure.Tag = "4"
        Me.btnViewStructure.Text = "Structure"
        '
        'btnViewLandscape
        '
        Me.btnViewLandscape.AutoCheckOnClick = true
        Me.btnViewLandscape.AutoCollapseOnClick = false
        Me.btnViewLandscape.Image = CType(resources.GetObject("btnViewLandscape.Image"),System.Drawing.Image)
        Me.btnViewLandscape.Name = "btnViewLandscape"
        Me.btnViewLandscape.Tag = "5"
        Me.btnViewLandscape.Text = "Landscape"
        '
        'btnViewOfficeMasters
        '
        Me.btnViewOfficeMasters.AutoCheckOnClick = true
        Me.btnViewOfficeMasters.AutoCollapseOnClick = false
        Me.btnViewOfficeMasters.BeginGroup = true
        Me.btnViewOfficeMasters.Image = CType(resources.GetObject("btnViewOfficeMasters.Image"),System.Drawing.Image)
        Me.btnViewOfficeMasters.Name = "btnViewOfficeMasters"
        Me.btnViewOfficeMasters.Tag = "6"
        Me.btnViewOfficeMasters.Text = "Office Masters"
        '
        'ButtonItem5
        '
        Me.ButtonItem5.Name = "ButtonItem5"
        Me.ButtonItem5.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnContractSpecific, Me.btnContractCommon, Me.btnSystemOutline, Me.btnManuProduct, Me.btnCustomProd, Me.btnExecution, Me.btnPerformance, Me.btnCompletion, Me.btnManagement})
        Me.ButtonItem5.Text = "View clause types"
        '
        'btnContractSpecific
        '
        Me.btnContractSpecific.AutoCheckOnClick = true
        Me.btnContractSpecific.AutoCollapseOnClick = false
        Me.btnContractSpecific.Image = CType(resources.GetObject("btnContractSpecific.Image"),System.Drawing.Image)
        Me.btnContractSpecific.Name = "btnContractSpecific"
        Me.btnContractSpecific.Tag = "1"
        Me.btnContractSpecific.Text = "Contract Specific"
        '
        'btnContractCommon
        '
        Me.btnContractCommon.AutoCheckOnClick = true
        Me.btnContractCommon.AutoCollapseOnClick = false
        Me.btnContractCommon.Image = CType(resources.GetObject("btnContractCommon.Image"),System.Drawing.Image)
        Me.btnContractCommon.Name = "btnContractCommon"
        Me.btnContractCommon.Tag = "2"
        Me.btnContractCommon.Text = "Contract Common"
        '
        'btnSystemOutline
        '
        Me.btnSystemOutline.AutoCheckOnClick = true
        Me.btnSystemOutline.AutoCollapseOnClick = false
        Me.btnSystemOutline.Image = CType(resources.GetObject("btnSystemOutline.Image"),System.Drawing.Image)
        Me.btnSystemOutline.Name = "btnSystemOutline"
        Me.btnSystemOutline.Tag = "3"
        Me.btnSystemOutline.Text = "System Outline"
        '
        'btnManuProduct
        '
        Me.btnManuProduct.AutoCheckOnClick = true
        Me.btnManuProduct.AutoCollapseOnClick = false
        Me.btnManuProduct.Image = CType(resources.GetObject("btnManuProduct.Image"),System.Drawing.Image)
        Me.btnManuProduct.Name = "btnManuProduct"
        Me.btnManuProduct.Tag = "4"
        Me.btnManuProduct.Text = "Manufacturer Product"
        '
        'btnCustomProd
        '
        Me.btnCustomProd.AutoCheckOnClick = true
        Me.btnCustomProd.AutoCollapseOnClick = false
        Me.btnCustomProd.Image = CType(resources.GetObject("btnCustomProd.Image"),System.Drawing.Image)
        Me.btnCustomProd.Name = "btnCustomProd"
        Me.btnCustomProd.Tag = "5"
        Me.btnCustomProd.Text = "Custom-made Product"
        '
        'btnExecution
        '
        Me.btnExecution.AutoCheckOnClick = true
        Me.btnExecution.AutoCollapseOnClick = false
        Me.btnExecution.Image = CType(resources.GetObject("btnExecution.Image"),System.Drawing.Image)
        Me.btnExecution.Name = "btnExecution"
        Me.btnExecution.Tag = "6"
        Me.btnExecution.Text = "Execution"
        '
        'btnPerformance
        '
        Me.btnPerformance.AutoCheckOnClick = true
        Me.btnPerformance.AutoCollapseOnClick = false
        Me.btnPerformance.Image = CType(resources.GetObject("btnPerformance.Image"),System.Drawing.Image)
        Me.btnPerformance.Name = "btnPerformance"
        Me.btnPerformance.Tag = "7"
        Me.btnPerformance.Text = "Performance"
        '
        'btnCompletion
        '
        Me.btnCompletion.AutoCheckOnClick = true
        Me.btnCompletion.AutoCollapseOnClick = false
        Me.btnCompletion.Image = CType(resources.GetObject("btnCompletion.Image"),System.Drawing.Image)
        Me.btnCompletion.Name = "btnCompletion"
        Me.btnCompletion.Tag = "8"
        Me.btnCompletion.Text = "Completion"
        '
        'btnManagement
        '
        Me.btnManagement.AutoCheckOnClick = true
        Me.btnManagement.AutoCollapseOnClick = false
        Me.btnManagement.Image = CType(resources.GetObject("btnManagement.Image"),System.Drawing.Image)
        Me.btnManagement.Name = "btnManagement"
        Me.btnManagement.Tag = "9"
        Me.btnManagement.Text = "Facility Management"
        '
        'biClearSearch
        '
        Me.biClearSearch.BeginGroup = true
        Me.biClearSearch.Enabled = false
        Me.biClearSearch.Image = CType(resources.GetObject("biClearSearch.Image"),System.Drawing.Image)
        Me.biClearSearch.Name = "biClearSearch"
        Me.biClearSearch.Text = "Clear search"
        '
        'ContextMenuBar1
        '
        Me.ContextMenuBar1.AntiAlias = true
        Me.ContextMenuBar1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biQUAVOVEXNavigatorRightClickMenu})
        Me.ContextMenuBar1.Location = New System.Drawing.Point(16, 181)
        Me.ContextMenuBar1.Name = "ContextMenuBar1"
        Me.ContextMenuBar1.Size = New System.Drawing.Size(216, 25)
        Me.ContextMenuBar1.Stretch = true
        Me.ContextMenuBar1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ContextMenuBar1.TabIndex = 6
        Me.ContextMenuBar1.TabStop = false
        Me.ContextMenuBar1.Text = "ContextMenuBar1"
        '
        'biQUAVOVEXNavigatorRightClickMenu
        '
        Me.biQUAVOVEXNavigatorRightClickMenu.AutoExpandOnClick = true
        Me.biQUAVOVEXNavigatorRightClickMenu.Name = "biQUAVOVEXNavigatorRightClickMenu"
        Me.biQUAVOVEXNavigatorRightClickMenu.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biQUAVOVEXNavigatorAddSystem, Me.biQUAVOVEXNavigatorAddSection, Me.biQUAVOVEXNavigatorAddToJobWith, Me.biQUAVOVEXNavigatorExpandThisNode, Me.biQUAVOVEXNavigatorExpandAllNodes, Me.biQUAVOVEXNavigatorCollapseThisNode, Me.biQUAVOVEXNavigatorCollapseAllNodes, Me.biRefresh, Me.biQUAVOVEXNavigatorAddOfficeMaster, Me.biQUAVOVEXNavigatorOpenOfficeMaster, Me.biQUAVOVEXNavigatorRemoveOfficeMaster, Me.biViewClauseType})
        Me.biQUAVOVEXNavigatorRightClickMenu.Text = "QUAVOVEXNavigatorRightClickMenu"
        '
        'biQUAVOVEXNavigatorAddSystem
        '
        Me.biQUAVOVEXNavigatorAddSystem.Name = "biQUAVOVEXNavigatorAddSystem"
        Me.biQUAVOVEXNavigatorAddSystem.Text = "Add system to my job"
        '
        'biQUAVOVEXNavigatorAddSection
        '
        Me.biQUAVOVEXNavigatorAddSection.Name = "biQUAVOVEXNavigatorAddSection"
        Me.biQUAVOVEXNavigatorAddSection.Text = "Add section to my job"
        '
        'biQUAVOVEXNavigatorAddToJobWith
        '
        Me.biQUAVOVEXNavigatorAddToJobWith.Name = "biQUAVOVEXNavigatorAddToJobWith"
        Me.biQUAVOVEXNavigatorAddToJobWith.Text = "Add to job"
        '
        'biQUAVOVEXNavigatorExpandThisNode
        '
        Me.biQUAVOVEXNavigatorExpandThisNode.BeginGroup = true
        Me.biQUAVOVEXNavigatorExpandThisNode.Name = "biQUAVOVEXNavigatorExpandThisNode"
        Me.biQUAVOVEXNavigatorExpandThisNode.Text = "Expand this node"
        '
        'biQUAVOVEXNavigatorExpandAllNodes
        '
        Me.biQUAVOVEXNavigatorExpandAllNodes.Name = "biQUAVOVEXNavigatorExpandAllNodes"
        Me.biQUAVOVEXNavigatorExpandAllNodes.Text = "Expand all nodes"
        '
        'biQUAVOVEXNavigatorCollapseThisNode
        '
        Me.biQUAVOVEXNavigatorCollapseThisNode.BeginGroup = true
        Me.biQUAVOVEXNavigatorCollapseThisNode.Name = "biQUAVOVEXNavigatorCollapseThisNode"
        Me.biQUAVOVEXNavigatorCollapseThisNode.Text = "Collapse this node"
        '
        'biQUAVOVEXNavigatorCollapseAllNodes
        '
        Me.biQUAVOVEXNavigatorCollapseAllNodes.Name = "biQUAVOVEXNavigatorCollapseAllNodes"
        Me.biQUAVOVEXNavigatorCollapseAllNodes.Text = "Collapse all nodes"
        '
        'biRefresh
        '
        Me.biRefresh.Image = CType(resources.GetObject("biRefresh.Image"),System.Drawing.Image)
        Me.biRefresh.Name = "biRefresh"
        Me.biRefresh.Text = "Refresh"
        '
        'biQUAVOVEXNavigatorAddOfficeMaster
        '
        Me.biQUAVOVEXNavigatorAddOfficeMaster.BeginGroup = true
        Me.biQUAVOVEXNavigatorAddOfficeMaster.Name = "biQUAVOVEXNavigatorAddOfficeMaster"
        Me.biQUAVOVEXNavigatorAddOfficeMaster.Text = "Add to Office Master"
        '
        'biQUAVOVEXNavigatorOpenOfficeMaster
        '
        Me.biQUAVOVEXNavigatorOpenOfficeMaster.Name = "biQUAVOVEXNavigatorOpenOfficeMaster"
        Me.biQUAVOVEXNavigatorOpenOfficeMaster.Text = "Open Office Master"
        '
        'biQUAVOVEXNavigatorRemoveOfficeMaster
        '
        Me.biQUAVOVEXNavigatorRemoveOfficeMaster.Name = "biQUAVOVEXNavigatorRemoveOfficeMaster"
        Me.biQUAVOVEXNavigatorRemoveOfficeMaster.Text = "Remove from Office Master"
        '
        'biViewClauseType
        '
        Me.biViewClauseType.BeginGroup = true
        Me.biViewClauseType.Name = "biViewClauseType"
        Me.biViewClauseType.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biViewCTContractSpec, Me.biViewCTContractComm, Me.biViewCTSystemOut, Me.biViewCTManuProd, Me.biViewCTCustProd, Me.biViewCTExecution, Me.biViewCTPerformance, Me.biViewCTCompletion, Me.biViewCTFacM})
        Me.biViewClauseType.Text = "Filter clause types"
        Me.biViewClauseType.Visible = false
        '
        'biViewCTContractSpec
        '
        Me.biViewCTContractSpec.AutoCheckOnClick = true
        Me.biViewCTContractSpec.Image = CType(resources.GetObject("biViewCTContractSpec.Image"),System.Drawing.Image)
        Me.biViewCTContractSpec.Name = "biViewCTContractSpec"
        Me.biViewCTContractSpec.Text = "Contract Specific"
        '
        'biViewCTContractComm
        '
        Me.biViewCTContractComm.AutoCheckOnClick = true
        Me.biViewCTContractComm.Image = CType(resources.GetObject("biViewCTContractComm.Image"),System.Drawing.Image)
        Me.biViewCTContractComm.Name = "biViewCTContractComm"
        Me.biViewCTContractComm.Text = "Contract Common"
        '
        'biViewCTSystemOut
        '
        Me.biViewCTSystemOut.AutoCheckOnClick = true
        Me.biViewCTSystemOut.Image = CType(resources.GetObject("biViewCTSystemOut.Image"),System.Drawing.Image)
        Me.biViewCTSystemOut.Name = "biViewCTSystemOut"
        Me.biViewCTSystemOut.Text = "System Outline"
        '
        'biViewCTManuProd
        '
        Me.biViewCTManuProd.AutoCheckOnClick = true
        Me.biViewCTManuProd.Image = CType(resources.GetObject("biViewCTManuProd.Image"),System.Drawing.Image)
        Me.biViewCTManuProd.Name = "biViewCTManuProd"
        Me.biViewCTManuProd.Text = "Manufacturer Product"
        '
        'biViewCTCustProd
        '
        Me.biViewCTCustProd.AutoCheckOnClick = true
        Me.biViewCTCustProd.Image = CType(resources.GetObject("biViewCTCustProd.Image"),System.Drawing.Image)
        Me.biViewCTCustProd.Name = "biViewCTCustProd"
        Me.biViewCTCustProd.Text = "Custom-made Product"
        '
        'biViewCTExecution
        '
        Me.biViewCTExecution.AutoCheckOnClick = true
        Me.biViewCTExecution.Image = CType(resources.GetObject("biViewCTExecution.Image"),System.Drawing.Image)
        Me.biViewCTExecution.Name = "biViewCTExecution"
        Me.biViewCTExecution.Text = "Execution"
        '
        'biViewCTPerformance
        '
        Me.biViewCTPerformance.AutoCheckOnClick = true
        Me.biViewCTPerformance.Image = CType(resources.GetObject("biViewCTPerformance.Image"),System.Drawing.Image)
        Me.biViewCTPerformance.Name = "biViewCTPerformance"
        Me.biViewCTPerformance.Text = "Performance"
        '
        'biViewCTCompletion
        '
        Me.biViewCTCompletion.AutoCheckOnClick = true
        Me.biViewCTCompletion.Image = CType(resources.GetObject("biViewCTCompletion.Image"),System.Drawing.Image)
        Me.biViewCTCompletion.Name = "biViewCTCompletion"
        Me.biViewCTCompletion.Text = "Completion"
        '
        'biViewCTFacM
        '
        Me.biViewCTFacM.AutoCheckOnClick = true
        Me.biViewCTFacM.Image = CType(resources.GetObject("biViewCTFacM.Image"),System.Drawing.Image)
        Me.biViewCTFacM.Name = "biViewCTFacM"
        Me.biViewCTFacM.Text = "Facility Management"
        '
        'lvwSystems
        '
        Me.lvwSystems.AllowDrop = true
        Me.lvwSystems.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwSystems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colTitle, Me.colTag, Me.colType, Me.colClassification, Me.colNumber, Me.colLastModified, Me.colSource})
        Me.lvwSystems.FullRowSelect = true
        ListViewGroup1.Header = QuavovexGroupKey
        ListViewGroup1.Name = "quavovexListViewGroup"
        ListViewGroup2.Header = "In job"
        ListViewGroup2.Name = "inJobListViewGroup"
        Me.lvwSystems.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup1, ListViewGroup2})
        Me.lvwSystems.Location = New System.Drawing.Point(0, 308)
        Me.lvwSystems.MultiSelect = false
        Me.lvwSystems.Name = "lvwSystems"
        Me.lvwSystems.ShowItemToolTips = true
        Me.lvwSystems.Size = New System.Drawing.Size(263, 148)
        Me.lvwSystems.SmallImageList = Me.ilQUAVOVEX
        Me.lvwSystems.TabIndex = 7
        Me.lvwSystems.UseCompatibleStateImageBehavior = false
        Me.lvwSystems.View = System.Windows.Forms.View.Details
        '
        'colTitle
        '
        Me.colTitle.Tag = ""
        Me.colTitle.Text = "Title"
        Me.colTitle.Width = 145
        '
        'colTag
        '
        Me.colTag.Text = "Tags"
        Me.colTag.Width = 50
        '
        'colType
        '
        Me.colType.Tag = ""
        Me.colType.Text = "Type"
        Me.colType.Width = 41
        '
        'colClassification
        '
        Me.colClassification.Tag = ""
        Me.colClassification.Text = "Classification"
        Me.colClassification.Width = 70
        '
        'colNumber
        '
        Me.colNumber.Tag = ""
        Me.colNumber.Text = "Number"
        Me.colNumber.Width = 53
        '
        'colLastModified
        '
        Me.colLastModified.Tag = ""
        Me.colLastModified.Text = "Last Modified"
        Me.colLastModified.Width = 129
        '
        'colSource
        '
        Me.colSource.Tag = ""
        Me.colSource.Text = "Owner"
        Me.colSource.Width = 48
        '
        'PanelSearchCount
        '
        Me.PanelSearchCount.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelSearchCount.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.PanelSearchCount.Controls.Add(Me.SearchCountBrowser)
        Me.PanelSearchCount.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelSearchCount.Location = New System.Drawing.Point(0, 25)
        Me.PanelSearchCount.Name = "PanelSearchCount"
        Me.PanelSearchCount.Size = New System.Drawing.Size(303, 70)
        Me.PanelSearchCount.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelSearchCount.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelSearchCount.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelSearchCount.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelSearchCount.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelSearchCount.Style.GradientAngle = 90
        Me.PanelSearchCount.TabIndex = 13
        Me.PanelSearchCount.Visible = false
        '
        'SearchCountBrowser
        '
        Me.SearchCountBrowser.AllowWebBrowserDrop = false
        Me.SearchCountBrowser.Dock = System.Windows.Forms.DockStyle.Top
        Me.SearchCountBrowser.IsWebBrowserContextMenuEnabled = false
        Me.SearchCountBrowser.Location = New System.Drawing.Point(0, 0)
        Me.SearchCountBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.SearchCountBrowser.Name = "SearchCountBrowser"
        Me.SearchCountBrowser.ScrollBarsEnabled = false
        Me.SearchCountBrowser.Size = New System.Drawing.Size(303, 69)
        Me.SearchCountBrowser.TabIndex = 5
        Me.SearchCountBrowser.WebBrowserShortcutsEnabled = false
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.LabelX1.BackColor = System.Drawing.Color.FromArgb(CType(CType(254,Byte),Integer), CType(CType(232,Byte),Integer), CType(CType(207,Byte),Integer))
        Me.LabelX1.BackgroundStyle.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.LabelX1.BackgroundStyle.BorderBottomColor = System.Drawing.Color.FromArgb(CType(CType(132,Byte),Integer), CType(CType(157,Byte),Integer), CType(CType(189,Byte),Integer))
        Me.LabelX1.BackgroundStyle.BorderBottomWidth = 1
        Me.LabelX1.BackgroundStyle.Class = ""
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LabelX1.Image = CType(resources.GetObject("LabelX1.Image"),System.Drawing.Image)
        Me.LabelX1.Location = New System.Drawing.Point(28, 212)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.PaddingLeft = 10
        Me.LabelX1.Size = New System.Drawing.Size(607, 33)
        Me.LabelX1.TabIndex = 14
        Me.LabelX1.Text = "Office Master"
        '
        'Node1
        '
        Me.Node1.Expanded = true
        Me.Node1.HostedControl = Me.LabelX1
        Me.Node1.Name = "Node1"
        Me.Node1.Text = "Node1"
        '
        'ucQUAVOVEXNavigator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.lvwSystems)
        Me.Controls.Add(Me.ContextMenuBar1)
        Me.Controls.Add(Me.tvQUAVOVEX)
        Me.Controls.Add(Me.PanelSearchCount)
        Me.Controls.Add(Me.lblLoading)
        Me.Controls.Add(Me.PanelEx1)
        Me.Name = "ucQUAVOVEXNavigator"
        Me.Size = New System.Drawing.Size(303, 469)
        CType(Me.tvQUAVOVEX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelEx1.ResumeLayout(false)
        CType(Me.barSearchFilters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ContextMenuBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelSearchCount.ResumeLayout(false)
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub

End Class
