Partial Class ucProjectNavigator
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucProjectNavigator))
        Me.tvSpec = New DevComponents.AdvTree.AdvTree()
        Me.ElementStyleLoading = New DevComponents.DotNetBar.ElementStyle()
        Me.ElementStyleNormal = New DevComponents.DotNetBar.ElementStyle()
        Me.ElementStyleBold = New DevComponents.DotNetBar.ElementStyle()
        Me.ElementStyleNoAccess = New DevComponents.DotNetBar.ElementStyle()
        Me.ElementStyleValidate = New DevComponents.DotNetBar.ElementStyle()
        Me.ContextMenuBar1 = New DevComponents.DotNetBar.ContextMenuBar()
        Me.biProjectNavigatorRightClick = New ElteNex.RightClickMenu()
        Me.biProjectNavigatorViewScope = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectNavigatorEditSystem = New DevComponents.DotNetBar.ButtonItem()
        Me.btnEditClause = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectNavigatorViewSystem = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectNavigatorEditAsSchedule = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectNavigatorEditWorkSection = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectNavigatorViewWorksection = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectNavigatorVisualiseSystem = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectNavigatorRemoveFromSchedule = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectNavigatorCreateNewSchedule = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectNavigatorRemoveFromMyProject = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectNavigatorCreateRevisionLabel = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectNavigatorViewRevisionHistory = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectNavigatorNewSystem = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectNavigatorExpandThisNode = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectNavigatorExpandAllNodes = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectNavigatorCollapseThisNode = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectNavigatorCollapseAllNodes = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectNavigatorViewAs = New DevComponents.DotNetBar.ButtonItem()
        Me.btnReturnToTree = New DevComponents.DotNetBar.ButtonItem()
        Me.btnReturnToList = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectNavigatorEditTitle = New DevComponents.DotNetBar.ButtonItem()
        Me.biExperimentalExport = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectNavigatorDuplicateSystem = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectNavigatorDuplicateSystemNTimes = New DevComponents.DotNetBar.ButtonItem()
        Me.btnAddToOfficeMaster = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectRefresh = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectNavigatorCloseJob = New DevComponents.DotNetBar.ButtonItem()
        Me.lvwSystems = New System.Windows.Forms.ListView()
        Me.colTitle = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colClassification = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colNumber = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colLastModified = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colSource = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colCheckedout = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ilQUAVOVEX = New System.Windows.Forms.ImageList(Me.components)
        Me.biProjectDetailsSections = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectDetailsGeneral = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectDetailsContract = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectDetailsDates = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectDetailsDocument = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectDetailsMoney = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectDetailsSpaces = New DevComponents.DotNetBar.ButtonItem()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlProgress = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx()
        Me.txtSearch = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.browser = New ElteNex.UI.QUAVOVEXWebBrowser(Me.components)
        Me.lvSearchResults = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        CType(Me.tvSpec, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ContextMenuBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlProgress.SuspendLayout()
        Me.PanelEx1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvSpec
        '
        Me.tvSpec.AllowDrop = True
        Me.tvSpec.BackColor = System.Drawing.SystemColors.Window
        '
        '
        '
        Me.tvSpec.BackgroundStyle.Class = ""
        Me.tvSpec.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.tvSpec.DragDropEnabled = False
        Me.tvSpec.DragDropNodeCopyEnabled = False
        Me.tvSpec.ExpandButtonType = DevComponents.AdvTree.eExpandButtonType.Triangle
        Me.tvSpec.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvSpec.HotTracking = True
        Me.tvSpec.ImageIndex = 0
        Me.tvSpec.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.tvSpec.Location = New System.Drawing.Point(3, 66)
        Me.tvSpec.MultiSelectRule = DevComponents.AdvTree.eMultiSelectRule.NavigationOnly
        Me.tvSpec.Name = "tvSpec"
        Me.tvSpec.PathSeparator = ";"
        Me.tvSpec.Size = New System.Drawing.Size(294, 97)
        Me.tvSpec.Styles.Add(Me.ElementStyleLoading)
        Me.tvSpec.Styles.Add(Me.ElementStyleNormal)
        Me.tvSpec.Styles.Add(Me.ElementStyleBold)
        Me.tvSpec.Styles.Add(Me.ElementStyleNoAccess)
        Me.tvSpec.Styles.Add(Me.ElementStyleValidate)
        Me.tvSpec.TabIndex = 0
        '
        'ElementStyleLoading
        '
        Me.ElementStyleLoading.Class = ""
        Me.ElementStyleLoading.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyleLoading.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElementStyleLoading.Name = "ElementStyleLoading"
        Me.ElementStyleLoading.TextColor = System.Drawing.Color.DarkRed
        '
        'ElementStyleNormal
        '
        Me.ElementStyleNormal.Class = ""
        Me.ElementStyleNormal.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyleNormal.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElementStyleNormal.Name = "ElementStyleNormal"
        Me.ElementStyleNormal.TextColor = System.Drawing.SystemColors.ControlText
        '
        'ElementStyleBold
        '
        Me.ElementStyleBold.Class = ""
        Me.ElementStyleBold.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyleBold.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElementStyleBold.Name = "ElementStyleBold"
        Me.ElementStyleBold.TextColor = System.Drawing.SystemColors.ControlText
        '
        'ElementStyleNoAccess
        '
        Me.ElementStyleNoAccess.Class = ""
        Me.ElementStyleNoAccess.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyleNoAccess.Name = "ElementStyleNoAccess"
        Me.ElementStyleNoAccess.TextColor = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(198, Byte), Integer))
        '
        'ElementStyleValidate
        '
        Me.ElementStyleValidate.Class = ""
        Me.ElementStyleValidate.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyleValidate.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElementStyleValidate.Name = "ElementStyleValidate"
        Me.ElementStyleValidate.TextColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        'ContextMenuBar1
        '
        Me.ContextMenuBar1.AntiAlias = True
        Me.ContextMenuBar1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biProjectNavigatorRightClick})
        Me.ContextMenuBar1.Location = New System.Drawing.Point(3, 35)
        Me.ContextMenuBar1.Name = "ContextMenuBar1"
        Me.ContextMenuBar1.Size = New System.Drawing.Size(181, 25)
        Me.ContextMenuBar1.Stretch = True
        Me.ContextMenuBar1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManager
        Me.ContextMenuBar1.TabIndex = 4
        Me.ContextMenuBar1.TabStop = False
        Me.ContextMenuBar1.Text = "ContextMenuBar1"
        '
        'biProjectNavigatorRightClick
        '
        Me.biProjectNavigatorRightClick.AutoExpandOnClick = True
        Me.biProjectNavigatorRightClick.Name = "biProjectNavigatorRightClick"
        Me.biProjectNavigatorRightClick.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biProjectNavigatorViewScope, Me.biProjectNavigatorEditSystem, Me.btnEditClause, Me.biProjectNavigatorViewSystem, Me.biProjectNavigatorEditAsSchedule, Me.biProjectNavigatorEditWorkSection, Me.biProjectNavigatorViewWorksection, Me.biProjectNavigatorVisualiseSystem, Me.biProjectNavigatorRemoveFromSchedule, Me.biProjectNavigatorCreateNewSchedule, Me.biProjectNavigatorRemoveFromMyProject, Me.biProjectNavigatorCreateRevisionLabel, Me.biProjectNavigatorViewRevisionHistory, Me.biProjectNavigatorNewSystem, Me.biProjectNavigatorExpandThisNode, Me.biProjectNavigatorExpandAllNodes, Me.biProjectNavigatorCollapseThisNode, Me.biProjectNavigatorCollapseAllNodes, Me.biProjectNavigatorViewAs, Me.btnReturnToTree, Me.btnReturnToList, Me.biProjectNavigatorEditTitle, Me.biExperimentalExport, Me.biProjectNavigatorDuplicateSystem, Me.biProjectNavigatorDuplicateSystemNTimes, Me.btnAddToOfficeMaster, Me.biProjectRefresh, Me.biProjectNavigatorCloseJob})
        Me.biProjectNavigatorRightClick.Text = "biProjectNavigatorRightClick"
        '
        'biProjectNavigatorViewScope
        '
        Me.biProjectNavigatorViewScope.BeginGroup = True
        Me.biProjectNavigatorViewScope.Image = CType(resources.GetObject("biProjectNavigatorViewScope.Image"), System.Drawing.Image)
        Me.biProjectNavigatorViewScope.Name = "biProjectNavigatorViewScope"
        Me.biProjectNavigatorViewScope.Text = "Edit Outline specification"
        '
        'biProjectNavigatorEditSystem
        '
        Me.biProjectNavigatorEditSystem.Image = CType(resources.GetObject("biProjectNavigatorEditSystem.Image"), System.Drawing.Image)
        Me.biProjectNavigatorEditSystem.Name = "biProjectNavigatorEditSystem"
        Me.biProjectNavigatorEditSystem.Text = "Edit system"
        '
        'btnEditClause
        '
        Me.btnEditClause.Name = "btnEditClause"
        Me.btnEditClause.Text = "Edit clause"
        '
        'biProjectNavigatorViewSystem
        '
        Me.biProjectNavigatorViewSystem.Name = "biProjectNavigatorViewSystem"
        Me.biProjectNavigatorViewSystem.Text = "View system"
        '
        'biProjectNavigatorEditAsSchedule
        '
        Me.biProjectNavigatorEditAsSchedule.Image = CType(resources.GetObject("biProjectNavigatorEditAsSchedule.Image"), System.Drawing.Image)
        Me.biProjectNavigatorEditAsSchedule.Name = "biProjectNavigatorEditAsSchedule"
        Me.biProjectNavigatorEditAsSchedule.Text = "Edit schedule"
        '
        'biProjectNavigatorEditWorkSection
        '
        Me.biProjectNavigatorEditWorkSection.Name = "biProjectNavigatorEditWorkSection"
        Me.biProjectNavigatorEditWorkSection.Text = "Edit section"
        '
        'biProjectNavigatorViewWorksection
        '
        Me.biProjectNavigatorViewWorksection.Name = "biProjectNavigatorViewWorksection"
        Me.biProjectNavigatorViewWorksection.Text = "View section"
        '
        'biProjectNavigatorVisualiseSystem
        '
        Me.biProjectNavigatorVisualiseSystem.Image = CType(resources.GetObject("biProjectNavigatorVisualiseSystem.Image"), System.Drawing.Image)
        Me.biProjectNavigatorVisualiseSystem.Name = "biProjectNavigatorVisualiseSystem"
        Me.biProjectNavigatorVisualiseSystem.Text = "Visualize system"
        '
        'biProjectNavigatorRemoveFromSchedule
        '
        Me.biProjectNavigatorRemoveFromSchedule.BeginGroup = True
        Me.biProjectNavigatorRemoveFromSchedule.Name = "biProjectNavigatorRemoveFromSchedule"
        Me.biProjectNavigatorRemoveFromSchedule.Text = "Unschedule"
        '
        'biProjectNavigatorCreateNewSchedule
        '
        Me.biProjectNavigatorCreateNewSchedule.BeginGroup = True
        Me.biProjectNavigatorCreateNewSchedule.Name = "biProjectNavigatorCreateNewSchedule"
        Me.biProjectNavigatorCreateNewSchedule.Text = "Schedule this clause"
        '
        'biProjectNavigatorRemoveFromMyProject
        '
        Me.biProjectNavigatorRemoveFromMyProject.BeginGroup = True
        Me.biProjectNavigatorRemoveFromMyProject.Name = "biProjectNavigatorRemoveFromMyProject"
        Me.biProjectNavigatorRemoveFromMyProject.Text = "Remove from my job"
        '
        'biProjectNavigatorCreateRevisionLabel
        '
        Me.biProjectNavigatorCreateRevisionLabel.BeginGroup = True
        Me.biProjectNavigatorCreateRevisionLabel.Image = CType(resources.GetObject("biProjectNavigatorCreateRevisionLabel.Image"), System.Drawing.Image)
        Me.biProjectNavigatorCreateRevisionLabel.Name = "biProjectNavigatorCreateRevisionLabel"
        Me.biProjectNavigatorCreateRevisionLabel.Text = "New milestone"
        '
        'biProjectNavigatorViewRevisionHistory
        '
        Me.biProjectNavigatorViewRevisionHistory.Image = CType(resources.GetObject("biProjectNavigatorViewRevisionHistory.Image"), System.Drawing.Image)
        Me.biProjectNavigatorViewRevisionHistory.Name = "biProjectNavigatorViewRevisionHistory"
        Me.biProjectNavigatorViewRevisionHistory.Text = "Compare milestones"
        '
        'biProjectNavigatorNewSystem
        '
        Me.biProjectNavigatorNewSystem.BeginGroup = True
        Me.biProjectNavigatorNewSystem.Image = CType(resources.GetObject("biProjectNavigatorNewSystem.Image"), System.Drawing.Image)
        Me.biProjectNavigatorNewSystem.Name = "biProjectNavigatorNewSystem"
        Me.biProjectNavigatorNewSystem.Text = "New blank system"
        '
        'biProjectNavigatorExpandThisNode
        '
        Me.biProjectNavigatorExpandThisNode.BeginGroup = True
        Me.biProjectNavigatorExpandThisNode.Name = "biProjectNavigatorExpandThisNode"
        Me.biProjectNavigatorExpandThisNode.Text = "Expand this node"
        '
        'biProjectNavigatorExpandAllNodes
        '
        Me.biProjectNavigatorExpandAllNodes.Name = "biProjectNavigatorExpandAllNodes"
        Me.biProjectNavigatorExpandAllNodes.Text = "Expand all nodes"
        '
        'biProjectNavigatorCollapseThisNode
        '
        Me.biProjectNavigatorCollapseThisNode.BeginGroup = True
        Me.biProjectNavigatorCollapseThisNode.Name = "biProjectNavigatorCollapseThisNode"
        Me.biProjectNavigatorCollapseThisNode.Text = "Collapse this node"
        '
        'biProjectNavigatorCollapseAllNodes
        '
        Me.biProjectNavigatorCollapseAllNodes.Name = "biProjectNavigatorCollapseAllNodes"
        Me.biProjectNavigatorCollapseAllNodes.Text = "Collapse all nodes"
        '
        'biProjectNavigatorViewAs
        '
        Me.biProjectNavigatorViewAs.BeginGroup = True
        Me.biProjectNavigatorViewAs.Image = My.Resources.Resources.List_View_16x16
        Me.biProjectNavigatorViewAs.Name = "biProjectNavigatorViewAs"
        Me.biProjectNavigatorViewAs.Text = "View as list"
        '
        'btnReturnToTree
        '
        Me.btnReturnToTree.Image = My.Resources.Resources.Tree_View_16x16
        Me.btnReturnToTree.Name = "btnReturnToTree"
        Me.btnReturnToTree.Text = "Return to tree"
        Me.btnReturnToTree.Visible = False
        '
        'btnReturnToList
        '
        Me.btnReturnToList.Image = My.Resources.Resources.List_View_16x16
        Me.btnReturnToList.Name = "btnReturnToList"
        Me.btnReturnToList.Text = "Return to list"
        Me.btnReturnToList.Visible = False
        '
        'biProjectNavigatorEditTitle
        '
        Me.biProjectNavigatorEditTitle.BeginGroup = True
        Me.biProjectNavigatorEditTitle.Name = "biProjectNavigatorEditTitle"
        Me.biProjectNavigatorEditTitle.Text = "Edit title"
        Me.biProjectNavigatorEditTitle.Visible = False
        '
        'biExperimentalExport
        '
        Me.biExperimentalExport.BeginGroup = True
        Me.biExperimentalExport.Name = "biExperimentalExport"
        Me.biExperimentalExport.Text = "Experimental export"
        Me.biExperimentalExport.Visible = False
        '
        'biProjectNavigatorDuplicateSystem
        '
        Me.biProjectNavigatorDuplicateSystem.BeginGroup = True
        Me.biProjectNavigatorDuplicateSystem.Name = "biProjectNavigatorDuplicateSystem"
        Me.biProjectNavigatorDuplicateSystem.Text = "Duplicate system"
        '
        'biProjectNavigatorDuplicateSystemNTimes
        '
        Me.biProjectNavigatorDuplicateSystemNTimes.Name = "biProjectNavigatorDuplicateSystemNTimes"
        Me.biProjectNavigatorDuplicateSystemNTimes.Text = "Duplicate system ""n"" times"
        '
        'btnAddToOfficeMaster
        '
        Me.btnAddToOfficeMaster.BeginGroup = True
        Me.btnAddToOfficeMaster.Image = CType(resources.GetObject("btnAddToOfficeMaster.Image"), System.Drawing.Image)
        Me.btnAddToOfficeMaster.Name = "btnAddToOfficeMaster"
        Me.btnAddToOfficeMaster.Text = "Add To Office Master"
        '
        'biProjectRefresh
        '
        Me.biProjectRefresh.BeginGroup = True
        Me.biProjectRefresh.Image = CType(resources.GetObject("biProjectRefresh.Image"), System.Drawing.Image)
        Me.biProjectRefresh.Name = "biProjectRefresh"
        Me.biProjectRefresh.Text = "Refresh"
        '
        'biProjectNavigatorCloseJob
        '
        Me.biProjectNavigatorCloseJob.BeginGroup = True
        Me.biProjectNavigatorCloseJob.Name = "biProjectNavigatorCloseJob"
        Me.biProjectNavigatorCloseJob.Text = "Close job"
        '
        'lvwSystems
        '
        Me.lvwSystems.AllowDrop = True
        Me.lvwSystems.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwSystems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colTitle, Me.colType, Me.colClassification, Me.colNumber, Me.colLastModified, Me.colSource, Me.colCheckedout})
        Me.lvwSystems.FullRowSelect = True
        Me.lvwSystems.Location = New System.Drawing.Point(3, 172)
        Me.lvwSystems.MultiSelect = False
        Me.lvwSystems.Name = "lvwSystems"
        Me.lvwSystems.ShowItemToolTips = True
        Me.lvwSystems.Size = New System.Drawing.Size(294, 97)
        Me.lvwSystems.SmallImageList = Me.ilQUAVOVEX
        Me.lvwSystems.TabIndex = 1
        Me.lvwSystems.UseCompatibleStateImageBehavior = False
        Me.lvwSystems.View = System.Windows.Forms.View.Details
        '
        'colTitle
        '
        Me.colTitle.Tag = ""
        Me.colTitle.Text = "Title"
        Me.colTitle.Width = 145
        '
        'colType
        '
        Me.colType.Tag = ""
        Me.colType.Text = "Suffix"
        Me.colType.Width = 68
        '
        'colClassification
        '
        Me.colClassification.Tag = ""
        Me.colClassification.Text = "Classification"
        Me.colClassification.Width = 83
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
        Me.colSource.Text = "Source"
        Me.colSource.Width = 48
        '
        'colCheckedout
        '
        Me.colCheckedout.Text = "Checked out"
        '
        'ilQUAVOVEX
        '
        Me.ilQUAVOVEX.ImageStream = CType(resources.GetObject("ilQUAVOVEX.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilQUAVOVEX.TransparentColor = System.Drawing.Color.Transparent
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
        Me.ilQUAVOVEX.Images.SetKeyName(20, "product")
        Me.ilQUAVOVEX.Images.SetKeyName(21, "execution")
        Me.ilQUAVOVEX.Images.SetKeyName(22, "CustomMade")
        Me.ilQUAVOVEX.Images.SetKeyName(23, "completion")
        Me.ilQUAVOVEX.Images.SetKeyName(24, "sched-outline")
        Me.ilQUAVOVEX.Images.SetKeyName(25, "sched-clause")
        Me.ilQUAVOVEX.Images.SetKeyName(26, "system-inactive")
        Me.ilQUAVOVEX.Images.SetKeyName(27, "clause-inactive")
        Me.ilQUAVOVEX.Images.SetKeyName(28, "fm")
        Me.ilQUAVOVEX.Images.SetKeyName(29, "facility-management-inactive")
        Me.ilQUAVOVEX.Images.SetKeyName(30, "outline")
        Me.ilQUAVOVEX.Images.SetKeyName(31, "general-details")
        Me.ilQUAVOVEX.Images.SetKeyName(32, "documents")
        Me.ilQUAVOVEX.Images.SetKeyName(33, "spaces")
        Me.ilQUAVOVEX.Images.SetKeyName(34, "contract-specific")
        Me.ilQUAVOVEX.Images.SetKeyName(35, "office-masters-draft")
        '
        'biProjectDetailsSections
        '
        Me.biProjectDetailsSections.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.biProjectDetailsSections.CommandParameter = "Sections"
        Me.biProjectDetailsSections.Enabled = False
        Me.biProjectDetailsSections.Name = "biProjectDetailsSections"
        Me.biProjectDetailsSections.Text = "Sections"
        '
        'biProjectDetailsGeneral
        '
        Me.biProjectDetailsGeneral.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.biProjectDetailsGeneral.CommandParameter = "General"
        Me.biProjectDetailsGeneral.Image = CType(resources.GetObject("biProjectDetailsGeneral.Image"), System.Drawing.Image)
        Me.biProjectDetailsGeneral.Name = "biProjectDetailsGeneral"
        Me.biProjectDetailsGeneral.Text = "General"
        '
        'biProjectDetailsContract
        '
        Me.biProjectDetailsContract.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.biProjectDetailsContract.CommandParameter = "Contract"
        Me.biProjectDetailsContract.Image = CType(resources.GetObject("biProjectDetailsContract.Image"), System.Drawing.Image)
        Me.biProjectDetailsContract.Name = "biProjectDetailsContract"
        Me.biProjectDetailsContract.Text = "Contract"
        '
        'biProjectDetailsDates
        '
        Me.biProjectDetailsDates.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.biProjectDetailsDates.CommandParameter = "Dates"
        Me.biProjectDetailsDates.Enabled = False
        Me.biProjectDetailsDates.Image = CType(resources.GetObject("biProjectDetailsDates.Image"), System.Drawing.Image)
        Me.biProjectDetailsDates.Name = "biProjectDetailsDates"
        Me.biProjectDetailsDates.Text = "Dates"
        '
        'biProjectDetailsDocument
        '
        Me.biProjectDetailsDocument.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.biProjectDetailsDocument.CommandParameter = "Documents"
        Me.biProjectDetailsDocument.Image = CType(resources.GetObject("biProjectDetailsDocument.Image"), System.Drawing.Image)
        Me.biProjectDetailsDocument.Name = "biProjectDetailsDocument"
        Me.biProjectDetailsDocument.Text = "Documents"
        '
        'biProjectDetailsMoney
        '
        Me.biProjectDetailsMoney.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.biProjectDetailsMoney.CommandParameter = "Money"
        Me.biProjectDetailsMoney.Enabled = False
        Me.biProjectDetailsMoney.Image = CType(resources.GetObject("biProjectDetailsMoney.Image"), System.Drawing.Image)
        Me.biProjectDetailsMoney.Name = "biProjectDetailsMoney"
        Me.biProjectDetailsMoney.Text = "Money"
        '
        'biProjectDetailsSpaces
        '
        Me.biProjectDetailsSpaces.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.biProjectDetailsSpaces.CommandParameter = "Spaces"
        Me.biProjectDetailsSpaces.Image = CType(resources.GetObject("biProjectDetailsSpaces.Image"), System.Drawing.Image)
        Me.biProjectDetailsSpaces.Name = "biProjectDetailsSpaces"
        Me.biProjectDetailsSpaces.Text = "Spaces"
        '
        'pnlProgress
        '
        Me.pnlProgress.BackColor = System.Drawing.Color.White
        Me.pnlProgress.Controls.Add(Me.Label1)
        Me.pnlProgress.Location = New System.Drawing.Point(14, 280)
        Me.pnlProgress.Name = "pnlProgress"
        Me.pnlProgress.Size = New System.Drawing.Size(272, 115)
        Me.pnlProgress.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.DarkRed
        Me.Label1.Location = New System.Drawing.Point(3, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Loading..."
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManager
        Me.PanelEx1.Controls.Add(Me.txtSearch)
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelEx1.Location = New System.Drawing.Point(0, 0)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(305, 25)
        '
        '
        '
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 8
        '
        'txtSearch
        '
        Me.txtSearch.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtSearch.Border.Class = "TextBoxBorder"
        Me.txtSearch.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtSearch.ButtonCustom.Image = CType(resources.GetObject("txtSearch.ButtonCustom.Image"), System.Drawing.Image)
        Me.txtSearch.ButtonCustom.Visible = True
        Me.txtSearch.ButtonCustom2.Image = CType(resources.GetObject("txtSearch.ButtonCustom2.Image"), System.Drawing.Image)
        Me.txtSearch.Enabled = False
        Me.txtSearch.Location = New System.Drawing.Point(0, 0)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.PreventEnterBeep = True
        Me.txtSearch.Size = New System.Drawing.Size(305, 22)
        Me.txtSearch.TabIndex = 0
        Me.txtSearch.WatermarkFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSearch.WatermarkText = "Search Job Contents"
        '
        'browser
        '
        Me.browser.AllowWebBrowserDrop = False
        Me.browser.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.browser.IsWebBrowserContextMenuEnabled = False
        Me.browser.Location = New System.Drawing.Point(0, 401)
        Me.browser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.browser.Name = "browser"
        Me.browser.ScrollBarsEnabled = False
        Me.browser.Size = New System.Drawing.Size(305, 50)
        Me.browser.TabIndex = 9
        Me.browser.Visible = False
        Me.browser.WebBrowserShortcutsEnabled = False
        '
        'lvSearchResults
        '
        Me.lvSearchResults.AllowDrop = True
        Me.lvSearchResults.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvSearchResults.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7})
        Me.lvSearchResults.FullRowSelect = True
        Me.lvSearchResults.Location = New System.Drawing.Point(8, 469)
        Me.lvSearchResults.MultiSelect = False
        Me.lvSearchResults.Name = "lvSearchResults"
        Me.lvSearchResults.ShowItemToolTips = True
        Me.lvSearchResults.Size = New System.Drawing.Size(294, 97)
        Me.lvSearchResults.SmallImageList = Me.ilQUAVOVEX
        Me.lvSearchResults.TabIndex = 10
        Me.lvSearchResults.UseCompatibleStateImageBehavior = False
        Me.lvSearchResults.View = System.Windows.Forms.View.Details
        Me.lvSearchResults.Visible = False
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Tag = ""
        Me.ColumnHeader1.Text = "Title"
        Me.ColumnHeader1.Width = 145
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Tag = ""
        Me.ColumnHeader2.Text = "Suffix"
        Me.ColumnHeader2.Width = 68
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Tag = ""
        Me.ColumnHeader3.Text = "Classification"
        Me.ColumnHeader3.Width = 83
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Tag = ""
        Me.ColumnHeader4.Text = "Number"
        Me.ColumnHeader4.Width = 53
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Tag = ""
        Me.ColumnHeader5.Text = "Last Modified"
        Me.ColumnHeader5.Width = 129
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Tag = ""
        Me.ColumnHeader6.Text = "Source"
        Me.ColumnHeader6.Width = 48
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Checked out"
        '
        'ucProjectNavigator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lvSearchResults)
        Me.Controls.Add(Me.browser)
        Me.Controls.Add(Me.pnlProgress)
        Me.Controls.Add(Me.tvSpec)
        Me.Controls.Add(Me.lvwSystems)
        Me.Controls.Add(Me.PanelEx1)
        Me.Controls.Add(Me.ContextMenuBar1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ucProjectNavigator"
        Me.Size = New System.Drawing.Size(305, 582)
        CType(Me.tvSpec, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ContextMenuBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlProgress.ResumeLayout(False)
        Me.pnlProgress.PerformLayout()
        Me.PanelEx1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
