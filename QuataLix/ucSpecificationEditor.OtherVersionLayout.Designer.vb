<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucSpecificationEditor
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
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucSpecificationEditor))
        Me.ToolStripProjectHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.TitlePanel = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New DevComponents.DotNetBar.MetroToolbar()
        Me.ucSpecificationEditorStatusBar = New JalriVik.UI.ucSpecificationEditorStatusBar()
        Me.FilterPane = New DevComponents.DotNetBar.Controls.CalloutPanel()
        Me.ToolStripProjectHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripProjectHeader
        '
        Me.ToolStripProjectHeader.ColumnCount = 1
        Me.ToolStripProjectHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ToolStripProjectHeader.Controls.Add(Me.TitlePanel, 0, 1)
        Me.ToolStripProjectHeader.Controls.Add(Me.ToolStrip1, 0, 0)
        Me.ToolStripProjectHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.ToolStripProjectHeader.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripProjectHeader.Name = "ToolStripProjectHeader"
        Me.ToolStripProjectHeader.RowCount = 2
        Me.ToolStripProjectHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.ToolStripProjectHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.ToolStripProjectHeader.Size = New System.Drawing.Size(772, 73)
        Me.ToolStripProjectHeader.TabIndex = 1
        '
        'TitlePanel
        '
        Me.TitlePanel.AutoSize = True
        Me.TitlePanel.BackColor = System.Drawing.Color.Transparent
        Me.TitlePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TitlePanel.Location = New System.Drawing.Point(0, 36)
        Me.TitlePanel.Margin = New System.Windows.Forms.Padding(0)
        Me.TitlePanel.Name = "TitlePanel"
        Me.TitlePanel.Size = New System.Drawing.Size(772, 37)
        Me.TitlePanel.TabIndex = 3
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AntiAlias = True
        Me.ToolStrip1.BarType = DevComponents.DotNetBar.eBarType.Toolbar
        Me.ToolStrip1.ButtonPadding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ToolStrip1.DesignerSelection = True
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.FixedSize = False
        Me.ToolStrip1.ForeColor = System.Drawing.Color.Black
        Me.ToolStrip1.ItemPaddingBottom = 4
        Me.ToolStrip1.ItemPaddingTop = 4
        Me.ToolStrip1.LayoutOrientation = DevComponents.DotNetBar.eOrientation.Horizontal
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Margin = New System.Windows.Forms.Padding(0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.NoBorder = True
        Me.ToolStrip1.Size = New System.Drawing.Size(772, 36)
        Me.ToolStrip1.Stretch = True
        Me.ToolStrip1.TabIndex = 4
        '
        'ucSpecificationEditorStatusBar
        '
        Me.ucSpecificationEditorStatusBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ucSpecificationEditorStatusBar.Location = New System.Drawing.Point(0, 550)
        Me.ucSpecificationEditorStatusBar.Name = "ucSpecificationEditorStatusBar"
        Me.ucSpecificationEditorStatusBar.Size = New System.Drawing.Size(772, 22)
        Me.ucSpecificationEditorStatusBar.TabIndex = 3
        '
        'FilterPane
        '
        Me.FilterPane.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.FilterPane.CalloutAlignment = DevComponents.DotNetBar.Controls.CalloutAlignment.Far
        Me.FilterPane.CalloutClickAction = DevComponents.DotNetBar.Controls.CalloutClickAction.Toggle
        Me.FilterPane.CloseButtonVisible = True
        Me.FilterPane.Dock = System.Windows.Forms.DockStyle.Top
        Me.FilterPane.ExpandButtonVisible = False
        Me.FilterPane.Location = New System.Drawing.Point(0, 73)
        Me.FilterPane.Name = "FilterPane"
        Me.FilterPane.Size = New System.Drawing.Size(772, 0)
        Me.FilterPane.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.FilterPane.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(154, Byte), Integer), CType(CType(154, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.FilterPane.Style.BorderBottomWidth = 1
        Me.FilterPane.Style.BorderColor.Color = System.Drawing.Color.DarkGray
        Me.FilterPane.Style.BorderLeftWidth = 0
        Me.FilterPane.Style.BorderRightWidth = 0
        Me.FilterPane.Style.BorderTopWidth = 0
        Me.FilterPane.Style.CornerDiameter = 4
        Me.FilterPane.Style.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.FilterPane.Style.ForeColor.Color = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.FilterPane.Style.LineAlignment = System.Drawing.StringAlignment.Center
        Me.FilterPane.TabIndex = 5
        '
        'ucSpecificationEditor
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightGray
        Me.Controls.Add(Me.FilterPane)
        Me.Controls.Add(Me.ucSpecificationEditorStatusBar)
        Me.Controls.Add(Me.ToolStripProjectHeader)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "ucSpecificationEditor"
        Me.Size = New System.Drawing.Size(772, 572)
        Me.ToolStripProjectHeader.ResumeLayout(False)
        Me.ToolStripProjectHeader.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents ToolStripProjectHeader As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ucSpecificationEditorStatusBar As JalriVik.UI.ucSpecificationEditorStatusBar
    Private WithEvents TitlePanel As System.Windows.Forms.Panel
    Friend WithEvents FilterPane As DevComponents.DotNetBar.Controls.CalloutPanel
    Private WithEvents ToolStrip1 As DevComponents.DotNetBar.MetroToolbar

End Class
