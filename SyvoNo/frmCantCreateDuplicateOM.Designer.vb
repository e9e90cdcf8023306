<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmCantCreateDuplicateOM
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCantCreateDuplicateOM))
        Me.btnClose = New DevComponents.DotNetBar.ButtonX()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New DevComponents.DotNetBar.LabelX()
        Me.lblBottomMessage = New DevComponents.DotNetBar.LabelX()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblTopMessage = New DevComponents.DotNetBar.LabelX()
        Me.pnlContent = New System.Windows.Forms.Panel()
        Me.lblAction = New DevComponents.DotNetBar.LabelX()
        Me.moreInformationLink = New System.Windows.Forms.LinkLabel()
        Me.btnShowMore = New DevComponents.DotNetBar.ButtonX()
        Me.btnShowLess = New DevComponents.DotNetBar.ButtonX()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.pnlContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnClose.Location = New System.Drawing.Point(421, 240)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "Close"
        Me.btnClose.ThemeAware = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(24, 23)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        '
        '
        '
        Me.lblTitle.BackgroundStyle.Class = ""
        Me.lblTitle.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(74, 18)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(340, 24)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Can’t add duplicate job clauses to Office Master"
        '
        'lblBottomMessage
        '
        Me.lblBottomMessage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblBottomMessage.AutoSize = True
        '
        '
        '
        Me.lblBottomMessage.BackgroundStyle.Class = ""
        Me.lblBottomMessage.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblBottomMessage.ForeColor = System.Drawing.Color.Black
        Me.lblBottomMessage.Location = New System.Drawing.Point(74, 175)
        Me.lblBottomMessage.Name = "lblBottomMessage"
        Me.lblBottomMessage.Size = New System.Drawing.Size(309, 17)
        Me.lblBottomMessage.TabIndex = 2
        Me.lblBottomMessage.Text = "You can duplicate Office Master clauses in the Resources panel."
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.lblTopMessage)
        Me.Panel1.Controls.Add(Me.lblBottomMessage)
        Me.Panel1.Controls.Add(Me.pnlContent)
        Me.Panel1.Controls.Add(Me.moreInformationLink)
        Me.Panel1.Controls.Add(Me.lblTitle)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(508, 231)
        Me.Panel1.TabIndex = 5
        '
        'lblTopMessage
        '
        Me.lblTopMessage.AutoSize = True
        '
        '
        '
        Me.lblTopMessage.BackgroundStyle.Class = ""
        Me.lblTopMessage.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblTopMessage.ForeColor = System.Drawing.Color.Black
        Me.lblTopMessage.Location = New System.Drawing.Point(74, 45)
        Me.lblTopMessage.Name = "lblTopMessage"
        Me.lblTopMessage.Size = New System.Drawing.Size(383, 17)
        Me.lblTopMessage.TabIndex = 5
        Me.lblTopMessage.Text = "This system includes more than one instance of the same Office Master clause:"
        '
        'pnlContent
        '
        Me.pnlContent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlContent.AutoScroll = True
        Me.pnlContent.Controls.Add(Me.lblAction)
        Me.pnlContent.Location = New System.Drawing.Point(63, 70)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(442, 95)
        Me.pnlContent.TabIndex = 4
        '
        'lblAction
        '
        Me.lblAction.AutoSize = True
        '
        '
        '
        Me.lblAction.BackgroundStyle.Class = ""
        Me.lblAction.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblAction.ForeColor = System.Drawing.Color.Black
        Me.lblAction.Location = New System.Drawing.Point(11, 3)
        Me.lblAction.Name = "lblAction"
        Me.lblAction.Size = New System.Drawing.Size(15, 17)
        Me.lblAction.TabIndex = 0
        Me.lblAction.Text = "{0}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'moreInformationLink
        '
        Me.moreInformationLink.ActiveLinkColor = System.Drawing.SystemColors.HotTrack
        Me.moreInformationLink.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.moreInformationLink.AutoSize = True
        Me.moreInformationLink.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.moreInformationLink.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.moreInformationLink.Location = New System.Drawing.Point(71, 200)
        Me.moreInformationLink.Name = "moreInformationLink"
        Me.moreInformationLink.Size = New System.Drawing.Size(98, 13)
        Me.moreInformationLink.TabIndex = 3
        Me.moreInformationLink.TabStop = True
        Me.moreInformationLink.Text = "More information"
        '
        'btnShowMore
        '
        Me.btnShowMore.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnShowMore.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnShowMore.ColorTable = DevComponents.DotNetBar.eButtonColor.Flat
        Me.btnShowMore.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShowMore.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnShowMore.HotTrackingStyle = DevComponents.DotNetBar.eHotTrackingStyle.Color
        Me.btnShowMore.Image = CType(resources.GetObject("btnShowMore.Image"), System.Drawing.Image)
        Me.btnShowMore.Location = New System.Drawing.Point(24, 237)
        Me.btnShowMore.Name = "btnShowMore"
        Me.btnShowMore.Size = New System.Drawing.Size(93, 23)
        Me.btnShowMore.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnShowMore.TabIndex = 7
        Me.btnShowMore.TabStop = False
        Me.btnShowMore.Text = "Show"
        Me.btnShowMore.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnShowMore.ThemeAware = True
        '
        'btnShowLess
        '
        Me.btnShowLess.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnShowLess.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnShowLess.ColorTable = DevComponents.DotNetBar.eButtonColor.Flat
        Me.btnShowLess.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShowLess.HotTrackingStyle = DevComponents.DotNetBar.eHotTrackingStyle.Color
        Me.btnShowLess.Image = CType(resources.GetObject("btnShowLess.Image"), System.Drawing.Image)
        Me.btnShowLess.Location = New System.Drawing.Point(24, 240)
        Me.btnShowLess.Name = "btnShowLess"
        Me.btnShowLess.Size = New System.Drawing.Size(93, 23)
        Me.btnShowLess.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnShowLess.TabIndex = 8
        Me.btnShowLess.TabStop = False
        Me.btnShowLess.Text = "Hide"
        Me.btnShowLess.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnShowLess.ThemeAware = True
        Me.btnShowLess.Visible = False
        '
        'frmCantCreateDuplicateOM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(508, 272)
        Me.Controls.Add(Me.btnShowLess)
        Me.Controls.Add(Me.btnShowMore)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnClose)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCantCreateDuplicateOM"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add to Office Master"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlContent.ResumeLayout(False)
        Me.pnlContent.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblBottomMessage As DevComponents.DotNetBar.LabelX
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents moreInformationLink As System.Windows.Forms.LinkLabel
    Friend WithEvents btnShowMore As DevComponents.DotNetBar.ButtonX
    Friend WithEvents pnlContent As System.Windows.Forms.Panel
    Friend WithEvents btnShowLess As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblTopMessage As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblAction As DevComponents.DotNetBar.LabelX
End Class
