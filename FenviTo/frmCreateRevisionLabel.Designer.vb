<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("WinForms Designer", "")>
Partial Class frmCreateRevisionLabel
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCreateRevisionLabel))
        Me.btnCreate = New System.Windows.Forms.Button()
        Me.chkBackup = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtBackupLocation = New System.Windows.Forms.TextBox()
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCode = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnBrowseLocation = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnHideHistory = New DevComponents.DotNetBar.ButtonX()
        Me.btnShowHistory = New DevComponents.DotNetBar.ButtonX()
        Me.cmbLabel = New System.Windows.Forms.ComboBox()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.UcLabelHistory1 = New FenviTo.ucLabelHistory()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCreate
        '
        Me.btnCreate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCreate.Enabled = False
        Me.btnCreate.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCreate.Location = New System.Drawing.Point(454, 252)
        Me.btnCreate.Name = "btnCreate"
        Me.btnCreate.Size = New System.Drawing.Size(105, 23)
        Me.btnCreate.TabIndex = 10
        Me.btnCreate.Text = "Cr&eate Milestone"
        Me.btnCreate.UseVisualStyleBackColor = True
        '
        'chkBackup
        '
        Me.chkBackup.AutoSize = True
        Me.chkBackup.Checked = True
        Me.chkBackup.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBackup.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBackup.Location = New System.Drawing.Point(105, 193)
        Me.chkBackup.Name = "chkBackup"
        Me.chkBackup.Size = New System.Drawing.Size(100, 17)
        Me.chkBackup.TabIndex = 7
        Me.chkBackup.Text = "C&reate backup"
        Me.chkBackup.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(17, 105)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "&Label:"
        '
        'txtBackupLocation
        '
        Me.txtBackupLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBackupLocation.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBackupLocation.Location = New System.Drawing.Point(105, 216)
        Me.txtBackupLocation.Name = "txtBackupLocation"
        Me.txtBackupLocation.Size = New System.Drawing.Size(511, 22)
        Me.txtBackupLocation.TabIndex = 8
        '
        'txtNotes
        '
        Me.txtNotes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNotes.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNotes.Location = New System.Drawing.Point(105, 132)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(547, 48)
        Me.txtNotes.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(17, 137)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "&Notes:"
        '
        'txtCode
        '
        Me.txtCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCode.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCode.Location = New System.Drawing.Point(105, 71)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(158, 22)
        Me.txtCode.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(17, 74)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "&Code:"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(565, 252)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(87, 23)
        Me.btnClose.TabIndex = 11
        Me.btnClose.Text = "C&ancel"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(102, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 13)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Create a Milestone"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(103, 31)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(483, 26)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "Label the job at this point in time.  To see all the milestones created so far, " &
    "view the history. To roll back to this milestone in the future, create a backup " &
    "now."
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(17, 194)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(48, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Backup:"
        '
        'btnBrowseLocation
        '
        Me.btnBrowseLocation.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseLocation.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowseLocation.Location = New System.Drawing.Point(622, 215)
        Me.btnBrowseLocation.Name = "btnBrowseLocation"
        Me.btnBrowseLocation.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowseLocation.TabIndex = 9
        Me.btnBrowseLocation.Text = "..."
        Me.btnBrowseLocation.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(20, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.TabIndex = 12
        Me.PictureBox1.TabStop = False
        '
        'btnHideHistory
        '
        Me.btnHideHistory.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnHideHistory.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnHideHistory.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHideHistory.HotTrackingStyle = DevComponents.DotNetBar.eHotTrackingStyle.Standard
        Me.btnHideHistory.Image = CType(resources.GetObject("btnHideHistory.Image"), System.Drawing.Image)
        Me.btnHideHistory.Location = New System.Drawing.Point(12, 252)
        Me.btnHideHistory.Name = "btnHideHistory"
        Me.btnHideHistory.Size = New System.Drawing.Size(93, 23)
        Me.btnHideHistory.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnHideHistory.TabIndex = 14
        Me.btnHideHistory.TabStop = False
        Me.btnHideHistory.Text = "&Hide history"
        Me.btnHideHistory.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnHideHistory.ThemeAware = True
        '
        'btnShowHistory
        '
        Me.btnShowHistory.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnShowHistory.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnShowHistory.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShowHistory.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnShowHistory.HotTrackingStyle = DevComponents.DotNetBar.eHotTrackingStyle.Standard
        Me.btnShowHistory.Image = CType(resources.GetObject("btnShowHistory.Image"), System.Drawing.Image)
        Me.btnShowHistory.Location = New System.Drawing.Point(12, 252)
        Me.btnShowHistory.Name = "btnShowHistory"
        Me.btnShowHistory.Size = New System.Drawing.Size(93, 23)
        Me.btnShowHistory.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnShowHistory.TabIndex = 12
        Me.btnShowHistory.TabStop = False
        Me.btnShowHistory.Text = "&Show history"
        Me.btnShowHistory.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnShowHistory.ThemeAware = True
        '
        'cmbLabel
        '
        Me.cmbLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbLabel.FormattingEnabled = True
        Me.cmbLabel.Location = New System.Drawing.Point(105, 102)
        Me.cmbLabel.Name = "cmbLabel"
        Me.cmbLabel.Size = New System.Drawing.Size(288, 21)
        Me.cmbLabel.TabIndex = 3
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'UcLabelHistory1
        '
        Me.UcLabelHistory1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcLabelHistory1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UcLabelHistory1.Location = New System.Drawing.Point(12, 292)
        Me.UcLabelHistory1.MultilineSelect = False
        Me.UcLabelHistory1.Name = "UcLabelHistory1"
        Me.UcLabelHistory1.ShowContextMenu = True
        Me.UcLabelHistory1.ShowCurrentLabel = True
        Me.UcLabelHistory1.Size = New System.Drawing.Size(640, 118)
        Me.UcLabelHistory1.TabIndex = 13
        '
        'frmCreateRevisionLabel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(664, 422)
        Me.Controls.Add(Me.cmbLabel)
        Me.Controls.Add(Me.btnShowHistory)
        Me.Controls.Add(Me.btnHideHistory)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btnBrowseLocation)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.UcLabelHistory1)
        Me.Controls.Add(Me.chkBackup)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnCreate)
        Me.Controls.Add(Me.txtBackupLocation)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtCode)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(680, 460)
        Me.Name = "frmCreateRevisionLabel"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Create a Milestone"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As Button
    Friend WithEvents btnCreate As Button
    Friend WithEvents chkBackup As CheckBox
    Friend WithEvents Label4 As Label
    Friend WithEvents txtBackupLocation As TextBox
    Friend WithEvents txtNotes As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txtCode As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents btnBrowseLocation As Button
    Friend WithEvents UcLabelHistory1 As FenviTo.ucLabelHistory
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents btnHideHistory As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnShowHistory As DevComponents.DotNetBar.ButtonX
    Friend WithEvents cmbLabel As ComboBox
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
End Class
