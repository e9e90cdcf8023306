<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpgradeSpec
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUpgradeSpec))
        Dim Panel1 As System.Windows.Forms.Panel
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnUpgrade = New System.Windows.Forms.Button()
        Me.lblCaption = New System.Windows.Forms.Label()
        Me.InformationIcon = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblSpecTitle = New System.Windows.Forms.Label()
        Me.lblDateModified = New System.Windows.Forms.Label()
        Panel1 = New System.Windows.Forms.Panel()
        Panel1.SuspendLayout()
        CType(Me.InformationIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Panel1.BackColor = System.Drawing.SystemColors.Menu
        Panel1.Controls.Add(Me.btnCancel)
        Panel1.Controls.Add(Me.btnUpgrade)
        Panel1.Location = New System.Drawing.Point(-1, 161)
        Panel1.Name = "Panel1"
        Panel1.Padding = New System.Windows.Forms.Padding(3)
        Panel1.Size = New System.Drawing.Size(422, 37)
        Panel1.TabIndex = 2
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(341, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnUpgrade
        '
        Me.btnUpgrade.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUpgrade.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnUpgrade.Location = New System.Drawing.Point(248, 6)
        Me.btnUpgrade.Name = "btnUpgrade"
        Me.btnUpgrade.Size = New System.Drawing.Size(87, 23)
        Me.btnUpgrade.TabIndex = 0
        Me.btnUpgrade.Text = "Upgrade Job"
        Me.btnUpgrade.UseVisualStyleBackColor = True
        '
        'lblCaption
        '
        Me.lblCaption.AutoSize = True
        Me.lblCaption.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblCaption.Location = New System.Drawing.Point(71, 17)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.Size = New System.Drawing.Size(240, 21)
        Me.lblCaption.TabIndex = 0
        Me.lblCaption.Text = "Do you want to upgrade this job?"
        '
        'InformationIcon
        '
        Me.InformationIcon.Image = CType(resources.GetObject("InformationIcon.Image"), System.Drawing.Image)
        Me.InformationIcon.Location = New System.Drawing.Point(23, 17)
        Me.InformationIcon.Name = "InformationIcon"
        Me.InformationIcon.Size = New System.Drawing.Size(32, 32)
        Me.InformationIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.InformationIcon.TabIndex = 1
        Me.InformationIcon.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(72, 107)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(320, 15)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "This job was created using an earlier version of QUAVOVEX Create. "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(72, 126)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(241, 15)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Before it can be edited, it must be upgraded."
        '
        'lblSpecTitle
        '
        Me.lblSpecTitle.AutoEllipsis = True
        Me.lblSpecTitle.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSpecTitle.Location = New System.Drawing.Point(72, 56)
        Me.lblSpecTitle.Name = "lblSpecTitle"
        Me.lblSpecTitle.Size = New System.Drawing.Size(320, 15)
        Me.lblSpecTitle.TabIndex = 5
        Me.lblSpecTitle.Text = "Label3"
        '
        'lblDateModified
        '
        Me.lblDateModified.AutoEllipsis = True
        Me.lblDateModified.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDateModified.Location = New System.Drawing.Point(72, 77)
        Me.lblDateModified.Name = "lblDateModified"
        Me.lblDateModified.Size = New System.Drawing.Size(320, 15)
        Me.lblDateModified.TabIndex = 6
        Me.lblDateModified.Text = "Label4"
        '
        'frmUpgradeSpec
        '
        Me.AcceptButton = Me.btnUpgrade
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(420, 196)
        Me.Controls.Add(Me.lblDateModified)
        Me.Controls.Add(Me.lblSpecTitle)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Panel1)
        Me.Controls.Add(Me.InformationIcon)
        Me.Controls.Add(Me.lblCaption)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUpgradeSpec"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Upgrade Job"
        Panel1.ResumeLayout(False)
        CType(Me.InformationIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCaption As System.Windows.Forms.Label
    Friend WithEvents InformationIcon As System.Windows.Forms.PictureBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnUpgrade As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblSpecTitle As System.Windows.Forms.Label
    Friend WithEvents lblDateModified As System.Windows.Forms.Label
End Class
