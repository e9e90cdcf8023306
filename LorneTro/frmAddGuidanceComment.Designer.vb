<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("WinForms Designer", "")> _
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Partial Class frmAddGuidanceComment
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddGuidanceComment))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TestingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlWeb = New System.Windows.Forms.Panel()
        Me.wbAddComment = New ElteNex.UI.QUAVOVEXWebBrowser(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.chkImportant = New System.Windows.Forms.CheckBox()
        Me.lblOptions = New System.Windows.Forms.Label()
        Me.cboShowIn = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboVisibility = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.pnlOuter = New System.Windows.Forms.Panel()
        Me.pnlToolbar = New System.Windows.Forms.Panel()
        Me.barFormatting = New DevComponents.DotNetBar.Bar()
        Me.biCut = New DevComponents.DotNetBar.ButtonItem()
        Me.biCopy = New DevComponents.DotNetBar.ButtonItem()
        Me.biPaste = New DevComponents.DotNetBar.ButtonItem()
        Me.biBold = New DevComponents.DotNetBar.ButtonItem()
        Me.biItalic = New DevComponents.DotNetBar.ButtonItem()
        Me.biUnderline = New DevComponents.DotNetBar.ButtonItem()
        Me.biStrikethrough = New DevComponents.DotNetBar.ButtonItem()
        Me.biBullet = New DevComponents.DotNetBar.ButtonItem()
        Me.biOutdent = New DevComponents.DotNetBar.ButtonItem()
        Me.biIndent = New DevComponents.DotNetBar.ButtonItem()
        Me.biHyperlink = New DevComponents.DotNetBar.ButtonItem()
        Me.biSpelling = New DevComponents.DotNetBar.ButtonItem()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.pnlWeb.SuspendLayout()
        Me.pnlOuter.SuspendLayout()
        Me.pnlToolbar.SuspendLayout()
        CType(Me.barFormatting, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(453, 407)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "Save"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(537, 407)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TestingToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(114, 26)
        '
        'TestingToolStripMenuItem
        '
        Me.TestingToolStripMenuItem.Name = "TestingToolStripMenuItem"
        Me.TestingToolStripMenuItem.Size = New System.Drawing.Size(113, 22)
        Me.TestingToolStripMenuItem.Text = "Testing"
        '
        'pnlWeb
        '
        Me.pnlWeb.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlWeb.Controls.Add(Me.wbAddComment)
        Me.pnlWeb.Location = New System.Drawing.Point(1, 27)
        Me.pnlWeb.Name = "pnlWeb"
        Me.pnlWeb.Size = New System.Drawing.Size(587, 150)
        Me.pnlWeb.TabIndex = 0
        '
        'wbAddComment
        '
        Me.wbAddComment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbAddComment.Location = New System.Drawing.Point(0, 0)
        Me.wbAddComment.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbAddComment.Name = "wbAddComment"
        Me.wbAddComment.ScriptErrorsSuppressed = True
        Me.wbAddComment.Size = New System.Drawing.Size(587, 150)
        Me.wbAddComment.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 68)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(31, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "&Title:"
        '
        'txtTitle
        '
        Me.txtTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTitle.Location = New System.Drawing.Point(76, 65)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(536, 22)
        Me.txtTitle.TabIndex = 3
        '
        'chkImportant
        '
        Me.chkImportant.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkImportant.AutoSize = True
        Me.chkImportant.Location = New System.Drawing.Point(20, 374)
        Me.chkImportant.Name = "chkImportant"
        Me.chkImportant.Size = New System.Drawing.Size(116, 17)
        Me.chkImportant.TabIndex = 11
        Me.chkImportant.Text = "Flag as &important"
        Me.chkImportant.UseVisualStyleBackColor = True
        '
        'lblOptions
        '
        Me.lblOptions.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblOptions.AutoSize = True
        Me.lblOptions.Location = New System.Drawing.Point(16, 311)
        Me.lblOptions.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblOptions.Name = "lblOptions"
        Me.lblOptions.Size = New System.Drawing.Size(49, 13)
        Me.lblOptions.TabIndex = 6
        Me.lblOptions.Text = "Options"
        '
        'cboShowIn
        '
        Me.cboShowIn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cboShowIn.BackColor = System.Drawing.SystemColors.Window
        Me.cboShowIn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboShowIn.FormattingEnabled = True
        Me.cboShowIn.Location = New System.Drawing.Point(88, 338)
        Me.cboShowIn.Name = "cboShowIn"
        Me.cboShowIn.Size = New System.Drawing.Size(129, 21)
        Me.cboShowIn.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 341)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "&Show in:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(73, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Add a Note"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label4.Location = New System.Drawing.Point(73, 31)
        Me.Label4.MaximumSize = New System.Drawing.Size(450, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(444, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Write your own guidance for this item. It will be shown alongside the QUAVOVEX Guidanc" &
    "e."
        '
        'cboVisibility
        '
        Me.cboVisibility.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cboVisibility.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVisibility.Location = New System.Drawing.Point(324, 338)
        Me.cboVisibility.Name = "cboVisibility"
        Me.cboVisibility.Size = New System.Drawing.Size(204, 21)
        Me.cboVisibility.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(260, 341)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(58, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "&Visible to:"
        '
        'pnlOuter
        '
        Me.pnlOuter.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlOuter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlOuter.Controls.Add(Me.pnlToolbar)
        Me.pnlOuter.Controls.Add(Me.pnlWeb)
        Me.pnlOuter.Location = New System.Drawing.Point(19, 119)
        Me.pnlOuter.Name = "pnlOuter"
        Me.pnlOuter.Size = New System.Drawing.Size(593, 178)
        Me.pnlOuter.TabIndex = 5
        '
        'pnlToolbar
        '
        Me.pnlToolbar.Controls.Add(Me.barFormatting)
        Me.pnlToolbar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlToolbar.Location = New System.Drawing.Point(0, 0)
        Me.pnlToolbar.Name = "pnlToolbar"
        Me.pnlToolbar.Size = New System.Drawing.Size(591, 26)
        Me.pnlToolbar.TabIndex = 0
        '
        'barFormatting
        '
        Me.barFormatting.AntiAlias = True
        Me.barFormatting.Dock = System.Windows.Forms.DockStyle.Fill
        Me.barFormatting.DockSide = DevComponents.DotNetBar.eDockSide.Top
        Me.barFormatting.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biCut, Me.biCopy, Me.biPaste, Me.biBold, Me.biItalic, Me.biUnderline, Me.biStrikethrough, Me.biBullet, Me.biOutdent, Me.biIndent, Me.biHyperlink, Me.biSpelling})
        Me.barFormatting.Location = New System.Drawing.Point(0, 0)
        Me.barFormatting.Margin = New System.Windows.Forms.Padding(0)
        Me.barFormatting.Name = "barFormatting"
        Me.barFormatting.PaddingBottom = 2
        Me.barFormatting.PaddingLeft = 2
        Me.barFormatting.PaddingTop = 2
        Me.barFormatting.RoundCorners = False
        Me.barFormatting.Size = New System.Drawing.Size(591, 27)
        Me.barFormatting.Stretch = True
        Me.barFormatting.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.barFormatting.TabIndex = 0
        Me.barFormatting.TabStop = False
        Me.barFormatting.Text = "Bar1"
        '
        'biCut
        '
        Me.biCut.Image = CType(resources.GetObject("biCut.Image"), System.Drawing.Image)
        Me.biCut.Name = "biCut"
        Me.biCut.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlX)
        Me.biCut.Text = "Cut"
        Me.biCut.Tooltip = "Cut"
        '
        'biCopy
        '
        Me.biCopy.Image = CType(resources.GetObject("biCopy.Image"), System.Drawing.Image)
        Me.biCopy.Name = "biCopy"
        Me.biCopy.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlC)
        Me.biCopy.Text = "Copy"
        Me.biCopy.Tooltip = "Copy"
        '
        'biPaste
        '
        Me.biPaste.Image = CType(resources.GetObject("biPaste.Image"), System.Drawing.Image)
        Me.biPaste.Name = "biPaste"
        Me.biPaste.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlV)
        Me.biPaste.Text = "Paste"
        Me.biPaste.Tooltip = "Paste"
        '
        'biBold
        '
        Me.biBold.AutoCheckOnClick = True
        Me.biBold.BeginGroup = True
        Me.biBold.Image = CType(resources.GetObject("biBold.Image"), System.Drawing.Image)
        Me.biBold.Name = "biBold"
        Me.biBold.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlB)
        Me.biBold.Text = "Bold"
        Me.biBold.Tooltip = "Bold"
        '
        'biItalic
        '
        Me.biItalic.AutoCheckOnClick = True
        Me.biItalic.Image = CType(resources.GetObject("biItalic.Image"), System.Drawing.Image)
        Me.biItalic.Name = "biItalic"
        Me.biItalic.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlI)
        Me.biItalic.Text = "Italic"
        Me.biItalic.Tooltip = "Italic"
        '
        'biUnderline
        '
        Me.biUnderline.AutoCheckOnClick = True
        Me.biUnderline.Image = CType(resources.GetObject("biUnderline.Image"), System.Drawing.Image)
        Me.biUnderline.Name = "biUnderline"
        Me.biUnderline.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlU)
        Me.biUnderline.Text = "Underline"
        Me.biUnderline.Tooltip = "Underline"
        '
        'biStrikethrough
        '
        Me.biStrikethrough.Image = CType(resources.GetObject("biStrikethrough.Image"), System.Drawing.Image)
        Me.biStrikethrough.Name = "biStrikethrough"
        Me.biStrikethrough.Text = "Strikethrough"
        Me.biStrikethrough.Tooltip = "Strikethrough"
        '
        'biBullet
        '
        Me.biBullet.BeginGroup = True
        Me.biBullet.Image = CType(resources.GetObject("biBullet.Image"), System.Drawing.Image)
        Me.biBullet.Name = "biBullet"
        Me.biBullet.Text = "Bullet"
        Me.biBullet.Tooltip = "Bullet"
        '
        'biOutdent
        '
        Me.biOutdent.Image = CType(resources.GetObject("biOutdent.Image"), System.Drawing.Image)
        Me.biOutdent.Name = "biOutdent"
        Me.biOutdent.Text = "Outdent"
        Me.biOutdent.Tooltip = "Outdent"
        '
        'biIndent
        '
        Me.biIndent.Image = CType(resources.GetObject("biIndent.Image"), System.Drawing.Image)
        Me.biIndent.Name = "biIndent"
        Me.biIndent.Text = "Indent"
        Me.biIndent.Tooltip = "Indent"
        '
        'biHyperlink
        '
        Me.biHyperlink.BeginGroup = True
        Me.biHyperlink.Image = CType(resources.GetObject("biHyperlink.Image"), System.Drawing.Image)
        Me.biHyperlink.Name = "biHyperlink"
        Me.biHyperlink.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlK)
        Me.biHyperlink.Text = "Insert hyperlink"
        Me.biHyperlink.Tooltip = "Insert hyperlink"
        '
        'biSpelling
        '
        Me.biSpelling.Image = CType(resources.GetObject("biSpelling.Image"), System.Drawing.Image)
        Me.biSpelling.Name = "biSpelling"
        Me.biSpelling.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.F7)
        Me.biSpelling.Text = "Check spelling"
        Me.biSpelling.Tooltip = "Check spelling"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(16, 100)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "&Note:"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(19, 13)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 124
        Me.PictureBox1.TabStop = False
        '
        'frmAddGuidanceComment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(624, 442)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.pnlOuter)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cboVisibility)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboShowIn)
        Me.Controls.Add(Me.chkImportant)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblOptions)
        Me.Controls.Add(Me.btnOK)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(640, 480)
        Me.Name = "frmAddGuidanceComment"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Note"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.pnlWeb.ResumeLayout(False)
        Me.pnlOuter.ResumeLayout(False)
        Me.pnlToolbar.ResumeLayout(False)
        CType(Me.barFormatting, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents wbAddComment As ElteNex.UI.QUAVOVEXWebBrowser
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents TestingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlWeb As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents chkImportant As System.Windows.Forms.CheckBox
    Friend WithEvents lblOptions As System.Windows.Forms.Label
    Friend WithEvents cboShowIn As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cboVisibility As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents pnlOuter As System.Windows.Forms.Panel
    Friend WithEvents pnlToolbar As System.Windows.Forms.Panel
    Friend WithEvents barFormatting As DevComponents.DotNetBar.Bar
    Friend WithEvents biCut As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biCopy As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biPaste As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biBold As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biItalic As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biUnderline As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biStrikethrough As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biBullet As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biOutdent As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biIndent As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHyperlink As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSpelling As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
