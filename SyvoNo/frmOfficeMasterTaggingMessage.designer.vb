<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOfficeMasterTaggingMessage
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
        Dim PictureBox2 As System.Windows.Forms.PictureBox
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOfficeMasterTaggingMessage))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.linkToMoreInformation = New System.Windows.Forms.LinkLabel()
        Me.lvTagList = New System.Windows.Forms.ListView()
        Me.Tag = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblSecondaryInstruction = New System.Windows.Forms.Label()
        Me.lblMainInstruction = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        PictureBox2 = New System.Windows.Forms.PictureBox()
        CType(PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox2
        '
        PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        PictureBox2.Location = New System.Drawing.Point(12, 12)
        PictureBox2.Name = "PictureBox2"
        PictureBox2.Size = New System.Drawing.Size(32, 32)
        PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        PictureBox2.TabIndex = 6
        PictureBox2.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.linkToMoreInformation)
        Me.Panel1.Controls.Add(PictureBox2)
        Me.Panel1.Controls.Add(Me.lvTagList)
        Me.Panel1.Controls.Add(Me.lblSecondaryInstruction)
        Me.Panel1.Controls.Add(Me.lblMainInstruction)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(434, 191)
        Me.Panel1.TabIndex = 0
        '
        'linkToMoreInformation
        '
        Me.linkToMoreInformation.AutoSize = True
        Me.linkToMoreInformation.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.linkToMoreInformation.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.linkToMoreInformation.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.linkToMoreInformation.Location = New System.Drawing.Point(51, 59)
        Me.linkToMoreInformation.Name = "linkToMoreInformation"
        Me.linkToMoreInformation.Size = New System.Drawing.Size(101, 15)
        Me.linkToMoreInformation.TabIndex = 7
        Me.linkToMoreInformation.TabStop = True
        Me.linkToMoreInformation.Text = "More Information"
        Me.linkToMoreInformation.Visible = False
        '
        'lvTagList
        '
        Me.lvTagList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvTagList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Tag})
        Me.lvTagList.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvTagList.Location = New System.Drawing.Point(54, 81)
        Me.lvTagList.MultiSelect = False
        Me.lvTagList.Name = "lvTagList"
        Me.lvTagList.Size = New System.Drawing.Size(348, 99)
        Me.lvTagList.TabIndex = 2
        Me.lvTagList.UseCompatibleStateImageBehavior = False
        Me.lvTagList.View = System.Windows.Forms.View.Details
        '
        'Tag
        '
        Me.Tag.Text = "Tag"
        Me.Tag.Width = 344
        '
        'lblSecondaryInstruction
        '
        Me.lblSecondaryInstruction.AutoSize = True
        Me.lblSecondaryInstruction.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSecondaryInstruction.ForeColor = System.Drawing.Color.Black
        Me.lblSecondaryInstruction.Location = New System.Drawing.Point(51, 59)
        Me.lblSecondaryInstruction.Name = "lblSecondaryInstruction"
        Me.lblSecondaryInstruction.Size = New System.Drawing.Size(122, 15)
        Me.lblSecondaryInstruction.TabIndex = 1
        Me.lblSecondaryInstruction.Text = "Secondary Instruction"
        '
        'lblMainInstruction
        '
        Me.lblMainInstruction.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.lblMainInstruction.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblMainInstruction.Location = New System.Drawing.Point(50, 9)
        Me.lblMainInstruction.Name = "lblMainInstruction"
        Me.lblMainInstruction.Size = New System.Drawing.Size(352, 49)
        Me.lblMainInstruction.TabIndex = 0
        Me.lblMainInstruction.Text = "Can't add the following tags because they include invalid characters"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(346, 200)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmOfficeMasterTaggingMessage
        '
        Me.AcceptButton = Me.btnClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(433, 232)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOfficeMasterTaggingMessage"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmOfficeMasterTaggingMessage"
        CType(PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lvTagList As System.Windows.Forms.ListView
    Friend WithEvents lblSecondaryInstruction As System.Windows.Forms.Label
    Friend WithEvents lblMainInstruction As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Tag As System.Windows.Forms.ColumnHeader
    Friend WithEvents linkToMoreInformation As System.Windows.Forms.LinkLabel
End Class
