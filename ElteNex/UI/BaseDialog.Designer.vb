Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BaseDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BaseDialog))
        Me.ilQUAVOVEX = New System.Windows.Forms.ImageList(Me.components)
        Me.btnShowDetails = New DevComponents.DotNetBar.ButtonX()
        Me.btnHideDetails = New DevComponents.DotNetBar.ButtonX()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.listView = New System.Windows.Forms.ListView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lblMainMsg = New DevComponents.DotNetBar.LabelX()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblSecondaryMsg = New System.Windows.Forms.Label()
        Me.LinkLabelHelp = New System.Windows.Forms.LinkLabel()
        Me.pbIcon = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.pbIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ilQUAVOVEX
        '
        Me.ilQUAVOVEX.ImageStream = CType(resources.GetObject("ilQUAVOVEX.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilQUAVOVEX.TransparentColor = System.Drawing.Color.Black
        Me.ilQUAVOVEX.Images.SetKeyName(0, "parked")
        '
        'btnShowDetails
        '
        Me.btnShowDetails.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnShowDetails.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnShowDetails.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShowDetails.ForeColor = System.Drawing.Color.Black
        Me.btnShowDetails.HotTrackingStyle = DevComponents.DotNetBar.eHotTrackingStyle.Image
        Me.btnShowDetails.Image = CType(resources.GetObject("btnShowDetails.Image"), System.Drawing.Image)
        Me.btnShowDetails.Location = New System.Drawing.Point(13, 182)
        Me.btnShowDetails.Name = "btnShowDetails"
        Me.btnShowDetails.Size = New System.Drawing.Size(93, 23)
        Me.btnShowDetails.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.btnShowDetails.TabIndex = 63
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
        Me.btnHideDetails.Location = New System.Drawing.Point(13, 182)
        Me.btnHideDetails.Name = "btnHideDetails"
        Me.btnHideDetails.Size = New System.Drawing.Size(93, 23)
        Me.btnHideDetails.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.btnHideDetails.TabIndex = 64
        Me.btnHideDetails.Text = "Hide details"
        Me.btnHideDetails.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnHideDetails.ThemeAware = True
        Me.btnHideDetails.Visible = False
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.AutoSize = True
        Me.Button1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Button1.Location = New System.Drawing.Point(438, 182)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 25)
        Me.Button1.TabIndex = 65
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.AutoSize = True
        Me.Button2.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Button2.Location = New System.Drawing.Point(357, 182)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 25)
        Me.Button2.TabIndex = 66
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.AutoSize = True
        Me.Button3.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Button3.Location = New System.Drawing.Point(276, 182)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 25)
        Me.Button3.TabIndex = 67
        Me.Button3.Text = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'listView
        '
        Me.listView.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.listView.FullRowSelect = True
        Me.listView.Location = New System.Drawing.Point(0, 223)
        Me.listView.Name = "listView"
        Me.listView.ShowItemToolTips = True
        Me.listView.Size = New System.Drawing.Size(524, 160)
        Me.listView.SmallImageList = Me.ilQUAVOVEX
        Me.listView.TabIndex = 62
        Me.listView.TabStop = False
        Me.listView.UseCompatibleStateImageBehavior = False
        Me.listView.View = System.Windows.Forms.View.Details
        Me.listView.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.AutoSize = True
        Me.Panel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.FlowLayoutPanel1)
        Me.Panel1.Controls.Add(Me.LinkLabelHelp)
        Me.Panel1.Controls.Add(Me.pbIcon)
        Me.Panel1.Location = New System.Drawing.Point(0, -1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(525, 175)
        Me.Panel1.TabIndex = 68
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoSize = True
        Me.FlowLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel1.Controls.Add(Me.Panel3)
        Me.FlowLayoutPanel1.Controls.Add(Me.Panel2)
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(84, 16)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(438, 121)
        Me.FlowLayoutPanel1.TabIndex = 57
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.lblMainMsg)
        Me.Panel3.Location = New System.Drawing.Point(3, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(432, 49)
        Me.Panel3.TabIndex = 54
        '
        'lblMainMsg
        '
        Me.lblMainMsg.AutoSize = True
        Me.lblMainMsg.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblMainMsg.BackgroundStyle.Class = ""
        Me.lblMainMsg.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblMainMsg.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblMainMsg.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.lblMainMsg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblMainMsg.Location = New System.Drawing.Point(0, 0)
        Me.lblMainMsg.MaximumSize = New System.Drawing.Size(500, 100)
        Me.lblMainMsg.MinimumSize = New System.Drawing.Size(119, 24)
        Me.lblMainMsg.Name = "lblMainMsg"
        Me.lblMainMsg.Size = New System.Drawing.Size(119, 24)
        Me.lblMainMsg.TabIndex = 51
        Me.lblMainMsg.Text = "lblMainMsg.Text"
        Me.lblMainMsg.WordWrap = True
        '
        'Panel2
        '
        Me.Panel2.AutoSize = True
        Me.Panel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel2.Controls.Add(Me.lblSecondaryMsg)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(3, 58)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(432, 60)
        Me.Panel2.TabIndex = 53
        '
        'lblSecondaryMsg
        '
        Me.lblSecondaryMsg.AutoEllipsis = True
        Me.lblSecondaryMsg.AutoSize = True
        Me.lblSecondaryMsg.BackColor = System.Drawing.Color.Transparent
        Me.lblSecondaryMsg.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSecondaryMsg.Location = New System.Drawing.Point(0, 0)
        Me.lblSecondaryMsg.Name = "lblSecondaryMsg"
        Me.lblSecondaryMsg.Size = New System.Drawing.Size(38, 60)
        Me.lblSecondaryMsg.TabIndex = 52
        Me.lblSecondaryMsg.Text = "Line 1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Line 2" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Line 3" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Line 4" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'LinkLabelHelp
        '
        Me.LinkLabelHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LinkLabelHelp.AutoSize = True
        Me.LinkLabelHelp.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabelHelp.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LinkLabelHelp.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.LinkLabelHelp.Location = New System.Drawing.Point(14, 150)
        Me.LinkLabelHelp.Name = "LinkLabelHelp"
        Me.LinkLabelHelp.Size = New System.Drawing.Size(63, 15)
        Me.LinkLabelHelp.TabIndex = 56
        Me.LinkLabelHelp.TabStop = True
        Me.LinkLabelHelp.Text = "LinkLabel1"
        '
        'pbIcon
        '
        Me.pbIcon.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pbIcon.Image = CType(resources.GetObject("pbIcon.Image"), System.Drawing.Image)
        Me.pbIcon.Location = New System.Drawing.Point(23, 19)
        Me.pbIcon.Name = "pbIcon"
        Me.pbIcon.Size = New System.Drawing.Size(32, 32)
        Me.pbIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbIcon.TabIndex = 53
        Me.pbIcon.TabStop = False
        '
        'BaseDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(524, 217)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.listView)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.btnShowDetails)
        Me.Controls.Add(Me.btnHideDetails)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(540, 420)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(540, 256)
        Me.Name = "BaseDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmBase"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.pbIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ilQUAVOVEX As System.Windows.Forms.ImageList
    Friend WithEvents btnShowDetails As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnHideDetails As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents listView As ListView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblMainMsg As DevComponents.DotNetBar.LabelX
    Friend WithEvents LinkLabelHelp As System.Windows.Forms.LinkLabel
    Friend WithEvents pbIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblSecondaryMsg As Label
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Panel2 As Panel
End Class
End Namespace
