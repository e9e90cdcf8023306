<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreview
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.btnClose = New DevComponents.DotNetBar.ButtonX()
        Me.docPreview = New MigraDocCore.Rendering.Forms.DocumentPreview()
        Me.btnFirst = New DevComponents.DotNetBar.ButtonX()
        Me.btnPrev = New DevComponents.DotNetBar.ButtonX()
        Me.lblPageCount = New DevComponents.DotNetBar.LabelX()
        Me.btnNext = New DevComponents.DotNetBar.ButtonX()
        Me.btnLast = New DevComponents.DotNetBar.ButtonX()
        Me.cbZoomLevel = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.ComboItem1 = New DevComponents.Editors.ComboItem()
        Me.ComboItem2 = New DevComponents.Editors.ComboItem()
        Me.ComboItem3 = New DevComponents.Editors.ComboItem()
        Me.ComboItem4 = New DevComponents.Editors.ComboItem()
        Me.ComboItem5 = New DevComponents.Editors.ComboItem()
        Me.ComboItem6 = New DevComponents.Editors.ComboItem()
        Me.ComboItem7 = New DevComponents.Editors.ComboItem()
        Me.ComboItem8 = New DevComponents.Editors.ComboItem()
        Me.ComboItem9 = New DevComponents.Editors.ComboItem()
        Me.ComboItem10 = New DevComponents.Editors.ComboItem()
        Me.ComboItem11 = New DevComponents.Editors.ComboItem()
        Me.ComboItem12 = New DevComponents.Editors.ComboItem()
        Me.ComboItem13 = New DevComponents.Editors.ComboItem()
        Me.ComboItem14 = New DevComponents.Editors.ComboItem()
        Me.ComboItem15 = New DevComponents.Editors.ComboItem()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.btnPrint = New DevComponents.DotNetBar.ButtonX()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.ColorTable = DevComponents.DotNetBar.eButtonColor.Magenta
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(954, 759)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.btnClose.TabIndex = 8
        Me.btnClose.Text = "Close"
        '
        'docPreview
        '
        Me.docPreview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.docPreview.Ddl = Nothing
        Me.docPreview.DesktopColor = System.Drawing.SystemColors.ControlDark
        Me.docPreview.Document = Nothing
        Me.docPreview.Location = New System.Drawing.Point(12, 41)
        Me.docPreview.Name = "docPreview"
        Me.docPreview.Page = 0
        Me.docPreview.PageColor = System.Drawing.Color.GhostWhite
        Me.docPreview.PageSize = New System.Drawing.Size(595, 842)
        Me.docPreview.PrivateFonts = Nothing
        Me.docPreview.Size = New System.Drawing.Size(1017, 712)
        Me.docPreview.TabIndex = 6
        Me.docPreview.ZoomPercent = 61
        '
        'btnFirst
        '
        Me.btnFirst.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnFirst.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFirst.ColorTable = DevComponents.DotNetBar.eButtonColor.Magenta
        Me.btnFirst.Location = New System.Drawing.Point(703, 12)
        Me.btnFirst.Name = "btnFirst"
        Me.btnFirst.Size = New System.Drawing.Size(54, 23)
        Me.btnFirst.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.btnFirst.TabIndex = 1
        Me.btnFirst.Text = "<<"
        '
        'btnPrev
        '
        Me.btnPrev.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnPrev.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrev.ColorTable = DevComponents.DotNetBar.eButtonColor.Magenta
        Me.btnPrev.Location = New System.Drawing.Point(763, 12)
        Me.btnPrev.Name = "btnPrev"
        Me.btnPrev.Size = New System.Drawing.Size(54, 23)
        Me.btnPrev.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.btnPrev.TabIndex = 2
        Me.btnPrev.Text = "<"
        '
        'lblPageCount
        '
        Me.lblPageCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.lblPageCount.BackgroundStyle.Class = ""
        Me.lblPageCount.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblPageCount.Location = New System.Drawing.Point(823, 12)
        Me.lblPageCount.Name = "lblPageCount"
        Me.lblPageCount.Size = New System.Drawing.Size(86, 23)
        Me.lblPageCount.TabIndex = 3
        Me.lblPageCount.Text = "Page 999 of 999"
        Me.lblPageCount.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'btnNext
        '
        Me.btnNext.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.ColorTable = DevComponents.DotNetBar.eButtonColor.Magenta
        Me.btnNext.Location = New System.Drawing.Point(915, 12)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(54, 23)
        Me.btnNext.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.btnNext.TabIndex = 4
        Me.btnNext.Text = ">"
        '
        'btnLast
        '
        Me.btnLast.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnLast.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLast.ColorTable = DevComponents.DotNetBar.eButtonColor.Magenta
        Me.btnLast.Location = New System.Drawing.Point(975, 12)
        Me.btnLast.Name = "btnLast"
        Me.btnLast.Size = New System.Drawing.Size(54, 23)
        Me.btnLast.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.btnLast.TabIndex = 5
        Me.btnLast.Text = ">>"
        '
        'cbZoomLevel
        '
        Me.cbZoomLevel.DisplayMember = "Text"
        Me.cbZoomLevel.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbZoomLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbZoomLevel.FormattingEnabled = True
        Me.cbZoomLevel.ItemHeight = 16
        Me.cbZoomLevel.Items.AddRange(New Object() {Me.ComboItem1, Me.ComboItem2, Me.ComboItem3, Me.ComboItem4, Me.ComboItem5, Me.ComboItem6, Me.ComboItem7, Me.ComboItem8, Me.ComboItem9, Me.ComboItem10, Me.ComboItem11, Me.ComboItem12, Me.ComboItem13, Me.ComboItem14, Me.ComboItem15})
        Me.cbZoomLevel.Location = New System.Drawing.Point(12, 12)
        Me.cbZoomLevel.Name = "cbZoomLevel"
        Me.cbZoomLevel.Size = New System.Drawing.Size(121, 22)
        Me.cbZoomLevel.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.cbZoomLevel.TabIndex = 0
        Me.cbZoomLevel.WatermarkText = "Zoom"
        '
        'ComboItem1
        '
        Me.ComboItem1.Text = "Best Fit"
        '
        'ComboItem2
        '
        Me.ComboItem2.Text = "Full Page"
        '
        'ComboItem3
        '
        Me.ComboItem3.Text = "Maximum"
        '
        'ComboItem4
        '
        Me.ComboItem4.Text = "Minimum"
        '
        'ComboItem5
        '
        Me.ComboItem5.Text = "Original Size"
        '
        'ComboItem6
        '
        Me.ComboItem6.Text = "10%"
        '
        'ComboItem7
        '
        Me.ComboItem7.Text = "25%"
        '
        'ComboItem8
        '
        Me.ComboItem8.Text = "75%"
        '
        'ComboItem9
        '
        Me.ComboItem9.Text = "100%"
        '
        'ComboItem10
        '
        Me.ComboItem10.Text = "150%"
        '
        'ComboItem11
        '
        Me.ComboItem11.Text = "200%"
        '
        'ComboItem12
        '
        Me.ComboItem12.Text = "400%"
        '
        'ComboItem13
        '
        Me.ComboItem13.Text = "600%"
        '
        'ComboItem14
        '
        Me.ComboItem14.Text = "800%"
        '
        'ComboItem15
        '
        Me.ComboItem15.Text = "Text Fit"
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'btnPrint
        '
        Me.btnPrint.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.ColorTable = DevComponents.DotNetBar.eButtonColor.Magenta
        Me.btnPrint.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnPrint.Location = New System.Drawing.Point(873, 759)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(75, 23)
        Me.btnPrint.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.btnPrint.TabIndex = 7
        Me.btnPrint.Text = "Print"
        '
        'frmPreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1041, 794)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.cbZoomLevel)
        Me.Controls.Add(Me.btnLast)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.lblPageCount)
        Me.Controls.Add(Me.btnPrev)
        Me.Controls.Add(Me.btnFirst)
        Me.Controls.Add(Me.docPreview)
        Me.Controls.Add(Me.btnClose)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmPreview"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Preview"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents docPreview As MigraDocCore.Rendering.Forms.DocumentPreview
    Friend WithEvents btnFirst As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnPrev As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblPageCount As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnNext As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnLast As DevComponents.DotNetBar.ButtonX
    Friend WithEvents cbZoomLevel As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ComboItem1 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem2 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem3 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem4 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem5 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem6 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem7 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem8 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem9 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem10 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem11 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem12 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem13 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem14 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem15 As DevComponents.Editors.ComboItem
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents btnPrint As DevComponents.DotNetBar.ButtonX
End Class
