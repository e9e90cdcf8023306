<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmViewRevisionHistory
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmViewRevisionHistory))
        Me.btnCompareLabels = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnShowHistory = New DevComponents.DotNetBar.ButtonX()
        Me.btnHideHistory = New DevComponents.DotNetBar.ButtonX()
        Me.cmbSecondLabel = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbFirstLabel = New System.Windows.Forms.ComboBox()
        Me.UcLabelHistory1 = New FenviTo.ucLabelHistory()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCompareLabels
        '
        Me.btnCompareLabels.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCompareLabels.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnCompareLabels.Location = New System.Drawing.Point(331, 146)
        Me.btnCompareLabels.Name = "btnCompareLabels"
        Me.btnCompareLabels.Size = New System.Drawing.Size(79, 23)
        Me.btnCompareLabels.TabIndex = 8
        Me.btnCompareLabels.Text = "Compare"
        Me.btnCompareLabels.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(416, 146)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(75, 37)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(416, 38)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "See the changes between different stages of the job by selecting 2 milestones and " & _
            "comparing them."
        '
        'lblTitle
        '
        Me.lblTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(75, 12)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(416, 20)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Compare Milestones: Whole Job"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.TabIndex = 15
        Me.PictureBox1.TabStop = False
        '
        'btnShowHistory
        '
        Me.btnShowHistory.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnShowHistory.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnShowHistory.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShowHistory.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnShowHistory.HotTrackingStyle = DevComponents.DotNetBar.eHotTrackingStyle.Image
        Me.btnShowHistory.Image = CType(resources.GetObject("btnShowHistory.Image"), System.Drawing.Image)
        Me.btnShowHistory.Location = New System.Drawing.Point(13, 146)
        Me.btnShowHistory.Name = "btnShowHistory"
        Me.btnShowHistory.Size = New System.Drawing.Size(93, 23)
        Me.btnShowHistory.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnShowHistory.TabIndex = 6
        Me.btnShowHistory.TabStop = False
        Me.btnShowHistory.Text = "Show History"
        Me.btnShowHistory.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnShowHistory.ThemeAware = True
        '
        'btnHideHistory
        '
        Me.btnHideHistory.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnHideHistory.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnHideHistory.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHideHistory.HotTrackingStyle = DevComponents.DotNetBar.eHotTrackingStyle.Image
        Me.btnHideHistory.Image = CType(resources.GetObject("btnHideHistory.Image"), System.Drawing.Image)
        Me.btnHideHistory.Location = New System.Drawing.Point(12, 146)
        Me.btnHideHistory.Name = "btnHideHistory"
        Me.btnHideHistory.Size = New System.Drawing.Size(93, 23)
        Me.btnHideHistory.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnHideHistory.TabIndex = 7
        Me.btnHideHistory.TabStop = False
        Me.btnHideHistory.Text = "Hide History"
        Me.btnHideHistory.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnHideHistory.ThemeAware = True
        '
        'cmbSecondLabel
        '
        Me.cmbSecondLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSecondLabel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSecondLabel.FormattingEnabled = True
        Me.cmbSecondLabel.Location = New System.Drawing.Point(78, 108)
        Me.cmbSecondLabel.Name = "cmbSecondLabel"
        Me.cmbSecondLabel.Size = New System.Drawing.Size(413, 21)
        Me.cmbSecondLabel.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "With:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 81)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Compare:"
        '
        'cmbFirstLabel
        '
        Me.cmbFirstLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbFirstLabel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFirstLabel.FormattingEnabled = True
        Me.cmbFirstLabel.Location = New System.Drawing.Point(78, 78)
        Me.cmbFirstLabel.Name = "cmbFirstLabel"
        Me.cmbFirstLabel.Size = New System.Drawing.Size(413, 21)
        Me.cmbFirstLabel.TabIndex = 3
        '
        'UcLabelHistory1
        '
        Me.UcLabelHistory1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcLabelHistory1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UcLabelHistory1.Location = New System.Drawing.Point(12, 187)
        Me.UcLabelHistory1.MultilineSelect = False
        Me.UcLabelHistory1.Name = "UcLabelHistory1"
        Me.UcLabelHistory1.ShowContextMenu = False
        Me.UcLabelHistory1.ShowCurrentLabel = True
        Me.UcLabelHistory1.Size = New System.Drawing.Size(479, 161)
        Me.UcLabelHistory1.TabIndex = 10
        '
        'frmViewRevisionHistory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(503, 363)
        Me.Controls.Add(Me.cmbSecondLabel)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbFirstLabel)
        Me.Controls.Add(Me.btnShowHistory)
        Me.Controls.Add(Me.btnHideHistory)
        Me.Controls.Add(Me.UcLabelHistory1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.btnCompareLabels)
        Me.Controls.Add(Me.btnCancel)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(405, 373)
        Me.Name = "frmViewRevisionHistory"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Compare Milestones"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCompareLabels As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnShowHistory As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnHideHistory As DevComponents.DotNetBar.ButtonX
    Friend WithEvents UcLabelHistory1 As FenviTo.ucLabelHistory
    Friend WithEvents cmbSecondLabel As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbFirstLabel As System.Windows.Forms.ComboBox
End Class
