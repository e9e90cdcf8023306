<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStyleAdvanced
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStyleAdvanced))
        Me.comboFonts = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.comboStyle = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.comboSize = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.comboAlign = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.AlignLeft = New DevComponents.Editors.ComboItem()
        Me.AlignCenter = New DevComponents.Editors.ComboItem()
        Me.AlignRight = New DevComponents.Editors.ComboItem()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.btnClose = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.btnResetStyle = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX()
        Me.Bar1 = New DevComponents.DotNetBar.Bar()
        Me.colourPicker = New DevComponents.DotNetBar.ColorPickerDropDown()
        Me.LabelItem1 = New DevComponents.DotNetBar.LabelItem()
        Me.cbBold = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.cbItalic = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.cbUnderline = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.txtPreview = New DevComponents.DotNetBar.LabelX()
        CType(Me.Bar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'comboFonts
        '
        Me.comboFonts.DisplayMember = "Text"
        Me.comboFonts.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.comboFonts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.comboFonts.FormattingEnabled = True
        Me.comboFonts.IntegralHeight = False
        Me.comboFonts.ItemHeight = 16
        Me.comboFonts.Location = New System.Drawing.Point(34, 100)
        Me.comboFonts.Name = "comboFonts"
        Me.comboFonts.Size = New System.Drawing.Size(212, 153)
        Me.comboFonts.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.comboFonts.TabIndex = 0
        '
        'comboStyle
        '
        Me.comboStyle.DisplayMember = "UIName"
        Me.comboStyle.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.comboStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboStyle.FormattingEnabled = True
        Me.comboStyle.ItemHeight = 16
        Me.comboStyle.Location = New System.Drawing.Point(34, 43)
        Me.comboStyle.Name = "comboStyle"
        Me.comboStyle.Size = New System.Drawing.Size(286, 22)
        Me.comboStyle.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.comboStyle.TabIndex = 1
        '
        'comboSize
        '
        Me.comboSize.DisplayMember = "Text"
        Me.comboSize.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.comboSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.comboSize.FormattingEnabled = True
        Me.comboSize.IntegralHeight = False
        Me.comboSize.ItemHeight = 16
        Me.comboSize.Location = New System.Drawing.Point(326, 100)
        Me.comboSize.MaxDropDownItems = 16
        Me.comboSize.Name = "comboSize"
        Me.comboSize.Size = New System.Drawing.Size(68, 153)
        Me.comboSize.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.comboSize.TabIndex = 2
        '
        'comboAlign
        '
        Me.comboAlign.DisplayMember = "Text"
        Me.comboAlign.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.comboAlign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.comboAlign.FormattingEnabled = True
        Me.comboAlign.IntegralHeight = False
        Me.comboAlign.ItemHeight = 16
        Me.comboAlign.Items.AddRange(New Object() {Me.AlignLeft, Me.AlignCenter, Me.AlignRight})
        Me.comboAlign.Location = New System.Drawing.Point(252, 100)
        Me.comboAlign.MaxDropDownItems = 16
        Me.comboAlign.Name = "comboAlign"
        Me.comboAlign.Size = New System.Drawing.Size(68, 153)
        Me.comboAlign.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.comboAlign.TabIndex = 3
        '
        'AlignLeft
        '
        Me.AlignLeft.Text = "Left"
        '
        'AlignCenter
        '
        Me.AlignCenter.Text = "Center"
        '
        'AlignRight
        '
        Me.AlignRight.Text = "Right"
        '
        'LabelX1
        '
        Me.LabelX1.AutoSize = True
        '
        '
        '
        Me.LabelX1.BackgroundStyle.Class = ""
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.Location = New System.Drawing.Point(34, 77)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(27, 17)
        Me.LabelX1.TabIndex = 4
        Me.LabelX1.Text = "Font:"
        '
        'btnClose
        '
        Me.btnClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnClose.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnClose.Location = New System.Drawing.Point(319, 432)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "Close"
        '
        'LabelX2
        '
        '
        '
        '
        Me.LabelX2.BackgroundStyle.Class = ""
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX2.Location = New System.Drawing.Point(34, 14)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(75, 23)
        Me.LabelX2.TabIndex = 6
        Me.LabelX2.Text = "Current Style:"
        '
        'btnResetStyle
        '
        Me.btnResetStyle.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnResetStyle.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnResetStyle.Location = New System.Drawing.Point(326, 42)
        Me.btnResetStyle.Name = "btnResetStyle"
        Me.btnResetStyle.Size = New System.Drawing.Size(68, 23)
        Me.btnResetStyle.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnResetStyle.TabIndex = 7
        Me.btnResetStyle.Text = "Reset"
        '
        'LabelX3
        '
        Me.LabelX3.AutoSize = True
        '
        '
        '
        Me.LabelX3.BackgroundStyle.Class = ""
        Me.LabelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX3.Location = New System.Drawing.Point(252, 77)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(30, 17)
        Me.LabelX3.TabIndex = 8
        Me.LabelX3.Text = "Align:"
        '
        'LabelX4
        '
        Me.LabelX4.AutoSize = True
        '
        '
        '
        Me.LabelX4.BackgroundStyle.Class = ""
        Me.LabelX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX4.Location = New System.Drawing.Point(326, 77)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(24, 17)
        Me.LabelX4.TabIndex = 9
        Me.LabelX4.Text = "Size:"
        '
        'Bar1
        '
        Me.Bar1.AccessibleDescription = "Bar1 (Bar1)"
        Me.Bar1.AccessibleName = "Bar1"
        Me.Bar1.AccessibleRole = System.Windows.Forms.AccessibleRole.ToolBar
        Me.Bar1.AntiAlias = True
        Me.Bar1.BackColor = System.Drawing.SystemColors.Control
        Me.Bar1.BackgroundImagePosition = DevComponents.DotNetBar.eBackgroundImagePosition.Center
        Me.Bar1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.LabelItem1, Me.colourPicker})
        Me.Bar1.Location = New System.Drawing.Point(275, 284)
        Me.Bar1.Name = "Bar1"
        Me.Bar1.Size = New System.Drawing.Size(92, 25)
        Me.Bar1.Stretch = True
        Me.Bar1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.Bar1.TabIndex = 10
        Me.Bar1.TabStop = False
        Me.Bar1.Text = "Bar1"
        '
        'colourPicker
        '
        Me.colourPicker.Image = CType(resources.GetObject("colourPicker.Image"), System.Drawing.Image)
        Me.colourPicker.Name = "colourPicker"
        Me.colourPicker.SelectedColorImageRectangle = New System.Drawing.Rectangle(2, 2, 12, 12)
        Me.colourPicker.Text = "Colour"
        '
        'LabelItem1
        '
        Me.LabelItem1.Name = "LabelItem1"
        Me.LabelItem1.Text = "Colour: "
        '
        'cbBold
        '
        Me.cbBold.AutoSize = True
        '
        '
        '
        Me.cbBold.BackgroundStyle.Class = ""
        Me.cbBold.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.cbBold.Location = New System.Drawing.Point(47, 287)
        Me.cbBold.Name = "cbBold"
        Me.cbBold.Size = New System.Drawing.Size(44, 17)
        Me.cbBold.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cbBold.TabIndex = 11
        Me.cbBold.Text = "Bold"
        '
        'cbItalic
        '
        Me.cbItalic.AutoSize = True
        '
        '
        '
        Me.cbItalic.BackgroundStyle.Class = ""
        Me.cbItalic.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.cbItalic.Location = New System.Drawing.Point(117, 287)
        Me.cbItalic.Name = "cbItalic"
        Me.cbItalic.Size = New System.Drawing.Size(45, 17)
        Me.cbItalic.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cbItalic.TabIndex = 12
        Me.cbItalic.Text = "Italic"
        '
        'cbUnderline
        '
        Me.cbUnderline.AutoSize = True
        '
        '
        '
        Me.cbUnderline.BackgroundStyle.Class = ""
        Me.cbUnderline.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.cbUnderline.Location = New System.Drawing.Point(189, 287)
        Me.cbUnderline.Name = "cbUnderline"
        Me.cbUnderline.Size = New System.Drawing.Size(70, 17)
        Me.cbUnderline.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cbUnderline.TabIndex = 13
        Me.cbUnderline.Text = "Underline"
        '
        'txtPreview
        '
        Me.txtPreview.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.txtPreview.BackgroundStyle.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.txtPreview.BackgroundStyle.BorderBottomWidth = 1
        Me.txtPreview.BackgroundStyle.BorderColor = System.Drawing.Color.Black
        Me.txtPreview.BackgroundStyle.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.txtPreview.BackgroundStyle.BorderLeftWidth = 1
        Me.txtPreview.BackgroundStyle.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.txtPreview.BackgroundStyle.BorderRightWidth = 1
        Me.txtPreview.BackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.txtPreview.BackgroundStyle.BorderTopWidth = 1
        Me.txtPreview.BackgroundStyle.Class = ""
        Me.txtPreview.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtPreview.BackgroundStyle.PaddingLeft = 20
        Me.txtPreview.BackgroundStyle.PaddingRight = 20
        Me.txtPreview.Location = New System.Drawing.Point(34, 355)
        Me.txtPreview.Name = "txtPreview"
        Me.txtPreview.Size = New System.Drawing.Size(360, 47)
        Me.txtPreview.TabIndex = 14
        Me.txtPreview.Text = "LabelX5"
        Me.txtPreview.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'frmStyleAdvanced
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(425, 478)
        Me.Controls.Add(Me.txtPreview)
        Me.Controls.Add(Me.cbUnderline)
        Me.Controls.Add(Me.cbItalic)
        Me.Controls.Add(Me.cbBold)
        Me.Controls.Add(Me.Bar1)
        Me.Controls.Add(Me.LabelX4)
        Me.Controls.Add(Me.LabelX3)
        Me.Controls.Add(Me.btnResetStyle)
        Me.Controls.Add(Me.LabelX2)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.LabelX1)
        Me.Controls.Add(Me.comboAlign)
        Me.Controls.Add(Me.comboSize)
        Me.Controls.Add(Me.comboStyle)
        Me.Controls.Add(Me.comboFonts)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStyleAdvanced"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Advanced style options"
        CType(Me.Bar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents comboFonts As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents comboStyle As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents comboSize As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents comboAlign As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents AlignLeft As DevComponents.Editors.ComboItem
    Friend WithEvents AlignCenter As DevComponents.Editors.ComboItem
    Friend WithEvents AlignRight As DevComponents.Editors.ComboItem
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnResetStyle As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents Bar1 As DevComponents.DotNetBar.Bar
    Friend WithEvents colourPicker As DevComponents.DotNetBar.ColorPickerDropDown
    Friend WithEvents LabelItem1 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents cbBold As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cbItalic As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cbUnderline As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents txtPreview As DevComponents.DotNetBar.LabelX
End Class
