<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.Runtime.InteropServices.ComVisible(True)> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("WinForms Designer", "")> _
<System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Partial Class ucFontStyles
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucFontStyles))
        Me.btnUnderline = New DevComponents.DotNetBar.ButtonX()
        Me.btnItalic = New DevComponents.DotNetBar.ButtonX()
        Me.btnBold = New DevComponents.DotNetBar.ButtonX()
        Me.btnAlignJust = New DevComponents.DotNetBar.ButtonX()
        Me.btnAlignCenter = New DevComponents.DotNetBar.ButtonX()
        Me.btnAlignRight = New DevComponents.DotNetBar.ButtonX()
        Me.btnAlignLeft = New DevComponents.DotNetBar.ButtonX()
        Me.cbFontSize = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.cbFontName = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.btnColour = New DevComponents.DotNetBar.ColorPickerButton()
        Me.btnStyle = New DevComponents.DotNetBar.ButtonX()
        Me.wbStyles = New ElteNex.UI.QUAVOVEXWebBrowser(Me.components)
        Me.SuspendLayout()
        '
        'btnUnderline
        '
        Me.btnUnderline.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnUnderline.AutoCheckOnClick = True
        Me.btnUnderline.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnUnderline.Image = CType(resources.GetObject("btnUnderline.Image"), System.Drawing.Image)
        Me.btnUnderline.Location = New System.Drawing.Point(241, 87)
        Me.btnUnderline.Name = "btnUnderline"
        Me.btnUnderline.Size = New System.Drawing.Size(26, 23)
        Me.btnUnderline.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnUnderline.TabIndex = 43
        '
        'btnItalic
        '
        Me.btnItalic.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnItalic.AutoCheckOnClick = True
        Me.btnItalic.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnItalic.Image = CType(resources.GetObject("btnItalic.Image"), System.Drawing.Image)
        Me.btnItalic.Location = New System.Drawing.Point(209, 87)
        Me.btnItalic.Name = "btnItalic"
        Me.btnItalic.Size = New System.Drawing.Size(26, 23)
        Me.btnItalic.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnItalic.TabIndex = 42
        '
        'btnBold
        '
        Me.btnBold.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnBold.AutoCheckOnClick = True
        Me.btnBold.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnBold.Image = CType(resources.GetObject("btnBold.Image"), System.Drawing.Image)
        Me.btnBold.Location = New System.Drawing.Point(177, 87)
        Me.btnBold.Name = "btnBold"
        Me.btnBold.Size = New System.Drawing.Size(26, 23)
        Me.btnBold.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnBold.TabIndex = 41
        '
        'btnAlignJust
        '
        Me.btnAlignJust.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAlignJust.AutoCheckOnClick = True
        Me.btnAlignJust.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAlignJust.Image = CType(resources.GetObject("btnAlignJust.Image"), System.Drawing.Image)
        Me.btnAlignJust.Location = New System.Drawing.Point(121, 87)
        Me.btnAlignJust.Name = "btnAlignJust"
        Me.btnAlignJust.Size = New System.Drawing.Size(26, 23)
        Me.btnAlignJust.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnAlignJust.TabIndex = 40
        Me.btnAlignJust.Visible = False
        '
        'btnAlignCenter
        '
        Me.btnAlignCenter.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAlignCenter.AutoCheckOnClick = True
        Me.btnAlignCenter.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAlignCenter.Image = CType(resources.GetObject("btnAlignCenter.Image"), System.Drawing.Image)
        Me.btnAlignCenter.Location = New System.Drawing.Point(57, 87)
        Me.btnAlignCenter.Name = "btnAlignCenter"
        Me.btnAlignCenter.Size = New System.Drawing.Size(26, 23)
        Me.btnAlignCenter.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnAlignCenter.TabIndex = 39
        '
        'btnAlignRight
        '
        Me.btnAlignRight.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAlignRight.AutoCheckOnClick = True
        Me.btnAlignRight.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAlignRight.Image = CType(resources.GetObject("btnAlignRight.Image"), System.Drawing.Image)
        Me.btnAlignRight.Location = New System.Drawing.Point(89, 87)
        Me.btnAlignRight.Name = "btnAlignRight"
        Me.btnAlignRight.Size = New System.Drawing.Size(26, 23)
        Me.btnAlignRight.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnAlignRight.TabIndex = 38
        '
        'btnAlignLeft
        '
        Me.btnAlignLeft.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAlignLeft.AutoCheckOnClick = True
        Me.btnAlignLeft.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAlignLeft.Image = CType(resources.GetObject("btnAlignLeft.Image"), System.Drawing.Image)
        Me.btnAlignLeft.Location = New System.Drawing.Point(25, 87)
        Me.btnAlignLeft.Name = "btnAlignLeft"
        Me.btnAlignLeft.Size = New System.Drawing.Size(26, 23)
        Me.btnAlignLeft.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnAlignLeft.TabIndex = 37
        '
        'cbFontSize
        '
        Me.cbFontSize.DisplayMember = "Text"
        Me.cbFontSize.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbFontSize.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.cbFontSize.FormattingEnabled = True
        Me.cbFontSize.ItemHeight = 16
        Me.cbFontSize.Location = New System.Drawing.Point(260, 59)
        Me.cbFontSize.Name = "cbFontSize"
        Me.cbFontSize.Size = New System.Drawing.Size(50, 22)
        Me.cbFontSize.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cbFontSize.TabIndex = 36
        '
        'cbFontName
        '
        Me.cbFontName.DisplayMember = "Text"
        Me.cbFontName.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbFontName.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.cbFontName.FormattingEnabled = True
        Me.cbFontName.ItemHeight = 16
        Me.cbFontName.Location = New System.Drawing.Point(25, 59)
        Me.cbFontName.Name = "cbFontName"
        Me.cbFontName.Size = New System.Drawing.Size(229, 22)
        Me.cbFontName.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cbFontName.TabIndex = 35
        '
        'btnColour
        '
        Me.btnColour.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnColour.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnColour.Image = CType(resources.GetObject("btnColour.Image"), System.Drawing.Image)
        Me.btnColour.Location = New System.Drawing.Point(273, 87)
        Me.btnColour.Name = "btnColour"
        Me.btnColour.SelectedColorImageRectangle = New System.Drawing.Rectangle(2, 2, 12, 12)
        Me.btnColour.Size = New System.Drawing.Size(37, 23)
        Me.btnColour.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnColour.TabIndex = 34
        '
        'btnStyle
        '
        Me.btnStyle.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnStyle.AutoExpandOnClick = True
        Me.btnStyle.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnStyle.Location = New System.Drawing.Point(25, 19)
        Me.btnStyle.Name = "btnStyle"
        Me.btnStyle.Size = New System.Drawing.Size(285, 23)
        Me.btnStyle.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnStyle.TabIndex = 44
        '
        'wbStyles
        '
        Me.wbStyles.Location = New System.Drawing.Point(25, 116)
        Me.wbStyles.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbStyles.Name = "wbStyles"
        Me.wbStyles.Size = New System.Drawing.Size(481, 465)
        Me.wbStyles.TabIndex = 45
        '
        'ucFontStyles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.wbStyles)
        Me.Controls.Add(Me.btnStyle)
        Me.Controls.Add(Me.btnUnderline)
        Me.Controls.Add(Me.btnItalic)
        Me.Controls.Add(Me.btnBold)
        Me.Controls.Add(Me.btnAlignJust)
        Me.Controls.Add(Me.btnAlignCenter)
        Me.Controls.Add(Me.btnAlignRight)
        Me.Controls.Add(Me.btnAlignLeft)
        Me.Controls.Add(Me.cbFontSize)
        Me.Controls.Add(Me.cbFontName)
        Me.Controls.Add(Me.btnColour)
        Me.Name = "ucFontStyles"
        Me.Size = New System.Drawing.Size(614, 584)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnUnderline As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnItalic As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnBold As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAlignJust As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAlignCenter As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAlignRight As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAlignLeft As DevComponents.DotNetBar.ButtonX
    Friend WithEvents cbFontSize As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents cbFontName As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents btnColour As DevComponents.DotNetBar.ColorPickerButton
    Friend WithEvents btnStyle As DevComponents.DotNetBar.ButtonX
    Friend WithEvents wbStyles As ElteNex.UI.QUAVOVEXWebBrowser

End Class
