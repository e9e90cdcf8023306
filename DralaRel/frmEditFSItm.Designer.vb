<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditFSItm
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
        Me.cbisTitle = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.btnCancel = New DevComponents.DotNetBar.ButtonX()
        Me.tbTitle = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.btnOK = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.tbCode = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.tbCost = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.SuspendLayout()
        '
        'cbisTitle
        '
        '
        '
        '
        Me.cbisTitle.BackgroundStyle.Class = ""
        Me.cbisTitle.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.cbisTitle.Location = New System.Drawing.Point(79, 112)
        Me.cbisTitle.Name = "cbisTitle"
        Me.cbisTitle.Size = New System.Drawing.Size(107, 23)
        Me.cbisTitle.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cbisTitle.TabIndex = 67
        Me.cbisTitle.Text = "Set as title item"
        '
        'btnCancel
        '
        Me.btnCancel.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(269, 149)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnCancel.TabIndex = 66
        Me.btnCancel.Text = "Cancel"
        '
        'tbTitle
        '
        '
        '
        '
        Me.tbTitle.Border.Class = "TextBoxBorder"
        Me.tbTitle.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.tbTitle.Location = New System.Drawing.Point(79, 56)
        Me.tbTitle.Name = "tbTitle"
        Me.tbTitle.Size = New System.Drawing.Size(230, 22)
        Me.tbTitle.TabIndex = 64
        Me.tbTitle.WatermarkFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbTitle.WatermarkText = "Item name"
        '
        'LabelX1
        '
        '
        '
        '
        Me.LabelX1.BackgroundStyle.Class = ""
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX1.Location = New System.Drawing.Point(32, 25)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(34, 23)
        Me.LabelX1.TabIndex = 68
        Me.LabelX1.Text = "Code:"
        '
        'btnOK
        '
        Me.btnOK.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnOK.Location = New System.Drawing.Point(188, 149)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnOK.TabIndex = 69
        Me.btnOK.Text = "OK"
        '
        'LabelX2
        '
        '
        '
        '
        Me.LabelX2.BackgroundStyle.Class = ""
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX2.Location = New System.Drawing.Point(32, 53)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(34, 23)
        Me.LabelX2.TabIndex = 70
        Me.LabelX2.Text = "Title:"
        '
        'LabelX3
        '
        '
        '
        '
        Me.LabelX3.BackgroundStyle.Class = ""
        Me.LabelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX3.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX3.Location = New System.Drawing.Point(32, 82)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(34, 23)
        Me.LabelX3.TabIndex = 71
        Me.LabelX3.Text = "Cost:"
        '
        'tbCode
        '
        '
        '
        '
        Me.tbCode.Border.Class = "TextBoxBorder"
        Me.tbCode.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.tbCode.Location = New System.Drawing.Point(79, 28)
        Me.tbCode.Name = "tbCode"
        Me.tbCode.Size = New System.Drawing.Size(230, 22)
        Me.tbCode.TabIndex = 72
        Me.tbCode.WatermarkFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCode.WatermarkText = "Item code"
        '
        'tbCost
        '
        '
        '
        '
        Me.tbCost.Border.Class = "TextBoxBorder"
        Me.tbCost.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.tbCost.Location = New System.Drawing.Point(79, 85)
        Me.tbCost.Name = "tbCost"
        Me.tbCost.Size = New System.Drawing.Size(230, 22)
        Me.tbCost.TabIndex = 73
        Me.tbCost.WatermarkFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCost.WatermarkText = "Item cost"
        '
        'frmEditFSItm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(356, 184)
        Me.Controls.Add(Me.tbCost)
        Me.Controls.Add(Me.tbCode)
        Me.Controls.Add(Me.LabelX3)
        Me.Controls.Add(Me.LabelX2)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.LabelX1)
        Me.Controls.Add(Me.cbisTitle)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.tbTitle)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEditFSItm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Item properties"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cbisTitle As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents btnCancel As DevComponents.DotNetBar.ButtonX
    Friend WithEvents tbTitle As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnOK As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents tbCode As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents tbCost As DevComponents.DotNetBar.Controls.TextBoxX
End Class
