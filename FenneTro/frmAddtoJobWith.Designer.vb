<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddtoJobWith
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddtoJobWith))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lstViewParents = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SystemsImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.lblChooseSystem = New System.Windows.Forms.Label()
        Me.lblChooseSystemInfo1 = New System.Windows.Forms.Label()
        Me.lblChooseSystemInfo2 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblHelpLink = New System.Windows.Forms.LinkLabel()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(377, 447)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(458, 447)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lstViewParents
        '
        Me.lstViewParents.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstViewParents.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lstViewParents.FullRowSelect = True
        Me.lstViewParents.Location = New System.Drawing.Point(15, 76)
        Me.lstViewParents.MultiSelect = False
        Me.lstViewParents.Name = "lstViewParents"
        Me.lstViewParents.Size = New System.Drawing.Size(518, 331)
        Me.lstViewParents.SmallImageList = Me.SystemsImageList
        Me.lstViewParents.StateImageList = Me.SystemsImageList
        Me.lstViewParents.TabIndex = 4
        Me.lstViewParents.UseCompatibleStateImageBehavior = False
        Me.lstViewParents.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Clause"
        Me.ColumnHeader1.Width = 310
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Reference"
        Me.ColumnHeader2.Width = 155
        '
        'SystemsImageList
        '
        Me.SystemsImageList.ImageStream = CType(resources.GetObject("SystemsImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.SystemsImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.SystemsImageList.Images.SetKeyName(0, "system-icon_16x16.png")
        Me.SystemsImageList.Images.SetKeyName(1, "system-office-master_16x16.png")
        Me.SystemsImageList.Images.SetKeyName(2, "system-icon--hidden_16x16.png")
        Me.SystemsImageList.Images.SetKeyName(3, "system-office-master-hidden_24x16.png")
        '
        'lblChooseSystem
        '
        Me.lblChooseSystem.AutoSize = True
        Me.lblChooseSystem.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChooseSystem.Location = New System.Drawing.Point(54, 13)
        Me.lblChooseSystem.Name = "lblChooseSystem"
        Me.lblChooseSystem.Size = New System.Drawing.Size(98, 13)
        Me.lblChooseSystem.TabIndex = 5
        Me.lblChooseSystem.Text = "Add to job with..."
        '
        'lblChooseSystemInfo1
        '
        Me.lblChooseSystemInfo1.AutoSize = True
        Me.lblChooseSystemInfo1.Location = New System.Drawing.Point(54, 30)
        Me.lblChooseSystemInfo1.Name = "lblChooseSystemInfo1"
        Me.lblChooseSystemInfo1.Size = New System.Drawing.Size(306, 13)
        Me.lblChooseSystemInfo1.TabIndex = 6
        Me.lblChooseSystemInfo1.Text = "To add this clause to your job, it must be part of a system. "
        '
        'lblChooseSystemInfo2
        '
        Me.lblChooseSystemInfo2.AutoSize = True
        Me.lblChooseSystemInfo2.Location = New System.Drawing.Point(54, 47)
        Me.lblChooseSystemInfo2.Name = "lblChooseSystemInfo2"
        Me.lblChooseSystemInfo2.Size = New System.Drawing.Size(395, 13)
        Me.lblChooseSystemInfo2.TabIndex = 7
        Me.lblChooseSystemInfo2.Text = "Choose from this list of systems most commonly associated with this clause:"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(15, 13)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'lblHelpLink
        '
        Me.lblHelpLink.AutoSize = True
        Me.lblHelpLink.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lblHelpLink.LinkColor = System.Drawing.SystemColors.HotTrack
        Me.lblHelpLink.Location = New System.Drawing.Point(15, 414)
        Me.lblHelpLink.Name = "lblHelpLink"
        Me.lblHelpLink.Size = New System.Drawing.Size(12, 13)
        Me.lblHelpLink.TabIndex = 9
        Me.lblHelpLink.TabStop = True
        Me.lblHelpLink.Text = "?"
        '
        'frmAddtoJobWith
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(545, 482)
        Me.Controls.Add(Me.lblHelpLink)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lblChooseSystemInfo2)
        Me.Controls.Add(Me.lblChooseSystemInfo1)
        Me.Controls.Add(Me.lblChooseSystem)
        Me.Controls.Add(Me.lstViewParents)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(551, 510)
        Me.Name = "frmAddtoJobWith"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add to job"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents lstViewParents As ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents SystemsImageList As ImageList
    Friend WithEvents lblChooseSystem As Label
    Friend WithEvents lblChooseSystemInfo1 As Label
    Friend WithEvents lblChooseSystemInfo2 As Label
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents lblHelpLink As LinkLabel
End Class
