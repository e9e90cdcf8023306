<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.CodeDom.Compiler.GeneratedCode("WinForms Designer", "")> _
Partial Class ucOfficeMasterEditor
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucOfficeMasterEditor))
        Me.ValidateComplianceMgr = New DevComponents.DotNetBar.StyleManager(Me.components)
        Me.StyleManager1 = New DevComponents.DotNetBar.StyleManager(Me.components)
        Me.timerLighting = New System.Windows.Forms.Timer(Me.components)
        Me.CutCommand = New DevComponents.DotNetBar.ButtonX()
        Me.CopyCommand = New DevComponents.DotNetBar.ButtonX()
        Me.PasteCommand = New DevComponents.DotNetBar.ButtonX()
        Me.BoldCommand = New DevComponents.DotNetBar.ButtonX()
        Me.ItalicCommand = New DevComponents.DotNetBar.ButtonX()
        Me.UnderlineCommand = New DevComponents.DotNetBar.ButtonX()
        Me.StrikethroughCommand = New DevComponents.DotNetBar.ButtonX()
        Me.SubscriptCommand = New DevComponents.DotNetBar.ButtonX()
        Me.SuperscriptCommand = New DevComponents.DotNetBar.ButtonX()
        Me.biParkButtonContextMenu = New DevComponents.DotNetBar.ButtonItem()
        Me.ImageCache = New System.Windows.Forms.ImageList(Me.components)
        Me.QUAVOVEXCommandBarMgr = New System.Windows.Forms.ImageList(Me.components)
        Me.tmEditorStartup = New System.Windows.Forms.Timer(Me.components)
        Me.pnlInvokeCk = New ElteNex.UI.InvokeCheckoutPanel()
        Me.spbrEditor1 = New DevComponents.DotNetBar.SuperTabControl()
        Me.SuperTabControlPanel1 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.wbEditor = New ElteNex.UI.QUAVOVEXWebBrowser()
        Me.toolProjectDetails = New DevComponents.DotNetBar.SuperTabItem()
        Me.tabControlPanel3 = New System.Windows.Forms.FlowLayoutPanel()
        Me.cntComboControls = New System.Windows.Forms.Panel()
        Me.cntCopyPasteControls = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.cntFontColourHighlight = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanel_SaveClose = New System.Windows.Forms.FlowLayoutPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnOMUnlock = New DevComponents.DotNetBar.ButtonX()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnSaveDraft = New DevComponents.DotNetBar.ButtonX()
        Me.btnPublish = New DevComponents.DotNetBar.ButtonX()
        Me.cntCloseEditBar = New System.Windows.Forms.Panel()
        Me.TitleTopBar = New JalriVik.UI.UserControls.TopBarControl()
        Me.LabelX1 = New System.Windows.Forms.Label()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.cmnOMSaveClose = New ElteNex.UI.QUAVOVEXCommandBarManager()
        Me.pnlPublished = New System.Windows.Forms.Panel()
        Me.m_tmrSearchPinkFlashes = New System.Windows.Forms.Timer(Me.components)
        CType(Me.pnlInvokeCk, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInvokeCk.SuspendLayout()
        CType(Me.spbrEditor1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spbrEditor1.SuspendLayout()
        Me.SuperTabControlPanel1.SuspendLayout()
        Me.tabControlPanel3.SuspendLayout()
        Me.cntComboControls.SuspendLayout()
        Me.cntCopyPasteControls.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.cntFontColourHighlight.SuspendLayout()
        Me.FlowLayoutPanel_SaveClose.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ValidateComplianceMgr
        '
        Me.ValidateComplianceMgr.ManagerColorTint = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.ValidateComplianceMgr.ManagerStyle = DevComponents.DotNetBar.eStyle.Office2010Black
        Me.ValidateComplianceMgr.ThemeAware = True
        '
        'StyleManager1
        '
        Me.StyleManager1.ManagerColorTint = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.StyleManager1.ManagerStyle = DevComponents.DotNetBar.eStyle.Office2007Black
        Me.StyleManager1.MetroColorParameters = New DevComponents.DotNetBar.Metro.ColorTables.MetroColorGeneratorParameters(System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer)))
        Me.StyleManager1.ThemeAware = True
        '
        'timerLighting
        '
        '
        'CutCommand
        '
        Me.CutCommand.Image = My.Resources.cut
        Me.CutCommand.Name = "CutCommand"
        Me.CutCommand.Tooltip = "Cut"
        '
        'CopyCommand
        '
        Me.CopyCommand.Image = My.Resources.copy
        Me.CopyCommand.Name = "CopyCommand"
        Me.CopyCommand.Tooltip = "Copy"
        '
        'PasteCommand
        '
        Me.PasteCommand.Image = My.Resources.paste
        Me.PasteCommand.Name = "PasteCommand"
        Me.PasteCommand.Tooltip = "Paste"
        '
        'BoldCommand
        '
        Me.BoldCommand.Image = My.Resources.bold
        Me.BoldCommand.Name = "BoldCommand"
        Me.BoldCommand.Tooltip = "Bold"
        '
        'ItalicCommand
        '
        Me.ItalicCommand.Image = My.Resources.italic
        Me.ItalicCommand.Name = "ItalicCommand"
        Me.ItalicCommand.Tooltip = "Italic"
        '
        'UnderlineCommand
        '
        Me.UnderlineCommand.Image = My.Resources.underline
        Me.UnderlineCommand.Name = "UnderlineCommand"
        Me.UnderlineCommand.Tooltip = "Underline"
        '
        'StrikethroughCommand
        '
        Me.StrikethroughCommand.Image = My.Resources.strikethrough
        Me.StrikethroughCommand.Name = "StrikethroughCommand"
        Me.StrikethroughCommand.Tooltip = "Strikethrough"
        '
        'SubscriptCommand
        '
        Me.SubscriptCommand.Image = My.Resources.subscript
        Me.SubscriptCommand.Name = "SubscriptCommand"
        Me.SubscriptCommand.Tooltip = "Subscript"
        '
        'SuperscriptCommand
        '
        Me.SuperscriptCommand.Image = My.Resources.superscript
        Me.SuperscriptCommand.Name = "SuperscriptCommand"
        Me.SuperscriptCommand.Tooltip = "Superscript"
        '
        'biParkButtonContextMenu
        '
        Me.biParkButtonContextMenu.Name = "biParkButtonContextMenu"
        '
        'ImageCache
        '
        Me.ImageCache.ImageStream = CType(resources.GetObject("ImageCache.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageCache.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageCache.Images.SetKeyName(0, "CInstruct")
        Me.ImageCache.Images.SetKeyName(1, "cCommercial")
        Me.ImageCache.Images.SetKeyName(2, "Cord")
        Me.ImageCache.Images.SetKeyName(3, "Cannotation")
        Me.ImageCache.Images.SetKeyName(4, "closeall")
        Me.ImageCache.Images.SetKeyName(5, "project")
        Me.ImageCache.Images.SetKeyName(6, "environment")
        Me.ImageCache.Images.SetKeyName(7, "specification")
        Me.ImageCache.Images.SetKeyName(8, "clause")
        Me.ImageCache.Images.SetKeyName(9, "tab")
        Me.ImageCache.Images.SetKeyName(10, "indentrem")
        Me.ImageCache.Images.SetKeyName(11, "indentadd")
        Me.ImageCache.Images.SetKeyName(12, "delete")
        Me.ImageCache.Images.SetKeyName(13, "edit_clause")
        Me.ImageCache.Images.SetKeyName(14, "checkin")
        Me.ImageCache.Images.SetKeyName(15, "checkout")
        Me.ImageCache.Images.SetKeyName(16, "comment")
        '
        'QUAVOVEXCommandBarMgr
        '
        Me.QUAVOVEXCommandBarMgr.ImageStream = CType(resources.GetObject("QUAVOVEXCommandBarMgr.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.QUAVOVEXCommandBarMgr.TransparentColor = System.Drawing.Color.Transparent
        Me.QUAVOVEXCommandBarMgr.Images.SetKeyName(0, "closeall")
        Me.QUAVOVEXCommandBarMgr.Images.SetKeyName(1, "cancel")
        Me.QUAVOVEXCommandBarMgr.Images.SetKeyName(2, "refresh")
        Me.QUAVOVEXCommandBarMgr.Images.SetKeyName(3, "save")
        Me.QUAVOVEXCommandBarMgr.Images.SetKeyName(4, "pin_green")
        Me.QUAVOVEXCommandBarMgr.Images.SetKeyName(5, "minimize")
        '
        'tmEditorStartup
        '
        '
        'pnlInvokeCk
        '
        Me.pnlInvokeCk.Controls.Add(Me.spbrEditor1)
        Me.pnlInvokeCk.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInvokeCk.Location = New System.Drawing.Point(0, 0)
        Me.pnlInvokeCk.Name = "pnlInvokeCk"
        Me.pnlInvokeCk.Size = New System.Drawing.Size(1063, 647)
        Me.pnlInvokeCk.TabIndex = 7
        '
        'spbrEditor1
        '
        Me.spbrEditor1.CloseButtonOnTabsVisible = False
        Me.spbrEditor1.Controls.Add(Me.SuperTabControlPanel1)
        Me.spbrEditor1.Controls.Add(Me.tabControlPanel3)
        Me.spbrEditor1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spbrEditor1.ForeColor = System.Drawing.Color.Black
        Me.spbrEditor1.Location = New System.Drawing.Point(0, 0)
        Me.spbrEditor1.Name = "spbrEditor1"
        Me.spbrEditor1.ReorderTabsEnabled = True
        Me.spbrEditor1.SelectedTabFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.spbrEditor1.SelectedTabIndex = 0
        Me.spbrEditor1.Size = New System.Drawing.Size(1063, 647)
        Me.spbrEditor1.TabFont = New System.Drawing.Font("Tahoma", 9.0!)
        Me.spbrEditor1.TabIndex = 4
        Me.spbrEditor1.TabLayoutType = DevComponents.DotNetBar.eSuperTabLayoutType.SingleLineFit
        Me.spbrEditor1.Tabs.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.toolProjectDetails})
        '
        'SuperTabControlPanel1
        '
        Me.SuperTabControlPanel1.Controls.Add(Me.wbEditor)
        Me.SuperTabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel1.Location = New System.Drawing.Point(0, 64)
        Me.SuperTabControlPanel1.Name = "SuperTabControlPanel1"
        Me.SuperTabControlPanel1.Size = New System.Drawing.Size(1063, 583)
        Me.SuperTabControlPanel1.TabIndex = 0
        Me.SuperTabControlPanel1.TabItem = Me.toolProjectDetails
        '
        'wbEditor
        '
        Me.wbEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbEditor.Location = New System.Drawing.Point(0, 0)
        Me.wbEditor.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbEditor.Name = "wbEditor"
        Me.wbEditor.Size = New System.Drawing.Size(1063, 583)
        Me.wbEditor.TabIndex = 0
        '
        'toolProjectDetails
        '
        Me.toolProjectDetails.AttachedControl = Me.SuperTabControlPanel1
        Me.toolProjectDetails.GlobalItem = False
        Me.toolProjectDetails.Image = My.Resources.screen_allclauses_small
        Me.toolProjectDetails.Name = "toolProjectDetails"
        Me.toolProjectDetails.Text = "Editor"
        '
        'tabControlPanel3
        '
        Me.tabControlPanel3.BackColor = System.Drawing.SystemColors.Control
        Me.tabControlPanel3.Controls.Add(Me.cntComboControls)
        Me.tabControlPanel3.Controls.Add(Me.cntCopyPasteControls)
        Me.tabControlPanel3.Controls.Add(Me.cntFontColourHighlight)
        Me.tabControlPanel3.Controls.Add(Me.FlowLayoutPanel_SaveClose)
        Me.tabControlPanel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.tabControlPanel3.Location = New System.Drawing.Point(0, 0)
        Me.tabControlPanel3.Name = "tabControlPanel3"
        Me.tabControlPanel3.Padding = New System.Windows.Forms.Padding(10, 1, 1, 1)
        Me.tabControlPanel3.Size = New System.Drawing.Size(1063, 64)
        Me.tabControlPanel3.TabIndex = 1
        '
        'cntComboControls
        '
        Me.cntComboControls.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cntComboControls.Controls.Add(Me.cntCopyPasteControls)
        Me.cntComboControls.Location = New System.Drawing.Point(193, 1)
        Me.cntComboControls.Name = "cntComboControls"
        Me.cntComboControls.Size = New System.Drawing.Size(37, 64)
        Me.cntComboControls.TabIndex = 11
        '
        'cntCopyPasteControls
        '
        Me.cntCopyPasteControls.Controls.Add(Me.TableLayoutPanel1)
        Me.cntCopyPasteControls.Location = New System.Drawing.Point(0, 0)
        Me.cntCopyPasteControls.Name = "cntCopyPasteControls"
        Me.cntCopyPasteControls.Size = New System.Drawing.Size(27, 62)
        Me.cntCopyPasteControls.TabIndex = 3
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.CutCommand, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CopyCommand, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.PasteCommand, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(27, 62)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'cntFontColourHighlight
        '
        Me.cntFontColourHighlight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cntFontColourHighlight.Controls.Add(Me.BoldCommand)
        Me.cntFontColourHighlight.Controls.Add(Me.ItalicCommand)
        Me.cntFontColourHighlight.Controls.Add(Me.StrikethroughCommand)
        Me.cntFontColourHighlight.Controls.Add(Me.UnderlineCommand)
        Me.cntFontColourHighlight.Controls.Add(Me.SubscriptCommand)
        Me.cntFontColourHighlight.Controls.Add(Me.SuperscriptCommand)
        Me.cntFontColourHighlight.Location = New System.Drawing.Point(10, 1)
        Me.cntFontColourHighlight.Name = "cntFontColourHighlight"
        Me.cntFontColourHighlight.Size = New System.Drawing.Size(177, 62)
        Me.cntFontColourHighlight.TabIndex = 8
        '
        'FlowLayoutPanel_SaveClose
        '
        Me.FlowLayoutPanel_SaveClose.Controls.Add(Me.Panel2)
        Me.FlowLayoutPanel_SaveClose.Controls.Add(Me.Panel1)
        Me.FlowLayoutPanel_SaveClose.Controls.Add(Me.cntCloseEditBar)
        Me.FlowLayoutPanel_SaveClose.Dock = System.Windows.Forms.DockStyle.Right
        Me.FlowLayoutPanel_SaveClose.Location = New System.Drawing.Point(506, 1)
        Me.FlowLayoutPanel_SaveClose.Name = "FlowLayoutPanel_SaveClose"
        Me.FlowLayoutPanel_SaveClose.Size = New System.Drawing.Size(556, 62)
        Me.FlowLayoutPanel_SaveClose.TabIndex = 10
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnOMUnlock)
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(115, 53)
        Me.Panel2.TabIndex = 11
        '
        'btnOMUnlock
        '
        Me.btnOMUnlock.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnOMUnlock.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnOMUnlock.ImageTextSpacing = 3
        Me.btnOMUnlock.Location = New System.Drawing.Point(5, 5)
        Me.btnOMUnlock.Name = "btnOMUnlock"
        Me.btnOMUnlock.Size = New System.Drawing.Size(105, 45)
        Me.btnOMUnlock.TabIndex = 4
        Me.btnOMUnlock.Text = "Office Masters Unlocked"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnSaveDraft)
        Me.Panel1.Controls.Add(Me.btnPublish)
        Me.Panel1.Location = New System.Drawing.Point(124, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(202, 53)
        Me.Panel1.TabIndex = 10
        '
        'btnSaveDraft
        '
        Me.btnSaveDraft.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSaveDraft.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnSaveDraft.ImageTextSpacing = 3
        Me.btnSaveDraft.Location = New System.Drawing.Point(3, 5)
        Me.btnSaveDraft.Name = "btnSaveDraft"
        Me.btnSaveDraft.Size = New System.Drawing.Size(94, 45)
        Me.btnSaveDraft.TabIndex = 4
        Me.btnSaveDraft.Text = "Change Office Master"
        '
        'btnPublish
        '
        Me.btnPublish.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnPublish.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnPublish.ImageTextSpacing = 3
        Me.btnPublish.Location = New System.Drawing.Point(103, 5)
        Me.btnPublish.Name = "btnPublish"
        Me.btnPublish.Size = New System.Drawing.Size(93, 45)
        Me.btnPublish.TabIndex = 3
        Me.btnPublish.Text = "Publish Office Master"
        '
        'cntCloseEditBar
        '
        Me.cntCloseEditBar.Location = New System.Drawing.Point(332, 3)
        Me.cntCloseEditBar.Name = "cntCloseEditBar"
        Me.cntCloseEditBar.Size = New System.Drawing.Size(135, 53)
        Me.cntCloseEditBar.TabIndex = 9
        '
        'TitleTopBar
        '
        Me.TitleTopBar.CheckedStatus = False
        Me.TitleTopBar.CurrentIconList = CType(resources.GetObject("TitleTopBar.CurrentIconList"), System.Collections.Generic.List(Of JalriVik.UI.UserControls.TopBarControl.IconTypes))
        Me.TitleTopBar.DefaultFullStringWidth = 0
        Me.TitleTopBar.DragDropImageIndex = 0
        Me.TitleTopBar.EntityID = New System.Guid("00000000-0000-0000-0000-000000000000")
        Me.TitleTopBar.FirstVisibleClauseTitle = Nothing
        Me.TitleTopBar.FullString = Nothing
        Me.TitleTopBar.IconList = CType(resources.GetObject("TitleTopBar.IconList"), System.Collections.Generic.List(Of JalriVik.UI.UserControls.TopBarControl.IconTypes))
        Me.TitleTopBar.IconListImages = Nothing
        Me.TitleTopBar.IsLocked = JalriVik.UI.UserControls.TopBarControl.LockType.Lock
        Me.TitleTopBar.LockedStatusString = Nothing
        Me.TitleTopBar.LongNotation = Nothing
        Me.TitleTopBar.Location = New System.Drawing.Point(1, 1)
        Me.TitleTopBar.MinimumWidth = 0
        Me.TitleTopBar.QUAVOVEXClauseObject = Nothing
        Me.TitleTopBar.QUAVOVEXSpecificationObject = Nothing
        Me.TitleTopBar.Name = "TitleTopBar"
        Me.TitleTopBar.NoteStatus = JalriVik.UI.UserControls.TopBarControl.ItemStatus.[New]
        Me.TitleTopBar.ParkImageIndex = 0
        Me.TitleTopBar.ParkImagePoint = CType(resources.GetObject("TitleTopBar.ParkImagePoint"), System.Collections.Generic.List(Of System.Drawing.Point))
        Me.TitleTopBar.ParkImageVisible = False
        Me.TitleTopBar.ParkImageVisibleList = CType(resources.GetObject("TitleTopBar.ParkImageVisibleList"), System.Collections.Generic.List(Of Boolean))
        Me.TitleTopBar.ParkItemID = 0
        Me.TitleTopBar.ReadOnly = True
        Me.TitleTopBar.SecondNumber = Nothing
        Me.TitleTopBar.ShowBottomBorder = True
        Me.TitleTopBar.ShowLeftBorder = True
        Me.TitleTopBar.ShowTopBorder = True
        Me.TitleTopBar.Size = New System.Drawing.Size(1061, 19)
        Me.TitleTopBar.StatusString = ""
        Me.TitleTopBar.SupressMouseClickChecked = False
        Me.TitleTopBar.Text = "TopBarControl1"
        Me.TitleTopBar.TitleText = "Unspecified Work Section"
        Me.TitleTopBar.ToolTipText = ""
        Me.TitleTopBar.TotalLockedString = Nothing
        '
        'LabelX1
        '
        Me.LabelX1.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.LabelX1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelX1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(106, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.LabelX1.Location = New System.Drawing.Point(1, 20)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(1061, 36)
        Me.LabelX1.TabIndex = 7
        Me.LabelX1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "lock_small_black.gif")
        Me.ImageList2.Images.SetKeyName(1, "task_blue.ico")
        Me.ImageList2.Images.SetKeyName(2, "content_text_32.ico")
        '
        'cmnOMSaveClose
        '
        Me.cmnOMSaveClose.Bar.BarType = DevComponents.DotNetBar.eBarType.MenuBar
        Me.cmnOMSaveClose.Bar.Dock = System.Windows.Forms.DockStyle.None
        Me.cmnOMSaveClose.Bar.Location = New System.Drawing.Point(0, 0)
        Me.cmnOMSaveClose.Bar.Name = "cmnOMSaveClose"
        Me.cmnOMSaveClose.Bar.Size = New System.Drawing.Size(304, 25)
        Me.cmnOMSaveClose.Bar.Stretch = True
        Me.cmnOMSaveClose.Bar.TabIndex = 0
        Me.cmnOMSaveClose.DockType = DevComponents.DotNetBar.eBarType.MenuBar
        Me.cmnOMSaveClose.ManagerColorTint = System.Drawing.Color.White
        Me.cmnOMSaveClose.ManagerStyle = DevComponents.DotNetBar.eStyle.Office2010Black
        '
        'pnlPublished
        '
        Me.pnlPublished.BackColor = System.Drawing.Color.White
        Me.pnlPublished.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPublished.ForeColor = System.Drawing.Color.FromArgb(CType(CType(106, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.pnlPublished.Location = New System.Drawing.Point(960, 20)
        Me.pnlPublished.Name = "pnlPublished"
        Me.pnlPublished.Size = New System.Drawing.Size(103, 34)
        Me.pnlPublished.TabIndex = 8
        Me.pnlPublished.Visible = False
        '
        'm_tmrSearchPinkFlashes
        '
        '
        'ucOfficeMasterEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.pnlPublished)
        Me.Controls.Add(Me.LabelX1)
        Me.Controls.Add(Me.TitleTopBar)
        Me.Controls.Add(Me.pnlInvokeCk)
        Me.Name = "ucOfficeMasterEditor"
        Me.Size = New System.Drawing.Size(1063, 647)
        CType(Me.pnlInvokeCk, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlInvokeCk.ResumeLayout(False)
        CType(Me.spbrEditor1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spbrEditor1.ResumeLayout(False)
        Me.SuperTabControlPanel1.ResumeLayout(False)
        Me.tabControlPanel3.ResumeLayout(False)
        Me.cntComboControls.ResumeLayout(False)
        Me.cntCopyPasteControls.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.cntFontColourHighlight.ResumeLayout(False)
        Me.FlowLayoutPanel_SaveClose.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents tmEditorStartup As System.Windows.Forms.Timer
    Private WithEvents ValidateComplianceMgr As DevComponents.DotNetBar.StyleManager
    Private WithEvents StyleManager1 As DevComponents.DotNetBar.StyleManager
    Private WithEvents timerLighting As System.Windows.Forms.Timer
    Private WithEvents ImageCache As System.Windows.Forms.ImageList
    Private WithEvents QUAVOVEXCommandBarMgr As System.Windows.Forms.ImageList
    Friend WithEvents CutCommand As DevComponents.DotNetBar.ButtonX
    Friend WithEvents CopyCommand As DevComponents.DotNetBar.ButtonX
    Friend WithEvents PasteCommand As DevComponents.DotNetBar.ButtonX
    Friend WithEvents BoldCommand As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ItalicCommand As DevComponents.DotNetBar.ButtonX
    Friend WithEvents UnderlineCommand As DevComponents.DotNetBar.ButtonX
    Friend WithEvents StrikethroughCommand As DevComponents.DotNetBar.ButtonX
    Friend WithEvents SubscriptCommand As DevComponents.DotNetBar.ButtonX
    Friend WithEvents SuperscriptCommand As DevComponents.DotNetBar.ButtonX
    Friend WithEvents biParkButtonContextMenu As DevComponents.DotNetBar.ButtonItem
    Private WithEvents pnlInvokeCk As ElteNex.UI.InvokeCheckoutPanel
    Friend WithEvents spbrEditor1 As DevComponents.DotNetBar.SuperTabControl
    Friend WithEvents SuperTabControlPanel1 As DevComponents.DotNetBar.SuperTabControlPanel
    Public WithEvents wbEditor As ElteNex.UI.QUAVOVEXWebBrowser
    Friend WithEvents toolProjectDetails As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents tabControlPanel3 As System.Windows.Forms.FlowLayoutPanel
    Private WithEvents LabelX1 As Label
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Private WithEvents ImageList2 As ImageList
    Private WithEvents cmnOMSaveClose As ElteNex.UI.QUAVOVEXCommandBarManager
    Private WithEvents m_tmrSearchPinkFlashes As Timer
    Friend WithEvents FlowLayoutPanel_SaveClose As FlowLayoutPanel
    Friend WithEvents Panel2 As Panel
    Private WithEvents cntCloseEditBar As Panel
    Private WithEvents cntFontColourHighlight As Panel
    Friend WithEvents cntCopyPasteControls As Panel
    Private WithEvents cntComboControls As Panel
End Class
