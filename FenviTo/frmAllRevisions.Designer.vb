<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAllRevisions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAllRevisions))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.barMain = New DevComponents.DotNetBar.Bar()
        Me.biNewMilestone = New DevComponents.DotNetBar.ButtonItem()
        Me.biCompare = New DevComponents.DotNetBar.ButtonItem()
        Me.biBackup = New DevComponents.DotNetBar.ButtonItem()
        Me.biEdit = New DevComponents.DotNetBar.ButtonItem()
        Me.biDelete = New DevComponents.DotNetBar.ButtonItem()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.UcLabelHistory1 = New FenviTo.ucLabelHistory()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.barMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(23, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(71, 34)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(389, 26)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "These are the labels created so far for this job. Compare the changes between 2 mi" & _
    "lestones, or create a new one."
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(70, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(103, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "All Job Milestones"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(574, 287)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(93, 23)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'barMain
        '
        Me.barMain.AntiAlias = True
        Me.barMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.barMain.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biNewMilestone, Me.biCompare, Me.biBackup, Me.biEdit, Me.biDelete})
        Me.barMain.Location = New System.Drawing.Point(0, 0)
        Me.barMain.Name = "barMain"
        Me.barMain.RoundCorners = False
        Me.barMain.SingleLineColor = System.Drawing.SystemColors.Control
        Me.barMain.Size = New System.Drawing.Size(655, 25)
        Me.barMain.Stretch = True
        Me.barMain.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.barMain.TabIndex = 13
        Me.barMain.TabStop = False
        Me.barMain.Text = "Bar1"
        '
        'biNewMilestone
        '
        Me.biNewMilestone.Image = CType(resources.GetObject("biNewMilestone.Image"), System.Drawing.Image)
        Me.biNewMilestone.Name = "biNewMilestone"
        Me.biNewMilestone.Text = "New milestone"
        Me.biNewMilestone.Tooltip = "New milestone"
        '
        'biCompare
        '
        Me.biCompare.Image = CType(resources.GetObject("biCompare.Image"), System.Drawing.Image)
        Me.biCompare.Name = "biCompare"
        Me.biCompare.Text = "Compare"
        Me.biCompare.Tooltip = "Compare milestones"
        '
        'biBackup
        '
        Me.biBackup.Enabled = False
        Me.biBackup.Image = CType(resources.GetObject("biBackup.Image"), System.Drawing.Image)
        Me.biBackup.Name = "biBackup"
        Me.biBackup.Text = "Backup"
        Me.biBackup.Tooltip = "Backup"
        '
        'biEdit
        '
        Me.biEdit.Image = CType(resources.GetObject("biEdit.Image"), System.Drawing.Image)
        Me.biEdit.Name = "biEdit"
        Me.biEdit.Text = "Properties"
        Me.biEdit.Tooltip = "Properties"
        '
        'biDelete
        '
        Me.biDelete.Image = CType(resources.GetObject("biDelete.Image"), System.Drawing.Image)
        Me.biDelete.Name = "biDelete"
        Me.biDelete.Text = "Delete"
        Me.biDelete.Tooltip = "Delete"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.UcLabelHistory1)
        Me.Panel1.Controls.Add(Me.barMain)
        Me.Panel1.Location = New System.Drawing.Point(12, 78)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(655, 195)
        Me.Panel1.TabIndex = 2
        '
        'UcLabelHistory1
        '
        Me.UcLabelHistory1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UcLabelHistory1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UcLabelHistory1.Location = New System.Drawing.Point(0, 25)
        Me.UcLabelHistory1.MultilineSelect = True
        Me.UcLabelHistory1.Name = "UcLabelHistory1"
        Me.UcLabelHistory1.ShowContextMenu = True
        Me.UcLabelHistory1.ShowCurrentLabel = True
        Me.UcLabelHistory1.Size = New System.Drawing.Size(655, 170)
        Me.UcLabelHistory1.TabIndex = 0
        '
        'frmAllRevisions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(679, 322)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.PictureBox1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(695, 360)
        Me.Name = "frmAllRevisions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "All Milestones"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.barMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UcLabelHistory1 As ucLabelHistory
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Private WithEvents barMain As DevComponents.DotNetBar.Bar
    Private WithEvents biNewMilestone As DevComponents.DotNetBar.ButtonItem
    Private WithEvents biCompare As DevComponents.DotNetBar.ButtonItem
    Private WithEvents biBackup As DevComponents.DotNetBar.ButtonItem
    Private WithEvents biEdit As DevComponents.DotNetBar.ButtonItem
    Private WithEvents biDelete As DevComponents.DotNetBar.ButtonItem
End Class
