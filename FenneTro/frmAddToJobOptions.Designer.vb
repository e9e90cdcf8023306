<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddToJobOptions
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
        Me.LblHeader = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.linkHelp = New System.Windows.Forms.LinkLabel()
        Me.btnNewSystems = New System.Windows.Forms.Button()
        Me.btnExistingSystems = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblHeader
        '
        Me.LblHeader.AutoSize = True
        Me.LblHeader.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHeader.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.LblHeader.Location = New System.Drawing.Point(20, 8)
        Me.LblHeader.Name = "LblHeader"
        Me.LblHeader.Size = New System.Drawing.Size(277, 21)
        Me.LblHeader.TabIndex = 0
        Me.LblHeader.Text = "Where do you want to add this clause?"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Location = New System.Drawing.Point(0, 186)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(520, 41)
        Me.Panel1.TabIndex = 3
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(444, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(66, 23)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.ForeColor = System.Drawing.Color.Black
        Me.lblDescription.Location = New System.Drawing.Point(21, 30)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(207, 15)
        Me.lblDescription.TabIndex = 4
        Me.lblDescription.Text = "Every clause must belong to a system."
        '
        'linkHelp
        '
        Me.linkHelp.AutoSize = True
        Me.linkHelp.ForeColor = System.Drawing.Color.White
        Me.linkHelp.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.linkHelp.LinkColor = System.Drawing.SystemColors.HotTrack
        Me.linkHelp.Location = New System.Drawing.Point(21, 157)
        Me.linkHelp.Name = "linkHelp"
        Me.linkHelp.Size = New System.Drawing.Size(153, 15)
        Me.linkHelp.TabIndex = 9
        Me.linkHelp.TabStop = True
        Me.linkHelp.Text = "Where can I add the clause?"
        '
        'btnNewSystems
        '
        Me.btnNewSystems.BackColor = System.Drawing.SystemColors.Window
        Me.btnNewSystems.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.btnNewSystems.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.btnNewSystems.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnNewSystems.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNewSystems.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNewSystems.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.btnNewSystems.Image = My.Resources.Resources.command_link_arrow
        Me.btnNewSystems.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNewSystems.Location = New System.Drawing.Point(24, 99)
        Me.btnNewSystems.Name = "btnNewSystems"
        Me.btnNewSystems.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.btnNewSystems.Size = New System.Drawing.Size(475, 40)
        Me.btnNewSystems.TabIndex = 8
        Me.btnNewSystems.Text = "New system from Resources"
        Me.btnNewSystems.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNewSystems.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnNewSystems.UseVisualStyleBackColor = False
        '
        'btnExistingSystems
        '
        Me.btnExistingSystems.BackColor = System.Drawing.SystemColors.Window
        Me.btnExistingSystems.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnExistingSystems.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.btnExistingSystems.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.btnExistingSystems.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnExistingSystems.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExistingSystems.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExistingSystems.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.btnExistingSystems.Image = My.Resources.Resources.command_link_arrow
        Me.btnExistingSystems.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExistingSystems.Location = New System.Drawing.Point(24, 57)
        Me.btnExistingSystems.Name = "btnExistingSystems"
        Me.btnExistingSystems.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.btnExistingSystems.Size = New System.Drawing.Size(475, 40)
        Me.btnExistingSystems.TabIndex = 7
        Me.btnExistingSystems.Text = "System already in my job"
        Me.btnExistingSystems.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExistingSystems.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnExistingSystems.UseVisualStyleBackColor = False
        '
        'frmAddToJobOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(520, 227)
        Me.Controls.Add(Me.linkHelp)
        Me.Controls.Add(Me.btnNewSystems)
        Me.Controls.Add(Me.btnExistingSystems)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.LblHeader)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddToJobOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add To Job"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LblHeader As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents btnCancel As Button
    Friend WithEvents lblDescription As Label
    Friend WithEvents btnExistingSystems As Button
    Friend WithEvents btnNewSystems As Button
    Friend WithEvents linkHelp As LinkLabel
End Class
