<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucSystemMap
    Inherits System.Windows.Forms.UserControl

    'UserControl1 overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucSystemMap))
        Me.tgxMap = New DevComponents.Tree.TreeGX()
        Me.NodeConnector3 = New DevComponents.Tree.NodeConnector()
        Me.NodeConnector2 = New DevComponents.Tree.NodeConnector()
        Me.ElementStyleSystem = New DevComponents.Tree.ElementStyle()
        Me.NodeConnector1 = New DevComponents.Tree.NodeConnector()
        Me.ElementStyleSpec = New DevComponents.Tree.ElementStyle()
        Me.ElementStylePerformanceClause = New DevComponents.Tree.ElementStyle()
        Me.ElementStyleProductClause = New DevComponents.Tree.ElementStyle()
        Me.ElementStyleCustomMade = New DevComponents.Tree.ElementStyle()
        Me.ElementStyleExecutionClause = New DevComponents.Tree.ElementStyle()
        Me.ElementStyleCompletionClause = New DevComponents.Tree.ElementStyle()
        Me.ElementStyleFMClause = New DevComponents.Tree.ElementStyle()
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.Slider1 = New DevComponents.DotNetBar.Controls.Slider()
        Me.ppdPrintPreviewDialog = New System.Windows.Forms.PrintPreviewDialog()
        Me.pdPrintDocument = New System.Drawing.Printing.PrintDocument()
        Me.sfdSaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.pnlContainer = New DevComponents.DotNetBar.PanelEx()
        Me.ilClauseTypes = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.tgxMap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panel1.SuspendLayout()
        Me.pnlContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'tgxMap
        '
        Me.tgxMap.AllowDrop = True
        Me.tgxMap.BackgroundStyle.BackColor = System.Drawing.Color.White
        Me.tgxMap.BackgroundStyle.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.tgxMap.BackgroundStyle.BackColorGradientAngle = 90
        Me.tgxMap.CommandBackColorGradientAngle = 90
        Me.tgxMap.CommandMouseOverBackColor2SchemePart = CType(27, DevComponents.Tree.eColorSchemePart)
        Me.tgxMap.CommandMouseOverBackColorGradientAngle = 90
        Me.tgxMap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tgxMap.DragDropEnabled = False
        Me.tgxMap.ExpandLineColorSchemePart = CType(6, DevComponents.Tree.eColorSchemePart)
        Me.tgxMap.LicenseKey = "LICENSE-KEY-PLACEHOLDER"
        Me.tgxMap.LinkConnector = Me.NodeConnector3
        Me.tgxMap.Location = New System.Drawing.Point(1, 0)
        Me.tgxMap.Name = "tgxMap"
        Me.tgxMap.NodesConnector = Me.NodeConnector2
        Me.tgxMap.NodeStyle = Me.ElementStyleSystem
        Me.tgxMap.PathSeparator = ";"
        Me.tgxMap.RootConnector = Me.NodeConnector1
        Me.tgxMap.Size = New System.Drawing.Size(661, 475)
        Me.tgxMap.Styles.Add(Me.ElementStyleSpec)
        Me.tgxMap.Styles.Add(Me.ElementStyleSystem)
        Me.tgxMap.Styles.Add(Me.ElementStylePerformanceClause)
        Me.tgxMap.Styles.Add(Me.ElementStyleProductClause)
        Me.tgxMap.Styles.Add(Me.ElementStyleCustomMade)
        Me.tgxMap.Styles.Add(Me.ElementStyleExecutionClause)
        Me.tgxMap.Styles.Add(Me.ElementStyleCompletionClause)
        Me.tgxMap.Styles.Add(Me.ElementStyleFMClause)
        Me.tgxMap.SuspendPaint = False
        Me.tgxMap.TabIndex = 0
        Me.tgxMap.Text = "System Map"
        '
        'NodeConnector3
        '
        Me.NodeConnector3.LineColor = System.Drawing.SystemColors.ActiveCaption
        '
        'ElementStyleSystem
        '
        Me.ElementStyleSystem.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.ElementStyleSystem.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(183, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(151, Byte), Integer))
        Me.ElementStyleSystem.BackColorGradientAngle = 90
        Me.ElementStyleSystem.BorderBottom = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleSystem.BorderBottomWidth = 1
        Me.ElementStyleSystem.BorderColor = System.Drawing.Color.DarkGray
        Me.ElementStyleSystem.BorderLeft = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleSystem.BorderLeftWidth = 1
        Me.ElementStyleSystem.BorderRight = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleSystem.BorderRightWidth = 1
        Me.ElementStyleSystem.BorderTop = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleSystem.BorderTopWidth = 1
        Me.ElementStyleSystem.CornerDiameter = 4
        Me.ElementStyleSystem.CornerType = DevComponents.Tree.eCornerType.Rounded
        Me.ElementStyleSystem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElementStyleSystem.Name = "ElementStyleSystem"
        Me.ElementStyleSystem.PaddingBottom = 3
        Me.ElementStyleSystem.PaddingLeft = 3
        Me.ElementStyleSystem.PaddingRight = 3
        Me.ElementStyleSystem.PaddingTop = 1
        Me.ElementStyleSystem.TextColor = System.Drawing.SystemColors.ControlText
        '
        'ElementStyleSpec
        '
        Me.ElementStyleSpec.BackColor2SchemePart = DevComponents.Tree.eColorSchemePart.ItemBackground2
        Me.ElementStyleSpec.BackColorGradientAngle = 90
        Me.ElementStyleSpec.BackColorSchemePart = DevComponents.Tree.eColorSchemePart.ItemBackground
        Me.ElementStyleSpec.BorderBottom = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleSpec.BorderBottomWidth = 1
        Me.ElementStyleSpec.BorderColor = System.Drawing.Color.DarkGray
        Me.ElementStyleSpec.BorderLeft = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleSpec.BorderLeftWidth = 1
        Me.ElementStyleSpec.BorderRight = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleSpec.BorderRightWidth = 1
        Me.ElementStyleSpec.BorderTop = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleSpec.BorderTopWidth = 1
        Me.ElementStyleSpec.CornerDiameter = 4
        Me.ElementStyleSpec.CornerType = DevComponents.Tree.eCornerType.Rounded
        Me.ElementStyleSpec.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElementStyleSpec.Name = "ElementStyleSpec"
        Me.ElementStyleSpec.PaddingBottom = 3
        Me.ElementStyleSpec.PaddingLeft = 3
        Me.ElementStyleSpec.PaddingRight = 3
        Me.ElementStyleSpec.PaddingTop = 1
        Me.ElementStyleSpec.TextColor = System.Drawing.SystemColors.ControlText
        '
        'ElementStylePerformanceClause
        '
        Me.ElementStylePerformanceClause.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.ElementStylePerformanceClause.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.ElementStylePerformanceClause.BackColorGradientAngle = 90
        Me.ElementStylePerformanceClause.BorderBottom = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStylePerformanceClause.BorderBottomWidth = 1
        Me.ElementStylePerformanceClause.BorderColor = System.Drawing.Color.DarkGray
        Me.ElementStylePerformanceClause.BorderLeft = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStylePerformanceClause.BorderLeftWidth = 1
        Me.ElementStylePerformanceClause.BorderRight = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStylePerformanceClause.BorderRightWidth = 1
        Me.ElementStylePerformanceClause.BorderTop = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStylePerformanceClause.BorderTopWidth = 1
        Me.ElementStylePerformanceClause.CornerDiameter = 4
        Me.ElementStylePerformanceClause.CornerType = DevComponents.Tree.eCornerType.Rounded
        Me.ElementStylePerformanceClause.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElementStylePerformanceClause.Name = "ElementStylePerformanceClause"
        Me.ElementStylePerformanceClause.PaddingBottom = 3
        Me.ElementStylePerformanceClause.PaddingLeft = 3
        Me.ElementStylePerformanceClause.PaddingRight = 3
        Me.ElementStylePerformanceClause.PaddingTop = 1
        Me.ElementStylePerformanceClause.TextColor = System.Drawing.SystemColors.ControlText
        '
        'ElementStyleProductClause
        '
        Me.ElementStyleProductClause.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.ElementStyleProductClause.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(151, Byte), Integer))
        Me.ElementStyleProductClause.BackColorGradientAngle = 90
        Me.ElementStyleProductClause.BorderBottom = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleProductClause.BorderBottomWidth = 1
        Me.ElementStyleProductClause.BorderColor = System.Drawing.Color.DarkGray
        Me.ElementStyleProductClause.BorderLeft = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleProductClause.BorderLeftWidth = 1
        Me.ElementStyleProductClause.BorderRight = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleProductClause.BorderRightWidth = 1
        Me.ElementStyleProductClause.BorderTop = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleProductClause.BorderTopWidth = 1
        Me.ElementStyleProductClause.CornerDiameter = 4
        Me.ElementStyleProductClause.CornerType = DevComponents.Tree.eCornerType.Rounded
        Me.ElementStyleProductClause.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElementStyleProductClause.Name = "ElementStyleProductClause"
        Me.ElementStyleProductClause.PaddingBottom = 3
        Me.ElementStyleProductClause.PaddingLeft = 3
        Me.ElementStyleProductClause.PaddingRight = 3
        Me.ElementStyleProductClause.PaddingTop = 1
        Me.ElementStyleProductClause.TextColor = System.Drawing.SystemColors.ControlText
        '
        'ElementStyleCustomMade
        '
        Me.ElementStyleCustomMade.BackColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.ElementStyleCustomMade.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.ElementStyleCustomMade.BackColorGradientAngle = 90
        Me.ElementStyleCustomMade.BorderBottom = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleCustomMade.BorderBottomWidth = 1
        Me.ElementStyleCustomMade.BorderColor = System.Drawing.Color.DarkGray
        Me.ElementStyleCustomMade.BorderLeft = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleCustomMade.BorderLeftWidth = 1
        Me.ElementStyleCustomMade.BorderRight = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleCustomMade.BorderRightWidth = 1
        Me.ElementStyleCustomMade.BorderTop = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleCustomMade.BorderTopWidth = 1
        Me.ElementStyleCustomMade.CornerDiameter = 4
        Me.ElementStyleCustomMade.CornerType = DevComponents.Tree.eCornerType.Rounded
        Me.ElementStyleCustomMade.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElementStyleCustomMade.Name = "ElementStyleCustomMade"
        Me.ElementStyleCustomMade.PaddingBottom = 3
        Me.ElementStyleCustomMade.PaddingLeft = 3
        Me.ElementStyleCustomMade.PaddingRight = 3
        Me.ElementStyleCustomMade.PaddingTop = 1
        Me.ElementStyleCustomMade.TextColor = System.Drawing.SystemColors.ControlText
        '
        'ElementStyleExecutionClause
        '
        Me.ElementStyleExecutionClause.BackColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ElementStyleExecutionClause.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ElementStyleExecutionClause.BackColorGradientAngle = 90
        Me.ElementStyleExecutionClause.BorderBottom = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleExecutionClause.BorderBottomWidth = 1
        Me.ElementStyleExecutionClause.BorderColor = System.Drawing.Color.DarkGray
        Me.ElementStyleExecutionClause.BorderLeft = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleExecutionClause.BorderLeftWidth = 1
        Me.ElementStyleExecutionClause.BorderRight = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleExecutionClause.BorderRightWidth = 1
        Me.ElementStyleExecutionClause.BorderTop = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleExecutionClause.BorderTopWidth = 1
        Me.ElementStyleExecutionClause.CornerDiameter = 4
        Me.ElementStyleExecutionClause.CornerType = DevComponents.Tree.eCornerType.Rounded
        Me.ElementStyleExecutionClause.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElementStyleExecutionClause.Name = "ElementStyleExecutionClause"
        Me.ElementStyleExecutionClause.PaddingBottom = 3
        Me.ElementStyleExecutionClause.PaddingLeft = 3
        Me.ElementStyleExecutionClause.PaddingRight = 3
        Me.ElementStyleExecutionClause.PaddingTop = 1
        Me.ElementStyleExecutionClause.TextColor = System.Drawing.SystemColors.ControlText
        '
        'ElementStyleCompletionClause
        '
        Me.ElementStyleCompletionClause.BackColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ElementStyleCompletionClause.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ElementStyleCompletionClause.BackColorGradientAngle = 90
        Me.ElementStyleCompletionClause.BorderBottom = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleCompletionClause.BorderBottomWidth = 1
        Me.ElementStyleCompletionClause.BorderColor = System.Drawing.Color.DarkGray
        Me.ElementStyleCompletionClause.BorderLeft = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleCompletionClause.BorderLeftWidth = 1
        Me.ElementStyleCompletionClause.BorderRight = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleCompletionClause.BorderRightWidth = 1
        Me.ElementStyleCompletionClause.BorderTop = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleCompletionClause.BorderTopWidth = 1
        Me.ElementStyleCompletionClause.CornerDiameter = 4
        Me.ElementStyleCompletionClause.CornerType = DevComponents.Tree.eCornerType.Rounded
        Me.ElementStyleCompletionClause.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElementStyleCompletionClause.Name = "ElementStyleCompletionClause"
        Me.ElementStyleCompletionClause.PaddingBottom = 3
        Me.ElementStyleCompletionClause.PaddingLeft = 3
        Me.ElementStyleCompletionClause.PaddingRight = 3
        Me.ElementStyleCompletionClause.PaddingTop = 1
        Me.ElementStyleCompletionClause.TextColor = System.Drawing.SystemColors.ControlText
        '
        'ElementStyleFMClause
        '
        Me.ElementStyleFMClause.BackColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ElementStyleFMClause.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ElementStyleFMClause.BackColorGradientAngle = 90
        Me.ElementStyleFMClause.BorderBottom = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleFMClause.BorderBottomWidth = 1
        Me.ElementStyleFMClause.BorderColor = System.Drawing.Color.DarkGray
        Me.ElementStyleFMClause.BorderLeft = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleFMClause.BorderLeftWidth = 1
        Me.ElementStyleFMClause.BorderRight = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleFMClause.BorderRightWidth = 1
        Me.ElementStyleFMClause.BorderTop = DevComponents.Tree.eStyleBorderType.Solid
        Me.ElementStyleFMClause.BorderTopWidth = 1
        Me.ElementStyleFMClause.CornerDiameter = 4
        Me.ElementStyleFMClause.CornerType = DevComponents.Tree.eCornerType.Rounded
        Me.ElementStyleFMClause.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElementStyleFMClause.Name = "ElementStyleFMClause"
        Me.ElementStyleFMClause.PaddingBottom = 3
        Me.ElementStyleFMClause.PaddingLeft = 3
        Me.ElementStyleFMClause.PaddingRight = 3
        Me.ElementStyleFMClause.PaddingTop = 1
        Me.ElementStyleFMClause.TextColor = System.Drawing.SystemColors.ControlText
        '
        'panel1
        '
        Me.panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.panel1.Controls.Add(Me.Slider1)
        Me.panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panel1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panel1.Location = New System.Drawing.Point(1, 475)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(661, 25)
        Me.panel1.TabIndex = 1
        '
        'Slider1
        '
        Me.Slider1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.Slider1.BackgroundStyle.Class = ""
        Me.Slider1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.Slider1.DecreaseTooltip = "Zoom out"
        Me.Slider1.FocusCuesEnabled = False
        Me.Slider1.IncreaseTooltip = "Zoom in"
        Me.Slider1.Location = New System.Drawing.Point(452, 1)
        Me.Slider1.Maximum = 400
        Me.Slider1.Minimum = 10
        Me.Slider1.Name = "Slider1"
        Me.Slider1.Size = New System.Drawing.Size(206, 23)
        Me.Slider1.Style = CType(7, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.Slider1.TabIndex = 0
        Me.Slider1.Text = "100%"
        Me.Slider1.TrackMarker = False
        Me.Slider1.Value = 100
        '
        'ppdPrintPreviewDialog
        '
        Me.ppdPrintPreviewDialog.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.ppdPrintPreviewDialog.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.ppdPrintPreviewDialog.ClientSize = New System.Drawing.Size(400, 300)
        Me.ppdPrintPreviewDialog.Document = Me.pdPrintDocument
        Me.ppdPrintPreviewDialog.Enabled = True
        Me.ppdPrintPreviewDialog.Icon = CType(resources.GetObject("ppdPrintPreviewDialog.Icon"), System.Drawing.Icon)
        Me.ppdPrintPreviewDialog.Name = "ppdPrintPreviewDialog"
        Me.ppdPrintPreviewDialog.UseAntiAlias = True
        Me.ppdPrintPreviewDialog.Visible = False
        '
        'sfdSaveFileDialog
        '
        Me.sfdSaveFileDialog.DefaultExt = "png"
        Me.sfdSaveFileDialog.Filter = "PNG Files | *.png"
        Me.sfdSaveFileDialog.Title = "Save"
        '
        'pnlContainer
        '
        Me.pnlContainer.CanvasColor = System.Drawing.SystemColors.Control
        Me.pnlContainer.ColorSchemeStyle = CType(7, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.pnlContainer.Controls.Add(Me.tgxMap)
        Me.pnlContainer.Controls.Add(Me.panel1)
        Me.pnlContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContainer.Location = New System.Drawing.Point(0, 0)
        Me.pnlContainer.Name = "pnlContainer"
        Me.pnlContainer.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.pnlContainer.Size = New System.Drawing.Size(663, 501)
        Me.pnlContainer.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.pnlContainer.Style.BackColor1.ColorSchemePart = CType(51, DevComponents.DotNetBar.eColorSchemePart)
        Me.pnlContainer.Style.BackColor2.ColorSchemePart = CType(52, DevComponents.DotNetBar.eColorSchemePart)
        Me.pnlContainer.Style.Border = CType(1, DevComponents.DotNetBar.eBorderType)
        Me.pnlContainer.Style.BorderColor.ColorSchemePart = CType(53, DevComponents.DotNetBar.eColorSchemePart)
        Me.pnlContainer.Style.ForeColor.ColorSchemePart = CType(54, DevComponents.DotNetBar.eColorSchemePart)
        Me.pnlContainer.Style.GradientAngle = 90
        Me.pnlContainer.TabIndex = 2
        Me.pnlContainer.Text = "PanelEx1"
        '
        'ilClauseTypes
        '
        Me.ilClauseTypes.ImageStream = CType(resources.GetObject("ilClauseTypes.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilClauseTypes.TransparentColor = System.Drawing.Color.Transparent
        Me.ilClauseTypes.Images.SetKeyName(0, "system-outline-clause")
        Me.ilClauseTypes.Images.SetKeyName(1, "performance-clause")
        Me.ilClauseTypes.Images.SetKeyName(2, "product-clause")
        Me.ilClauseTypes.Images.SetKeyName(3, "custom-made-product-clause")
        Me.ilClauseTypes.Images.SetKeyName(4, "execution-clause")
        Me.ilClauseTypes.Images.SetKeyName(5, "completion-clause")
        Me.ilClauseTypes.Images.SetKeyName(6, "facility-management-clause")
        '
        'ucSystemMap
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlContainer)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ucSystemMap"
        Me.Size = New System.Drawing.Size(663, 501)
        CType(Me.tgxMap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panel1.ResumeLayout(False)
        Me.pnlContainer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tgxMap As DevComponents.Tree.TreeGX
    Friend WithEvents NodeConnector2 As DevComponents.Tree.NodeConnector
    Friend WithEvents ElementStyleSpec As DevComponents.Tree.ElementStyle
    Friend WithEvents panel1 As System.Windows.Forms.Panel
    Friend WithEvents NodeConnector1 As DevComponents.Tree.NodeConnector
    Friend WithEvents ElementStyleSystem As DevComponents.Tree.ElementStyle
    Friend WithEvents NodeConnector3 As DevComponents.Tree.NodeConnector
    Friend WithEvents ElementStyleProductClause As DevComponents.Tree.ElementStyle
    Friend WithEvents ElementStylePerformanceClause As DevComponents.Tree.ElementStyle
    Friend WithEvents ElementStyleExecutionClause As DevComponents.Tree.ElementStyle
    Friend WithEvents ElementStyleCompletionClause As DevComponents.Tree.ElementStyle
    Friend WithEvents ElementStyleFMClause As DevComponents.Tree.ElementStyle
    Friend WithEvents ppdPrintPreviewDialog As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents pdPrintDocument As System.Drawing.Printing.PrintDocument
    Friend WithEvents sfdSaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Slider1 As DevComponents.DotNetBar.Controls.Slider
    Friend WithEvents pnlContainer As DevComponents.DotNetBar.PanelEx
    Friend WithEvents ilClauseTypes As System.Windows.Forms.ImageList
    Friend WithEvents ElementStyleCustomMade As DevComponents.Tree.ElementStyle

End Class
