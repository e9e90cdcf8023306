<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Runtime.InteropServices.ComVisible(True)> _
<Global.System.Security.Permissions.PermissionSet(Global.System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Partial Class ucFontStyles2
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
    Friend WithEvents wbStyles As ElteNex.UI.QUAVOVEXWebBrowser

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucFontStyles2))
        Me.wbStyles = New ElteNex.UI.QUAVOVEXWebBrowser(Me.components)
        Me.pnlStyles = New System.Windows.Forms.Panel()
        Me.pnlCanvas = New System.Windows.Forms.Panel()
        Me.pnlPageLoc = New System.Windows.Forms.Panel()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.barHeader = New DevComponents.DotNetBar.Bar()
        Me.btnStyles = New DevComponents.DotNetBar.ButtonItem()
        Me.btnStyleWholeDoc = New DevComponents.DotNetBar.ButtonItem()
        Me.btnStyleAllProjMan = New DevComponents.DotNetBar.ButtonItem()
        Me.btnStyleAllOutlineSpec = New DevComponents.DotNetBar.ButtonItem()
        Me.btnStyleAllSpec = New DevComponents.DotNetBar.ButtonItem()
        Me.btnStyleAllSectionHeadings = New DevComponents.DotNetBar.ButtonItem()
        Me.btnStyleAllSubSectionHeadings = New DevComponents.DotNetBar.ButtonItem()
        Me.btnStyleClauseHeadings = New DevComponents.DotNetBar.ButtonItem()
        Me.btnStyleAllKeyword = New DevComponents.DotNetBar.ButtonItem()
        Me.btnStyleKeywordDescription = New DevComponents.DotNetBar.ButtonItem()
        Me.btnStyleKeywordName = New DevComponents.DotNetBar.ButtonItem()
        Me.btnStyleKeywordValue = New DevComponents.DotNetBar.ButtonItem()
        Me.btnStyleEndMessage = New DevComponents.DotNetBar.ButtonItem()
        Me.btnResetStyles = New DevComponents.DotNetBar.ButtonItem()
        Me.btnAdvancedStyles = New DevComponents.DotNetBar.ButtonItem()
        Me.comboHFontName = New DevComponents.DotNetBar.ComboBoxItem()
        Me.comboHFontSize = New DevComponents.DotNetBar.ComboBoxItem()
        Me.btnHFBold = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHFItalic = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHFUnderline = New DevComponents.DotNetBar.ButtonItem()
        Me.colHPickerFont = New DevComponents.DotNetBar.ColorPickerDropDown()
        Me.btnHAlignLeft = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHAlignCenter = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHAlignRight = New DevComponents.DotNetBar.ButtonItem()
        Me.ControlContainerItem1 = New DevComponents.DotNetBar.ControlContainerItem()
        Me.pnlStyles.SuspendLayout()
        Me.pnlCanvas.SuspendLayout()
        Me.pnlPageLoc.SuspendLayout()
        Me.Panel7.SuspendLayout()
        CType(Me.barHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'wbStyles
        '
        Me.wbStyles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.wbStyles.Location = New System.Drawing.Point(0, 0)
        Me.wbStyles.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbStyles.Name = "wbStyles"
        Me.wbStyles.ScrollBarsEnabled = False
        Me.wbStyles.Size = New System.Drawing.Size(714, 490)
        Me.wbStyles.TabIndex = 45
        '
        'pnlStyles
        '
        Me.pnlStyles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlStyles.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.pnlStyles.Controls.Add(Me.pnlCanvas)
        Me.pnlStyles.Controls.Add(Me.Panel7)
        Me.pnlStyles.Location = New System.Drawing.Point(13, 13)
        Me.pnlStyles.Name = "pnlStyles"
        Me.pnlStyles.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlStyles.Size = New System.Drawing.Size(865, 558)
        Me.pnlStyles.TabIndex = 73
        '
        'pnlCanvas
        '
        Me.pnlCanvas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlCanvas.AutoScroll = True
        Me.pnlCanvas.BackColor = System.Drawing.SystemColors.Control
        Me.pnlCanvas.Controls.Add(Me.pnlPageLoc)
        Me.pnlCanvas.Location = New System.Drawing.Point(1, 30)
        Me.pnlCanvas.Margin = New System.Windows.Forms.Padding(1)
        Me.pnlCanvas.Name = "pnlCanvas"
        Me.pnlCanvas.Padding = New System.Windows.Forms.Padding(10)
        Me.pnlCanvas.Size = New System.Drawing.Size(862, 528)
        Me.pnlCanvas.TabIndex = 7
        '
        'pnlPageLoc
        '
        Me.pnlPageLoc.BackColor = System.Drawing.Color.White
        Me.pnlPageLoc.BackgroundImage = CType(resources.GetObject("pnlPageLoc.BackgroundImage"), System.Drawing.Image)
        Me.pnlPageLoc.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlPageLoc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPageLoc.Controls.Add(Me.wbStyles)
        Me.pnlPageLoc.Location = New System.Drawing.Point(13, 13)
        Me.pnlPageLoc.Name = "pnlPageLoc"
        Me.pnlPageLoc.Size = New System.Drawing.Size(716, 492)
        Me.pnlPageLoc.TabIndex = 1
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.White
        Me.Panel7.Controls.Add(Me.barHeader)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(1, 1)
        Me.Panel7.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(863, 28)
        Me.Panel7.TabIndex = 6
        '
        'barHeader
        '
        Me.barHeader.AntiAlias = True
        Me.barHeader.CanCustomize = False
        Me.barHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.barHeader.DockSide = DevComponents.DotNetBar.eDockSide.Top
        Me.barHeader.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnStyles, Me.comboHFontName, Me.comboHFontSize, Me.btnHFBold, Me.btnHFItalic, Me.btnHFUnderline, Me.colHPickerFont, Me.btnHAlignLeft, Me.btnHAlignCenter, Me.btnHAlignRight})
        Me.barHeader.Location = New System.Drawing.Point(0, 0)
        Me.barHeader.Name = "barHeader"
        Me.barHeader.PaddingBottom = 2
        Me.barHeader.PaddingLeft = 2
        Me.barHeader.PaddingTop = 2
        Me.barHeader.RoundCorners = False
        Me.barHeader.SingleLineColor = System.Drawing.Color.White
        Me.barHeader.Size = New System.Drawing.Size(863, 30)
        Me.barHeader.Stretch = True
        Me.barHeader.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.barHeader.TabIndex = 4
        Me.barHeader.TabStop = False
        Me.barHeader.Text = "Bar1"
        '
        'btnStyles
        '
        Me.btnStyles.AutoExpandOnClick = True
        Me.btnStyles.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.btnStyles.FixedSize = New System.Drawing.Size(247, 23)
        Me.btnStyles.Image = CType(resources.GetObject("btnStyles.Image"), System.Drawing.Image)
        Me.btnStyles.Name = "btnStyles"
        Me.btnStyles.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnStyleWholeDoc, Me.btnStyleAllProjMan, Me.btnStyleAllOutlineSpec, Me.btnStyleAllSpec, Me.btnStyleAllSectionHeadings, Me.btnStyleAllSubSectionHeadings, Me.btnStyleClauseHeadings, Me.btnStyleAllKeyword, Me.btnStyleKeywordDescription, Me.btnStyleKeywordName, Me.btnStyleKeywordValue, Me.btnStyleEndMessage, Me.btnResetStyles, Me.btnAdvancedStyles})
        Me.btnStyles.Text = "   Whole document"
        '
        'btnStyleWholeDoc
        '
        Me.btnStyleWholeDoc.Image = CType(resources.GetObject("btnStyleWholeDoc.Image"), System.Drawing.Image)
        Me.btnStyleWholeDoc.Name = "btnStyleWholeDoc"
        Me.btnStyleWholeDoc.Text = "Whole document"
        '
        'btnStyleAllProjMan
        '
        Me.btnStyleAllProjMan.BeginGroup = True
        Me.btnStyleAllProjMan.Enabled = False
        Me.btnStyleAllProjMan.Image = CType(resources.GetObject("btnStyleAllProjMan.Image"), System.Drawing.Image)
        Me.btnStyleAllProjMan.Name = "btnStyleAllProjMan"
        Me.btnStyleAllProjMan.Text = "All project management content"
        Me.btnStyleAllProjMan.Visible = False
        '
        'btnStyleAllOutlineSpec
        '
        Me.btnStyleAllOutlineSpec.BeginGroup = True
        Me.btnStyleAllOutlineSpec.Image = CType(resources.GetObject("btnStyleAllOutlineSpec.Image"), System.Drawing.Image)
        Me.btnStyleAllOutlineSpec.Name = "btnStyleAllOutlineSpec"
        Me.btnStyleAllOutlineSpec.Text = "All outline specification content"
        '
        'btnStyleAllSpec
        '
        Me.btnStyleAllSpec.Image = CType(resources.GetObject("btnStyleAllSpec.Image"), System.Drawing.Image)
        Me.btnStyleAllSpec.Name = "btnStyleAllSpec"
        Me.btnStyleAllSpec.Text = "All specification content"
        '
        'btnStyleAllSectionHeadings
        '
        Me.btnStyleAllSectionHeadings.BeginGroup = True
        Me.btnStyleAllSectionHeadings.Image = CType(resources.GetObject("btnStyleAllSectionHeadings.Image"), System.Drawing.Image)
        Me.btnStyleAllSectionHeadings.Name = "btnStyleAllSectionHeadings"
        Me.btnStyleAllSectionHeadings.Text = "All system/section titles"
        '
        'btnStyleAllSubSectionHeadings
        '
        Me.btnStyleAllSubSectionHeadings.Image = CType(resources.GetObject("btnStyleAllSubSectionHeadings.Image"), System.Drawing.Image)
        Me.btnStyleAllSubSectionHeadings.Name = "btnStyleAllSubSectionHeadings"
        Me.btnStyleAllSubSectionHeadings.Text = "All subsystem/subsection headings"
        '
        'btnStyleClauseHeadings
        '
        Me.btnStyleClauseHeadings.Image = CType(resources.GetObject("btnStyleClauseHeadings.Image"), System.Drawing.Image)
        Me.btnStyleClauseHeadings.Name = "btnStyleClauseHeadings"
        Me.btnStyleClauseHeadings.Text = "Clause headings"
        '
        'btnStyleAllKeyword
        '
        Me.btnStyleAllKeyword.Image = CType(resources.GetObject("btnStyleAllKeyword.Image"), System.Drawing.Image)
        Me.btnStyleAllKeyword.Name = "btnStyleAllKeyword"
        Me.btnStyleAllKeyword.Text = "All clause item content"
        '
        'btnStyleKeywordDescription
        '
        Me.btnStyleKeywordDescription.Name = "btnStyleKeywordDescription"
        Me.btnStyleKeywordDescription.Text = "    Clause item description"
        '
        'btnStyleKeywordName
        '
        Me.btnStyleKeywordName.Name = "btnStyleKeywordName"
        Me.btnStyleKeywordName.Text = "    Clause item name"
        '
        'btnStyleKeywordValue
        '
        Me.btnStyleKeywordValue.Name = "btnStyleKeywordValue"
        Me.btnStyleKeywordValue.Text = "    Clause item value"
        '
        'btnStyleEndMessage
        '
        Me.btnStyleEndMessage.Image = CType(resources.GetObject("btnStyleEndMessage.Image"), System.Drawing.Image)
        Me.btnStyleEndMessage.Name = "btnStyleEndMessage"
        Me.btnStyleEndMessage.Text = "System end message"
        '
        'btnResetStyles
        '
        Me.btnResetStyles.BeginGroup = True
        Me.btnResetStyles.Name = "btnResetStyles"
        Me.btnResetStyles.Text = "Reset all styles"
        '
        'btnAdvancedStyles
        '
        Me.btnAdvancedStyles.BeginGroup = True
        Me.btnAdvancedStyles.Name = "btnAdvancedStyles"
        Me.btnAdvancedStyles.Text = "Advanced options..."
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
        'ControlContainerItem1
        '
        Me.ControlContainerItem1.AllowItemResize = False
        Me.ControlContainerItem1.MenuVisibility = DevComponents.DotNetBar.eMenuVisibility.VisibleAlways
        Me.ControlContainerItem1.Name = "ControlContainerItem1"
        '
        'ucFontStyles2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlStyles)
        Me.Name = "ucFontStyles2"
        Me.Padding = New System.Windows.Forms.Padding(10)
        Me.Size = New System.Drawing.Size(891, 584)
        Me.pnlStyles.ResumeLayout(False)
        Me.pnlCanvas.ResumeLayout(False)
        Me.pnlPageLoc.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        CType(Me.barHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlStyles As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents barHeader As DevComponents.DotNetBar.Bar
    Friend WithEvents btnStyles As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents comboHFontName As DevComponents.DotNetBar.ComboBoxItem
    Friend WithEvents comboHFontSize As DevComponents.DotNetBar.ComboBoxItem
    Friend WithEvents btnHFBold As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHFItalic As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHFUnderline As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents colHPickerFont As DevComponents.DotNetBar.ColorPickerDropDown
    Friend WithEvents btnHAlignLeft As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHAlignCenter As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHAlignRight As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents pnlCanvas As System.Windows.Forms.Panel
    Friend WithEvents pnlPageLoc As System.Windows.Forms.Panel
    Friend WithEvents ControlContainerItem1 As DevComponents.DotNetBar.ControlContainerItem
    Friend WithEvents btnStyleWholeDoc As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnStyleAllProjMan As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnStyleAllOutlineSpec As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnStyleAllSpec As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnStyleAllSectionHeadings As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnStyleAllSubSectionHeadings As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnStyleClauseHeadings As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnStyleAllKeyword As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnStyleKeywordName As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnStyleKeywordValue As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnStyleKeywordDescription As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnStyleEndMessage As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnResetStyles As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnAdvancedStyles As DevComponents.DotNetBar.ButtonItem

End Class
