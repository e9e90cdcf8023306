<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucOfficeMasterEditor
    Inherits System.Windows.Forms.UserControl
    Implements ElteNex.UI.IEditorToolbar

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucOfficeMasterEditor))
        Me.pnlInvokeCk = New DevComponents.DotNetBar.PanelEx()
        Me.TitleTopBar = New JalriVik.UI.UserControls.TopBarControl()
        Me.pnlPublished = New System.Windows.Forms.Panel()
        Me.btnOMUnlock = New DevComponents.DotNetBar.ButtonX()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnSaveDraft = New DevComponents.DotNetBar.ButtonX()
        Me.btnPublish = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.ContextMenuBar1 = New DevComponents.DotNetBar.ContextMenuBar()
        Me.biSystemEditorContextMenu = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorCut = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorCopy = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorPaste = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorParkClause = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorUnParkClause = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorDeleteClause = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorNewKeyword = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorParkKeyword = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorUnParkKeyword = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorDeleteKeyword = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorKeywordSetIdentifier = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorKeywordMove = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorKeywordMoveUp = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorKeywordMoveDown = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorKeywordDecreaseListLevel = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorKeywordIncreaseListLevel = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorClauseKeywords = New DevComponents.DotNetBar.ButtonItem()
        Me.liSystemEditorClauseKeywordsIdentifierKeywords = New DevComponents.DotNetBar.LabelItem()
        Me.liSystemEditorClauseKeywordsIdentifierKeywordsEnd = New DevComponents.DotNetBar.LabelItem()
        Me.liSystemEditorClauseKeywordsRelationalKeywords = New DevComponents.DotNetBar.LabelItem()
        Me.liSystemEditorClauseKeywordsRelationalKeywordsEnd = New DevComponents.DotNetBar.LabelItem()
        Me.biSystemEditorClauseGuidance = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorClauseGuidanceAddUserNote = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorClauseGuidanceEditUserNote = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorClauseGuidanceDeleteUserNote = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorKeywordGuidance = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorKeywordGuidanceAddUserNote = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorKeywordGuidanceEditUserNote = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorKeywordGuidanceDeleteUserNote = New DevComponents.DotNetBar.ButtonItem()
        Me.biScopeEditorContextMenu = New DevComponents.DotNetBar.ButtonItem()
        Me.biScopeEditorCut = New DevComponents.DotNetBar.ButtonItem()
        Me.biScopeEditorCopy = New DevComponents.DotNetBar.ButtonItem()
        Me.biScopeEditorPaste = New DevComponents.DotNetBar.ButtonItem()
        Me.biScopeEditorKeywordParkKeyword = New DevComponents.DotNetBar.ButtonItem()
        Me.biScopeEditorKeywordUnParkKeyword = New DevComponents.DotNetBar.ButtonItem()
        Me.biScopeEditorKeywordDeleteKeyword = New DevComponents.DotNetBar.ButtonItem()
        Me.biScopeEditorKeywordSetIdentifier = New DevComponents.DotNetBar.ButtonItem()
        Me.biScopeEditorClassificationItemKeywords = New DevComponents.DotNetBar.ButtonItem()
        Me.liScopeEditorClassificationItemKeywordsIdentifierKeywords = New DevComponents.DotNetBar.LabelItem()
        Me.liScopeEditorClassificationItemKeywordsIdentifierKeywordsEnd = New DevComponents.DotNetBar.LabelItem()
        Me.biScopeEditorClauseKeywords = New DevComponents.DotNetBar.ButtonItem()
        Me.liScopeEditorClauseKeywordsIdentifierKeywords = New DevComponents.DotNetBar.LabelItem()
        Me.liScopeEditorClauseKeywordsIdentifierKeywordsEnd = New DevComponents.DotNetBar.LabelItem()
        Me.biScopeEditorClauseGuidance = New DevComponents.DotNetBar.ButtonItem()
        Me.biScopeEditorClauseGuidanceAddUserNote = New DevComponents.DotNetBar.ButtonItem()
        Me.biScopeEditorClauseGuidanceEditUserNote = New DevComponents.DotNetBar.ButtonItem()
        Me.biScopeEditorClauseGuidanceDeleteUserNote = New DevComponents.DotNetBar.ButtonItem()
        Me.biScopeEditorKeywordGuidance = New DevComponents.DotNetBar.ButtonItem()
        Me.biScopeEditorKeywordGuidanceAddUserNote = New DevComponents.DotNetBar.ButtonItem()
        Me.biScopeEditorKeywordGuidanceEditUserNote = New DevComponents.DotNetBar.ButtonItem()
        Me.biScopeEditorKeywordGuidanceDeleteUserNote = New DevComponents.DotNetBar.ButtonItem()
        Me.biParkButtonContextMenu = New DevComponents.DotNetBar.ButtonItem()
        Me.biParkButtonParkClause = New DevComponents.DotNetBar.ButtonItem()
        Me.biParkButtonUnParkClause = New DevComponents.DotNetBar.ButtonItem()
        Me.biParkButtonDeleteClause = New DevComponents.DotNetBar.ButtonItem()
        Me.biParkButtonParkKeyword = New DevComponents.DotNetBar.ButtonItem()
        Me.biParkButtonUnParkKeyword = New DevComponents.DotNetBar.ButtonItem()
        Me.biParkButtonDeleteKeyword = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorContextMenu = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorCut = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorCopy = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorPaste = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorNewClause = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorDuplicateClause = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorNewKeyword = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorDuplicateKeyword = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorParkKeyword = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorUnParkKeyword = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorDeleteKeyword = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorKeywordMove = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorksectionEditorKeywordMoveUp = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorKeywordMoveDown = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorKeywordDecreaseListLevel = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorksectionEditorKeywordIncreaseListLevel = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorKeywordGuidance = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorKeywordGuidanceAddUserNote = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorKeywordGuidanceEditUserNote = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorKeywordGuidanceDeleteUserNote = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorClauseGuidance = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorClauseGuidanceAddUserNote = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorClauseGuidanceEditUserNote = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorClauseGuidanceDeleteUserNote = New DevComponents.DotNetBar.ButtonItem()
        Me.biValidateContextMenu = New DevComponents.DotNetBar.ButtonItem()
        Me.biValidateAccept = New DevComponents.DotNetBar.ButtonItem()
        Me.biValidateAcceptChangeAndMoveNext = New DevComponents.DotNetBar.ButtonItem()
        Me.biValidateAcceptChange = New DevComponents.DotNetBar.ButtonItem()
        Me.biValidateReject = New DevComponents.DotNetBar.ButtonItem()
        Me.biValidateRejectChangeAndMoveNext = New DevComponents.DotNetBar.ButtonItem()
        Me.biValidateRejectChange = New DevComponents.DotNetBar.ButtonItem()
        Me.biValidateShowReport = New DevComponents.DotNetBar.ButtonItem()
        Me.wbEditor = New ElteNex.UI.QUAVOVEXWebBrowser(Me.components)
        Me.SuperTooltip1 = New DevComponents.DotNetBar.SuperTooltip()
        Me.tooltipDisplayDelay = New System.Windows.Forms.Timer(Me.components)
        Me.pnlInvokeCk.SuspendLayout()
        Me.pnlPublished.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.ContextMenuBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlInvokeCk
        '
        Me.pnlInvokeCk.CanvasColor = System.Drawing.SystemColors.Control
        Me.pnlInvokeCk.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Windows7
        Me.pnlInvokeCk.Controls.Add(Me.TitleTopBar)
        Me.pnlInvokeCk.Controls.Add(Me.pnlPublished)
        Me.pnlInvokeCk.Controls.Add(Me.Panel1)
        Me.pnlInvokeCk.Controls.Add(Me.LabelX1)
        Me.pnlInvokeCk.Controls.Add(Me.ContextMenuBar1)
        Me.pnlInvokeCk.Controls.Add(Me.wbEditor)
        Me.pnlInvokeCk.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInvokeCk.Location = New System.Drawing.Point(0, 0)
        Me.pnlInvokeCk.Name = "pnlInvokeCk"
        Me.pnlInvokeCk.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.pnlInvokeCk.Size = New System.Drawing.Size(607, 352)
        Me.pnlInvokeCk.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.pnlInvokeCk.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.pnlInvokeCk.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.pnlInvokeCk.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.pnlInvokeCk.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.pnlInvokeCk.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.pnlInvokeCk.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.pnlInvokeCk.Style.GradientAngle = 90
        Me.pnlInvokeCk.TabIndex = 3
        '
        'TitleTopBar
        '
        Me.TitleTopBar.AutoSize = True
        Me.TitleTopBar.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TitleTopBar.BackgroundImage = CType(resources.GetObject("TitleTopBar.BackgroundImage"), System.Drawing.Image)
        Me.TitleTopBar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TitleTopBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.TitleTopBar.Location = New System.Drawing.Point(1, 0)
        Me.TitleTopBar.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TitleTopBar.Name = "TitleTopBar"
        Me.TitleTopBar.Size = New System.Drawing.Size(605, 33)
        Me.TitleTopBar.TabIndex = 7
        '
        'pnlPublished
        '
        Me.pnlPublished.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlPublished.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.pnlPublished.Controls.Add(Me.btnOMUnlock)
        Me.pnlPublished.Location = New System.Drawing.Point(203, 34)
        Me.pnlPublished.Name = "pnlPublished"
        Me.pnlPublished.Size = New System.Drawing.Size(402, 30)
        Me.pnlPublished.TabIndex = 2
        Me.pnlPublished.Visible = False
        '
        'btnOMUnlock
        '
        Me.btnOMUnlock.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnOMUnlock.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOMUnlock.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnOMUnlock.Image = CType(resources.GetObject("btnOMUnlock.Image"), System.Drawing.Image)
        Me.btnOMUnlock.Location = New System.Drawing.Point(214, 0)
        Me.btnOMUnlock.Margin = New System.Windows.Forms.Padding(3, 3, 9, 3)
        Me.btnOMUnlock.Name = "btnOMUnlock"
        Me.btnOMUnlock.Padding = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.btnOMUnlock.Size = New System.Drawing.Size(188, 30)
        Me.btnOMUnlock.Style = DevComponents.DotNetBar.eDotNetBarStyle.Windows7
        Me.btnOMUnlock.TabIndex = 0
        Me.btnOMUnlock.Text = "Click to enable editing"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.Panel1.Controls.Add(Me.btnSaveDraft)
        Me.Panel1.Controls.Add(Me.btnPublish)
        Me.Panel1.Location = New System.Drawing.Point(203, 34)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(402, 30)
        Me.Panel1.TabIndex = 6
        '
        'btnSaveDraft
        '
        Me.btnSaveDraft.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveDraft.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnSaveDraft.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.btnSaveDraft.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSaveDraft.Image = CType(resources.GetObject("btnSaveDraft.Image"), System.Drawing.Image)
        Me.btnSaveDraft.Location = New System.Drawing.Point(202, 0)
        Me.btnSaveDraft.Name = "btnSaveDraft"
        Me.btnSaveDraft.Size = New System.Drawing.Size(118, 30)
        Me.btnSaveDraft.Style = DevComponents.DotNetBar.eDotNetBarStyle.Windows7
        Me.btnSaveDraft.TabIndex = 3
        Me.btnSaveDraft.Text = "Save as draft"
        '
        'btnPublish
        '
        Me.btnPublish.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnPublish.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnPublish.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.btnPublish.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnPublish.Image = CType(resources.GetObject("btnPublish.Image"), System.Drawing.Image)
        Me.btnPublish.Location = New System.Drawing.Point(320, 0)
        Me.btnPublish.Name = "btnPublish"
        Me.btnPublish.Size = New System.Drawing.Size(78, 30)
        Me.btnPublish.Style = DevComponents.DotNetBar.eDotNetBarStyle.Windows7
        Me.btnPublish.TabIndex = 4
        Me.btnPublish.Text = "Publish"
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(207, Byte), Integer))
        '
        '
        '
        Me.LabelX1.BackgroundStyle.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.LabelX1.BackgroundStyle.BorderBottomColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(157, Byte), Integer), CType(CType(189, Byte), Integer))
        Me.LabelX1.BackgroundStyle.BorderBottomWidth = 1
        Me.LabelX1.BackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.LabelX1.BackgroundStyle.BorderTopColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(157, Byte), Integer), CType(CType(189, Byte), Integer))
        Me.LabelX1.BackgroundStyle.BorderTopWidth = 1
        Me.LabelX1.BackgroundStyle.Class = ""
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LabelX1.Image = CType(resources.GetObject("LabelX1.Image"), System.Drawing.Image)
        Me.LabelX1.Location = New System.Drawing.Point(1, 33)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.PaddingLeft = 10
        Me.LabelX1.Size = New System.Drawing.Size(605, 32)
        Me.LabelX1.TabIndex = 2
        Me.LabelX1.Text = "Office Master"
        '
        'ContextMenuBar1
        '
        Me.ContextMenuBar1.AntiAlias = True
        Me.ContextMenuBar1.DockSide = DevComponents.DotNetBar.eDockSide.Document
        Me.ContextMenuBar1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biSystemEditorContextMenu, Me.biScopeEditorContextMenu, Me.biParkButtonContextMenu, Me.biWorkSectionEditorContextMenu, Me.biValidateContextMenu})
        Me.ContextMenuBar1.Location = New System.Drawing.Point(25, 110)
        Me.ContextMenuBar1.Name = "ContextMenuBar1"
        Me.ContextMenuBar1.Size = New System.Drawing.Size(539, 47)
        Me.ContextMenuBar1.Stretch = True
        Me.ContextMenuBar1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ContextMenuBar1.TabIndex = 1
        Me.ContextMenuBar1.TabStop = False
        Me.ContextMenuBar1.Text = "ContextMenuBar1"
        '
        'biSystemEditorContextMenu
        '
        Me.biSystemEditorContextMenu.AutoExpandOnClick = True
        Me.biSystemEditorContextMenu.Name = "biSystemEditorContextMenu"
        Me.biSystemEditorContextMenu.PopupAnimation = DevComponents.DotNetBar.ePopupAnimation.None
        Me.biSystemEditorContextMenu.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biSystemEditorCut, Me.biSystemEditorCopy, Me.biSystemEditorPaste, Me.biSystemEditorParkClause, Me.biSystemEditorUnParkClause, Me.biSystemEditorDeleteClause, Me.biSystemEditorNewKeyword, Me.biSystemEditorParkKeyword, Me.biSystemEditorUnParkKeyword, Me.biSystemEditorDeleteKeyword, Me.biSystemEditorKeywordSetIdentifier, Me.biSystemEditorKeywordMove, Me.biSystemEditorClauseKeywords, Me.biSystemEditorClauseGuidance, Me.biSystemEditorKeywordGuidance})
        Me.biSystemEditorContextMenu.Text = "SystemEditorContextMenu"
        '
        'biSystemEditorCut
        '
        Me.biSystemEditorCut.Enabled = False
        Me.biSystemEditorCut.Image = CType(resources.GetObject("biSystemEditorCut.Image"), System.Drawing.Image)
        Me.biSystemEditorCut.Name = "biSystemEditorCut"
        Me.biSystemEditorCut.Text = "Cu&t"
        '
        'biSystemEditorCopy
        '
        Me.biSystemEditorCopy.Enabled = False
        Me.biSystemEditorCopy.Image = CType(resources.GetObject("biSystemEditorCopy.Image"), System.Drawing.Image)
        Me.biSystemEditorCopy.Name = "biSystemEditorCopy"
        Me.biSystemEditorCopy.Text = "&Copy"
        '
        'biSystemEditorPaste
        '
        Me.biSystemEditorPaste.Enabled = False
        Me.biSystemEditorPaste.Image = CType(resources.GetObject("biSystemEditorPaste.Image"), System.Drawing.Image)
        Me.biSystemEditorPaste.Name = "biSystemEditorPaste"
        Me.biSystemEditorPaste.Text = "&Paste"
        '
        'biSystemEditorParkClause
        '
        Me.biSystemEditorParkClause.BeginGroup = True
        Me.biSystemEditorParkClause.Enabled = False
        Me.biSystemEditorParkClause.Image = CType(resources.GetObject("biSystemEditorParkClause.Image"), System.Drawing.Image)
        Me.biSystemEditorParkClause.Name = "biSystemEditorParkClause"
        Me.biSystemEditorParkClause.Text = "Par&k Clause"
        Me.biSystemEditorParkClause.Visible = False
        '
        'biSystemEditorUnParkClause
        '
        Me.biSystemEditorUnParkClause.Enabled = False
        Me.biSystemEditorUnParkClause.Image = CType(resources.GetObject("biSystemEditorUnParkClause.Image"), System.Drawing.Image)
        Me.biSystemEditorUnParkClause.Name = "biSystemEditorUnParkClause"
        Me.biSystemEditorUnParkClause.Text = "&Unpark Clause"
        Me.biSystemEditorUnParkClause.Visible = False
        '
        'biSystemEditorDeleteClause
        '
        Me.biSystemEditorDeleteClause.Enabled = False
        Me.biSystemEditorDeleteClause.Image = CType(resources.GetObject("biSystemEditorDeleteClause.Image"), System.Drawing.Image)
        Me.biSystemEditorDeleteClause.Name = "biSystemEditorDeleteClause"
        Me.biSystemEditorDeleteClause.Text = "&Delete Clause"
        Me.biSystemEditorDeleteClause.Visible = False
        '
        'biSystemEditorNewKeyword
        '
        Me.biSystemEditorNewKeyword.BeginGroup = True
        Me.biSystemEditorNewKeyword.Enabled = False
        Me.biSystemEditorNewKeyword.Name = "biSystemEditorNewKeyword"
        Me.biSystemEditorNewKeyword.Text = "&New Clause Item"
        Me.biSystemEditorNewKeyword.Visible = False
        '
        'biSystemEditorParkKeyword
        '
        Me.biSystemEditorParkKeyword.Enabled = False
        Me.biSystemEditorParkKeyword.Image = CType(resources.GetObject("biSystemEditorParkKeyword.Image"), System.Drawing.Image)
        Me.biSystemEditorParkKeyword.Name = "biSystemEditorParkKeyword"
        Me.biSystemEditorParkKeyword.Text = "Par&k Clause Item"
        Me.biSystemEditorParkKeyword.Visible = False
        '
        'biSystemEditorUnParkKeyword
        '
        Me.biSystemEditorUnParkKeyword.Enabled = False
        Me.biSystemEditorUnParkKeyword.Image = CType(resources.GetObject("biSystemEditorUnParkKeyword.Image"), System.Drawing.Image)
        Me.biSystemEditorUnParkKeyword.Name = "biSystemEditorUnParkKeyword"
        Me.biSystemEditorUnParkKeyword.Text = "&Unpark Clause Item"
        Me.biSystemEditorUnParkKeyword.Visible = False
        '
        'biSystemEditorDeleteKeyword
        '
        Me.biSystemEditorDeleteKeyword.Enabled = False
        Me.biSystemEditorDeleteKeyword.Image = CType(resources.GetObject("biSystemEditorDeleteKeyword.Image"), System.Drawing.Image)
        Me.biSystemEditorDeleteKeyword.Name = "biSystemEditorDeleteKeyword"
        Me.biSystemEditorDeleteKeyword.Text = "Delete Clause Item"
        Me.biSystemEditorDeleteKeyword.Visible = False
        '
        'biSystemEditorKeywordSetIdentifier
        '
        Me.biSystemEditorKeywordSetIdentifier.BeginGroup = True
        Me.biSystemEditorKeywordSetIdentifier.Enabled = False
        Me.biSystemEditorKeywordSetIdentifier.Image = CType(resources.GetObject("biSystemEditorKeywordSetIdentifier.Image"), System.Drawing.Image)
        Me.biSystemEditorKeywordSetIdentifier.Name = "biSystemEditorKeywordSetIdentifier"
        Me.biSystemEditorKeywordSetIdentifier.Text = "Clause Suffi&x"
        Me.biSystemEditorKeywordSetIdentifier.Visible = False
        '
        'biSystemEditorKeywordMove
        '
        Me.biSystemEditorKeywordMove.BeginGroup = True
        Me.biSystemEditorKeywordMove.Enabled = False
        Me.biSystemEditorKeywordMove.Name = "biSystemEditorKeywordMove"
        Me.biSystemEditorKeywordMove.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biSystemEditorKeywordMoveUp, Me.biSystemEditorKeywordMoveDown, Me.biSystemEditorKeywordDecreaseListLevel, Me.biSystemEditorKeywordIncreaseListLevel})
        Me.biSystemEditorKeywordMove.Text = "Move Clause Item"
        '
        'biSystemEditorKeywordMoveUp
        '
        Me.biSystemEditorKeywordMoveUp.Enabled = False
        Me.biSystemEditorKeywordMoveUp.Name = "biSystemEditorKeywordMoveUp"
        Me.biSystemEditorKeywordMoveUp.Text = "Move &Up"
        Me.biSystemEditorKeywordMoveUp.Visible = False
        '
        'biSystemEditorKeywordMoveDown
        '
        Me.biSystemEditorKeywordMoveDown.Enabled = False
        Me.biSystemEditorKeywordMoveDown.Name = "biSystemEditorKeywordMoveDown"
        Me.biSystemEditorKeywordMoveDown.Text = "Move Do&wn"
        Me.biSystemEditorKeywordMoveDown.Visible = False
        '
        'biSystemEditorKeywordDecreaseListLevel
        '
        Me.biSystemEditorKeywordDecreaseListLevel.BeginGroup = True
        Me.biSystemEditorKeywordDecreaseListLevel.Enabled = False
        Me.biSystemEditorKeywordDecreaseListLevel.Image = CType(resources.GetObject("biSystemEditorKeywordDecreaseListLevel.Image"), System.Drawing.Image)
        Me.biSystemEditorKeywordDecreaseListLevel.Name = "biSystemEditorKeywordDecreaseListLevel"
        Me.biSystemEditorKeywordDecreaseListLevel.Text = "Decrease Li&st Level"
        Me.biSystemEditorKeywordDecreaseListLevel.Visible = False
        '
        'biSystemEditorKeywordIncreaseListLevel
        '
        Me.biSystemEditorKeywordIncreaseListLevel.Enabled = False
        Me.biSystemEditorKeywordIncreaseListLevel.Image = CType(resources.GetObject("biSystemEditorKeywordIncreaseListLevel.Image"), System.Drawing.Image)
        Me.biSystemEditorKeywordIncreaseListLevel.Name = "biSystemEditorKeywordIncreaseListLevel"
        Me.biSystemEditorKeywordIncreaseListLevel.Text = "Incre&ase List Level"
        Me.biSystemEditorKeywordIncreaseListLevel.Visible = False
        '
        'biSystemEditorClauseKeywords
        '
        Me.biSystemEditorClauseKeywords.BeginGroup = True
        Me.biSystemEditorClauseKeywords.Enabled = False
        Me.biSystemEditorClauseKeywords.Name = "biSystemEditorClauseKeywords"
        Me.biSystemEditorClauseKeywords.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.liSystemEditorClauseKeywordsIdentifierKeywords, Me.liSystemEditorClauseKeywordsIdentifierKeywordsEnd, Me.liSystemEditorClauseKeywordsRelationalKeywords, Me.liSystemEditorClauseKeywordsRelationalKeywordsEnd})
        Me.biSystemEditorClauseKeywords.Text = "Clause Item&s"
        Me.biSystemEditorClauseKeywords.Visible = False
        '
        'liSystemEditorClauseKeywordsIdentifierKeywords
        '
        Me.liSystemEditorClauseKeywordsIdentifierKeywords.BackColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.liSystemEditorClauseKeywordsIdentifierKeywords.BorderSide = DevComponents.DotNetBar.eBorderSide.Bottom
        Me.liSystemEditorClauseKeywordsIdentifierKeywords.BorderType = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.liSystemEditorClauseKeywordsIdentifierKeywords.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(21, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.liSystemEditorClauseKeywordsIdentifierKeywords.Name = "liSystemEditorClauseKeywordsIdentifierKeywords"
        Me.liSystemEditorClauseKeywordsIdentifierKeywords.PaddingBottom = 1
        Me.liSystemEditorClauseKeywordsIdentifierKeywords.PaddingLeft = 10
        Me.liSystemEditorClauseKeywordsIdentifierKeywords.PaddingTop = 1
        Me.liSystemEditorClauseKeywordsIdentifierKeywords.SingleLineColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.liSystemEditorClauseKeywordsIdentifierKeywords.Text = "Add universal clause item"
        '
        'liSystemEditorClauseKeywordsIdentifierKeywordsEnd
        '
        Me.liSystemEditorClauseKeywordsIdentifierKeywordsEnd.Name = "liSystemEditorClauseKeywordsIdentifierKeywordsEnd"
        Me.liSystemEditorClauseKeywordsIdentifierKeywordsEnd.Text = "New Label"
        Me.liSystemEditorClauseKeywordsIdentifierKeywordsEnd.Visible = False
        '
        'liSystemEditorClauseKeywordsRelationalKeywords
        '
        Me.liSystemEditorClauseKeywordsRelationalKeywords.BackColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.liSystemEditorClauseKeywordsRelationalKeywords.BorderSide = DevComponents.DotNetBar.eBorderSide.Bottom
        Me.liSystemEditorClauseKeywordsRelationalKeywords.BorderType = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.liSystemEditorClauseKeywordsRelationalKeywords.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(21, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.liSystemEditorClauseKeywordsRelationalKeywords.Name = "liSystemEditorClauseKeywordsRelationalKeywords"
        Me.liSystemEditorClauseKeywordsRelationalKeywords.PaddingBottom = 1
        Me.liSystemEditorClauseKeywordsRelationalKeywords.PaddingLeft = 10
        Me.liSystemEditorClauseKeywordsRelationalKeywords.PaddingTop = 1
        Me.liSystemEditorClauseKeywordsRelationalKeywords.SingleLineColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.liSystemEditorClauseKeywordsRelationalKeywords.Text = "Add relational clause item"
        '
        'liSystemEditorClauseKeywordsRelationalKeywordsEnd
        '
        Me.liSystemEditorClauseKeywordsRelationalKeywordsEnd.Name = "liSystemEditorClauseKeywordsRelationalKeywordsEnd"
        Me.liSystemEditorClauseKeywordsRelationalKeywordsEnd.Text = "New Label"
        Me.liSystemEditorClauseKeywordsRelationalKeywordsEnd.Visible = False
        '
        'biSystemEditorClauseGuidance
        '
        Me.biSystemEditorClauseGuidance.Enabled = False
        Me.biSystemEditorClauseGuidance.Name = "biSystemEditorClauseGuidance"
        Me.biSystemEditorClauseGuidance.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biSystemEditorClauseGuidanceAddUserNote, Me.biSystemEditorClauseGuidanceEditUserNote, Me.biSystemEditorClauseGuidanceDeleteUserNote})
        Me.biSystemEditorClauseGuidance.Text = "&Guidance"
        Me.biSystemEditorClauseGuidance.Visible = False
        '
        'biSystemEditorClauseGuidanceAddUserNote
        '
        Me.biSystemEditorClauseGuidanceAddUserNote.Name = "biSystemEditorClauseGuidanceAddUserNote"
        Me.biSystemEditorClauseGuidanceAddUserNote.Text = "&Add Note..."
        '
        'biSystemEditorClauseGuidanceEditUserNote
        '
        Me.biSystemEditorClauseGuidanceEditUserNote.Name = "biSystemEditorClauseGuidanceEditUserNote"
        Me.biSystemEditorClauseGuidanceEditUserNote.Text = "&Edit Note..."
        Me.biSystemEditorClauseGuidanceEditUserNote.Visible = False
        '
        'biSystemEditorClauseGuidanceDeleteUserNote
        '
        Me.biSystemEditorClauseGuidanceDeleteUserNote.Name = "biSystemEditorClauseGuidanceDeleteUserNote"
        Me.biSystemEditorClauseGuidanceDeleteUserNote.Text = "&Delete Note"
        Me.biSystemEditorClauseGuidanceDeleteUserNote.Visible = False
        '
        'biSystemEditorKeywordGuidance
        '
        Me.biSystemEditorKeywordGuidance.BeginGroup = True
        Me.biSystemEditorKeywordGuidance.Enabled = False
        Me.biSystemEditorKeywordGuidance.Name = "biSystemEditorKeywordGuidance"
        Me.biSystemEditorKeywordGuidance.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biSystemEditorKeywordGuidanceAddUserNote, Me.biSystemEditorKeywordGuidanceEditUserNote, Me.biSystemEditorKeywordGuidanceDeleteUserNote})
        Me.biSystemEditorKeywordGuidance.Text = "&Guidance"
        '
        'biSystemEditorKeywordGuidanceAddUserNote
        '
        Me.biSystemEditorKeywordGuidanceAddUserNote.Enabled = False
        Me.biSystemEditorKeywordGuidanceAddUserNote.Name = "biSystemEditorKeywordGuidanceAddUserNote"
        Me.biSystemEditorKeywordGuidanceAddUserNote.Text = "&Add Note..."
        '
        'biSystemEditorKeywordGuidanceEditUserNote
        '
        Me.biSystemEditorKeywordGuidanceEditUserNote.Name = "biSystemEditorKeywordGuidanceEditUserNote"
        Me.biSystemEditorKeywordGuidanceEditUserNote.Text = "&Edit Note..."
        Me.biSystemEditorKeywordGuidanceEditUserNote.Visible = False
        '
        'biSystemEditorKeywordGuidanceDeleteUserNote
        '
        Me.biSystemEditorKeywordGuidanceDeleteUserNote.Name = "biSystemEditorKeywordGuidanceDeleteUserNote"
        Me.biSystemEditorKeywordGuidanceDeleteUserNote.Text = "Delete Note"
        Me.biSystemEditorKeywordGuidanceDeleteUserNote.Visible = False
        '
        'biScopeEditorContextMenu
        '
        Me.biScopeEditorContextMenu.AutoExpandOnClick = True
        Me.biScopeEditorContextMenu.Name = "biScopeEditorContextMenu"
        Me.biScopeEditorContextMenu.PopupAnimation = DevComponents.DotNetBar.ePopupAnimation.None
        Me.biScopeEditorContextMenu.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biScopeEditorCut, Me.biScopeEditorCopy, Me.biScopeEditorPaste, Me.biScopeEditorKeywordParkKeyword, Me.biScopeEditorKeywordUnParkKeyword, Me.biScopeEditorKeywordDeleteKeyword, Me.biScopeEditorKeywordSetIdentifier, Me.biScopeEditorClassificationItemKeywords, Me.biScopeEditorClauseKeywords, Me.biScopeEditorClauseGuidance, Me.biScopeEditorKeywordGuidance})
        Me.biScopeEditorContextMenu.Text = "ScopeEditorContextMenu"
        '
        'biScopeEditorCut
        '
        Me.biScopeEditorCut.Enabled = False
        Me.biScopeEditorCut.Image = CType(resources.GetObject("biScopeEditorCut.Image"), System.Drawing.Image)
        Me.biScopeEditorCut.Name = "biScopeEditorCut"
        Me.biScopeEditorCut.Text = "Cu&t"
        '
        'biScopeEditorCopy
        '
        Me.biScopeEditorCopy.Enabled = False
        Me.biScopeEditorCopy.Image = CType(resources.GetObject("biScopeEditorCopy.Image"), System.Drawing.Image)
        Me.biScopeEditorCopy.Name = "biScopeEditorCopy"
        Me.biScopeEditorCopy.Text = "&Copy"
        '
        'biScopeEditorPaste
        '
        Me.biScopeEditorPaste.Enabled = False
        Me.biScopeEditorPaste.Image = CType(resources.GetObject("biScopeEditorPaste.Image"), System.Drawing.Image)
        Me.biScopeEditorPaste.Name = "biScopeEditorPaste"
        Me.biScopeEditorPaste.Text = "&Paste"
        '
        'biScopeEditorKeywordParkKeyword
        '
        Me.biScopeEditorKeywordParkKeyword.BeginGroup = True
        Me.biScopeEditorKeywordParkKeyword.Enabled = False
        Me.biScopeEditorKeywordParkKeyword.Image = CType(resources.GetObject("biScopeEditorKeywordParkKeyword.Image"), System.Drawing.Image)
        Me.biScopeEditorKeywordParkKeyword.Name = "biScopeEditorKeywordParkKeyword"
        Me.biScopeEditorKeywordParkKeyword.Text = "Par&k Clause Item"
        Me.biScopeEditorKeywordParkKeyword.Visible = False
        '
        'biScopeEditorKeywordUnParkKeyword
        '
        Me.biScopeEditorKeywordUnParkKeyword.BeginGroup = True
        Me.biScopeEditorKeywordUnParkKeyword.Enabled = False
        Me.biScopeEditorKeywordUnParkKeyword.Image = CType(resources.GetObject("biScopeEditorKeywordUnParkKeyword.Image"), System.Drawing.Image)
        Me.biScopeEditorKeywordUnParkKeyword.Name = "biScopeEditorKeywordUnParkKeyword"
        Me.biScopeEditorKeywordUnParkKeyword.Text = "&Unpark Clause Item"
        Me.biScopeEditorKeywordUnParkKeyword.Visible = False
        '
        'biScopeEditorKeywordDeleteKeyword
        '
        Me.biScopeEditorKeywordDeleteKeyword.Enabled = False
        Me.biScopeEditorKeywordDeleteKeyword.Image = CType(resources.GetObject("biScopeEditorKeywordDeleteKeyword.Image"), System.Drawing.Image)
        Me.biScopeEditorKeywordDeleteKeyword.Name = "biScopeEditorKeywordDeleteKeyword"
        Me.biScopeEditorKeywordDeleteKeyword.Text = "Delete Clause Item"
        Me.biScopeEditorKeywordDeleteKeyword.Visible = False
        '
        'biScopeEditorKeywordSetIdentifier
        '
        Me.biScopeEditorKeywordSetIdentifier.BeginGroup = True
        Me.biScopeEditorKeywordSetIdentifier.Enabled = False
        Me.biScopeEditorKeywordSetIdentifier.Image = CType(resources.GetObject("biScopeEditorKeywordSetIdentifier.Image"), System.Drawing.Image)
        Me.biScopeEditorKeywordSetIdentifier.Name = "biScopeEditorKeywordSetIdentifier"
        Me.biScopeEditorKeywordSetIdentifier.Text = "Clause Suffi&x"
        Me.biScopeEditorKeywordSetIdentifier.Visible = False
        '
        'biScopeEditorClassificationItemKeywords
        '
        Me.biScopeEditorClassificationItemKeywords.BeginGroup = True
        Me.biScopeEditorClassificationItemKeywords.Enabled = False
        Me.biScopeEditorClassificationItemKeywords.Name = "biScopeEditorClassificationItemKeywords"
        Me.biScopeEditorClassificationItemKeywords.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.liScopeEditorClassificationItemKeywordsIdentifierKeywords, Me.liScopeEditorClassificationItemKeywordsIdentifierKeywordsEnd})
        Me.biScopeEditorClassificationItemKeywords.Text = "Clause Item&s"
        Me.biScopeEditorClassificationItemKeywords.Visible = False
        '
        'liScopeEditorClassificationItemKeywordsIdentifierKeywords
        '
        Me.liScopeEditorClassificationItemKeywordsIdentifierKeywords.BackColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.liScopeEditorClassificationItemKeywordsIdentifierKeywords.BorderSide = DevComponents.DotNetBar.eBorderSide.Bottom
        Me.liScopeEditorClassificationItemKeywordsIdentifierKeywords.BorderType = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.liScopeEditorClassificationItemKeywordsIdentifierKeywords.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(21, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.liScopeEditorClassificationItemKeywordsIdentifierKeywords.Name = "liScopeEditorClassificationItemKeywordsIdentifierKeywords"
        Me.liScopeEditorClassificationItemKeywordsIdentifierKeywords.PaddingBottom = 1
        Me.liScopeEditorClassificationItemKeywordsIdentifierKeywords.PaddingLeft = 10
        Me.liScopeEditorClassificationItemKeywordsIdentifierKeywords.PaddingTop = 1
        Me.liScopeEditorClassificationItemKeywordsIdentifierKeywords.SingleLineColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.liScopeEditorClassificationItemKeywordsIdentifierKeywords.Text = "Add universal clause item"
        '
        'liScopeEditorClassificationItemKeywordsIdentifierKeywordsEnd
        '
        Me.liScopeEditorClassificationItemKeywordsIdentifierKeywordsEnd.Name = "liScopeEditorClassificationItemKeywordsIdentifierKeywordsEnd"
        Me.liScopeEditorClassificationItemKeywordsIdentifierKeywordsEnd.Text = "New Label"
        Me.liScopeEditorClassificationItemKeywordsIdentifierKeywordsEnd.Visible = False
        '
        'biScopeEditorClauseKeywords
        '
        Me.biScopeEditorClauseKeywords.BeginGroup = True
        Me.biScopeEditorClauseKeywords.Enabled = False
        Me.biScopeEditorClauseKeywords.Name = "biScopeEditorClauseKeywords"
        Me.biScopeEditorClauseKeywords.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.liScopeEditorClauseKeywordsIdentifierKeywords, Me.liScopeEditorClauseKeywordsIdentifierKeywordsEnd})
        Me.biScopeEditorClauseKeywords.Text = "Clause Item&s"
        Me.biScopeEditorClauseKeywords.Visible = False
        '
        'liScopeEditorClauseKeywordsIdentifierKeywords
        '
        Me.liScopeEditorClauseKeywordsIdentifierKeywords.BackColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.liScopeEditorClauseKeywordsIdentifierKeywords.BorderSide = DevComponents.DotNetBar.eBorderSide.Bottom
        Me.liScopeEditorClauseKeywordsIdentifierKeywords.BorderType = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.liScopeEditorClauseKeywordsIdentifierKeywords.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(21, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.liScopeEditorClauseKeywordsIdentifierKeywords.Name = "liScopeEditorClauseKeywordsIdentifierKeywords"
        Me.liScopeEditorClauseKeywordsIdentifierKeywords.PaddingBottom = 1
        Me.liScopeEditorClauseKeywordsIdentifierKeywords.PaddingLeft = 10
        Me.liScopeEditorClauseKeywordsIdentifierKeywords.PaddingTop = 1
        Me.liScopeEditorClauseKeywordsIdentifierKeywords.SingleLineColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.liScopeEditorClauseKeywordsIdentifierKeywords.Text = "Add universal clause item"
        '
        'liScopeEditorClauseKeywordsIdentifierKeywordsEnd
        '
        Me.liScopeEditorClauseKeywordsIdentifierKeywordsEnd.Name = "liScopeEditorClauseKeywordsIdentifierKeywordsEnd"
        Me.liScopeEditorClauseKeywordsIdentifierKeywordsEnd.Text = "New Label"
        Me.liScopeEditorClauseKeywordsIdentifierKeywordsEnd.Visible = False
        '
        'biScopeEditorClauseGuidance
        '
        Me.biScopeEditorClauseGuidance.Enabled = False
        Me.biScopeEditorClauseGuidance.Name = "biScopeEditorClauseGuidance"
        Me.biScopeEditorClauseGuidance.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biScopeEditorClauseGuidanceAddUserNote, Me.biScopeEditorClauseGuidanceEditUserNote, Me.biScopeEditorClauseGuidanceDeleteUserNote})
        Me.biScopeEditorClauseGuidance.Text = "&Guidance"
        Me.biScopeEditorClauseGuidance.Visible = False
        '
        'biScopeEditorClauseGuidanceAddUserNote
        '
        Me.biScopeEditorClauseGuidanceAddUserNote.Name = "biScopeEditorClauseGuidanceAddUserNote"
        Me.biScopeEditorClauseGuidanceAddUserNote.Text = "&Add Note..."
        '
        'biScopeEditorClauseGuidanceEditUserNote
        '
        Me.biScopeEditorClauseGuidanceEditUserNote.Name = "biScopeEditorClauseGuidanceEditUserNote"
        Me.biScopeEditorClauseGuidanceEditUserNote.Text = "&Edit Note..."
        Me.biScopeEditorClauseGuidanceEditUserNote.Visible = False
        '
        'biScopeEditorClauseGuidanceDeleteUserNote
        '
        Me.biScopeEditorClauseGuidanceDeleteUserNote.Name = "biScopeEditorClauseGuidanceDeleteUserNote"
        Me.biScopeEditorClauseGuidanceDeleteUserNote.Text = "&Delete Note"
        Me.biScopeEditorClauseGuidanceDeleteUserNote.Visible = False
        '
        'biScopeEditorKeywordGuidance
        '
        Me.biScopeEditorKeywordGuidance.BeginGroup = True
        Me.biScopeEditorKeywordGuidance.Enabled = False
        Me.biScopeEditorKeywordGuidance.Name = "biScopeEditorKeywordGuidance"
        Me.biScopeEditorKeywordGuidance.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biScopeEditorKeywordGuidanceAddUserNote, Me.biScopeEditorKeywordGuidanceEditUserNote, Me.biScopeEditorKeywordGuidanceDeleteUserNote})
        Me.biScopeEditorKeywordGuidance.Text = "&Guidance"
        '
        'biScopeEditorKeywordGuidanceAddUserNote
        '
        Me.biScopeEditorKeywordGuidanceAddUserNote.Enabled = False
        Me.biScopeEditorKeywordGuidanceAddUserNote.Name = "biScopeEditorKeywordGuidanceAddUserNote"
        Me.biScopeEditorKeywordGuidanceAddUserNote.Text = "&Add Note..."
        '
        'biScopeEditorKeywordGuidanceEditUserNote
        '
        Me.biScopeEditorKeywordGuidanceEditUserNote.Name = "biScopeEditorKeywordGuidanceEditUserNote"
        Me.biScopeEditorKeywordGuidanceEditUserNote.Text = "&Edit Note..."
        Me.biScopeEditorKeywordGuidanceEditUserNote.Visible = False
        '
        'biScopeEditorKeywordGuidanceDeleteUserNote
        '
        Me.biScopeEditorKeywordGuidanceDeleteUserNote.Name = "biScopeEditorKeywordGuidanceDeleteUserNote"
        Me.biScopeEditorKeywordGuidanceDeleteUserNote.Text = "Delete Note"
        Me.biScopeEditorKeywordGuidanceDeleteUserNote.Visible = False
        '
        'biParkButtonContextMenu
        '
        Me.biParkButtonContextMenu.AutoExpandOnClick = True
        Me.biParkButtonContextMenu.Name = "biParkButtonContextMenu"
        Me.biParkButtonContextMenu.PopupAnimation = DevComponents.DotNetBar.ePopupAnimation.None
        Me.biParkButtonContextMenu.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biParkButtonParkClause, Me.biParkButtonUnParkClause, Me.biParkButtonDeleteClause, Me.biParkButtonParkKeyword, Me.biParkButtonUnParkKeyword, Me.biParkButtonDeleteKeyword})
        Me.biParkButtonContextMenu.Text = "ParkButtonContextMenu"
        '
        'biParkButtonParkClause
        '
        Me.biParkButtonParkClause.Enabled = False
        Me.biParkButtonParkClause.Image = CType(resources.GetObject("biParkButtonParkClause.Image"), System.Drawing.Image)
        Me.biParkButtonParkClause.Name = "biParkButtonParkClause"
        Me.biParkButtonParkClause.Text = "Par&k Clause"
        Me.biParkButtonParkClause.Visible = False
        '
        'biParkButtonUnParkClause
        '
        Me.biParkButtonUnParkClause.Enabled = False
        Me.biParkButtonUnParkClause.Image = CType(resources.GetObject("biParkButtonUnParkClause.Image"), System.Drawing.Image)
        Me.biParkButtonUnParkClause.Name = "biParkButtonUnParkClause"
        Me.biParkButtonUnParkClause.Text = "&Unpark Clause"
        Me.biParkButtonUnParkClause.Visible = False
        '
        'biParkButtonDeleteClause
        '
        Me.biParkButtonDeleteClause.Enabled = False
        Me.biParkButtonDeleteClause.Image = CType(resources.GetObject("biParkButtonDeleteClause.Image"), System.Drawing.Image)
        Me.biParkButtonDeleteClause.Name = "biParkButtonDeleteClause"
        Me.biParkButtonDeleteClause.Text = "&Delete Clause"
        Me.biParkButtonDeleteClause.Visible = False
        '
        'biParkButtonParkKeyword
        '
        Me.biParkButtonParkKeyword.Enabled = False
        Me.biParkButtonParkKeyword.Image = CType(resources.GetObject("biParkButtonParkKeyword.Image"), System.Drawing.Image)
        Me.biParkButtonParkKeyword.Name = "biParkButtonParkKeyword"
        Me.biParkButtonParkKeyword.Text = "Par&k Clause Item"
        Me.biParkButtonParkKeyword.Visible = False
        '
        'biParkButtonUnParkKeyword
        '
        Me.biParkButtonUnParkKeyword.Enabled = False
        Me.biParkButtonUnParkKeyword.Image = CType(resources.GetObject("biParkButtonUnParkKeyword.Image"), System.Drawing.Image)
        Me.biParkButtonUnParkKeyword.Name = "biParkButtonUnParkKeyword"
        Me.biParkButtonUnParkKeyword.Text = "&Unpark Clause Item"
        Me.biParkButtonUnParkKeyword.Visible = False
        '
        'biParkButtonDeleteKeyword
        '
        Me.biParkButtonDeleteKeyword.Enabled = False
        Me.biParkButtonDeleteKeyword.Image = CType(resources.GetObject("biParkButtonDeleteKeyword.Image"), System.Drawing.Image)
        Me.biParkButtonDeleteKeyword.Name = "biParkButtonDeleteKeyword"
        Me.biParkButtonDeleteKeyword.Text = "Delete Clause Item"
        Me.biParkButtonDeleteKeyword.Visible = False
        '
        'biWorkSectionEditorContextMenu
        '
        Me.biWorkSectionEditorContextMenu.AutoExpandOnClick = True
        Me.biWorkSectionEditorContextMenu.Name = "biWorkSectionEditorContextMenu"
        Me.biWorkSectionEditorContextMenu.PopupAnimation = DevComponents.DotNetBar.ePopupAnimation.None
        Me.biWorkSectionEditorContextMenu.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biWorkSectionEditorCut, Me.biWorkSectionEditorCopy, Me.biWorkSectionEditorPaste, Me.biWorkSectionEditorNewClause, Me.biWorkSectionEditorDuplicateClause, Me.biWorkSectionEditorNewKeyword, Me.biWorkSectionEditorDuplicateKeyword, Me.biWorkSectionEditorParkKeyword, Me.biWorkSectionEditorUnParkKeyword, Me.biWorkSectionEditorDeleteKeyword, Me.biWorkSectionEditorKeywordMove, Me.biWorkSectionEditorKeywordGuidance, Me.biWorkSectionEditorClauseGuidance})
        Me.biWorkSectionEditorContextMenu.Text = "WorkSectionEditorContextMenu"
        '
        'biWorkSectionEditorCut
        '
        Me.biWorkSectionEditorCut.Enabled = False
        Me.biWorkSectionEditorCut.Image = CType(resources.GetObject("biWorkSectionEditorCut.Image"), System.Drawing.Image)
        Me.biWorkSectionEditorCut.Name = "biWorkSectionEditorCut"
        Me.biWorkSectionEditorCut.Text = "Cu&t"
        '
        'biWorkSectionEditorCopy
        '
        Me.biWorkSectionEditorCopy.Enabled = False
        Me.biWorkSectionEditorCopy.Image = CType(resources.GetObject("biWorkSectionEditorCopy.Image"), System.Drawing.Image)
        Me.biWorkSectionEditorCopy.Name = "biWorkSectionEditorCopy"
        Me.biWorkSectionEditorCopy.Text = "&Copy"
        '
        'biWorkSectionEditorPaste
        '
        Me.biWorkSectionEditorPaste.Enabled = False
        Me.biWorkSectionEditorPaste.Image = CType(resources.GetObject("biWorkSectionEditorPaste.Image"), System.Drawing.Image)
        Me.biWorkSectionEditorPaste.Name = "biWorkSectionEditorPaste"
        Me.biWorkSectionEditorPaste.Text = "&Paste"
        '
        'biWorkSectionEditorNewClause
        '
        Me.biWorkSectionEditorNewClause.BeginGroup = True
        Me.biWorkSectionEditorNewClause.Enabled = False
        Me.biWorkSectionEditorNewClause.Name = "biWorkSectionEditorNewClause"
        Me.biWorkSectionEditorNewClause.Text = "&New Clause"
        '
        'biWorkSectionEditorDuplicateClause
        '
        Me.biWorkSectionEditorDuplicateClause.Enabled = False
        Me.biWorkSectionEditorDuplicateClause.Name = "biWorkSectionEditorDuplicateClause"
        Me.biWorkSectionEditorDuplicateClause.Text = "Duplicat&e Clause"
        Me.biWorkSectionEditorDuplicateClause.Visible = False
        '
        'biWorkSectionEditorNewKeyword
        '
        Me.biWorkSectionEditorNewKeyword.BeginGroup = True
        Me.biWorkSectionEditorNewKeyword.Enabled = False
        Me.biWorkSectionEditorNewKeyword.Name = "biWorkSectionEditorNewKeyword"
        Me.biWorkSectionEditorNewKeyword.Text = "&New Clause Item"
        Me.biWorkSectionEditorNewKeyword.Visible = False
        '
        'biWorkSectionEditorDuplicateKeyword
        '
        Me.biWorkSectionEditorDuplicateKeyword.Enabled = False
        Me.biWorkSectionEditorDuplicateKeyword.Name = "biWorkSectionEditorDuplicateKeyword"
        Me.biWorkSectionEditorDuplicateKeyword.Text = "Duplicat&e Clause Item"
        Me.biWorkSectionEditorDuplicateKeyword.Visible = False
        '
        'biWorkSectionEditorParkKeyword
        '
        Me.biWorkSectionEditorParkKeyword.Enabled = False
        Me.biWorkSectionEditorParkKeyword.Image = CType(resources.GetObject("biWorkSectionEditorParkKeyword.Image"), System.Drawing.Image)
        Me.biWorkSectionEditorParkKeyword.Name = "biWorkSectionEditorParkKeyword"
        Me.biWorkSectionEditorParkKeyword.Text = "Par&k Clause Item"
        Me.biWorkSectionEditorParkKeyword.Visible = False
        '
        'biWorkSectionEditorUnParkKeyword
        '
        Me.biWorkSectionEditorUnParkKeyword.Enabled = False
        Me.biWorkSectionEditorUnParkKeyword.Image = CType(resources.GetObject("biWorkSectionEditorUnParkKeyword.Image"), System.Drawing.Image)
        Me.biWorkSectionEditorUnParkKeyword.Name = "biWorkSectionEditorUnParkKeyword"
        Me.biWorkSectionEditorUnParkKeyword.Text = "&Unpark Clause Item"
        Me.biWorkSectionEditorUnParkKeyword.Visible = False
        '
        'biWorkSectionEditorDeleteKeyword
        '
        Me.biWorkSectionEditorDeleteKeyword.Enabled = False
        Me.biWorkSectionEditorDeleteKeyword.Image = CType(resources.GetObject("biWorkSectionEditorDeleteKeyword.Image"), System.Drawing.Image)
        Me.biWorkSectionEditorDeleteKeyword.Name = "biWorkSectionEditorDeleteKeyword"
        Me.biWorkSectionEditorDeleteKeyword.Text = "Delete Clause Item"
        Me.biWorkSectionEditorDeleteKeyword.Visible = False
        '
        'biWorkSectionEditorKeywordMove
        '
        Me.biWorkSectionEditorKeywordMove.BeginGroup = True
        Me.biWorkSectionEditorKeywordMove.Enabled = False
        Me.biWorkSectionEditorKeywordMove.Name = "biWorkSectionEditorKeywordMove"
        Me.biWorkSectionEditorKeywordMove.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biWorksectionEditorKeywordMoveUp, Me.biWorkSectionEditorKeywordMoveDown, Me.biWorkSectionEditorKeywordDecreaseListLevel, Me.biWorksectionEditorKeywordIncreaseListLevel})
        Me.biWorkSectionEditorKeywordMove.Text = "Move Clause Item"
        '
        'biWorksectionEditorKeywordMoveUp
        '
        Me.biWorksectionEditorKeywordMoveUp.Enabled = False
        Me.biWorksectionEditorKeywordMoveUp.Name = "biWorksectionEditorKeywordMoveUp"
        Me.biWorksectionEditorKeywordMoveUp.Text = "Move &Up"
        Me.biWorksectionEditorKeywordMoveUp.Visible = False
        '
        'biWorkSectionEditorKeywordMoveDown
        '
        Me.biWorkSectionEditorKeywordMoveDown.Enabled = False
        Me.biWorkSectionEditorKeywordMoveDown.Name = "biWorkSectionEditorKeywordMoveDown"
        Me.biWorkSectionEditorKeywordMoveDown.Text = "Move Do&wn"
        Me.biWorkSectionEditorKeywordMoveDown.Visible = False
        '
        'biWorkSectionEditorKeywordDecreaseListLevel
        '
        Me.biWorkSectionEditorKeywordDecreaseListLevel.BeginGroup = True
        Me.biWorkSectionEditorKeywordDecreaseListLevel.Enabled = False
        Me.biWorkSectionEditorKeywordDecreaseListLevel.Image = CType(resources.GetObject("biWorkSectionEditorKeywordDecreaseListLevel.Image"), System.Drawing.Image)
        Me.biWorkSectionEditorKeywordDecreaseListLevel.Name = "biWorkSectionEditorKeywordDecreaseListLevel"
        Me.biWorkSectionEditorKeywordDecreaseListLevel.Text = "Decrease Li&st Level"
        Me.biWorkSectionEditorKeywordDecreaseListLevel.Visible = False
        '
        'biWorksectionEditorKeywordIncreaseListLevel
        '
        Me.biWorksectionEditorKeywordIncreaseListLevel.Enabled = False
        Me.biWorksectionEditorKeywordIncreaseListLevel.Image = CType(resources.GetObject("biWorksectionEditorKeywordIncreaseListLevel.Image"), System.Drawing.Image)
        Me.biWorksectionEditorKeywordIncreaseListLevel.Name = "biWorksectionEditorKeywordIncreaseListLevel"
        Me.biWorksectionEditorKeywordIncreaseListLevel.Text = "Incre&ase List Level"
        Me.biWorksectionEditorKeywordIncreaseListLevel.Visible = False
        '
        'biWorkSectionEditorKeywordGuidance
        '
        Me.biWorkSectionEditorKeywordGuidance.BeginGroup = True
        Me.biWorkSectionEditorKeywordGuidance.Enabled = False
        Me.biWorkSectionEditorKeywordGuidance.Name = "biWorkSectionEditorKeywordGuidance"
        Me.biWorkSectionEditorKeywordGuidance.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biWorkSectionEditorKeywordGuidanceAddUserNote, Me.biWorkSectionEditorKeywordGuidanceEditUserNote, Me.biWorkSectionEditorKeywordGuidanceDeleteUserNote})
        Me.biWorkSectionEditorKeywordGuidance.Text = "&Guidance"
        Me.biWorkSectionEditorKeywordGuidance.Visible = False
        '
        'biWorkSectionEditorKeywordGuidanceAddUserNote
        '
        Me.biWorkSectionEditorKeywordGuidanceAddUserNote.Enabled = False
        Me.biWorkSectionEditorKeywordGuidanceAddUserNote.Name = "biWorkSectionEditorKeywordGuidanceAddUserNote"
        Me.biWorkSectionEditorKeywordGuidanceAddUserNote.Text = "&Add Note..."
        '
        'biWorkSectionEditorKeywordGuidanceEditUserNote
        '
        Me.biWorkSectionEditorKeywordGuidanceEditUserNote.Name = "biWorkSectionEditorKeywordGuidanceEditUserNote"
        Me.biWorkSectionEditorKeywordGuidanceEditUserNote.Text = "&Edit Note..."
        Me.biWorkSectionEditorKeywordGuidanceEditUserNote.Visible = False
        '
        'biWorkSectionEditorKeywordGuidanceDeleteUserNote
        '
        Me.biWorkSectionEditorKeywordGuidanceDeleteUserNote.Name = "biWorkSectionEditorKeywordGuidanceDeleteUserNote"
        Me.biWorkSectionEditorKeywordGuidanceDeleteUserNote.Text = "Delete Note"
        Me.biWorkSectionEditorKeywordGuidanceDeleteUserNote.Visible = False
        '
        'biWorkSectionEditorClauseGuidance
        '
        Me.biWorkSectionEditorClauseGuidance.BeginGroup = True
        Me.biWorkSectionEditorClauseGuidance.Enabled = False
        Me.biWorkSectionEditorClauseGuidance.Name = "biWorkSectionEditorClauseGuidance"
        Me.biWorkSectionEditorClauseGuidance.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biWorkSectionEditorClauseGuidanceAddUserNote, Me.biWorkSectionEditorClauseGuidanceEditUserNote, Me.biWorkSectionEditorClauseGuidanceDeleteUserNote})
        Me.biWorkSectionEditorClauseGuidance.Text = "&Guidance"
        Me.biWorkSectionEditorClauseGuidance.Visible = False
        '
        'biWorkSectionEditorClauseGuidanceAddUserNote
        '
        Me.biWorkSectionEditorClauseGuidanceAddUserNote.Name = "biWorkSectionEditorClauseGuidanceAddUserNote"
        Me.biWorkSectionEditorClauseGuidanceAddUserNote.Text = "&Add Note..."
        '
        'biWorkSectionEditorClauseGuidanceEditUserNote
        '
        Me.biWorkSectionEditorClauseGuidanceEditUserNote.Name = "biWorkSectionEditorClauseGuidanceEditUserNote"
        Me.biWorkSectionEditorClauseGuidanceEditUserNote.Text = "&Edit Note..."
        Me.biWorkSectionEditorClauseGuidanceEditUserNote.Visible = False
        '
        'biWorkSectionEditorClauseGuidanceDeleteUserNote
        '
        Me.biWorkSectionEditorClauseGuidanceDeleteUserNote.Name = "biWorkSectionEditorClauseGuidanceDeleteUserNote"
        Me.biWorkSectionEditorClauseGuidanceDeleteUserNote.Text = "&Delete Note"
        Me.biWorkSectionEditorClauseGuidanceDeleteUserNote.Visible = False
        '
        'biValidateContextMenu
        '
        Me.biValidateContextMenu.AutoExpandOnClick = True
        Me.biValidateContextMenu.Name = "biValidateContextMenu"
        Me.biValidateContextMenu.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biValidateAccept, Me.biValidateReject, Me.biValidateShowReport})
        Me.biValidateContextMenu.Text = "ValidateContextMenu"
        '
        'biValidateAccept
        '
        Me.biValidateAccept.Image = CType(resources.GetObject("biValidateAccept.Image"), System.Drawing.Image)
        Me.biValidateAccept.Name = "biValidateAccept"
        Me.biValidateAccept.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biValidateAcceptChangeAndMoveNext, Me.biValidateAcceptChange})
        Me.biValidateAccept.Text = "Accept"
        '
        'biValidateAcceptChangeAndMoveNext
        '
        Me.biValidateAcceptChangeAndMoveNext.Image = CType(resources.GetObject("biValidateAcceptChangeAndMoveNext.Image"), System.Drawing.Image)
        Me.biValidateAcceptChangeAndMoveNext.Name = "biValidateAcceptChangeAndMoveNext"
        Me.biValidateAcceptChangeAndMoveNext.Text = "Accept and move next"
        '
        'biValidateAcceptChange
        '
        Me.biValidateAcceptChange.Image = CType(resources.GetObject("biValidateAcceptChange.Image"), System.Drawing.Image)
        Me.biValidateAcceptChange.Name = "biValidateAcceptChange"
        Me.biValidateAcceptChange.Text = "Accept change"
        '
        'biValidateReject
        '
        Me.biValidateReject.Image = CType(resources.GetObject("biValidateReject.Image"), System.Drawing.Image)
        Me.biValidateReject.Name = "biValidateReject"
        Me.biValidateReject.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biValidateRejectChangeAndMoveNext, Me.biValidateRejectChange})
        Me.biValidateReject.Text = "Reject"
        '
        'biValidateRejectChangeAndMoveNext
        '
        Me.biValidateRejectChangeAndMoveNext.Image = CType(resources.GetObject("biValidateRejectChangeAndMoveNext.Image"), System.Drawing.Image)
        Me.biValidateRejectChangeAndMoveNext.Name = "biValidateRejectChangeAndMoveNext"
        Me.biValidateRejectChangeAndMoveNext.Text = "Reject change and move next"
        '
        'biValidateRejectChange
        '
        Me.biValidateRejectChange.Image = CType(resources.GetObject("biValidateRejectChange.Image"), System.Drawing.Image)
        Me.biValidateRejectChange.Name = "biValidateRejectChange"
        Me.biValidateRejectChange.Text = "Reject change"
        '
        'biValidateShowReport
        '
        Me.biValidateShowReport.BeginGroup = True
        Me.biValidateShowReport.Name = "biValidateShowReport"
        Me.biValidateShowReport.Text = "View update report"
        Me.biValidateShowReport.Visible = False
        '
        'wbEditor
        '
        Me.wbEditor.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ContextMenuBar1.SetContextMenuEx(Me.wbEditor, Me.biSystemEditorContextMenu)
        Me.wbEditor.IsWebBrowserContextMenuEnabled = False
        Me.wbEditor.Location = New System.Drawing.Point(1, 65)
        Me.wbEditor.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbEditor.Name = "wbEditor"
        Me.wbEditor.Size = New System.Drawing.Size(605, 284)
        Me.wbEditor.TabIndex = 0
        '
        'SuperTooltip1
        '
        Me.SuperTooltip1.DefaultFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuperTooltip1.LicenseKey = "YOUR-DOTNETBAR-LICENSE-KEY"
        '
        'tooltipDisplayDelay
        '
        Me.tooltipDisplayDelay.Interval = 1000
        '
        'ucOfficeMasterEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlInvokeCk)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ucOfficeMasterEditor"
        Me.Size = New System.Drawing.Size(607, 352)
        Me.pnlInvokeCk.ResumeLayout(False)
        Me.pnlInvokeCk.PerformLayout()
        Me.pnlPublished.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.ContextMenuBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
