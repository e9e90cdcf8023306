<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("WinForms Designer", "")> _
Partial Public Class ucCoverPage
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucCoverPage))
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.barHF = New DevComponents.DotNetBar.Bar()
        Me.btnLayout = New DevComponents.DotNetBar.ButtonItem()
        Me.btnLayout1 = New DevComponents.DotNetBar.ButtonItem()
        Me.btnLayout2 = New DevComponents.DotNetBar.ButtonItem()
        Me.btnLayout3 = New DevComponents.DotNetBar.ButtonItem()
        Me.btnLayout4 = New DevComponents.DotNetBar.ButtonItem()
        Me.btnLayout5 = New DevComponents.DotNetBar.ButtonItem()
        Me.btnLayout6 = New DevComponents.DotNetBar.ButtonItem()
        Me.btnInsert = New DevComponents.DotNetBar.ButtonItem()
        Me.btnJobRef = New DevComponents.DotNetBar.ButtonItem()
        Me.btnSpecTitle = New DevComponents.DotNetBar.ButtonItem()
        Me.btnRptTitle = New DevComponents.DotNetBar.ButtonItem()
        Me.btnChapTitle = New DevComponents.DotNetBar.ButtonItem()
        Me.btnGroupTitle = New DevComponents.DotNetBar.ButtonItem()
        Me.btnSectCode = New DevComponents.DotNetBar.ButtonItem()
        Me.btnSectTitle = New DevComponents.DotNetBar.ButtonItem()
        Me.btnAppendixTitle = New DevComponents.DotNetBar.ButtonItem()
        Me.btnDate = New DevComponents.DotNetBar.ButtonItem()
        Me.btnTime = New DevComponents.DotNetBar.ButtonItem()
        Me.btnPageXY = New DevComponents.DotNetBar.ButtonItem()
        Me.btnPageTotal = New DevComponents.DotNetBar.ButtonItem()
        Me.btnPageNo = New DevComponents.DotNetBar.ButtonItem()
        Me.btnLogo = New DevComponents.DotNetBar.ButtonItem()
        Me.btnRevCode = New DevComponents.DotNetBar.ButtonItem()
        Me.btnRevLabel = New DevComponents.DotNetBar.ButtonItem()
        Me.btnRevReason = New DevComponents.DotNetBar.ButtonItem()
        Me.btnRevDate = New DevComponents.DotNetBar.ButtonItem()
        Me.btnRevSummary = New DevComponents.DotNetBar.ButtonItem()
        Me.btnRevAmendedClauseDetails = New DevComponents.DotNetBar.ButtonItem()
        Me.comboFontName = New DevComponents.DotNetBar.ComboBoxItem()
        Me.comboFontSize = New DevComponents.DotNetBar.ComboBoxItem()
        Me.btnHFBold = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHFItalic = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHFUnderline = New DevComponents.DotNetBar.ButtonItem()
        Me.colPickerFont = New DevComponents.DotNetBar.ColorPickerDropDown()
        Me.btnAlignLeft = New DevComponents.DotNetBar.ButtonItem()
        Me.btnAlignCenter = New DevComponents.DotNetBar.ButtonItem()
        Me.btnAlignRight = New DevComponents.DotNetBar.ButtonItem()
        Me.btnSpellcheck = New DevComponents.DotNetBar.ButtonItem()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.SuperTabStrip1 = New DevComponents.DotNetBar.SuperTabStrip()
        Me.SuperTabItem1 = New DevComponents.DotNetBar.SuperTabItem()
        Me.SuperTabItem7 = New DevComponents.DotNetBar.SuperTabItem()
        Me.SuperTabItem4 = New DevComponents.DotNetBar.SuperTabItem()
        Me.SuperTabItem5 = New DevComponents.DotNetBar.SuperTabItem()
        Me.SuperTabItem6 = New DevComponents.DotNetBar.SuperTabItem()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.wbCanvas = New ElteNex.UI.QUAVOVEXWebBrowser(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.cbIncludeToc = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.cbIncludeChapter = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.cbIncludeAppendix = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.cbIncludeSection = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.cbIncludeSystem = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.cbIncludeGroup = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.cbIncludeSeparators = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.cbIncludeCover = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.SuperTabItem2 = New DevComponents.DotNetBar.SuperTabItem()
        Me.SuperTabItem3 = New DevComponents.DotNetBar.SuperTabItem()
        Me.Panel13.SuspendLayout()
        Me.Panel7.SuspendLayout()
        CType(Me.barHF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        CType(Me.SuperTabStrip1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel13
        '
        Me.Panel13.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel13.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.Panel13.Controls.Add(Me.Panel7)
        Me.Panel13.Controls.Add(Me.Panel6)
        Me.Panel13.Location = New System.Drawing.Point(15, 147)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Padding = New System.Windows.Forms.Padding(1)
        Me.Panel13.Size = New System.Drawing.Size(665, 511)
        Me.Panel13.TabIndex = 73
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.White
        Me.Panel7.Controls.Add(Me.barHF)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(1, 1)
        Me.Panel7.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(663, 28)
        Me.Panel7.TabIndex = 6
        '
        'barHF
        '
        Me.barHF.AntiAlias = True
        Me.barHF.CanCustomize = False
        Me.barHF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.barHF.DockSide = DevComponents.DotNetBar.eDockSide.Top
        Me.barHF.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnLayout, Me.btnInsert, Me.comboFontName, Me.comboFontSize, Me.btnHFBold, Me.btnHFItalic, Me.btnHFUnderline, Me.colPickerFont, Me.btnAlignLeft, Me.btnAlignCenter, Me.btnAlignRight, Me.btnSpellcheck})
        Me.barHF.Location = New System.Drawing.Point(0, 0)
        Me.barHF.Name = "barHF"
        Me.barHF.PaddingBottom = 2
        Me.barHF.PaddingLeft = 2
        Me.barHF.PaddingTop = 2
        Me.barHF.RoundCorners = False
        Me.barHF.SingleLineColor = System.Drawing.Color.White
        Me.barHF.Size = New System.Drawing.Size(663, 30)
        Me.barHF.Stretch = True
        Me.barHF.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.barHF.TabIndex = 4
        Me.barHF.TabStop = False
        Me.barHF.Text = "Bar1"
        '
        'btnLayout
        '
        Me.btnLayout.AutoExpandOnClick = True
        Me.btnLayout.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.btnLayout.Image = CType(resources.GetObject("btnLayout.Image"), System.Drawing.Image)
        Me.btnLayout.Name = "btnLayout"
        Me.btnLayout.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnLayout1, Me.btnLayout2, Me.btnLayout3, Me.btnLayout4, Me.btnLayout5, Me.btnLayout6})
        Me.btnLayout.Text = "Layout"
        '
        'btnLayout1
        '
        Me.btnLayout1.GlobalItem = False
        Me.btnLayout1.Image = CType(resources.GetObject("btnLayout1.Image"), System.Drawing.Image)
        Me.btnLayout1.Name = "btnLayout1"
        Me.btnLayout1.Text = "Layout 1"
        '
        'btnLayout2
        '
        Me.btnLayout2.GlobalItem = False
        Me.btnLayout2.Image = CType(resources.GetObject("btnLayout2.Image"), System.Drawing.Image)
        Me.btnLayout2.Name = "btnLayout2"
        Me.btnLayout2.Text = "Layout 2"
        '
        'btnLayout3
        '
        Me.btnLayout3.GlobalItem = False
        Me.btnLayout3.Image = CType(resources.GetObject("btnLayout3.Image"), System.Drawing.Image)
        Me.btnLayout3.Name = "btnLayout3"
        Me.btnLayout3.Text = "Layout 3"
        '
        'btnLayout4
        '
        Me.btnLayout4.GlobalItem = False
        Me.btnLayout4.Image = CType(resources.GetObject("btnLayout4.Image"), System.Drawing.Image)
        Me.btnLayout4.Name = "btnLayout4"
        Me.btnLayout4.Text = "Layout 4"
        '
        'btnLayout5
        '
        Me.btnLayout5.GlobalItem = False
        Me.btnLayout5.Image = CType(resources.GetObject("btnLayout5.Image"), System.Drawing.Image)
        Me.btnLayout5.Name = "btnLayout5"
        Me.btnLayout5.Text = "Layout 5"
        '
        'btnLayout6
        '
        Me.btnLayout6.GlobalItem = False
        Me.btnLayout6.Image = CType(resources.GetObject("btnLayout6.Image"), System.Drawing.Image)
        Me.btnLayout6.Name = "btnLayout6"
        Me.btnLayout6.Text = "Layout 6"
        '
        'btnInsert
        '
        Me.btnInsert.AutoExpandOnClick = True
        Me.btnInsert.BeginGroup = True
        Me.btnInsert.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.btnInsert.Image = CType(resources.GetObject("btnInsert.Image"), System.Drawing.Image)
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnJobRef, Me.btnSpecTitle, Me.btnRptTitle, Me.btnChapTitle, Me.btnGroupTitle, Me.btnSectCode, Me.btnSectTitle, Me.btnAppendixTitle, Me.btnDate, Me.btnTime, Me.btnPageXY, Me.btnPageTotal, Me.btnPageNo, Me.btnLogo, Me.btnRevCode, Me.btnRevLabel, Me.btnRevReason, Me.btnRevDate, Me.btnRevSummary, Me.btnRevAmendedClauseDetails})
        Me.btnInsert.Text = "Auto Text"
        '
        'btnJobRef
        '
        Me.btnJobRef.Name = "btnJobRef"
        Me.btnJobRef.Text = "Job Reference"
        '
        'btnSpecTitle
        '
        Me.btnSpecTitle.Name = "btnSpecTitle"
        Me.btnSpecTitle.Text = "Specification Title"
        '
        'btnRptTitle
        '
        Me.btnRptTitle.Name = "btnRptTitle"
        Me.btnRptTitle.Text = "Report Title"
        '
        'btnChapTitle
        '
        Me.btnChapTitle.Name = "btnChapTitle"
        Me.btnChapTitle.Text = "Chapter Title"
        '
        'btnGroupTitle
        '
        Me.btnGroupTitle.Name = "btnGroupTitle"
        Me.btnGroupTitle.Text = "Group Title"
        '
        'btnSectCode
        '
        Me.btnSectCode.Name = "btnSectCode"
        Me.btnSectCode.Text = "Section/System Code"
        '
        'btnSectTitle
        '
        Me.btnSectTitle.Name = "btnSectTitle"
        Me.btnSectTitle.Text = "Section/System Title"
        '
        'btnAppendixTitle
        '
        Me.btnAppendixTitle.Name = "btnAppendixTitle"
        Me.btnAppendixTitle.Text = "Appendix Title"
        '
        'btnDate
        '
        Me.btnDate.BeginGroup = True
        Me.btnDate.Name = "btnDate"
        Me.btnDate.Text = "Date"
        '
        'btnTime
        '
        Me.btnTime.Name = "btnTime"
        Me.btnTime.Text = "Time"
        '
        'btnPageXY
        '
        Me.btnPageXY.BeginGroup = True
        Me.btnPageXY.Name = "btnPageXY"
        Me.btnPageXY.Text = "Page x of y"
        '
        'btnPageTotal
        '
        Me.btnPageTotal.Name = "btnPageTotal"
        Me.btnPageTotal.Text = "Page Total"
        '
        'btnPageNo
        '
        Me.btnPageNo.Name = "btnPageNo"
        Me.btnPageNo.Text = "Page No."
        '
        'btnLogo
        '
        Me.btnLogo.BeginGroup = True
        Me.btnLogo.Name = "btnLogo"
        Me.btnLogo.Text = "Logo..."
        '
        'btnRevCode
        '
        Me.btnRevCode.BeginGroup = True
        Me.btnRevCode.Name = "btnRevCode"
        Me.btnRevCode.Text = "Revision Code"
        '
        'btnRevLabel
        '
        Me.btnRevLabel.Name = "btnRevLabel"
        Me.btnRevLabel.Text = "Revision Label"
        '
        'btnRevReason
        '
        Me.btnRevReason.Name = "btnRevReason"
        Me.btnRevReason.Text = "Revision Reason"
        '
        'btnRevDate
        '
        Me.btnRevDate.Name = "btnRevDate"
        Me.btnRevDate.Text = "Revision Date"
        '
        'btnRevSummary
        '
        Me.btnRevSummary.Name = "btnRevSummary"
        Me.btnRevSummary.Text = "Details of amended sections"
        '
        'btnRevAmendedClauseDetails
        '
        Me.btnRevAmendedClauseDetails.Name = "btnRevAmendedClauseDetails"
        Me.btnRevAmendedClauseDetails.Text = "Details of amended clauses"
        '
        'comboFontName
        '
        Me.comboFontName.BeginGroup = True
        Me.comboFontName.ComboWidth = 205
        Me.comboFontName.DropDownHeight = 106
        Me.comboFontName.DropDownWidth = 200
        Me.comboFontName.ItemHeight = 17
        Me.comboFontName.Name = "comboFontName"
        '
        'comboFontSize
        '
        Me.comboFontSize.ComboWidth = 40
        Me.comboFontSize.DropDownHeight = 106
        Me.comboFontSize.ItemHeight = 17
        Me.comboFontSize.Name = "comboFontSize"
        '
        'btnHFBold
        '
        Me.btnHFBold.AutoCheckOnClick = True
        Me.btnHFBold.Image = CType(resources.GetObject("btnHFBold.Image"), System.Drawing.Image)
        Me.btnHFBold.Name = "btnHFBold"
        Me.btnHFBold.Text = "ButtonItem1"
        '
        'btnHFItalic
        '
        Me.btnHFItalic.AutoCheckOnClick = True
        Me.btnHFItalic.Image = CType(resources.GetObject("btnHFItalic.Image"), System.Drawing.Image)
        Me.btnHFItalic.Name = "btnHFItalic"
        Me.btnHFItalic.Text = "ButtonItem2"
        '
        'btnHFUnderline
        '
        Me.btnHFUnderline.AutoCheckOnClick = True
        Me.btnHFUnderline.Image = CType(resources.GetObject("btnHFUnderline.Image"), System.Drawing.Image)
        Me.btnHFUnderline.Name = "btnHFUnderline"
        Me.btnHFUnderline.Text = "ButtonItem3"
        '
        'colPickerFont
        '
        Me.colPickerFont.Image = CType(resources.GetObject("colPickerFont.Image"), System.Drawing.Image)
        Me.colPickerFont.Name = "colPickerFont"
        Me.colPickerFont.SelectedColorImageRectangle = New System.Drawing.Rectangle(2, 2, 12, 12)
        '
        'btnAlignLeft
        '
        Me.btnAlignLeft.AutoCheckOnClick = True
        Me.btnAlignLeft.BeginGroup = True
        Me.btnAlignLeft.Image = CType(resources.GetObject("btnAlignLeft.Image"), System.Drawing.Image)
        Me.btnAlignLeft.Name = "btnAlignLeft"
        Me.btnAlignLeft.Text = "ButtonItem1"
        '
        'btnAlignCenter
        '
        Me.btnAlignCenter.AutoCheckOnClick = True
        Me.btnAlignCenter.Image = CType(resources.GetObject("btnAlignCenter.Image"), System.Drawing.Image)
        Me.btnAlignCenter.Name = "btnAlignCenter"
        Me.btnAlignCenter.Text = "ButtonItem1"
        '
        'btnAlignRight
        '
        Me.btnAlignRight.AutoCheckOnClick = True
        Me.btnAlignRight.Image = CType(resources.GetObject("btnAlignRight.Image"), System.Drawing.Image)
        Me.btnAlignRight.Name = "btnAlignRight"
        Me.btnAlignRight.Text = "ButtonItem2"
        '
        'btnSpellcheck
        '
        Me.btnSpellcheck.BeginGroup = True
        Me.btnSpellcheck.Image = CType(resources.GetObject("btnSpellcheck.Image"), System.Drawing.Image)
        Me.btnSpellcheck.Name = "btnSpellcheck"
        Me.btnSpellcheck.Text = "Check Spelling"
        '
        'Panel6
        '
        Me.Panel6.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel6.BackColor = System.Drawing.SystemColors.Control
        Me.Panel6.Controls.Add(Me.SuperTabStrip1)
        Me.Panel6.Controls.Add(Me.Panel2)
        Me.Panel6.Location = New System.Drawing.Point(2, 30)
        Me.Panel6.Margin = New System.Windows.Forms.Padding(1)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(661, 479)
        Me.Panel6.TabIndex = 5
        '
        'SuperTabStrip1
        '
        Me.SuperTabStrip1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SuperTabStrip1.AutoSelectAttachedControl = False
        '
        '
        '
        Me.SuperTabStrip1.BackgroundStyle.Class = ""
        Me.SuperTabStrip1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.SuperTabStrip1.ContainerControlProcessDialogKey = True
        '
        '
        '
        Me.SuperTabStrip1.ControlBox.CloseBox.Name = ""
        '
        '
        '
        Me.SuperTabStrip1.ControlBox.MenuBox.Name = ""
        Me.SuperTabStrip1.ControlBox.Name = ""
        Me.SuperTabStrip1.ControlBox.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.SuperTabStrip1.ControlBox.MenuBox, Me.SuperTabStrip1.ControlBox.CloseBox})
        Me.SuperTabStrip1.FixedTabSize = New System.Drawing.Size(150, 50)
        Me.SuperTabStrip1.Location = New System.Drawing.Point(0, 0)
        Me.SuperTabStrip1.Name = "SuperTabStrip1"
        Me.SuperTabStrip1.ReorderTabsEnabled = False
        Me.SuperTabStrip1.SelectedTabFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuperTabStrip1.SelectedTabIndex = 0
        Me.SuperTabStrip1.Size = New System.Drawing.Size(152, 479)
        Me.SuperTabStrip1.TabAlignment = DevComponents.DotNetBar.eTabStripAlignment.Left
        Me.SuperTabStrip1.TabCloseButtonHot = Nothing
        Me.SuperTabStrip1.TabFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuperTabStrip1.TabIndex = 7
        Me.SuperTabStrip1.Tabs.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.SuperTabItem1, Me.SuperTabItem7, Me.SuperTabItem4, Me.SuperTabItem5, Me.SuperTabItem6})
        Me.SuperTabStrip1.Text = "SuperTabStrip1"
        '
        'SuperTabItem1
        '
        Me.SuperTabItem1.CloseButtonVisible = False
        Me.SuperTabItem1.GlobalItem = False
        Me.SuperTabItem1.Image = CType(resources.GetObject("SuperTabItem1.Image"), System.Drawing.Image)
        Me.SuperTabItem1.Name = "SuperTabItem1"
        Me.SuperTabItem1.Stretch = True
        Me.SuperTabItem1.Text = "Cover"
        Me.SuperTabItem1.TextAlignment = New System.Nullable(Of DevComponents.DotNetBar.eItemAlignment)(DevComponents.DotNetBar.eItemAlignment.Far)
        '
        'SuperTabItem7
        '
        Me.SuperTabItem7.CloseButtonVisible = False
        Me.SuperTabItem7.GlobalItem = False
        Me.SuperTabItem7.Image = CType(resources.GetObject("SuperTabItem7.Image"), System.Drawing.Image)
        Me.SuperTabItem7.Name = "SuperTabItem7"
        Me.SuperTabItem7.Stretch = True
        Me.SuperTabItem7.Text = "Chapter"
        Me.SuperTabItem7.TextAlignment = New System.Nullable(Of DevComponents.DotNetBar.eItemAlignment)(DevComponents.DotNetBar.eItemAlignment.Far)
        '
        'SuperTabItem4
        '
        Me.SuperTabItem4.CloseButtonVisible = False
        Me.SuperTabItem4.GlobalItem = False
        Me.SuperTabItem4.Image = CType(resources.GetObject("SuperTabItem4.Image"), System.Drawing.Image)
        Me.SuperTabItem4.Name = "SuperTabItem4"
        Me.SuperTabItem4.Stretch = True
        Me.SuperTabItem4.Text = "Group"
        Me.SuperTabItem4.TextAlignment = New System.Nullable(Of DevComponents.DotNetBar.eItemAlignment)(DevComponents.DotNetBar.eItemAlignment.Far)
        '
        'SuperTabItem5
        '
        Me.SuperTabItem5.CloseButtonVisible = False
        Me.SuperTabItem5.GlobalItem = False
        Me.SuperTabItem5.Image = CType(resources.GetObject("SuperTabItem5.Image"), System.Drawing.Image)
        Me.SuperTabItem5.Name = "SuperTabItem5"
        Me.SuperTabItem5.Stretch = True
        Me.SuperTabItem5.Text = "System"
        Me.SuperTabItem5.TextAlignment = New System.Nullable(Of DevComponents.DotNetBar.eItemAlignment)(DevComponents.DotNetBar.eItemAlignment.Far)
        '
        'SuperTabItem6
        '
        Me.SuperTabItem6.CloseButtonVisible = False
        Me.SuperTabItem6.GlobalItem = False
        Me.SuperTabItem6.Image = CType(resources.GetObject("SuperTabItem6.Image"), System.Drawing.Image)
        Me.SuperTabItem6.Name = "SuperTabItem6"
        Me.SuperTabItem6.Stretch = True
        Me.SuperTabItem6.Text = "Appendix"
        Me.SuperTabItem6.TextAlignment = New System.Nullable(Of DevComponents.DotNetBar.eItemAlignment)(DevComponents.DotNetBar.eItemAlignment.Far)
        '
        'Panel2
        '
        Me.Panel2.AutoSize = True
        Me.Panel2.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel2.Controls.Add(Me.wbCanvas)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(1)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(125, 0, 0, 0)
        Me.Panel2.Size = New System.Drawing.Size(661, 479)
        Me.Panel2.TabIndex = 8
        '
        'wbCanvas
        '
        Me.wbCanvas.AllowWebBrowserDrop = False
        Me.wbCanvas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbCanvas.IsWebBrowserContextMenuEnabled = False
        Me.wbCanvas.Location = New System.Drawing.Point(125, 0)
        Me.wbCanvas.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbCanvas.Name = "wbCanvas"
        Me.wbCanvas.ScriptErrorsSuppressed = True
        Me.wbCanvas.Size = New System.Drawing.Size(536, 479)
        Me.wbCanvas.TabIndex = 3
        Me.wbCanvas.WebBrowserShortcutsEnabled = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.LabelX2)
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.cbIncludeToc)
        Me.Panel1.Controls.Add(Me.cbIncludeChapter)
        Me.Panel1.Controls.Add(Me.Panel10)
        Me.Panel1.Controls.Add(Me.cbIncludeAppendix)
        Me.Panel1.Controls.Add(Me.cbIncludeSection)
        Me.Panel1.Controls.Add(Me.cbIncludeSystem)
        Me.Panel1.Controls.Add(Me.cbIncludeGroup)
        Me.Panel1.Controls.Add(Me.LabelX1)
        Me.Panel1.Controls.Add(Me.cbIncludeSeparators)
        Me.Panel1.Controls.Add(Me.cbIncludeCover)
        Me.Panel1.Controls.Add(Me.Panel13)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(707, 686)
        Me.Panel1.TabIndex = 75
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel3.Location = New System.Drawing.Point(17, 89)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(650, 1)
        Me.Panel3.TabIndex = 82
        '
        'LabelX2
        '
        '
        '
        '
        Me.LabelX2.BackgroundStyle.Class = ""
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelX2.Location = New System.Drawing.Point(17, 67)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(134, 23)
        Me.LabelX2.TabIndex = 84
        Me.LabelX2.Text = "Include separator pages"
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel4.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel4.Location = New System.Drawing.Point(17, 60)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(650, 1)
        Me.Panel4.TabIndex = 83
        '
        'cbIncludeToc
        '
        '
        '
        '
        Me.cbIncludeToc.BackgroundStyle.Class = ""
        Me.cbIncludeToc.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.cbIncludeToc.FocusCuesEnabled = False
        Me.cbIncludeToc.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbIncludeToc.Location = New System.Drawing.Point(15, 38)
        Me.cbIncludeToc.Name = "cbIncludeToc"
        Me.cbIncludeToc.Size = New System.Drawing.Size(207, 23)
        Me.cbIncludeToc.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cbIncludeToc.TabIndex = 82
        Me.cbIncludeToc.Text = "Include a table of contents"
        '
        'cbIncludeChapter
        '
        '
        '
        '
        Me.cbIncludeChapter.BackgroundStyle.Class = ""
        Me.cbIncludeChapter.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.cbIncludeChapter.FocusCuesEnabled = False
        Me.cbIncludeChapter.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbIncludeChapter.Location = New System.Drawing.Point(36, 114)
        Me.cbIncludeChapter.Name = "cbIncludeChapter"
        Me.cbIncludeChapter.Size = New System.Drawing.Size(76, 18)
        Me.cbIncludeChapter.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cbIncludeChapter.TabIndex = 83
        Me.cbIncludeChapter.Text = "Chapter"
        '
        'Panel10
        '
        Me.Panel10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel10.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel10.Location = New System.Drawing.Point(17, 34)
        Me.Panel10.Margin = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(650, 1)
        Me.Panel10.TabIndex = 81
        '
        'cbIncludeAppendix
        '
        '
        '
        '
        Me.cbIncludeAppendix.BackgroundStyle.Class = ""
        Me.cbIncludeAppendix.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.cbIncludeAppendix.FocusCuesEnabled = False
        Me.cbIncludeAppendix.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbIncludeAppendix.Location = New System.Drawing.Point(296, 114)
        Me.cbIncludeAppendix.Name = "cbIncludeAppendix"
        Me.cbIncludeAppendix.Size = New System.Drawing.Size(76, 18)
        Me.cbIncludeAppendix.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cbIncludeAppendix.TabIndex = 80
        Me.cbIncludeAppendix.Text = "Appendix"
        '
        'cbIncludeSection
        '
        '
        '
        '
        Me.cbIncludeSection.BackgroundStyle.Class = ""
        Me.cbIncludeSection.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.cbIncludeSection.Enabled = False
        Me.cbIncludeSection.FocusCuesEnabled = False
        Me.cbIncludeSection.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbIncludeSection.Location = New System.Drawing.Point(403, 114)
        Me.cbIncludeSection.Name = "cbIncludeSection"
        Me.cbIncludeSection.Size = New System.Drawing.Size(76, 18)
        Me.cbIncludeSection.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cbIncludeSection.TabIndex = 79
        Me.cbIncludeSection.Text = "Section"
        Me.cbIncludeSection.Visible = False
        '
        'cbIncludeSystem
        '
        '
        '
        '
        Me.cbIncludeSystem.BackgroundStyle.Class = ""
        Me.cbIncludeSystem.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.cbIncludeSystem.FocusCuesEnabled = False
        Me.cbIncludeSystem.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbIncludeSystem.Location = New System.Drawing.Point(204, 114)
        Me.cbIncludeSystem.Name = "cbIncludeSystem"
        Me.cbIncludeSystem.Size = New System.Drawing.Size(76, 18)
        Me.cbIncludeSystem.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cbIncludeSystem.TabIndex = 78
        Me.cbIncludeSystem.Text = "System"
        '
        'cbIncludeGroup
        '
        '
        '
        '
        Me.cbIncludeGroup.BackgroundStyle.Class = ""
        Me.cbIncludeGroup.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.cbIncludeGroup.FocusCuesEnabled = False
        Me.cbIncludeGroup.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbIncludeGroup.Location = New System.Drawing.Point(122, 114)
        Me.cbIncludeGroup.Name = "cbIncludeGroup"
        Me.cbIncludeGroup.Size = New System.Drawing.Size(76, 18)
        Me.cbIncludeGroup.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cbIncludeGroup.TabIndex = 77
        Me.cbIncludeGroup.Text = "Group"
        '
        'LabelX1
        '
        '
        '
        '
        Me.LabelX1.BackgroundStyle.Class = ""
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.Location = New System.Drawing.Point(17, 93)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(56, 15)
        Me.LabelX1.TabIndex = 76
        Me.LabelX1.Text = "For each:"
        '
        'cbIncludeSeparators
        '
        '
        '
        '
        Me.cbIncludeSeparators.BackgroundStyle.Class = ""
        Me.cbIncludeSeparators.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.cbIncludeSeparators.Checked = True
        Me.cbIncludeSeparators.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbIncludeSeparators.CheckValue = "Y"
        Me.cbIncludeSeparators.FocusCuesEnabled = False
        Me.cbIncludeSeparators.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbIncludeSeparators.Location = New System.Drawing.Point(15, 67)
        Me.cbIncludeSeparators.Name = "cbIncludeSeparators"
        Me.cbIncludeSeparators.Size = New System.Drawing.Size(156, 23)
        Me.cbIncludeSeparators.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cbIncludeSeparators.TabIndex = 75
        Me.cbIncludeSeparators.Text = "Include separator pages"
        Me.cbIncludeSeparators.Visible = False
        '
        'cbIncludeCover
        '
        '
        '
        '
        Me.cbIncludeCover.BackgroundStyle.Class = ""
        Me.cbIncludeCover.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.cbIncludeCover.FocusCuesEnabled = False
        Me.cbIncludeCover.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbIncludeCover.Location = New System.Drawing.Point(15, 12)
        Me.cbIncludeCover.Name = "cbIncludeCover"
        Me.cbIncludeCover.Size = New System.Drawing.Size(136, 23)
        Me.cbIncludeCover.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cbIncludeCover.TabIndex = 74
        Me.cbIncludeCover.Text = "Include a cover page"
        '
        'SuperTabItem2
        '
        Me.SuperTabItem2.CloseButtonVisible = False
        Me.SuperTabItem2.GlobalItem = False
        Me.SuperTabItem2.Image = CType(resources.GetObject("SuperTabItem2.Image"), System.Drawing.Image)
        Me.SuperTabItem2.Name = "SuperTabItem2"
        Me.SuperTabItem2.Text = "Cover Page"
        Me.SuperTabItem2.TextAlignment = New System.Nullable(Of DevComponents.DotNetBar.eItemAlignment)(DevComponents.DotNetBar.eItemAlignment.Far)
        '
        'SuperTabItem3
        '
        Me.SuperTabItem3.CloseButtonVisible = False
        Me.SuperTabItem3.GlobalItem = False
        Me.SuperTabItem3.Image = CType(resources.GetObject("SuperTabItem3.Image"), System.Drawing.Image)
        Me.SuperTabItem3.Name = "SuperTabItem3"
        Me.SuperTabItem3.Text = "Cover Page"
        Me.SuperTabItem3.TextAlignment = New System.Nullable(Of DevComponents.DotNetBar.eItemAlignment)(DevComponents.DotNetBar.eItemAlignment.Far)
        '
        'ucCoverPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.Panel1)
        Me.Name = "ucCoverPage"
        Me.Size = New System.Drawing.Size(707, 686)
        Me.Panel13.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        CType(Me.barHF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        CType(Me.SuperTabStrip1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents barHF As DevComponents.DotNetBar.Bar
    Friend WithEvents comboFontName As DevComponents.DotNetBar.ComboBoxItem
    Friend WithEvents comboFontSize As DevComponents.DotNetBar.ComboBoxItem
    Friend WithEvents btnHFBold As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHFItalic As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHFUnderline As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnAlignLeft As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnAlignCenter As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnAlignRight As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnSpellcheck As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents wbCanvas As ElteNex.UI.QUAVOVEXWebBrowser
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnInsert As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnSpecTitle As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnRptTitle As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnDate As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnTime As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnPageXY As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnPageTotal As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnPageNo As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnLogo As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnLayout As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnLayout1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnLayout2 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnLayout3 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnLayout4 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnLayout5 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnLayout6 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnRevAmendedClauseDetails As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents colPickerFont As DevComponents.DotNetBar.ColorPickerDropDown
    Friend WithEvents SuperTabStrip1 As DevComponents.DotNetBar.SuperTabStrip
    Friend WithEvents SuperTabItem1 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents SuperTabItem4 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents SuperTabItem5 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents SuperTabItem6 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents SuperTabItem2 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents SuperTabItem3 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents cbIncludeSeparators As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cbIncludeCover As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cbIncludeSection As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cbIncludeSystem As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cbIncludeGroup As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents cbIncludeAppendix As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cbIncludeChapter As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents SuperTabItem7 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents cbIncludeToc As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents btnRevSummary As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnChapTitle As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnGroupTitle As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnAppendixTitle As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnSectCode As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnSectTitle As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnRevCode As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnRevDate As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnRevLabel As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnRevReason As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnJobRef As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
End Class
