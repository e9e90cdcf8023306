<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucMargin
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
        Dim LabelItem1 As DevComponents.DotNetBar.LabelItem
        Dim LabelItem2 As DevComponents.DotNetBar.LabelItem
        Dim LabelItem3 As DevComponents.DotNetBar.LabelItem
        Dim LabelItem4 As DevComponents.DotNetBar.LabelItem
        Dim Panel1 As System.Windows.Forms.Panel
        Dim Panel7 As System.Windows.Forms.Panel
        Dim LabelItem5 As DevComponents.DotNetBar.LabelItem
        Dim ControlContainerItem1 As DevComponents.DotNetBar.ControlContainerItem
        Dim ControlContainerItem5 As DevComponents.DotNetBar.ControlContainerItem
        Dim ControlContainerItem6 As DevComponents.DotNetBar.ControlContainerItem
        Dim ControlContainerItem7 As DevComponents.DotNetBar.ControlContainerItem
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucMargin))
        Me.pnlEditor = New System.Windows.Forms.Panel()
        Me.barHF = New DevComponents.DotNetBar.Bar()
        Me.nudTop = New DevComponents.Editors.DoubleInput()
        Me.nudRight = New DevComponents.Editors.DoubleInput()
        Me.nudBottom = New DevComponents.Editors.DoubleInput()
        Me.nudLeft = New DevComponents.Editors.DoubleInput()
        Me.btnMargins = New DevComponents.DotNetBar.ButtonItem()
        Me.btnMarginNormal = New DevComponents.DotNetBar.ButtonItem()
        Me.btnMarginNarrow = New DevComponents.DotNetBar.ButtonItem()
        Me.btnMarginCustom = New DevComponents.DotNetBar.ButtonItem()
        Me.pnlCanvas = New System.Windows.Forms.Panel()
        Me.pnlPageLoc = New System.Windows.Forms.Panel()
        Me.pnlRight = New System.Windows.Forms.Panel()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.pnlTop = New System.Windows.Forms.Panel()
        LabelItem1 = New DevComponents.DotNetBar.LabelItem()
        LabelItem2 = New DevComponents.DotNetBar.LabelItem()
        LabelItem3 = New DevComponents.DotNetBar.LabelItem()
        LabelItem4 = New DevComponents.DotNetBar.LabelItem()
        Panel1 = New System.Windows.Forms.Panel()
        Panel7 = New System.Windows.Forms.Panel()
        LabelItem5 = New DevComponents.DotNetBar.LabelItem()
        ControlContainerItem1 = New DevComponents.DotNetBar.ControlContainerItem()
        ControlContainerItem5 = New DevComponents.DotNetBar.ControlContainerItem()
        ControlContainerItem6 = New DevComponents.DotNetBar.ControlContainerItem()
        ControlContainerItem7 = New DevComponents.DotNetBar.ControlContainerItem()
        Panel1.SuspendLayout()
        Me.pnlEditor.SuspendLayout()
        Panel7.SuspendLayout()
        CType(Me.barHF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.barHF.SuspendLayout()
        CType(Me.nudTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCanvas.SuspendLayout()
        Me.pnlPageLoc.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelItem1
        '
        LabelItem1.BeginGroup = True
        LabelItem1.Name = "LabelItem1"
        LabelItem1.PaddingLeft = 10
        LabelItem1.Text = "Top:"
        '
        'LabelItem2
        '
        LabelItem2.Name = "LabelItem2"
        LabelItem2.PaddingLeft = 10
        LabelItem2.Text = "Right:"
        '
        'LabelItem3
        '
        LabelItem3.Name = "LabelItem3"
        LabelItem3.PaddingLeft = 10
        LabelItem3.Text = "Bottom:"
        '
        'LabelItem4
        '
        LabelItem4.Name = "LabelItem4"
        LabelItem4.PaddingLeft = 10
        LabelItem4.Text = "Left:"
        '
        'Panel1
        '
        Panel1.BackColor = System.Drawing.Color.White
        Panel1.Controls.Add(Me.pnlEditor)
        Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Panel1.Location = New System.Drawing.Point(0, 0)
        Panel1.Name = "Panel1"
        Panel1.Size = New System.Drawing.Size(633, 512)
        Panel1.TabIndex = 1
        '
        'pnlEditor
        '
        Me.pnlEditor.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlEditor.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.pnlEditor.Controls.Add(Panel7)
        Me.pnlEditor.Controls.Add(Me.pnlCanvas)
        Me.pnlEditor.Location = New System.Drawing.Point(12, 14)
        Me.pnlEditor.Name = "pnlEditor"
        Me.pnlEditor.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlEditor.Size = New System.Drawing.Size(608, 483)
        Me.pnlEditor.TabIndex = 74
        '
        'Panel7
        '
        Panel7.BackColor = System.Drawing.Color.White
        Panel7.Controls.Add(Me.barHF)
        Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Panel7.Location = New System.Drawing.Point(1, 1)
        Panel7.Margin = New System.Windows.Forms.Padding(0)
        Panel7.Name = "Panel7"
        Panel7.Size = New System.Drawing.Size(606, 28)
        Panel7.TabIndex = 6
        '
        'barHF
        '
        Me.barHF.AntiAlias = True
        Me.barHF.CanCustomize = False
        Me.barHF.Controls.Add(Me.nudTop)
        Me.barHF.Controls.Add(Me.nudRight)
        Me.barHF.Controls.Add(Me.nudBottom)
        Me.barHF.Controls.Add(Me.nudLeft)
        Me.barHF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.barHF.DockSide = DevComponents.DotNetBar.eDockSide.Top
        Me.barHF.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnMargins, LabelItem5, LabelItem1, ControlContainerItem1, LabelItem2, ControlContainerItem5, LabelItem3, ControlContainerItem6, LabelItem4, ControlContainerItem7})
        Me.barHF.Location = New System.Drawing.Point(0, 0)
        Me.barHF.Name = "barHF"
        Me.barHF.PaddingBottom = 2
        Me.barHF.PaddingLeft = 2
        Me.barHF.PaddingTop = 2
        Me.barHF.RoundCorners = False
        Me.barHF.SingleLineColor = System.Drawing.Color.White
        Me.barHF.Size = New System.Drawing.Size(606, 30)
        Me.barHF.Stretch = True
        Me.barHF.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.barHF.TabIndex = 4
        Me.barHF.TabStop = False
        Me.barHF.Text = "Bar1"
        '
        'nudTop
        '
        '
        '
        '
        Me.nudTop.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.nudTop.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.nudTop.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.nudTop.Increment = 0.01R
        Me.nudTop.Location = New System.Drawing.Point(153, 3)
        Me.nudTop.MaxValue = 6.0R
        Me.nudTop.MinValue = 0.05R
        Me.nudTop.Name = "nudTop"
        Me.nudTop.ShowUpDown = True
        Me.nudTop.Size = New System.Drawing.Size(55, 23)
        Me.nudTop.TabIndex = 10003
        Me.nudTop.Value = 2.54R
        '
        'nudRight
        '
        '
        '
        '
        Me.nudRight.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.nudRight.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.nudRight.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.nudRight.Increment = 0.01R
        Me.nudRight.Location = New System.Drawing.Point(255, 3)
        Me.nudRight.MaxValue = 6.0R
        Me.nudRight.MinValue = 0.05R
        Me.nudRight.Name = "nudRight"
        Me.nudRight.ShowUpDown = True
        Me.nudRight.Size = New System.Drawing.Size(55, 23)
        Me.nudRight.TabIndex = 10004
        Me.nudRight.Value = 2.54R
        '
        'nudBottom
        '
        '
        '
        '
        Me.nudBottom.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.nudBottom.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.nudBottom.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.nudBottom.Increment = 0.01R
        Me.nudBottom.Location = New System.Drawing.Point(369, 3)
        Me.nudBottom.MaxValue = 6.0R
        Me.nudBottom.MinValue = 0.05R
        Me.nudBottom.Name = "nudBottom"
        Me.nudBottom.ShowUpDown = True
        Me.nudBottom.Size = New System.Drawing.Size(55, 23)
        Me.nudBottom.TabIndex = 10005
        Me.nudBottom.Value = 2.54R
        '
        'nudLeft
        '
        '
        '
        '
        Me.nudLeft.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.nudLeft.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.nudLeft.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.nudLeft.Increment = 0.01R
        Me.nudLeft.Location = New System.Drawing.Point(463, 3)
        Me.nudLeft.MaxValue = 6.0R
        Me.nudLeft.MinValue = 0.05R
        Me.nudLeft.Name = "nudLeft"
        Me.nudLeft.ShowUpDown = True
        Me.nudLeft.Size = New System.Drawing.Size(55, 23)
        Me.nudLeft.TabIndex = 10006
        Me.nudLeft.Value = 2.54R
        '
        'btnMargins
        '
        Me.btnMargins.AutoExpandOnClick = True
        Me.btnMargins.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.btnMargins.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.btnMargins.FixedSize = New System.Drawing.Size(103, 23)
        Me.btnMargins.Image = CType(resources.GetObject("btnMargins.Image"), System.Drawing.Image)
        Me.btnMargins.Name = "btnMargins"
        Me.btnMargins.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnMarginNormal, Me.btnMarginNarrow, Me.btnMarginCustom})
        Me.btnMargins.SubItemsExpandWidth = 20
        Me.btnMargins.Text = " Custom"
        '
        'btnMarginNormal
        '
        Me.btnMarginNormal.Image = CType(resources.GetObject("btnMarginNormal.Image"), System.Drawing.Image)
        Me.btnMarginNormal.Name = "btnMarginNormal"
        Me.btnMarginNormal.Text = "Normal"
        '
        'btnMarginNarrow
        '
        Me.btnMarginNarrow.Image = CType(resources.GetObject("btnMarginNarrow.Image"), System.Drawing.Image)
        Me.btnMarginNarrow.Name = "btnMarginNarrow"
        Me.btnMarginNarrow.Text = "Narrow"
        '
        'btnMarginCustom
        '
        Me.btnMarginCustom.Image = CType(resources.GetObject("btnMarginCustom.Image"), System.Drawing.Image)
        Me.btnMarginCustom.Name = "btnMarginCustom"
        Me.btnMarginCustom.Text = "Custom"
        '
        'LabelItem5
        '
        LabelItem5.Name = "LabelItem5"
        LabelItem5.Text = " "
        '
        'ControlContainerItem1
        '
        ControlContainerItem1.AllowItemResize = False
        ControlContainerItem1.Control = Me.nudTop
        ControlContainerItem1.MenuVisibility = DevComponents.DotNetBar.eMenuVisibility.VisibleAlways
        ControlContainerItem1.Name = "ControlContainerItem1"
        '
        'ControlContainerItem5
        '
        ControlContainerItem5.AllowItemResize = False
        ControlContainerItem5.Control = Me.nudRight
        ControlContainerItem5.MenuVisibility = DevComponents.DotNetBar.eMenuVisibility.VisibleAlways
        ControlContainerItem5.Name = "ControlContainerItem5"
        '
        'ControlContainerItem6
        '
        ControlContainerItem6.AllowItemResize = False
        ControlContainerItem6.Control = Me.nudBottom
        ControlContainerItem6.MenuVisibility = DevComponents.DotNetBar.eMenuVisibility.VisibleAlways
        ControlContainerItem6.Name = "ControlContainerItem6"
        '
        'ControlContainerItem7
        '
        ControlContainerItem7.AllowItemResize = False
        ControlContainerItem7.Control = Me.nudLeft
        ControlContainerItem7.MenuVisibility = DevComponents.DotNetBar.eMenuVisibility.VisibleAlways
        ControlContainerItem7.Name = "ControlContainerItem7"
        '
        'pnlCanvas
        '
        Me.pnlCanvas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlCanvas.AutoScroll = True
        Me.pnlCanvas.BackColor = System.Drawing.SystemColors.Control
        Me.pnlCanvas.Controls.Add(Me.pnlPageLoc)
        Me.pnlCanvas.Location = New System.Drawing.Point(2, 30)
        Me.pnlCanvas.Margin = New System.Windows.Forms.Padding(1)
        Me.pnlCanvas.Name = "pnlCanvas"
        Me.pnlCanvas.Padding = New System.Windows.Forms.Padding(10)
        Me.pnlCanvas.Size = New System.Drawing.Size(604, 451)
        Me.pnlCanvas.TabIndex = 5
        '
        'pnlPageLoc
        '
        Me.pnlPageLoc.BackColor = System.Drawing.Color.White
        Me.pnlPageLoc.BackgroundImage = CType(resources.GetObject("pnlPageLoc.BackgroundImage"), System.Drawing.Image)
        Me.pnlPageLoc.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlPageLoc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPageLoc.Controls.Add(Me.pnlRight)
        Me.pnlPageLoc.Controls.Add(Me.pnlBottom)
        Me.pnlPageLoc.Controls.Add(Me.pnlLeft)
        Me.pnlPageLoc.Controls.Add(Me.pnlTop)
        Me.pnlPageLoc.Location = New System.Drawing.Point(13, 13)
        Me.pnlPageLoc.Name = "pnlPageLoc"
        Me.pnlPageLoc.Size = New System.Drawing.Size(738, 647)
        Me.pnlPageLoc.TabIndex = 1
        '
        'pnlRight
        '
        Me.pnlRight.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlRight.BackColor = System.Drawing.Color.White
        Me.pnlRight.BackgroundImage = CType(resources.GetObject("pnlRight.BackgroundImage"), System.Drawing.Image)
        Me.pnlRight.Location = New System.Drawing.Point(708, 0)
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlRight.Size = New System.Drawing.Size(1, 645)
        Me.pnlRight.TabIndex = 3
        '
        'pnlBottom
        '
        Me.pnlBottom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlBottom.BackColor = System.Drawing.Color.White
        Me.pnlBottom.BackgroundImage = CType(resources.GetObject("pnlBottom.BackgroundImage"), System.Drawing.Image)
        Me.pnlBottom.Location = New System.Drawing.Point(0, 590)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlBottom.Size = New System.Drawing.Size(736, 1)
        Me.pnlBottom.TabIndex = 1
        '
        'pnlLeft
        '
        Me.pnlLeft.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlLeft.BackColor = System.Drawing.Color.White
        Me.pnlLeft.BackgroundImage = CType(resources.GetObject("pnlLeft.BackgroundImage"), System.Drawing.Image)
        Me.pnlLeft.Location = New System.Drawing.Point(29, 0)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlLeft.Size = New System.Drawing.Size(1, 645)
        Me.pnlLeft.TabIndex = 2
        '
        'pnlTop
        '
        Me.pnlTop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlTop.BackColor = System.Drawing.Color.White
        Me.pnlTop.BackgroundImage = CType(resources.GetObject("pnlTop.BackgroundImage"), System.Drawing.Image)
        Me.pnlTop.Location = New System.Drawing.Point(0, 30)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlTop.Size = New System.Drawing.Size(736, 1)
        Me.pnlTop.TabIndex = 0
        '
        'ucMargin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Panel1)
        Me.Name = "ucMargin"
        Me.Size = New System.Drawing.Size(633, 512)
        Panel1.ResumeLayout(False)
        Me.pnlEditor.ResumeLayout(False)
        Panel7.ResumeLayout(False)
        CType(Me.barHF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.barHF.ResumeLayout(False)
        CType(Me.nudTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudBottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCanvas.ResumeLayout(False)
        Me.pnlPageLoc.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlEditor As System.Windows.Forms.Panel
    Friend WithEvents barHF As DevComponents.DotNetBar.Bar
    Friend WithEvents nudTop As DevComponents.Editors.DoubleInput
    Friend WithEvents nudRight As DevComponents.Editors.DoubleInput
    Friend WithEvents nudBottom As DevComponents.Editors.DoubleInput
    Friend WithEvents nudLeft As DevComponents.Editors.DoubleInput
    Friend WithEvents btnMargins As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnMarginNormal As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnMarginNarrow As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnMarginCustom As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents pnlPageLoc As System.Windows.Forms.Panel
    Friend WithEvents pnlRight As System.Windows.Forms.Panel
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlLeft As System.Windows.Forms.Panel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents pnlCanvas As System.Windows.Forms.Panel

End Class
