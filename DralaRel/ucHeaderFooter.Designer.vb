<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucHeaderFooter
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucHeaderFooter))
        Me.pnlHeaderEditor = New System.Windows.Forms.Panel()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.barHeader = New DevComponents.DotNetBar.Bar()
        Me.btnHLayout = New DevComponents.DotNetBar.ButtonItem()
        Me.btnH1Panels = New DevComponents.DotNetBar.ButtonItem()
        Me.btnH2Panels = New DevComponents.DotNetBar.ButtonItem()
        Me.btnH3Panels = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHInsert = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHJobRef = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHSpecTitle = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHRptTitle = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHChapterTitle = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHGroupTitle = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHSectCode = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHSectTitle = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHAppendixTitle = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHDate = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHTime = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHPageXY = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHPageTotal = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHPageNo = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHLogo = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHRevisionCode = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHRevisionLabel = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHRevisionReason = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHRevisionDate = New DevComponents.DotNetBar.ButtonItem()
        Me.comboHFontName = New DevComponents.DotNetBar.ComboBoxItem()
        Me.comboHFontSize = New DevComponents.DotNetBar.ComboBoxItem()
        Me.btnHFBold = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHFItalic = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHFUnderline = New DevComponents.DotNetBar.ButtonItem()
        Me.colHPickerFont = New DevComponents.DotNetBar.ColorPickerDropDown()
        Me.btnHAlignLeft = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHAlignCenter = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHAlignRight = New DevComponents.DotNetBar.ButtonItem()
        Me.cbHSeparator = New DevComponents.DotNetBar.CheckBoxItem()
        Me.btnHSpellcheck = New DevComponents.DotNetBar.ButtonItem()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.wbHeader = New ElteNex.UI.QUAVOVEXWebBrowser(Me.components)
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cbIncludeHeaders = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.cbIncludeFooters = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.pnlFooterEditor = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.barFooter = New DevComponents.DotNetBar.Bar()
        Me.btnFLayout = New DevComponents.DotNetBar.ButtonItem()
        Me.btnF1Panels = New DevComponents.DotNetBar.ButtonItem()
        Me.btnF2Panels = New DevComponents.DotNetBar.ButtonItem()
        Me.btnF3Panels = New DevComponents.DotNetBar.ButtonItem()
        Me.btnFInsert = New DevComponents.DotNetBar.ButtonItem()
        Me.btnFJobRef = New DevComponents.DotNetBar.ButtonItem()
        Me.btnFSpecTitle = New DevComponents.DotNetBar.ButtonItem()
        Me.btnFRptTitle = New DevComponents.DotNetBar.ButtonItem()
        Me.btnFChapterTitle = New DevComponents.DotNetBar.ButtonItem()
        Me.btnFGroupTitle = New DevComponents.DotNetBar.ButtonItem()
        Me.btnFSectCode = New DevComponents.DotNetBar.ButtonItem()
        Me.btnFSectTitle = New DevComponents.DotNetBar.ButtonItem()
        Me.btnFAppendixTitle = New DevComponents.DotNetBar.ButtonItem()
        Me.btnFDate = New DevComponents.DotNetBar.ButtonItem()
        Me.btnFTime = New DevComponents.DotNetBar.ButtonItem()
        Me.btnFPageXY = New DevComponents.DotNetBar.ButtonItem()
        Me.btnFPageTotal = New DevComponents.DotNetBar.ButtonItem()
        Me.btnFPageNo = New DevComponents.DotNetBar.ButtonItem()
        Me.btnFLogo = New DevComponents.DotNetBar.ButtonItem()
        Me.btnFRevisionCode = New DevComponents.DotNetBar.ButtonItem()
        Me.btnFRevisionLabel = New DevComponents.DotNetBar.ButtonItem()
        Me.btnFRevisionReason = New DevComponents.DotNetBar.ButtonItem()
        Me.btnFRevisionDate = New DevComponents.DotNetBar.ButtonItem()
        Me.comboFFontName = New DevComponents.DotNetBar.ComboBoxItem()
        Me.comboFFontSize = New DevComponents.DotNetBar.ComboBoxItem()
        Me.btnFBold = New DevComponents.DotNetBar.ButtonItem()
        Me.btnFItalic = New DevComponents.DotNetBar.ButtonItem()
        Me.btnFUnderline = New DevComponents.DotNetBar.ButtonItem()
        Me.colFPickerFont = New DevComponents.DotNetBar.ColorPickerDropDown()
        Me.btnFAlignLeft = New DevComponents.DotNetBar.ButtonItem()
        Me.btnFAlignCenter = New DevComponents.DotNetBar.ButtonItem()
        Me.btnFAlignRight = New DevComponents.DotNetBar.ButtonItem()
        Me.cbFSeparator = New DevComponents.DotNetBar.CheckBoxItem()
        Me.btnFSpellcheck = New DevComponents.DotNetBar.ButtonItem()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.wbFooter = New ElteNex.UI.QUAVOVEXWebBrowser(Me.components)
        Me.ButtonItem1 = New DevComponents.DotNetBar.ButtonItem()
        Me.pnlHeaderEditor.SuspendLayout()
        Me.Panel7.SuspendLayout()
        CType(Me.barHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlFooterEditor.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.barFooter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHeaderEditor
        '
        Me.pnlHeaderEditor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlHeaderEditor.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.pnlHeaderEditor.Controls.Add(Me.Panel7)
        Me.pnlHeaderEditor.Controls.Add(Me.Panel6)
        Me.pnlHeaderEditor.Location = New System.Drawing.Point(19, 48)
        Me.pnlHeaderEditor.Name = "pnlHeaderEditor"
        Me.pnlHeaderEditor.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlHeaderEditor.Size = New System.Drawing.Size(679, 172)
        Me.pnlHeaderEditor.TabIndex = 72
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.White
        Me.Panel7.Controls.Add(Me.barHeader)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(1, 1)
        Me.Panel7.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(677, 28)
        Me.Panel7.TabIndex = 6
        '
        'barHeader
        '
        Me.barHeader.AntiAlias = True
        Me.barHeader.CanCustomize = False
        Me.barHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.barHeader.DockSide = DevComponents.DotNetBar.eDockSide.Top
        Me.barHeader.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnHLayout, Me.btnHInsert, Me.comboHFontName, Me.comboHFontSize, Me.btnHFBold, Me.btnHFItalic, Me.btnHFUnderline, Me.colHPickerFont, Me.btnHAlignLeft, Me.btnHAlignCenter, Me.btnHAlignRight, Me.cbHSeparator, Me.btnHSpellcheck})
        Me.barHeader.Location = New System.Drawing.Point(0, 0)
        Me.barHeader.Name = "barHeader"
        Me.barHeader.PaddingBottom = 2
        Me.barHeader.PaddingLeft = 2
        Me.barHeader.PaddingTop = 2
        Me.barHeader.RoundCorners = False
        Me.barHeader.SingleLineColor = System.Drawing.Color.White
        Me.barHeader.Size = New System.Drawing.Size(677, 30)
        Me.barHeader.Stretch = True
        Me.barHeader.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.barHeader.TabIndex = 4
        Me.barHeader.TabStop = False
        Me.barHeader.Text = "Bar1"
        '
        'btnHLayout
        '
        Me.btnHLayout.AutoExpandOnClick = True
        Me.btnHLayout.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.btnHLayout.Image = CType(resources.GetObject("btnHLayout.Image"), System.Drawing.Image)
        Me.btnHLayout.Name = "btnHLayout"
        Me.btnHLayout.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnH1Panels, Me.btnH2Panels, Me.btnH3Panels})
        Me.btnHLayout.Text = "Layout"
        '
        'btnH1Panels
        '
        Me.btnH1Panels.Image = CType(resources.GetObject("btnH1Panels.Image"), System.Drawing.Image)
        Me.btnH1Panels.Name = "btnH1Panels"
        Me.btnH1Panels.Text = "One Panel"
        '
        'btnH2Panels
        '
        Me.btnH2Panels.Image = CType(resources.GetObject("btnH2Panels.Image"), System.Drawing.Image)
        Me.btnH2Panels.Name = "btnH2Panels"
        Me.btnH2Panels.Text = "Two Panels"
        '
        'btnH3Panels
        '
        Me.btnH3Panels.Image = CType(resources.GetObject("btnH3Panels.Image"), System.Drawing.Image)
        Me.btnH3Panels.Name = "btnH3Panels"
        Me.btnH3Panels.Text = "Three Panels"
        '
        'btnHInsert
        '
        Me.btnHInsert.AutoExpandOnClick = True
        Me.btnHInsert.BeginGroup = True
        Me.btnHInsert.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.btnHInsert.Image = CType(resources.GetObject("btnHInsert.Image"), System.Drawing.Image)
        Me.btnHInsert.Name = "btnHInsert"
        Me.btnHInsert.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnHJobRef, Me.btnHSpecTitle, Me.btnHRptTitle, Me.btnHChapterTitle, Me.btnHGroupTitle, Me.btnHSectCode, Me.btnHSectTitle, Me.btnHAppendixTitle, Me.btnHDate, Me.btnHTime, Me.btnHPageXY, Me.btnHPageTotal, Me.btnHPageNo, Me.btnHLogo, Me.btnHRevisionCode, Me.btnHRevisionLabel, Me.btnHRevisionReason, Me.btnHRevisionDate})
        Me.btnHInsert.Text = "Auto Text"
        '
        'btnHJobRef
        '
        Me.btnHJobRef.Name = "btnHJobRef"
        Me.btnHJobRef.Text = "Job Reference"
        '
        'btnHSpecTitle
        '
        Me.btnHSpecTitle.Name = "btnHSpecTitle"
        Me.btnHSpecTitle.Text = "Specification Title"
        '
        'btnHRptTitle
        '
        Me.btnHRptTitle.Name = "btnHRptTitle"
        Me.btnHRptTitle.Text = "Report Title"
        '
        'btnHChapterTitle
        '
        Me.btnHChapterTitle.Name = "btnHChapterTitle"
        Me.btnHChapterTitle.Text = "Chapter Title"
        '
        'btnHGroupTitle
        '
        Me.btnHGroupTitle.Name = "btnHGroupTitle"
        Me.btnHGroupTitle.Text = "Group Title"
        '
        'btnHSectCode
        '
        Me.btnHSectCode.Name = "btnHSectCode"
        Me.btnHSectCode.Text = "Section/System Code"
        '
        'btnHSectTitle
        '
        Me.btnHSectTitle.Name = "btnHSectTitle"
        Me.btnHSectTitle.Text = "Section/System Title"
        '
        'btnHAppendixTitle
        '
        Me.btnHAppendixTitle.Name = "btnHAppendixTitle"
        Me.btnHAppendixTitle.Text = "Appendix Title"
        '
        'btnHDate
        '
        Me.btnHDate.BeginGroup = True
        Me.btnHDate.Name = "btnHDate"
        Me.btnHDate.Text = "Date"
        '
        'btnHTime
        '
        Me.btnHTime.Name = "btnHTime"
        Me.btnHTime.Text = "Time"
        '
        'btnHPageXY
        '
        Me.btnHPageXY.BeginGroup = True
        Me.btnHPageXY.Name = "btnHPageXY"
        Me.btnHPageXY.Text = "Page x of y"
        '
        'btnHPageTotal
        '
        Me.btnHPageTotal.Name = "btnHPageTotal"
        Me.btnHPageTotal.Text = "Page Total"
        '
        'btnHPageNo
        '
        Me.btnHPageNo.Name = "btnHPageNo"
        Me.btnHPageNo.Text = "Page No."
        '
        'btnHLogo
        '
        Me.btnHLogo.BeginGroup = True
        Me.btnHLogo.Name = "btnHLogo"
        Me.btnHLogo.Text = "Logo..."
        '
        'btnHRevisionCode
        '
        Me.btnHRevisionCode.BeginGroup = True
        Me.btnHRevisionCode.Name = "btnHRevisionCode"
        Me.btnHRevisionCode.Text = "Revision Code"
        '
        'btnHRevisionLabel
        '
        Me.btnHRevisionLabel.Name = "btnHRevisionLabel"
        Me.btnHRevisionLabel.Text = "Revision Label"
        '
        'btnHRevisionReason
        '
        Me.btnHRevisionReason.Name = "btnHRevisionReason"
        Me.btnHRevisionReason.Text = "Revision Reason"
        '
        'btnHRevisionDate
        '
        Me.btnHRevisionDate.Name = "btnHRevisionDate"
        Me.btnHRevisionDate.Text = "Revision Date"
        '
        'comboHFontName
        '
        Me.comboHFontName.BeginGroup = True
        Me.comboHFontName.ComboWidth = 205
        Me.comboHFontName.DropDownHeight = 106
        Me.comboHFontName.DropDownWidth = 200
        Me.comboHFontName.ItemHeight = 17
        Me.comboHFontName.Name = "comboHFontName"
        '
        'comboHFontSize
        '
        Me.comboHFontSize.ComboWidth = 40
        Me.comboHFontSize.DropDownHeight = 106
        Me.comboHFontSize.ItemHeight = 17
        Me.comboHFontSize.Name = "comboHFontSize"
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
        'colHPickerFont
        '
        Me.colHPickerFont.Image = CType(resources.GetObject("colHPickerFont.Image"), System.Drawing.Image)
        Me.colHPickerFont.Name = "colHPickerFont"
        Me.colHPickerFont.SelectedColorImageRectangle = New System.Drawing.Rectangle(2, 2, 12, 12)
        '
        'btnHAlignLeft
        '
        Me.btnHAlignLeft.AutoCheckOnClick = True
        Me.btnHAlignLeft.BeginGroup = True
        Me.btnHAlignLeft.Image = CType(resources.GetObject("btnHAlignLeft.Image"), System.Drawing.Image)
        Me.btnHAlignLeft.Name = "btnHAlignLeft"
        Me.btnHAlignLeft.Text = "ButtonItem1"
        '
        'btnHAlignCenter
        '
        Me.btnHAlignCenter.AutoCheckOnClick = True
        Me.btnHAlignCenter.Image = CType(resources.GetObject("btnHAlignCenter.Image"), System.Drawing.Image)
        Me.btnHAlignCenter.Name = "btnHAlignCenter"
        Me.btnHAlignCenter.Text = "ButtonItem1"
        '
        'btnHAlignRight
        '
        Me.btnHAlignRight.AutoCheckOnClick = True
        Me.btnHAlignRight.Image = CType(resources.GetObject("btnHAlignRight.Image"), System.Drawing.Image)
        Me.btnHAlignRight.Name = "btnHAlignRight"
        Me.btnHAlignRight.Text = "ButtonItem2"
        '
        'cbHSeparator
        '
        Me.cbHSeparator.BeginGroup = True
        Me.cbHSeparator.Name = "cbHSeparator"
        Me.cbHSeparator.Text = "Include separator"
        '
        'btnHSpellcheck
        '
        Me.btnHSpellcheck.BeginGroup = True
        Me.btnHSpellcheck.Image = CType(resources.GetObject("btnHSpellcheck.Image"), System.Drawing.Image)
        Me.btnHSpellcheck.Name = "btnHSpellcheck"
        Me.btnHSpellcheck.Text = "Check Spelling"
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.White
        Me.Panel6.Controls.Add(Me.wbHeader)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel6.Location = New System.Drawing.Point(1, 30)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(677, 141)
        Me.Panel6.TabIndex = 5
        '
        'wbHeader
        '
        Me.wbHeader.AllowWebBrowserDrop = False
        Me.wbHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbHeader.IsWebBrowserContextMenuEnabled = False
        Me.wbHeader.Location = New System.Drawing.Point(0, 0)
        Me.wbHeader.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbHeader.Name = "wbHeader"
        Me.wbHeader.ScriptErrorsSuppressed = True
        Me.wbHeader.ScrollBarsEnabled = False
        Me.wbHeader.Size = New System.Drawing.Size(677, 141)
        Me.wbHeader.TabIndex = 3
        Me.wbHeader.WebBrowserShortcutsEnabled = False
        '
        'Panel12
        '
        Me.Panel12.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel12.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel12.Location = New System.Drawing.Point(18, 242)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(679, 1)
        Me.Panel12.TabIndex = 64
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.cbIncludeHeaders)
        Me.Panel1.Controls.Add(Me.pnlHeaderEditor)
        Me.Panel1.Controls.Add(Me.Panel12)
        Me.Panel1.Controls.Add(Me.cbIncludeFooters)
        Me.Panel1.Controls.Add(Me.pnlFooterEditor)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(723, 537)
        Me.Panel1.TabIndex = 97
        '
        'cbIncludeHeaders
        '
        Me.cbIncludeHeaders.AutoSize = True
        '
        '
        '
        Me.cbIncludeHeaders.BackgroundStyle.Class = ""
        Me.cbIncludeHeaders.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.cbIncludeHeaders.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbIncludeHeaders.Location = New System.Drawing.Point(19, 19)
        Me.cbIncludeHeaders.Name = "cbIncludeHeaders"
        Me.cbIncludeHeaders.Size = New System.Drawing.Size(104, 17)
        Me.cbIncludeHeaders.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cbIncludeHeaders.TabIndex = 73
        Me.cbIncludeHeaders.Text = "Include headers"
        '
        'cbIncludeFooters
        '
        Me.cbIncludeFooters.AutoSize = True
        '
        '
        '
        Me.cbIncludeFooters.BackgroundStyle.Class = ""
        Me.cbIncludeFooters.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.cbIncludeFooters.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbIncludeFooters.Location = New System.Drawing.Point(20, 259)
        Me.cbIncludeFooters.Name = "cbIncludeFooters"
        Me.cbIncludeFooters.Size = New System.Drawing.Size(101, 17)
        Me.cbIncludeFooters.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cbIncludeFooters.TabIndex = 75
        Me.cbIncludeFooters.Text = "Include footers"
        '
        'pnlFooterEditor
        '
        Me.pnlFooterEditor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlFooterEditor.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.pnlFooterEditor.Controls.Add(Me.Panel3)
        Me.pnlFooterEditor.Controls.Add(Me.Panel4)
        Me.pnlFooterEditor.Location = New System.Drawing.Point(20, 288)
        Me.pnlFooterEditor.Name = "pnlFooterEditor"
        Me.pnlFooterEditor.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlFooterEditor.Size = New System.Drawing.Size(679, 172)
        Me.pnlFooterEditor.TabIndex = 74
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.Controls.Add(Me.barFooter)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(1, 1)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(677, 28)
        Me.Panel3.TabIndex = 6
        '
        'barFooter
        '
        Me.barFooter.AntiAlias = True
        Me.barFooter.CanCustomize = False
        Me.barFooter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.barFooter.DockSide = DevComponents.DotNetBar.eDockSide.Top
        Me.barFooter.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnFLayout, Me.btnFInsert, Me.comboFFontName, Me.comboFFontSize, Me.btnFBold, Me.btnFItalic, Me.btnFUnderline, Me.colFPickerFont, Me.btnFAlignLeft, Me.btnFAlignCenter, Me.btnFAlignRight, Me.cbFSeparator, Me.btnFSpellcheck})
        Me.barFooter.Location = New System.Drawing.Point(0, 0)
        Me.barFooter.Name = "barFooter"
        Me.barFooter.PaddingBottom = 2
        Me.barFooter.PaddingLeft = 2
        Me.barFooter.PaddingTop = 2
        Me.barFooter.RoundCorners = False
        Me.barFooter.SingleLineColor = System.Drawing.Color.White
        Me.barFooter.Size = New System.Drawing.Size(677, 30)
        Me.barFooter.Stretch = True
        Me.barFooter.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.barFooter.TabIndex = 4
        Me.barFooter.TabStop = False
        Me.barFooter.Text = "Bar1"
        '
        'btnFLayout
        '
        Me.btnFLayout.AutoExpandOnClick = True
        Me.btnFLayout.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.btnFLayout.Image = CType(resources.GetObject("btnFLayout.Image"), System.Drawing.Image)
        Me.btnFLayout.Name = "btnFLayout"
        Me.btnFLayout.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnF1Panels, Me.btnF2Panels, Me.btnF3Panels})
        Me.btnFLayout.Text = "Layout"
        '
        'btnF1Panels
        '
        Me.btnF1Panels.Image = CType(resources.GetObject("btnF1Panels.Image"), System.Drawing.Image)
        Me.btnF1Panels.Name = "btnF1Panels"
        Me.btnF1Panels.Text = "One Panel"
        '
        'btnF2Panels
        '
        Me.btnF2Panels.Image = CType(resources.GetObject("btnF2Panels.Image"), System.Drawing.Image)
        Me.btnF2Panels.Name = "btnF2Panels"
        Me.btnF2Panels.Text = "Two Panels"
        '
        'btnF3Panels
        '
        Me.btnF3Panels.Image = CType(resources.GetObject("btnF3Panels.Image"), System.Drawing.Image)
        Me.btnF3Panels.Name = "btnF3Panels"
        Me.btnF3Panels.Text = "Three Panels"
        '
        'btnFInsert
        '
        Me.btnFInsert.AutoExpandOnClick = True
        Me.btnFInsert.BeginGroup = True
        Me.btnFInsert.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.btnFInsert.Image = CType(resources.GetObject("btnFInsert.Image"), System.Drawing.Image)
        Me.btnFInsert.Name = "btnFInsert"
        Me.btnFInsert.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnFJobRef, Me.btnFSpecTitle, Me.btnFRptTitle, Me.btnFChapterTitle, Me.btnFGroupTitle, Me.btnFSectCode, Me.btnFSectTitle, Me.btnFAppendixTitle, Me.btnFDate, Me.btnFTime, Me.btnFPageXY, Me.btnFPageTotal, Me.btnFPageNo, Me.btnFLogo, Me.btnFRevisionCode, Me.btnFRevisionLabel, Me.btnFRevisionReason, Me.btnFRevisionDate})
        Me.btnFInsert.Text = "Auto Text"
        '
        'btnFJobRef
        '
        Me.btnFJobRef.Name = "btnFJobRef"
        Me.btnFJobRef.Text = "Job Reference"
        '
        'btnFSpecTitle
        '
        Me.btnFSpecTitle.Name = "btnFSpecTitle"
        Me.btnFSpecTitle.Text = "Specification Title"
        '
        'btnFRptTitle
        '
        Me.btnFRptTitle.Name = "btnFRptTitle"
        Me.btnFRptTitle.Text = "Report Title"
        '
        'btnFChapterTitle
        '
        Me.btnFChapterTitle.Name = "btnFChapterTitle"
        Me.btnFChapterTitle.Text = "Chapter Title"
        '
        'btnFGroupTitle
        '
        Me.btnFGroupTitle.Name = "btnFGroupTitle"
        Me.btnFGroupTitle.Text = "Group Title"
        '
        'btnFSectCode
        '
        Me.btnFSectCode.Name = "btnFSectCode"
        Me.btnFSectCode.Text = "Section/System Code"
        '
        'btnFSectTitle
        '
        Me.btnFSectTitle.Name = "btnFSectTitle"
        Me.btnFSectTitle.Text = "Section/System Title"
        '
        'btnFAppendixTitle
        '
        Me.btnFAppendixTitle.Name = "btnFAppendixTitle"
        Me.btnFAppendixTitle.Text = "Appendix Title"
        '
        'btnFDate
        '
        Me.btnFDate.BeginGroup = True
        Me.btnFDate.Name = "btnFDate"
        Me.btnFDate.Text = "Date"
        '
        'btnFTime
        '
        Me.btnFTime.Name = "btnFTime"
        Me.btnFTime.Text = "Time"
        '
        'btnFPageXY
        '
        Me.btnFPageXY.BeginGroup = True
        Me.btnFPageXY.Name = "btnFPageXY"
        Me.btnFPageXY.Text = "Page x of y"
        '
        'btnFPageTotal
        '
        Me.btnFPageTotal.Name = "btnFPageTotal"
        Me.btnFPageTotal.Text = "Page Total"
        '
        'btnFPageNo
        '
        Me.btnFPageNo.Name = "btnFPageNo"
        Me.btnFPageNo.Text = "Page No."
        '
        'btnFLogo
        '
        Me.btnFLogo.BeginGroup = True
        Me.btnFLogo.Name = "btnFLogo"
        Me.btnFLogo.Text = "Logo..."
        '
        'btnFRevisionCode
        '
        Me.btnFRevisionCode.BeginGroup = True
        Me.btnFRevisionCode.Name = "btnFRevisionCode"
        Me.btnFRevisionCode.Text = "Revision Code"
        '
        'btnFRevisionLabel
        '
        Me.btnFRevisionLabel.Name = "btnFRevisionLabel"
        Me.btnFRevisionLabel.Text = "Revision Label"
        '
        'btnFRevisionReason
        '
        Me.btnFRevisionReason.Name = "btnFRevisionReason"
        Me.btnFRevisionReason.Text = "Revision Reason"
        '
        'btnFRevisionDate
        '
        Me.btnFRevisionDate.Name = "btnFRevisionDate"
        Me.btnFRevisionDate.Text = "Revision Date"
        '
        'comboFFontName
        '
        Me.comboFFontName.BeginGroup = True
        Me.comboFFontName.ComboWidth = 205
        Me.comboFFontName.DropDownHeight = 106
        Me.comboFFontName.DropDownWidth = 200
        Me.comboFFontName.ItemHeight = 17
        Me.comboFFontName.Name = "comboFFontName"
        '
        'comboFFontSize
        '
        Me.comboFFontSize.ComboWidth = 40
        Me.comboFFontSize.DropDownHeight = 106
        Me.comboFFontSize.ItemHeight = 17
        Me.comboFFontSize.Name = "comboFFontSize"
        '
        'btnFBold
        '
        Me.btnFBold.AutoCheckOnClick = True
        Me.btnFBold.Image = CType(resources.GetObject("btnFBold.Image"), System.Drawing.Image)
        Me.btnFBold.Name = "btnFBold"
        Me.btnFBold.Text = "ButtonItem1"
        '
        'btnFItalic
        '
        Me.btnFItalic.AutoCheckOnClick = True
        Me.btnFItalic.Image = CType(resources.GetObject("btnFItalic.Image"), System.Drawing.Image)
        Me.btnFItalic.Name = "btnFItalic"
        Me.btnFItalic.Text = "ButtonItem2"
        '
        'btnFUnderline
        '
        Me.btnFUnderline.AutoCheckOnClick = True
        Me.btnFUnderline.Image = CType(resources.GetObject("btnFUnderline.Image"), System.Drawing.Image)
        Me.btnFUnderline.Name = "btnFUnderline"
        Me.btnFUnderline.Text = "ButtonItem3"
        '
        'colFPickerFont
        '
        Me.colFPickerFont.Image = CType(resources.GetObject("colFPickerFont.Image"), System.Drawing.Image)
        Me.colFPickerFont.Name = "colFPickerFont"
        Me.colFPickerFont.SelectedColorImageRectangle = New System.Drawing.Rectangle(2, 2, 12, 12)
        '
        'btnFAlignLeft
        '
        Me.btnFAlignLeft.AutoCheckOnClick = True
        Me.btnFAlignLeft.BeginGroup = True
        Me.btnFAlignLeft.Image = CType(resources.GetObject("btnFAlignLeft.Image"), System.Drawing.Image)
        Me.btnFAlignLeft.Name = "btnFAlignLeft"
        Me.btnFAlignLeft.Text = "ButtonItem1"
        '
        'btnFAlignCenter
        '
        Me.btnFAlignCenter.AutoCheckOnClick = True
        Me.btnFAlignCenter.Image = CType(resources.GetObject("btnFAlignCenter.Image"), System.Drawing.Image)
        Me.btnFAlignCenter.Name = "btnFAlignCenter"
        Me.btnFAlignCenter.Text = "ButtonItem1"
        '
        'btnFAlignRight
        '
        Me.btnFAlignRight.AutoCheckOnClick = True
        Me.btnFAlignRight.Image = CType(resources.GetObject("btnFAlignRight.Image"), System.Drawing.Image)
        Me.btnFAlignRight.Name = "btnFAlignRight"
        Me.btnFAlignRight.Text = "ButtonItem2"
        '
        'cbFSeparator
        '
        Me.cbFSeparator.BeginGroup = True
        Me.cbFSeparator.Name = "cbFSeparator"
        Me.cbFSeparator.Text = "Include separator"
        '
        'btnFSpellcheck
        '
        Me.btnFSpellcheck.BeginGroup = True
        Me.btnFSpellcheck.Image = CType(resources.GetObject("btnFSpellcheck.Image"), System.Drawing.Image)
        Me.btnFSpellcheck.Name = "btnFSpellcheck"
        Me.btnFSpellcheck.Text = "Check Spelling"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.White
        Me.Panel4.Controls.Add(Me.wbFooter)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(1, 30)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(677, 141)
        Me.Panel4.TabIndex = 5
        '
        'wbFooter
        '
        Me.wbFooter.AllowWebBrowserDrop = False
        Me.wbFooter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbFooter.IsWebBrowserContextMenuEnabled = False
        Me.wbFooter.Location = New System.Drawing.Point(0, 0)
        Me.wbFooter.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbFooter.Name = "wbFooter"
        Me.wbFooter.ScriptErrorsSuppressed = True
        Me.wbFooter.ScrollBarsEnabled = False
        Me.wbFooter.Size = New System.Drawing.Size(677, 141)
        Me.wbFooter.TabIndex = 3
        Me.wbFooter.WebBrowserShortcutsEnabled = False
        '
        'ButtonItem1
        '
        Me.ButtonItem1.Name = "ButtonItem1"
        '
        'ucHeaderFooter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ucHeaderFooter"
        Me.Size = New System.Drawing.Size(723, 537)
        Me.pnlHeaderEditor.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        CType(Me.barHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlFooterEditor.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        CType(Me.barFooter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlHeaderEditor As System.Windows.Forms.Panel
    Friend WithEvents wbHeader As ElteNex.UI.QUAVOVEXWebBrowser
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents barHeader As DevComponents.DotNetBar.Bar
    Friend WithEvents comboHFontName As DevComponents.DotNetBar.ComboBoxItem
    Friend WithEvents comboHFontSize As DevComponents.DotNetBar.ComboBoxItem
    Friend WithEvents btnHFBold As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHFItalic As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHFUnderline As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents colHPickerFont As DevComponents.DotNetBar.ColorPickerDropDown
    Friend WithEvents cbHSeparator As DevComponents.DotNetBar.CheckBoxItem
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents btnHAlignLeft As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHAlignCenter As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHAlignRight As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHSpellcheck As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHLayout As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHInsert As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHSpecTitle As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHRptTitle As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHDate As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHTime As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHPageXY As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHPageTotal As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHPageNo As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHLogo As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnH3Panels As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnH2Panels As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnH1Panels As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents cbIncludeHeaders As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cbIncludeFooters As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents pnlFooterEditor As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents barFooter As DevComponents.DotNetBar.Bar
    Friend WithEvents btnFLayout As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnF3Panels As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnF2Panels As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnF1Panels As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents comboFFontName As DevComponents.DotNetBar.ComboBoxItem
    Friend WithEvents comboFFontSize As DevComponents.DotNetBar.ComboBoxItem
    Friend WithEvents btnFBold As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnFItalic As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnFUnderline As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents colFPickerFont As DevComponents.DotNetBar.ColorPickerDropDown
    Friend WithEvents btnFAlignLeft As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnFAlignCenter As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnFAlignRight As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents cbFSeparator As DevComponents.DotNetBar.CheckBoxItem
    Friend WithEvents btnFSpellcheck As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents wbFooter As ElteNex.UI.QUAVOVEXWebBrowser
    Friend WithEvents btnHChapterTitle As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHGroupTitle As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHSectCode As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHSectTitle As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHAppendixTitle As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHRevisionCode As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHRevisionLabel As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHRevisionReason As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHRevisionDate As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnFInsert As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnFSpecTitle As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnFRptTitle As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnFChapterTitle As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnFGroupTitle As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnFSectCode As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnFSectTitle As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnFAppendixTitle As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnFDate As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnFTime As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnFPageXY As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnFPageTotal As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnFPageNo As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnFLogo As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnFRevisionCode As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnFRevisionLabel As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnFRevisionReason As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnFRevisionDate As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHJobRef As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnFJobRef As DevComponents.DotNetBar.ButtonItem

End Class
