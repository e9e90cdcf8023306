<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucGenericEditor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucGenericEditor))
        Me.pnlInvokeCk = New DevComponents.DotNetBar.PanelEx()
        Me.ContextMenuBar1 = New DevComponents.DotNetBar.ContextMenuBar()
        Me.biDocumentsEditorContextMenu = New ElteNex.RightClickMenu()
        Me.biDocumentsCut = New DevComponents.DotNetBar.ButtonItem()
        Me.biDocumentsCopy = New DevComponents.DotNetBar.ButtonItem()
        Me.biDocumentsPaste = New DevComponents.DotNetBar.ButtonItem()
        Me.biDocumentsAddDoc = New DevComponents.DotNetBar.ButtonItem()
        Me.biDocumentsInsertColumn = New DevComponents.DotNetBar.ButtonItem()
        Me.biDocumentsDeleteRow = New DevComponents.DotNetBar.ButtonItem()
        Me.biDocumentsOpenDoc = New DevComponents.DotNetBar.ButtonItem()
        Me.biSpacesEditorContextMenu = New ElteNex.RightClickMenu()
        Me.biSpacesAddSpace = New DevComponents.DotNetBar.ButtonItem()
        Me.biSpacesDeleteSpace = New DevComponents.DotNetBar.ButtonItem()
        Me.wbEditor = New ElteNex.UI.QUAVOVEXWebBrowser(Me.components)
        Me.ButtonItem2 = New DevComponents.DotNetBar.ButtonItem()
        Me.SuperTooltip1 = New DevComponents.DotNetBar.SuperTooltip()
        Me.tooltipDisplayDelay = New System.Windows.Forms.Timer(Me.components)
        Me.pnlInvokeCk.SuspendLayout()
        CType(Me.ContextMenuBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlInvokeCk
        '
        Me.pnlInvokeCk.CanvasColor = System.Drawing.SystemColors.Control
        Me.pnlInvokeCk.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.pnlInvokeCk.Controls.Add(Me.ContextMenuBar1)
        Me.pnlInvokeCk.Controls.Add(Me.wbEditor)
        Me.pnlInvokeCk.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInvokeCk.Location = New System.Drawing.Point(0, 0)
        Me.pnlInvokeCk.Name = "pnlInvokeCk"
        Me.pnlInvokeCk.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.pnlInvokeCk.Size = New System.Drawing.Size(607, 352)
        '
        '
        '
        Me.pnlInvokeCk.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.pnlInvokeCk.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.pnlInvokeCk.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.pnlInvokeCk.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.pnlInvokeCk.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.pnlInvokeCk.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.pnlInvokeCk.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.pnlInvokeCk.Style.GradientAngle = 90
        Me.pnlInvokeCk.TabIndex = 4
        '
        'ContextMenuBar1
        '
        Me.ContextMenuBar1.AntiAlias = True
        Me.ContextMenuBar1.DockSide = DevComponents.DotNetBar.eDockSide.Document
        Me.ContextMenuBar1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biDocumentsEditorContextMenu, Me.biSpacesEditorContextMenu})
        Me.ContextMenuBar1.Location = New System.Drawing.Point(34, 153)
        Me.ContextMenuBar1.Name = "ContextMenuBar1"
        Me.ContextMenuBar1.Size = New System.Drawing.Size(539, 25)
        Me.ContextMenuBar1.Stretch = True
        Me.ContextMenuBar1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.ContextMenuBar1.TabIndex = 2
        Me.ContextMenuBar1.TabStop = False
        Me.ContextMenuBar1.Text = "ContextMenuBar1"
        '
        'biDocumentsEditorContextMenu
        '
        Me.biDocumentsEditorContextMenu.AutoExpandOnClick = True
        Me.biDocumentsEditorContextMenu.Name = "biDocumentsEditorContextMenu"
        Me.biDocumentsEditorContextMenu.PopupAnimation = DevComponents.DotNetBar.ePopupAnimation.None
        Me.biDocumentsEditorContextMenu.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biDocumentsCut, Me.biDocumentsCopy, Me.biDocumentsPaste, Me.biDocumentsAddDoc, Me.biDocumentsInsertColumn, Me.biDocumentsDeleteRow, Me.biDocumentsOpenDoc})
        Me.biDocumentsEditorContextMenu.Text = "DocumentsEditorContextMenu"
        '
        'biDocumentsCut
        '
        Me.biDocumentsCut.Enabled = False
        Me.biDocumentsCut.Image = CType(resources.GetObject("biDocumentsCut.Image"), System.Drawing.Image)
        Me.biDocumentsCut.Name = "biDocumentsCut"
        Me.biDocumentsCut.Text = "Cu&t"
        '
        'biDocumentsCopy
        '
        Me.biDocumentsCopy.Enabled = False
        Me.biDocumentsCopy.Image = CType(resources.GetObject("biDocumentsCopy.Image"), System.Drawing.Image)
        Me.biDocumentsCopy.Name = "biDocumentsCopy"
        Me.biDocumentsCopy.Text = "&Copy"
        '
        'biDocumentsPaste
        '
        Me.biDocumentsPaste.Enabled = False
        Me.biDocumentsPaste.Image = CType(resources.GetObject("biDocumentsPaste.Image"), System.Drawing.Image)
        Me.biDocumentsPaste.Name = "biDocumentsPaste"
        Me.biDocumentsPaste.Text = "&Paste"
        '
        'biDocumentsAddDoc
        '
        Me.biDocumentsAddDoc.BeginGroup = True
        Me.biDocumentsAddDoc.Enabled = False
        Me.biDocumentsAddDoc.Name = "biDocumentsAddDoc"
        Me.biDocumentsAddDoc.Text = "Add Document"
        '
        'biDocumentsInsertColumn
        '
        Me.biDocumentsInsertColumn.Enabled = False
        Me.biDocumentsInsertColumn.Name = "biDocumentsInsertColumn"
        Me.biDocumentsInsertColumn.Text = "Insert Column"
        '
        'biDocumentsDeleteRow
        '
        Me.biDocumentsDeleteRow.Enabled = False
        Me.biDocumentsDeleteRow.Name = "biDocumentsDeleteRow"
        Me.biDocumentsDeleteRow.Text = "Delete Row"
        '
        'biDocumentsOpenDoc
        '
        Me.biDocumentsOpenDoc.Enabled = False
        Me.biDocumentsOpenDoc.Name = "biDocumentsOpenDoc"
        Me.biDocumentsOpenDoc.Text = "Open Document"
        '
        'biSpacesEditorContextMenu
        '
        Me.biSpacesEditorContextMenu.AutoExpandOnClick = True
        Me.biSpacesEditorContextMenu.Name = "biSpacesEditorContextMenu"
        Me.biSpacesEditorContextMenu.PopupAnimation = DevComponents.DotNetBar.ePopupAnimation.None
        Me.biSpacesEditorContextMenu.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biSpacesAddSpace, Me.biSpacesDeleteSpace})
        Me.biSpacesEditorContextMenu.Text = "SpacesEditorContextMenu"
        '
        'biSpacesAddSpace
        '
        Me.biSpacesAddSpace.BeginGroup = True
        Me.biSpacesAddSpace.Enabled = False
        Me.biSpacesAddSpace.Name = "biSpacesAddSpace"
        Me.biSpacesAddSpace.Text = "Add space"
        '
        'biSpacesDeleteSpace
        '
        Me.biSpacesDeleteSpace.Enabled = False
        Me.biSpacesDeleteSpace.Name = "biSpacesDeleteSpace"
        Me.biSpacesDeleteSpace.Text = "Delete space"
        '
        'wbEditor
        '
        Me.wbEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbEditor.IsWebBrowserContextMenuEnabled = False
        Me.wbEditor.Location = New System.Drawing.Point(1, 0)
        Me.wbEditor.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbEditor.Name = "wbEditor"
        Me.wbEditor.Size = New System.Drawing.Size(605, 351)
        Me.wbEditor.TabIndex = 0
        '
        'ButtonItem2
        '
        Me.ButtonItem2.Enabled = False
        Me.ButtonItem2.Name = "ButtonItem2"
        Me.ButtonItem2.Text = "Add Document"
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
        'ucGenericEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlInvokeCk)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ucGenericEditor"
        Me.Size = New System.Drawing.Size(607, 352)
        Me.pnlInvokeCk.ResumeLayout(False)
        CType(Me.ContextMenuBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlInvokeCk As DevComponents.DotNetBar.PanelEx
    Friend WithEvents wbEditor As ElteNex.UI.QUAVOVEXWebBrowser
    Friend WithEvents ContextMenuBar1 As DevComponents.DotNetBar.ContextMenuBar
    Friend WithEvents biDocumentsEditorContextMenu As ElteNex.RightClickMenu
    Friend WithEvents biDocumentsCut As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biDocumentsCopy As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biDocumentsPaste As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biDocumentsAddDoc As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biDocumentsInsertColumn As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biDocumentsDeleteRow As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biDocumentsOpenDoc As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem2 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents SuperTooltip1 As DevComponents.DotNetBar.SuperTooltip
    Friend WithEvents tooltipDisplayDelay As System.Windows.Forms.Timer
    Friend WithEvents biSpacesEditorContextMenu As ElteNex.RightClickMenu
    Friend WithEvents biSpacesAddSpace As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSpacesDeleteSpace As DevComponents.DotNetBar.ButtonItem

End Class
