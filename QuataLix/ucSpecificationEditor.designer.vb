<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("WinForms Designer", "")>
Partial Class ucSpecificationEditor
    Inherits System.Windows.Forms.UserControl
    Implements ElteNex.UI.IEditorToolbar

    'NOTE: the Windows Form Designer requires the following procedure
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucSpecificationEditor))
        Me.pnlInvokeCk = New DevComponents.DotNetBar.PanelEx()
        Me.TitleTopBar = New JalriVik.UI.UserControls.TopBarControl()
        Me.pnlProgress = New System.Windows.Forms.Panel()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.pbProgress = New System.Windows.Forms.ProgressBar()
        Me.btnUnschedule = New System.Windows.Forms.Button()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.ContextMenuBar1 = New DevComponents.DotNetBar.ContextMenuBar()
        Me.biSystemEditorContextMenu = New ElteNex.RightClickMenu()
        Me.biSystemEditorCut = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorCopy = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorPaste = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorParkClause = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorUnParkClause = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorDeleteClause = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorCreateNewSchedule = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemEditorUnscheduleEntity = New DevComponents.DotNetBar.ButtonItem()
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
        Me.biSystemEditorAddToOfficeMaster = New DevComponents.DotNetBar.ButtonItem()
        Me.biScopeEditorContextMenu = New ElteNex.RightClickMenu()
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
        Me.biParkButtonContextMenu = New ElteNex.RightClickMenu()
        Me.biParkButtonParkClause = New DevComponents.DotNetBar.ButtonItem()
        Me.biParkButtonUnParkClause = New DevComponents.DotNetBar.ButtonItem()
        Me.biParkButtonDeleteClause = New DevComponents.DotNetBar.ButtonItem()
        Me.biParkButtonParkKeyword = New DevComponents.DotNetBar.ButtonItem()
        Me.biParkButtonUnParkKeyword = New DevComponents.DotNetBar.ButtonItem()
        Me.biParkButtonDeleteKeyword = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorContextMenu = New ElteNex.RightClickMenu()
        Me.biWorkSectionEditorCut = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorCopy = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorPaste = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorNewClause = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorDuplicateClause = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorDeleteClause = New DevComponents.DotNetBar.ButtonItem()
        Me.biWorkSectionEditorNewKeyword = New DevComponents.DotNetBar.ButtonItem()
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
        Me.biWorkSectionEditorAddToOfficeMaster = New DevComponents.DotNetBar.ButtonItem()
        Me.biScheduleEditorContextMenu = New ElteNex.RightClickMenu()
        Me.biScheduleEditorTranspose = New DevComponents.DotNetBar.ButtonItem()
        Me.biScheduleEditorUnscheduleEntity = New DevComponents.DotNetBar.ButtonItem()
        Me.biScheduleEditorUnParkClause = New DevComponents.DotNetBar.ButtonItem()
        Me.biScheduleEditorParkClause = New DevComponents.DotNetBar.ButtonItem()
        Me.lblSchedSelectedType = New DevComponents.DotNetBar.LabelItem()
        Me.biScheduleEditorParkKeyword = New DevComponents.DotNetBar.ButtonItem()
        Me.biScheduleEditorUnParkKeyword = New DevComponents.DotNetBar.ButtonItem()
        Me.biScheduleEditorKeywordDeleteKeyword = New DevComponents.DotNetBar.ButtonItem()
        Me.biScheduleEditorKeywordSetIdentifier = New DevComponents.DotNetBar.ButtonItem()
        Me.biScheduleEditorClauseKeywords = New DevComponents.DotNetBar.ButtonItem()
        Me.liScheduleEditorClauseKeywordsIdentifierKeywords = New DevComponents.DotNetBar.LabelItem()
        Me.liScheduleEditorClauseKeywordsIdentifierKeywordsEnd = New DevComponents.DotNetBar.LabelItem()
        Me.biValidateContextMenu = New ElteNex.RightClickMenu()
        Me.biValidateAccept = New DevComponents.DotNetBar.ButtonItem()
        Me.biValidateAcceptChangeAndMoveNext = New DevComponents.DotNetBar.ButtonItem()
        Me.biValidateAcceptChange = New DevComponents.DotNetBar.ButtonItem()
        Me.biValidateAcceptAllChanges = New DevComponents.DotNetBar.ButtonItem()
        Me.biValidateAcceptAllRefDocChanges = New DevComponents.DotNetBar.ButtonItem()
        Me.biValidateReject = New DevComponents.DotNetBar.ButtonItem()
        Me.biValidateRejectChangeAndMoveNext = New DevComponents.DotNetBar.ButtonItem()
        Me.biValidateRejectChange = New DevComponents.DotNetBar.ButtonItem()
        Me.biValidateOMOpenEditor = New DevComponents.DotNetBar.ButtonItem()
        Me.biValidateOMFeedback = New DevComponents.DotNetBar.ButtonItem()
        Me.biValidateOMFeedbackQUAVOVEX = New DevComponents.DotNetBar.ButtonItem()
        Me.biValidateOMFeedbackOfficeMaster = New DevComponents.DotNetBar.ButtonItem()
        Me.biValidateShowReport = New DevComponents.DotNetBar.ButtonItem()
        Me.biValidateHideUpdates = New DevComponents.DotNetBar.ButtonItem()
        Me.biValidateSuppressUpdates = New DevComponents.DotNetBar.ButtonItem()
        Me.wbEditor = New ElteNex.UI.QUAVOVEXWebBrowser(Me.components)
        Me.lblValidatePanel = New DevComponents.DotNetBar.LabelX()
        Me.SuperTooltip1 = New DevComponents.DotNetBar.SuperTooltip()
        Me.tooltipDisplayDelay = New System.Windows.Forms.Timer(Me.components)
        Me.pnlInvokeCk.SuspendLayout()
        Me.pnlProgress.SuspendLayout()
        CType(Me.ContextMenuBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlInvokeCk
        '
        Me.pnlInvokeCk.CanvasColor = System.Drawing.SystemColors.Control
        Me.pnlInvokeCk.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.pnlInvokeCk.Controls.Add(Me.TitleTopBar)
        Me.pnlInvokeCk.Controls.Add(Me.pnlProgress)
        Me.pnlInvokeCk.Controls.Add(Me.btnUnschedule)
        Me.pnlInvokeCk.Controls.Add(Me.btnRefresh)
        Me.pnlInvokeCk.Controls.Add(Me.ContextMenuBar1)
        Me.pnlInvokeCk.Controls.Add(Me.lblValidatePanel)
        Me.pnlInvokeCk.Controls.Add(Me.wbEditor)
        Me.pnlInvokeCk.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInvokeCk.Location = New System.Drawing.Point(0, 0)
        Me.pnlInvokeCk.MinimumSize = New System.Drawing.Size(77, 0)
        Me.pnlInvokeCk.Name = "pnlInvokeCk"
        Me.pnlInvokeCk.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.pnlInvokeCk.Size = New System.Drawing.Size(607, 352)
        Me.pnlInvokeCk.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.pnlInvokeCk.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.pnlInvokeCk.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.pnlInvokeCk.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.pnlInvokeCk.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemBorder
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
        Me.TitleTopBar.Margin = New System.Windows.Forms.Padding(0)
        Me.TitleTopBar.MinimumSize = New System.Drawing.Size(55, 33)
        Me.TitleTopBar.Name = "TitleTopBar"
        Me.TitleTopBar.Size = New System.Drawing.Size(605, 33)
        Me.TitleTopBar.TabIndex = 2
        '
        'pnlProgress
        '
        Me.pnlProgress.BackColor = System.Drawing.SystemColors.Window
        Me.pnlProgress.Controls.Add(Me.lblProgress)
        Me.pnlProgress.Controls.Add(Me.pbProgress)
        Me.pnlProgress.Location = New System.Drawing.Point(187, 170)
        Me.pnlProgress.Name = "pnlProgress"
        Me.pnlProgress.Size = New System.Drawing.Size(252, 80)
        Me.pnlProgress.TabIndex = 5
        Me.pnlProgress.Visible = False
        '
        'lblProgress
        '
        Me.lblProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProgress.AutoEllipsis = True
        Me.lblProgress.Location = New System.Drawing.Point(19, 45)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(215, 17)
        Me.lblProgress.TabIndex = 1
        Me.lblProgress.Text = "Loading..."
        Me.lblProgress.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pbProgress
        '
        Me.pbProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbProgress.Location = New System.Drawing.Point(19, 15)
        Me.pbProgress.Name = "pbProgress"
        Me.pbProgress.Size = New System.Drawing.Size(215, 23)
        Me.pbProgress.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pbProgress.TabIndex = 0
        '
        'btnUnschedule
        '
        Me.btnUnschedule.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUnschedule.Location = New System.Drawing.Point(384, 39)
        Me.btnUnschedule.Name = "btnUnschedule"
        Me.btnUnschedule.Size = New System.Drawing.Size(138, 23)
        Me.btnUnschedule.TabIndex = 4
        Me.btnUnschedule.Text = "Unschedule to update"
        Me.btnUnschedule.UseVisualStyleBackColor = True
        Me.btnUnschedule.Visible = False
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.Location = New System.Drawing.Point(528, 39)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(75, 23)
        Me.btnRefresh.TabIndex = 3
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        Me.btnRefresh.Visible = False
        '
        'ContextMenuBar1
        '
        Me.ContextMenuBar1.AntiAlias = True
        Me.ContextMenuBar1.DockSide = DevComponents.DotNetBar.eDockSide.Document
        Me.ContextMenuBar1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biSystemEditorContextMenu, Me.biScopeEditorContextMenu, Me.biParkButtonContextMenu, Me.biWorkSectionEditorContextMenu, Me.biScheduleEditorContextMenu, Me.biValidateContextMenu})
        Me.ContextMenuBar1.Location = New System.Drawing.Point(27, 73)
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
        Me.biSystemEditorContextMenu.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biSystemEditorCut, Me.biSystemEditorCopy, Me.biSystemEditorPaste, Me.biSystemEditorParkClause, Me.biSystemEditorUnParkClause, Me.biSystemEditorDeleteClause, Me.biSystemEditorCreateNewSchedule, Me.biSystemEditorUnscheduleEntity, Me.biSystemEditorNewKeyword, Me.biSystemEditorParkKeyword, Me.biSystemEditorUnParkKeyword, Me.biSystemEditorDeleteKeyword, Me.biSystemEditorKeywordSetIdentifier, Me.biSystemEditorKeywordMove, Me.biSystemEditorClauseKeywords, Me.biSystemEditorClauseGuidance, Me.biSystemEditorKeywordGuidance, Me.biSystemEditorAddToOfficeMaster})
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
        'biSystemEditorCreateNewSchedule
        '
        Me.biSystemEditorCreateNewSchedule.BeginGroup = True
        Me.biSystemEditorCreateNewSchedule.Enabled = False
        Me.biSystemEditorCreateNewSchedule.Name = "biSystemEditorCreateNewSchedule"
        Me.biSystemEditorCreateNewSchedule.Text = "&Schedule this clause"
        '
        'biSystemEditorUnscheduleEntity
        '
        Me.biSystemEditorUnscheduleEntity.BeginGroup = True
        Me.biSystemEditorUnscheduleEntity.Enabled = False
        Me.biSystemEditorUnscheduleEntity.Name = "biSystemEditorUnscheduleEntity"
        Me.biSystemEditorUnscheduleEntity.Text = "Unsc&hedule"
        '
        'biSystemEditorNewKeyword
        '
        Me.biSystemEditorNewKeyword.BeginGroup = True
        Me.biSystemEditorNewKeyword.Enabled = False
        Me.biSystemEditorNewKeyword.Image = CType(resources.GetObject("biSystemEditorNewKeyword.Image"), System.Drawing.Image)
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
        Me.biSystemEditorDeleteKeyword.Text = "D&elete Clause Item"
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
        Me.biSystemEditorKeywordMove.Name = "biSystemEditorKeywordMove"
        Me.biSystemEditorKeywordMove.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biSystemEditorKeywordMoveUp, Me.biSystemEditorKeywordMoveDown, Me.biSystemEditorKeywordDecreaseListLevel, Me.biSystemEditorKeywordIncreaseListLevel})
        Me.biSystemEditorKeywordMove.Text = "Move Clause Item"
        '
        'biSystemEditorKeywordMoveUp
        '
        Me.biSystemEditorKeywordMoveUp.BeginGroup = True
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
        'biSystemEditorAddToOfficeMaster
        '
        Me.biSystemEditorAddToOfficeMaster.BeginGroup = True
        Me.biSystemEditorAddToOfficeMaster.Enabled = False
        Me.biSystemEditorAddToOfficeMaster.Image = CType(resources.GetObject("biSystemEditorAddToOfficeMaster.Image"), System.Drawing.Image)
        Me.biSystemEditorAddToOfficeMaster.Name = "biSystemEditorAddToOfficeMaster"
        Me.biSystemEditorAddToOfficeMaster.Text = "&Add To Office Master"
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
        Me.biWorkSectionEditorContextMenu.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biWorkSectionEditorCut, Me.biWorkSectionEditorCopy, Me.biWorkSectionEditorPaste, Me.biWorkSectionEditorNewClause, Me.biWorkSectionEditorDuplicateClause, Me.biWorkSectionEditorDeleteClause, Me.biWorkSectionEditorNewKeyword, Me.biWorkSectionEditorParkKeyword, Me.biWorkSectionEditorUnParkKeyword, Me.biWorkSectionEditorDeleteKeyword, Me.biWorkSectionEditorKeywordMove, Me.biWorkSectionEditorKeywordGuidance, Me.biWorkSectionEditorClauseGuidance, Me.biWorkSectionEditorAddToOfficeMaster})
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
        Me.biWorkSectionEditorNewClause.Image = CType(resources.GetObject("biWorkSectionEditorNewClause.Image"), System.Drawing.Image)
        Me.biWorkSectionEditorNewClause.Name = "biWorkSectionEditorNewClause"
        Me.biWorkSectionEditorNewClause.Text = "&New Clause"
        '
        'biWorkSectionEditorDuplicateClause
        '
        Me.biWorkSectionEditorDuplicateClause.Enabled = False
        Me.biWorkSectionEditorDuplicateClause.Image = CType(resources.GetObject("biWorkSectionEditorDuplicateClause.Image"), System.Drawing.Image)
        Me.biWorkSectionEditorDuplicateClause.Name = "biWorkSectionEditorDuplicateClause"
        Me.biWorkSectionEditorDuplicateClause.Text = "Duplicat&e Clause"
        Me.biWorkSectionEditorDuplicateClause.Visible = False
        '
        'biWorkSectionEditorDeleteClause
        '
        Me.biWorkSectionEditorDeleteClause.Enabled = False
        Me.biWorkSectionEditorDeleteClause.Image = CType(resources.GetObject("biWorkSectionEditorDeleteClause.Image"), System.Drawing.Image)
        Me.biWorkSectionEditorDeleteClause.Name = "biWorkSectionEditorDeleteClause"
        Me.biWorkSectionEditorDeleteClause.Text = "&Delete Clause"
        '
        'biWorkSectionEditorNewKeyword
        '
        Me.biWorkSectionEditorNewKeyword.BeginGroup = True
        Me.biWorkSectionEditorNewKeyword.Enabled = False
        Me.biWorkSectionEditorNewKeyword.Image = CType(resources.GetObject("biWorkSectionEditorNewKeyword.Image"), System.Drawing.Image)
        Me.biWorkSectionEditorNewKeyword.Name = "biWorkSectionEditorNewKeyword"
        Me.biWorkSectionEditorNewKeyword.Text = "Ne&w Clause Item"
        Me.biWorkSectionEditorNewKeyword.Visible = False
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
        Me.biWorkSectionEditorDeleteKeyword.Text = "D&elete Clause Item"
        Me.biWorkSectionEditorDeleteKeyword.Visible = False
        '
        'biWorkSectionEditorKeywordMove
        '
        Me.biWorkSectionEditorKeywordMove.BeginGroup = True
        Me.biWorkSectionEditorKeywordMove.Name = "biWorkSectionEditorKeywordMove"
        Me.biWorkSectionEditorKeywordMove.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biWorksectionEditorKeywordMoveUp, Me.biWorkSectionEditorKeywordMoveDown, Me.biWorkSectionEditorKeywordDecreaseListLevel, Me.biWorksectionEditorKeywordIncreaseListLevel})
        Me.biWorkSectionEditorKeywordMove.Text = "&Move Clause Item"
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
        'biWorkSectionEditorAddToOfficeMaster
        '
        Me.biWorkSectionEditorAddToOfficeMaster.BeginGroup = True
        Me.biWorkSectionEditorAddToOfficeMaster.Enabled = False
        Me.biWorkSectionEditorAddToOfficeMaster.Image = CType(resources.GetObject("biWorkSectionEditorAddToOfficeMaster.Image"), System.Drawing.Image)
        Me.biWorkSectionEditorAddToOfficeMaster.Name = "biWorkSectionEditorAddToOfficeMaster"
        Me.biWorkSectionEditorAddToOfficeMaster.Text = "&Add To Office Master"
        Me.biWorkSectionEditorAddToOfficeMaster.Visible = False
        '
        'biScheduleEditorContextMenu
        '
        Me.biScheduleEditorContextMenu.AutoExpandOnClick = True
        Me.biScheduleEditorContextMenu.Name = "biScheduleEditorContextMenu"
        Me.biScheduleEditorContextMenu.PopupAnimation = DevComponents.DotNetBar.ePopupAnimation.None
        Me.biScheduleEditorContextMenu.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biScheduleEditorTranspose, Me.biScheduleEditorUnscheduleEntity, Me.biScheduleEditorUnParkClause, Me.biScheduleEditorParkClause, Me.lblSchedSelectedType, Me.biScheduleEditorParkKeyword, Me.biScheduleEditorUnParkKeyword, Me.biScheduleEditorKeywordDeleteKeyword, Me.biScheduleEditorKeywordSetIdentifier, Me.biScheduleEditorClauseKeywords})
        Me.biScheduleEditorContextMenu.Text = "ScheduleEditorContextMenu"
        '
        'biScheduleEditorTranspose
        '
        Me.biScheduleEditorTranspose.Enabled = False
        Me.biScheduleEditorTranspose.Name = "biScheduleEditorTranspose"
        Me.biScheduleEditorTranspose.Text = "Transpose axes"
        '
        'biScheduleEditorUnscheduleEntity
        '
        Me.biScheduleEditorUnscheduleEntity.Enabled = False
        Me.biScheduleEditorUnscheduleEntity.Name = "biScheduleEditorUnscheduleEntity"
        Me.biScheduleEditorUnscheduleEntity.Text = "Unschedule"
        '
        'biScheduleEditorUnParkClause
        '
        Me.biScheduleEditorUnParkClause.BeginGroup = True
        Me.biScheduleEditorUnParkClause.Enabled = False
        Me.biScheduleEditorUnParkClause.Image = CType(resources.GetObject("biScheduleEditorUnParkClause.Image"), System.Drawing.Image)
        Me.biScheduleEditorUnParkClause.Name = "biScheduleEditorUnParkClause"
        Me.biScheduleEditorUnParkClause.Text = "&Unpark Clause"
        Me.biScheduleEditorUnParkClause.Visible = False
        '
        'biScheduleEditorParkClause
        '
        Me.biScheduleEditorParkClause.BeginGroup = True
        Me.biScheduleEditorParkClause.Enabled = False
        Me.biScheduleEditorParkClause.Image = CType(resources.GetObject("biScheduleEditorParkClause.Image"), System.Drawing.Image)
        Me.biScheduleEditorParkClause.Name = "biScheduleEditorParkClause"
        Me.biScheduleEditorParkClause.Text = "&Park Clause"
        Me.biScheduleEditorParkClause.Visible = False
        '
        'lblSchedSelectedType
        '
        Me.lblSchedSelectedType.BackColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.lblSchedSelectedType.BorderSide = DevComponents.DotNetBar.eBorderSide.Bottom
        Me.lblSchedSelectedType.BorderType = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.lblSchedSelectedType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(21, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.lblSchedSelectedType.Name = "lblSchedSelectedType"
        Me.lblSchedSelectedType.PaddingBottom = 1
        Me.lblSchedSelectedType.PaddingLeft = 10
        Me.lblSchedSelectedType.PaddingTop = 1
        Me.lblSchedSelectedType.SingleLineColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.lblSchedSelectedType.Text = "LabelItem1"
        Me.lblSchedSelectedType.Visible = False
        '
        'biScheduleEditorParkKeyword
        '
        Me.biScheduleEditorParkKeyword.BeginGroup = True
        Me.biScheduleEditorParkKeyword.Enabled = False
        Me.biScheduleEditorParkKeyword.Image = CType(resources.GetObject("biScheduleEditorParkKeyword.Image"), System.Drawing.Image)
        Me.biScheduleEditorParkKeyword.Name = "biScheduleEditorParkKeyword"
        Me.biScheduleEditorParkKeyword.Text = "Par&k Clause Item"
        Me.biScheduleEditorParkKeyword.Visible = False
        '
        'biScheduleEditorUnParkKeyword
        '
        Me.biScheduleEditorUnParkKeyword.BeginGroup = True
        Me.biScheduleEditorUnParkKeyword.Enabled = False
        Me.biScheduleEditorUnParkKeyword.Image = CType(resources.GetObject("biScheduleEditorUnParkKeyword.Image"), System.Drawing.Image)
        Me.biScheduleEditorUnParkKeyword.Name = "biScheduleEditorUnParkKeyword"
        Me.biScheduleEditorUnParkKeyword.Text = "&Unpark Clause Item"
        Me.biScheduleEditorUnParkKeyword.Visible = False
        '
        'biScheduleEditorKeywordDeleteKeyword
        '
        Me.biScheduleEditorKeywordDeleteKeyword.Enabled = False
        Me.biScheduleEditorKeywordDeleteKeyword.Image = CType(resources.GetObject("biScheduleEditorKeywordDeleteKeyword.Image"), System.Drawing.Image)
        Me.biScheduleEditorKeywordDeleteKeyword.Name = "biScheduleEditorKeywordDeleteKeyword"
        Me.biScheduleEditorKeywordDeleteKeyword.Text = "Delete Clause Item"
        Me.biScheduleEditorKeywordDeleteKeyword.Visible = False
        '
        'biScheduleEditorKeywordSetIdentifier
        '
        Me.biScheduleEditorKeywordSetIdentifier.BeginGroup = True
        Me.biScheduleEditorKeywordSetIdentifier.Enabled = False
        Me.biScheduleEditorKeywordSetIdentifier.Image = CType(resources.GetObject("biScheduleEditorKeywordSetIdentifier.Image"), System.Drawing.Image)
        Me.biScheduleEditorKeywordSetIdentifier.Name = "biScheduleEditorKeywordSetIdentifier"
        Me.biScheduleEditorKeywordSetIdentifier.Text = "Clause Suffi&x"
        Me.biScheduleEditorKeywordSetIdentifier.Visible = False
        '
        'biScheduleEditorClauseKeywords
        '
        Me.biScheduleEditorClauseKeywords.BeginGroup = True
        Me.biScheduleEditorClauseKeywords.Name = "biScheduleEditorClauseKeywords"
        Me.biScheduleEditorClauseKeywords.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.liScheduleEditorClauseKeywordsIdentifierKeywords, Me.liScheduleEditorClauseKeywordsIdentifierKeywordsEnd})
        Me.biScheduleEditorClauseKeywords.Text = "Clause Item&s"
        Me.biScheduleEditorClauseKeywords.Visible = False
        '
        'liScheduleEditorClauseKeywordsIdentifierKeywords
        '
        Me.liScheduleEditorClauseKeywordsIdentifierKeywords.BackColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.liScheduleEditorClauseKeywordsIdentifierKeywords.BorderSide = DevComponents.DotNetBar.eBorderSide.Bottom
        Me.liScheduleEditorClauseKeywordsIdentifierKeywords.BorderType = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.liScheduleEditorClauseKeywordsIdentifierKeywords.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(21, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.liScheduleEditorClauseKeywordsIdentifierKeywords.Name = "liScheduleEditorClauseKeywordsIdentifierKeywords"
        Me.liScheduleEditorClauseKeywordsIdentifierKeywords.PaddingBottom = 1
        Me.liScheduleEditorClauseKeywordsIdentifierKeywords.PaddingLeft = 10
        Me.liScheduleEditorClauseKeywordsIdentifierKeywords.PaddingTop = 1
        Me.liScheduleEditorClauseKeywordsIdentifierKeywords.SingleLineColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.liScheduleEditorClauseKeywordsIdentifierKeywords.Text = "Add universal clause item"
        '
        'liScheduleEditorClauseKeywordsIdentifierKeywordsEnd
        '
        Me.liScheduleEditorClauseKeywordsIdentifierKeywordsEnd.Enabled = False
        Me.liScheduleEditorClauseKeywordsIdentifierKeywordsEnd.Name = "liScheduleEditorClauseKeywordsIdentifierKeywordsEnd"
        Me.liScheduleEditorClauseKeywordsIdentifierKeywordsEnd.Text = "New Label"
        Me.liScheduleEditorClauseKeywordsIdentifierKeywordsEnd.Visible = False
        '
        'biValidateContextMenu
        '
        Me.biValidateContextMenu.AutoExpandOnClick = True
        Me.biValidateContextMenu.Name = "biValidateContextMenu"
        Me.biValidateContextMenu.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biValidateAccept, Me.biValidateReject, Me.biValidateOMOpenEditor, Me.biValidateOMFeedback, Me.biValidateShowReport, Me.biValidateHideUpdates, Me.biValidateSuppressUpdates})
        Me.biValidateContextMenu.Text = "ValidateContextMenu"
        '
        'biValidateAccept
        '
        Me.biValidateAccept.Image = CType(resources.GetObject("biValidateAccept.Image"), System.Drawing.Image)
        Me.biValidateAccept.Name = "biValidateAccept"
        Me.biValidateAccept.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biValidateAcceptChangeAndMoveNext, Me.biValidateAcceptChange, Me.biValidateAcceptAllChanges, Me.biValidateAcceptAllRefDocChanges})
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
        'biValidateAcceptAllChanges
        '
        Me.biValidateAcceptAllChanges.Image = CType(resources.GetObject("biValidateAcceptAllChanges.Image"), System.Drawing.Image)
        Me.biValidateAcceptAllChanges.Name = "biValidateAcceptAllChanges"
        Me.biValidateAcceptAllChanges.Text = "Accept all changes in this job"
        '
        'biValidateAcceptAllRefDocChanges
        '
        Me.biValidateAcceptAllRefDocChanges.Name = "biValidateAcceptAllRefDocChanges"
        Me.biValidateAcceptAllRefDocChanges.Text = "Accept all reference updates"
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
        'biValidateOMOpenEditor
        '
        Me.biValidateOMOpenEditor.BeginGroup = True
        Me.biValidateOMOpenEditor.Name = "biValidateOMOpenEditor"
        Me.biValidateOMOpenEditor.Text = "Open Office Master clause"
        Me.biValidateOMOpenEditor.Visible = False
        '
        'biValidateOMFeedback
        '
        Me.biValidateOMFeedback.Name = "biValidateOMFeedback"
        Me.biValidateOMFeedback.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biValidateOMFeedbackQUAVOVEX, Me.biValidateOMFeedbackOfficeMaster})
        Me.biValidateOMFeedback.Text = "Feedback"
        Me.biValidateOMFeedback.Visible = False
        '
        'biValidateOMFeedbackQUAVOVEX
        '
        Me.biValidateOMFeedbackQUAVOVEX.Name = "biValidateOMFeedbackQUAVOVEX"
        Me.biValidateOMFeedbackQUAVOVEX.Text = "QUAVOVEX"
        '
        'biValidateOMFeedbackOfficeMaster
        '
        Me.biValidateOMFeedbackOfficeMaster.Name = "biValidateOMFeedbackOfficeMaster"
        Me.biValidateOMFeedbackOfficeMaster.Text = "Office Master"
        '
        'biValidateShowReport
        '
        Me.biValidateShowReport.BeginGroup = True
        Me.biValidateShowReport.Name = "biValidateShowReport"
        Me.biValidateShowReport.Text = "View update report"
        '
        'biValidateHideUpdates
        '
        Me.biValidateHideUpdates.BeginGroup = True
        Me.biValidateHideUpdates.Image = CType(resources.GetObject("biValidateHideUpdates.Image"), System.Drawing.Image)
        Me.biValidateHideUpdates.Name = "biValidateHideUpdates"
        Me.biValidateHideUpdates.Text = "Hide updates"
        '
        'biValidateSuppressUpdates
        '
        Me.biValidateSuppressUpdates.Image = CType(resources.GetObject("biValidateSuppressUpdates.Image"), System.Drawing.Image)
        Me.biValidateSuppressUpdates.Name = "biValidateSuppressUpdates"
        Me.biValidateSuppressUpdates.Text = "Stop updates for this job"
        '
        'wbEditor
        '
        Me.wbEditor.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ContextMenuBar1.SetContextMenuEx(Me.wbEditor, Me.biSystemEditorContextMenu)
        Me.wbEditor.IsWebBrowserContextMenuEnabled = False
        Me.wbEditor.Location = New System.Drawing.Point(1, 33)
        Me.wbEditor.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbEditor.Name = "wbEditor"
        Me.wbEditor.Size = New System.Drawing.Size(605, 318)
        Me.wbEditor.TabIndex = 0
        '
        'lblValidatePanel
        '
        Me.lblValidatePanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblValidatePanel.BackColor = System.Drawing.Color.Transparent
        Me.lblValidatePanel.BackgroundImage = CType(resources.GetObject("lblValidatePanel.BackgroundImage"), System.Drawing.Image)
        Me.lblValidatePanel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.lblValidatePanel.BackgroundStyle.Class = ""
        Me.lblValidatePanel.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblValidatePanel.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValidatePanel.Image = CType(resources.GetObject("lblValidatePanel.Image"), System.Drawing.Image)
        Me.lblValidatePanel.Location = New System.Drawing.Point(1, 33)
        Me.lblValidatePanel.Margin = New System.Windows.Forms.Padding(0)
        Me.lblValidatePanel.Name = "lblValidatePanel"
        Me.lblValidatePanel.PaddingLeft = 10
        Me.lblValidatePanel.Size = New System.Drawing.Size(604, 33)
        Me.lblValidatePanel.TabIndex = 3
        Me.lblValidatePanel.Text = "  Updates now available for this system"
        Me.lblValidatePanel.Visible = False
        '
        'SuperTooltip1
        '
        Me.SuperTooltip1.DefaultFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuperTooltip1.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        '
        'tooltipDisplayDelay
        '
        Me.tooltipDisplayDelay.Interval = 1000
        '
        'ucSpecificationEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlInvokeCk)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ucSpecificationEditor"
        Me.Size = New System.Drawing.Size(607, 352)
        Me.pnlInvokeCk.ResumeLayout(False)
        Me.pnlInvokeCk.PerformLayout()
        Me.pnlProgress.ResumeLayout(False)
        CType(Me.ContextMenuBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
