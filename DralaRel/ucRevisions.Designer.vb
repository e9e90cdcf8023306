<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucRevisions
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
        Dim LabelX1 As DevComponents.DotNetBar.LabelX
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucRevisions))
        Me.cbiSecondRevision = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.cbiFirstRevision = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.cbIncludeRevisionInfo = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.flpRevisions = New System.Windows.Forms.FlowLayoutPanel()
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX()
        Me.btnCreateRevision = New DevComponents.DotNetBar.ButtonX()
        Me.btnShowHistory = New DevComponents.DotNetBar.ButtonX()
        Me.btnHideHistory = New DevComponents.DotNetBar.ButtonX()
        Me.flpHistory = New System.Windows.Forms.FlowLayoutPanel()
        Me.UcLabelHistory1 = New FenviTo.ucLabelHistory()
        Me.pnlDocLinks = New System.Windows.Forms.Panel()
        Me.llClauses = New System.Windows.Forms.LinkLabel()
        Me.llHF = New System.Windows.Forms.LinkLabel()
        Me.llSepPages = New System.Windows.Forms.LinkLabel()
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX()
        LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.flpRevisions.SuspendLayout()
        Me.flpHistory.SuspendLayout()
        Me.pnlDocLinks.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelX1
        '
        LabelX1.AutoSize = True
        LabelX1.BackgroundStyle.Class = ""
        LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LabelX1.Location = New System.Drawing.Point(23, 3)
        LabelX1.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        LabelX1.Name = "LabelX1"
        LabelX1.Size = New System.Drawing.Size(49, 17)
        LabelX1.TabIndex = 37
        LabelX1.Text = "Compare"
        '
        'cbiSecondRevision
        '
        Me.cbiSecondRevision.DisplayMember = "Text"
        Me.cbiSecondRevision.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbiSecondRevision.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbiSecondRevision.Enabled = False
        Me.cbiSecondRevision.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.cbiSecondRevision.FormattingEnabled = True
        Me.cbiSecondRevision.ItemHeight = 16
        Me.cbiSecondRevision.Location = New System.Drawing.Point(23, 110)
        Me.cbiSecondRevision.Name = "cbiSecondRevision"
        Me.cbiSecondRevision.Size = New System.Drawing.Size(245, 22)
        Me.cbiSecondRevision.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cbiSecondRevision.TabIndex = 41
        Me.cbiSecondRevision.WatermarkEnabled = False
        Me.cbiSecondRevision.WatermarkFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'LabelX3
        '
        Me.LabelX3.BackgroundStyle.Class = ""
        Me.LabelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX3.Location = New System.Drawing.Point(23, 81)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(75, 23)
        Me.LabelX3.TabIndex = 40
        Me.LabelX3.Text = "with:"
        '
        'cbiFirstRevision
        '
        Me.cbiFirstRevision.DisplayMember = "Text"
        Me.cbiFirstRevision.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbiFirstRevision.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbiFirstRevision.FormattingEnabled = True
        Me.cbiFirstRevision.ItemHeight = 16
        Me.cbiFirstRevision.Location = New System.Drawing.Point(23, 53)
        Me.cbiFirstRevision.Name = "cbiFirstRevision"
        Me.cbiFirstRevision.Size = New System.Drawing.Size(245, 22)
        Me.cbiFirstRevision.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cbiFirstRevision.TabIndex = 39
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.AutoSize = True
        Me.LabelX2.BackgroundStyle.Class = ""
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX2.Location = New System.Drawing.Point(23, 30)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(332, 17)
        Me.LabelX2.TabIndex = 38
        Me.LabelX2.Text = "Show changes within your document between 2 versions of this job:"
        Me.LabelX2.WordWrap = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel1.Location = New System.Drawing.Point(23, 23)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(579, 1)
        Me.Panel1.TabIndex = 37
        '
        'Panel10
        '
        Me.Panel10.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel10.Location = New System.Drawing.Point(23, 46)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(573, 1)
        Me.Panel10.TabIndex = 36
        '
        'cbIncludeRevisionInfo
        '
        Me.cbIncludeRevisionInfo.AutoSize = True
        Me.cbIncludeRevisionInfo.BackgroundStyle.Class = ""
        Me.cbIncludeRevisionInfo.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.cbIncludeRevisionInfo.BackgroundStyle.HideMnemonic = True
        Me.cbIncludeRevisionInfo.BackgroundStyle.UseMnemonic = True
        Me.cbIncludeRevisionInfo.Enabled = False
        Me.cbIncludeRevisionInfo.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbIncludeRevisionInfo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cbIncludeRevisionInfo.Location = New System.Drawing.Point(23, 23)
        Me.cbIncludeRevisionInfo.Name = "cbIncludeRevisionInfo"
        Me.cbIncludeRevisionInfo.Size = New System.Drawing.Size(172, 17)
        Me.cbIncludeRevisionInfo.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cbIncludeRevisionInfo.TabIndex = 0
        Me.cbIncludeRevisionInfo.Text = "Include re<span>&v</span>ision information"
        '
        'flpRevisions
        '
        Me.flpRevisions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.flpRevisions.AutoScroll = True
        Me.flpRevisions.Controls.Add(LabelX1)
        Me.flpRevisions.Controls.Add(Me.Panel1)
        Me.flpRevisions.Controls.Add(Me.LabelX2)
        Me.flpRevisions.Controls.Add(Me.cbiFirstRevision)
        Me.flpRevisions.Controls.Add(Me.LabelX3)
        Me.flpRevisions.Controls.Add(Me.cbiSecondRevision)
        Me.flpRevisions.Controls.Add(Me.LabelX4)
        Me.flpRevisions.Controls.Add(Me.Panel2)
        Me.flpRevisions.Controls.Add(Me.LabelX7)
        Me.flpRevisions.Controls.Add(Me.btnCreateRevision)
        Me.flpRevisions.Controls.Add(Me.btnShowHistory)
        Me.flpRevisions.Controls.Add(Me.btnHideHistory)
        Me.flpRevisions.Controls.Add(Me.flpHistory)
        Me.flpRevisions.Controls.Add(Me.pnlDocLinks)
        Me.flpRevisions.Enabled = False
        Me.flpRevisions.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpRevisions.Location = New System.Drawing.Point(0, 56)
        Me.flpRevisions.Margin = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.flpRevisions.Name = "flpRevisions"
        Me.flpRevisions.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.flpRevisions.Size = New System.Drawing.Size(626, 532)
        Me.flpRevisions.TabIndex = 33
        Me.flpRevisions.WrapContents = False
        '
        'LabelX4
        '
        Me.LabelX4.AutoSize = True
        Me.LabelX4.BackgroundStyle.Class = ""
        Me.LabelX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX4.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX4.Location = New System.Drawing.Point(23, 138)
        Me.LabelX4.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(90, 32)
        Me.LabelX4.TabIndex = 43
        Me.LabelX4.Text = vbCrLf & "Create Milestone"
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel2.Location = New System.Drawing.Point(23, 173)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(579, 1)
        Me.Panel2.TabIndex = 42
        '
        'LabelX7
        '
        Me.LabelX7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX7.AutoSize = True
        Me.LabelX7.BackgroundStyle.Class = ""
        Me.LabelX7.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX7.Location = New System.Drawing.Point(23, 180)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(318, 46)
        Me.LabelX7.TabIndex = 51
        Me.LabelX7.Text = "No changes since the last milestone. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "You may create " & _
            "another milestone now, but it will be a label only." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.LabelX7.WordWrap = True
        '
        'btnCreateRevision
        '
        Me.btnCreateRevision.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnCreateRevision.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnCreateRevision.Location = New System.Drawing.Point(23, 232)
        Me.btnCreateRevision.Name = "btnCreateRevision"
        Me.btnCreateRevision.Size = New System.Drawing.Size(147, 23)
        Me.btnCreateRevision.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnCreateRevision.TabIndex = 44
        Me.btnCreateRevision.Text = "Create New &Milestone"
        '
        'btnShowHistory
        '
        Me.btnShowHistory.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnShowHistory.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnShowHistory.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShowHistory.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnShowHistory.HotTrackingStyle = DevComponents.DotNetBar.eHotTrackingStyle.Image
        Me.btnShowHistory.Image = CType(resources.GetObject("btnShowHistory.Image"), System.Drawing.Image)
        Me.btnShowHistory.Location = New System.Drawing.Point(23, 261)
        Me.btnShowHistory.Name = "btnShowHistory"
        Me.btnShowHistory.Size = New System.Drawing.Size(93, 23)
        Me.btnShowHistory.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnShowHistory.TabIndex = 47
        Me.btnShowHistory.TabStop = False
        Me.btnShowHistory.Text = "Show &History"
        Me.btnShowHistory.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnShowHistory.ThemeAware = True
        '
        'btnHideHistory
        '
        Me.btnHideHistory.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnHideHistory.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnHideHistory.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHideHistory.HotTrackingStyle = DevComponents.DotNetBar.eHotTrackingStyle.Image
        Me.btnHideHistory.Image = CType(resources.GetObject("btnHideHistory.Image"), System.Drawing.Image)
        Me.btnHideHistory.Location = New System.Drawing.Point(23, 290)
        Me.btnHideHistory.Name = "btnHideHistory"
        Me.btnHideHistory.Size = New System.Drawing.Size(93, 23)
        Me.btnHideHistory.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnHideHistory.TabIndex = 48
        Me.btnHideHistory.TabStop = False
        Me.btnHideHistory.Text = "Hide &History"
        Me.btnHideHistory.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnHideHistory.ThemeAware = True
        Me.btnHideHistory.Visible = False
        '
        'flpHistory
        '
        Me.flpHistory.AutoSize = True
        Me.flpHistory.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flpHistory.Controls.Add(Me.UcLabelHistory1)
        Me.flpHistory.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpHistory.Location = New System.Drawing.Point(23, 319)
        Me.flpHistory.Name = "flpHistory"
        Me.flpHistory.Size = New System.Drawing.Size(579, 169)
        Me.flpHistory.TabIndex = 49
        Me.flpHistory.WrapContents = False
        '
        'UcLabelHistory1
        '
        Me.UcLabelHistory1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UcLabelHistory1.Location = New System.Drawing.Point(3, 3)
        Me.UcLabelHistory1.MultilineSelect = False
        Me.UcLabelHistory1.Name = "UcLabelHistory1"
        Me.UcLabelHistory1.ShowContextMenu = True
        Me.UcLabelHistory1.ShowCurrentLabel = True
        Me.UcLabelHistory1.Size = New System.Drawing.Size(573, 163)
        Me.UcLabelHistory1.TabIndex = 46
        Me.UcLabelHistory1.Visible = False
        '
        'pnlDocLinks
        '
        Me.pnlDocLinks.Controls.Add(Me.llClauses)
        Me.pnlDocLinks.Controls.Add(Me.llHF)
        Me.pnlDocLinks.Controls.Add(Me.llSepPages)
        Me.pnlDocLinks.Controls.Add(Me.LabelX5)
        Me.pnlDocLinks.Controls.Add(Me.Panel4)
        Me.pnlDocLinks.Controls.Add(Me.LabelX6)
        Me.pnlDocLinks.Location = New System.Drawing.Point(20, 491)
        Me.pnlDocLinks.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlDocLinks.Name = "pnlDocLinks"
        Me.pnlDocLinks.Size = New System.Drawing.Size(579, 154)
        Me.pnlDocLinks.TabIndex = 45
        '
        'llClauses
        '
        Me.llClauses.ActiveLinkColor = System.Drawing.Color.Blue
        Me.llClauses.AutoSize = True
        Me.llClauses.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.llClauses.Location = New System.Drawing.Point(0, 115)
        Me.llClauses.Margin = New System.Windows.Forms.Padding(3)
        Me.llClauses.Name = "llClauses"
        Me.llClauses.Size = New System.Drawing.Size(46, 13)
        Me.llClauses.TabIndex = 45
        Me.llClauses.TabStop = True
        Me.llClauses.Text = "Clauses"
        Me.llClauses.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'llHF
        '
        Me.llHF.ActiveLinkColor = System.Drawing.Color.Blue
        Me.llHF.AutoSize = True
        Me.llHF.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.llHF.Location = New System.Drawing.Point(0, 96)
        Me.llHF.Margin = New System.Windows.Forms.Padding(3)
        Me.llHF.Name = "llHF"
        Me.llHF.Size = New System.Drawing.Size(114, 13)
        Me.llHF.TabIndex = 44
        Me.llHF.TabStop = True
        Me.llHF.Text = "Headers and Footers"
        Me.llHF.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'llSepPages
        '
        Me.llSepPages.ActiveLinkColor = System.Drawing.Color.Blue
        Me.llSepPages.AutoSize = True
        Me.llSepPages.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llSepPages.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.llSepPages.Location = New System.Drawing.Point(0, 77)
        Me.llSepPages.Margin = New System.Windows.Forms.Padding(3)
        Me.llSepPages.Name = "llSepPages"
        Me.llSepPages.Size = New System.Drawing.Size(134, 13)
        Me.llSepPages.TabIndex = 43
        Me.llSepPages.TabStop = True
        Me.llSepPages.Text = "Cover Page && Separators"
        Me.llSepPages.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'LabelX5
        '
        Me.LabelX5.AutoSize = True
        Me.LabelX5.BackgroundStyle.Class = ""
        Me.LabelX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX5.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX5.Location = New System.Drawing.Point(3, 20)
        Me.LabelX5.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(109, 17)
        Me.LabelX5.TabIndex = 40
        Me.LabelX5.Text = "Place into document"
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel4.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel4.Location = New System.Drawing.Point(3, 40)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(579, 1)
        Me.Panel4.TabIndex = 39
        '
        'LabelX6
        '
        Me.LabelX6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX6.BackgroundStyle.Class = ""
        Me.LabelX6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX6.Location = New System.Drawing.Point(3, 47)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(573, 24)
        Me.LabelX6.TabIndex = 41
        Me.LabelX6.Text = "You can place revision information in these locations within your document:"
        Me.LabelX6.WordWrap = True
        '
        'ucRevisions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel10)
        Me.Controls.Add(Me.cbIncludeRevisionInfo)
        Me.Controls.Add(Me.flpRevisions)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ucRevisions"
        Me.Padding = New System.Windows.Forms.Padding(0, 20, 0, 0)
        Me.Size = New System.Drawing.Size(626, 588)
        Me.flpRevisions.ResumeLayout(False)
        Me.flpRevisions.PerformLayout()
        Me.flpHistory.ResumeLayout(False)
        Me.pnlDocLinks.ResumeLayout(False)
        Me.pnlDocLinks.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbiSecondRevision As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents cbiFirstRevision As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents cbIncludeRevisionInfo As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents flpRevisions As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnCreateRevision As DevComponents.DotNetBar.ButtonX
    Friend WithEvents pnlDocLinks As System.Windows.Forms.Panel
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents llClauses As System.Windows.Forms.LinkLabel
    Friend WithEvents llHF As System.Windows.Forms.LinkLabel
    Friend WithEvents llSepPages As System.Windows.Forms.LinkLabel
    Friend WithEvents btnShowHistory As DevComponents.DotNetBar.ButtonX
    Friend WithEvents UcLabelHistory1 As FenviTo.ucLabelHistory
    Friend WithEvents btnHideHistory As DevComponents.DotNetBar.ButtonX
    Friend WithEvents flpHistory As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX

End Class
