<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbstractSaveDelete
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbstractSaveDelete))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ExtraLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblMainMsg = New DevComponents.DotNetBar.LabelX()
        Me.lblSecondaryMsg = New DevComponents.DotNetBar.LabelX()
        Me.LinkLabelHelp = New System.Windows.Forms.LinkLabel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ilQUAVOVEX = New System.Windows.Forms.ImageList(Me.components)
        Me.btnShowDetails = New DevComponents.DotNetBar.ButtonX()
        Me.btnHideDetails = New DevComponents.DotNetBar.ButtonX()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AutoSize = True
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.ExtraLinkLabel)
        Me.Panel1.Controls.Add(Me.FlowLayoutPanel1)
        Me.Panel1.Controls.Add(Me.LinkLabelHelp)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(524, 121)
        Me.Panel1.TabIndex = 53
        '
        'ExtraLinkLabel
        '
        Me.ExtraLinkLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ExtraLinkLabel.AutoSize = True
        Me.ExtraLinkLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ExtraLinkLabel.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.ExtraLinkLabel.Location = New System.Drawing.Point(20, 83)
        Me.ExtraLinkLabel.Name = "ExtraLinkLabel"
        Me.ExtraLinkLabel.Size = New System.Drawing.Size(58, 15)
        Me.ExtraLinkLabel.TabIndex = 58
        Me.ExtraLinkLabel.TabStop = True
        Me.ExtraLinkLabel.Text = "Extra help"
        Me.ExtraLinkLabel.Visible = False
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.AutoSize = True
        Me.FlowLayoutPanel1.Controls.Add(Me.lblMainMsg)
        Me.FlowLayoutPanel1.Controls.Add(Me.lblSecondaryMsg)
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(66, 10)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(456, 88)
        Me.FlowLayoutPanel1.TabIndex = 57
        '
        'lblMainMsg
        '
        Me.lblMainMsg.AutoSize = True
        '
        '
        '
        Me.lblMainMsg.BackgroundStyle.Class = ""
        Me.lblMainMsg.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblMainMsg.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.lblMainMsg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblMainMsg.Location = New System.Drawing.Point(3, 3)
        Me.lblMainMsg.MaximumSize = New System.Drawing.Size(500, 100)
        Me.lblMainMsg.MinimumSize = New System.Drawing.Size(119, 24)
        Me.lblMainMsg.Name = "lblMainMsg"
        Me.lblMainMsg.Size = New System.Drawing.Size(119, 24)
        Me.lblMainMsg.TabIndex = 51
        Me.lblMainMsg.Text = "lblMainMsg.Text"
        Me.lblMainMsg.WordWrap = True
        '
        'lblSecondaryMsg
        '
        Me.lblSecondaryMsg.AutoSize = True
        '
        '
        '
        Me.lblSecondaryMsg.BackgroundStyle.Class = ""
        Me.lblSecondaryMsg.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblSecondaryMsg.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSecondaryMsg.ForeColor = System.Drawing.Color.Black
        Me.lblSecondaryMsg.Location = New System.Drawing.Point(3, 33)
        Me.lblSecondaryMsg.MaximumSize = New System.Drawing.Size(450, 50)
        Me.lblSecondaryMsg.Name = "lblSecondaryMsg"
        Me.lblSecondaryMsg.Size = New System.Drawing.Size(118, 18)
        Me.lblSecondaryMsg.TabIndex = 54
        Me.lblSecondaryMsg.Text = "lblSecondaryMsg.Text"
        Me.lblSecondaryMsg.WordWrap = True
        '
        'LinkLabelHelp
        '
        Me.LinkLabelHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LinkLabelHelp.AutoSize = True
        Me.LinkLabelHelp.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LinkLabelHelp.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.LinkLabelHelp.Location = New System.Drawing.Point(20, 100)
        Me.LinkLabelHelp.Name = "LinkLabelHelp"
        Me.LinkLabelHelp.Size = New System.Drawing.Size(63, 15)
        Me.LinkLabelHelp.TabIndex = 56
        Me.LinkLabelHelp.TabStop = True
        Me.LinkLabelHelp.Text = "LinkLabel1"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(23, 17)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 53
        Me.PictureBox2.TabStop = False
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Location = New System.Drawing.Point(0, 156)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.ShowItemToolTips = True
        Me.ListView1.Size = New System.Drawing.Size(524, 182)
        Me.ListView1.SmallImageList = Me.ilQUAVOVEX
        Me.ListView1.TabIndex = 54
        Me.ListView1.TabStop = False
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.Visible = False
        '
        'ilQUAVOVEX
        '
        Me.ilQUAVOVEX.ImageStream = CType(resources.GetObject("ilQUAVOVEX.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilQUAVOVEX.TransparentColor = System.Drawing.Color.Black
        Me.ilQUAVOVEX.Images.SetKeyName(0, "Transparent")
        Me.ilQUAVOVEX.Images.SetKeyName(1, "system")
        Me.ilQUAVOVEX.Images.SetKeyName(2, "office-master")
        Me.ilQUAVOVEX.Images.SetKeyName(3, "office-masters")
        Me.ilQUAVOVEX.Images.SetKeyName(4, "prelims")
        Me.ilQUAVOVEX.Images.SetKeyName(5, "prelims-doc")
        Me.ilQUAVOVEX.Images.SetKeyName(6, "previous-project")
        Me.ilQUAVOVEX.Images.SetKeyName(7, "previous-projects")
        Me.ilQUAVOVEX.Images.SetKeyName(8, "primary-node")
        Me.ilQUAVOVEX.Images.SetKeyName(9, "schedule")
        Me.ilQUAVOVEX.Images.SetKeyName(10, "scope")
        Me.ilQUAVOVEX.Images.SetKeyName(11, "secondary-node")
        Me.ilQUAVOVEX.Images.SetKeyName(12, "space")
        Me.ilQUAVOVEX.Images.SetKeyName(13, "spaces")
        Me.ilQUAVOVEX.Images.SetKeyName(14, "specifications")
        Me.ilQUAVOVEX.Images.SetKeyName(15, "clause")
        Me.ilQUAVOVEX.Images.SetKeyName(16, "outline_old")
        Me.ilQUAVOVEX.Images.SetKeyName(17, "scope-editor")
        Me.ilQUAVOVEX.Images.SetKeyName(18, "system-outline")
        Me.ilQUAVOVEX.Images.SetKeyName(19, "performance")
        Me.ilQUAVOVEX.Images.SetKeyName(20, "products")
        Me.ilQUAVOVEX.Images.SetKeyName(21, "execution")
        Me.ilQUAVOVEX.Images.SetKeyName(22, "fabrication")
        Me.ilQUAVOVEX.Images.SetKeyName(23, "completion")
        Me.ilQUAVOVEX.Images.SetKeyName(24, "sched-outline")
        Me.ilQUAVOVEX.Images.SetKeyName(25, "sched-clause")
        Me.ilQUAVOVEX.Images.SetKeyName(26, "system-inactive")
        Me.ilQUAVOVEX.Images.SetKeyName(27, "clause-inactive")
        Me.ilQUAVOVEX.Images.SetKeyName(28, "facility-management")
        Me.ilQUAVOVEX.Images.SetKeyName(29, "facility-management-inactive")
        Me.ilQUAVOVEX.Images.SetKeyName(30, "outline")
        Me.ilQUAVOVEX.Images.SetKeyName(31, "general-details")
        Me.ilQUAVOVEX.Images.SetKeyName(32, "documents")
        Me.ilQUAVOVEX.Images.SetKeyName(33, "spaces")
        Me.ilQUAVOVEX.Images.SetKeyName(34, "contract-specific")
        Me.ilQUAVOVEX.Images.SetKeyName(35, "office-masters-draft")
        '
        'btnShowDetails
        '
        Me.btnShowDetails.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnShowDetails.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnShowDetails.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShowDetails.ForeColor = System.Drawing.Color.Black
        Me.btnShowDetails.HotTrackingStyle = DevComponents.DotNetBar.eHotTrackingStyle.Image
        Me.btnShowDetails.Image = CType(resources.GetObject("btnShowDetails.Image"), System.Drawing.Image)
        Me.btnShowDetails.Location = New System.Drawing.Point(12, 127)
        Me.btnShowDetails.Name = "btnShowDetails"
        Me.btnShowDetails.Size = New System.Drawing.Size(93, 23)
        Me.btnShowDetails.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnShowDetails.TabIndex = 55
        Me.btnShowDetails.Text = "Show details"
        Me.btnShowDetails.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnShowDetails.ThemeAware = True
        '
        'btnHideDetails
        '
        Me.btnHideDetails.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnHideDetails.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnHideDetails.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHideDetails.ForeColor = System.Drawing.Color.Black
        Me.btnHideDetails.HotTrackingStyle = DevComponents.DotNetBar.eHotTrackingStyle.Image
        Me.btnHideDetails.Image = CType(resources.GetObject("btnHideDetails.Image"), System.Drawing.Image)
        Me.btnHideDetails.Location = New System.Drawing.Point(12, 127)
        Me.btnHideDetails.Name = "btnHideDetails"
        Me.btnHideDetails.Size = New System.Drawing.Size(93, 23)
        Me.btnHideDetails.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnHideDetails.TabIndex = 56
        Me.btnHideDetails.Text = "Hide details"
        Me.btnHideDetails.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnHideDetails.ThemeAware = True
        Me.btnHideDetails.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(437, 127)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 58
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(353, 127)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 59
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(272, 127)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 60
        Me.Button3.Text = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'frmAbstractSaveDelete
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(524, 337)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.btnHideDetails)
        Me.Controls.Add(Me.btnShowDetails)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbstractSaveDelete"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmConfirm.Text"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents lblMainMsg As DevComponents.DotNetBar.LabelX
    Friend WithEvents ListView1 As ListView
    Friend WithEvents ilQUAVOVEX As ImageList
    Friend WithEvents lblSecondaryMsg As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnShowDetails As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnHideDetails As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LinkLabelHelp As LinkLabel
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents ExtraLinkLabel As LinkLabel
End Class
