<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInputAlias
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
        Me.btnLater = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblMainDisplay = New System.Windows.Forms.Label()
        Me.lblDisplayBoxTitle = New System.Windows.Forms.Label()
        Me.pbImage = New System.Windows.Forms.PictureBox()
        Me.txtAlias = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblMoreOnDisplayNames = New DevComponents.DotNetBar.LabelX()
        Me.btnSave = New System.Windows.Forms.Button()
        Dim LabelX1 As DevComponents.DotNetBar.LabelX = New DevComponents.DotNetBar.LabelX()
        Me.Panel1.SuspendLayout()
        CType(Me.pbImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelX1
        '
        LabelX1.BackgroundStyle.Class = ""
        LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX1.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        LabelX1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        LabelX1.Location = New System.Drawing.Point(59, 15)
        LabelX1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        LabelX1.Name = "lblTitle"
        LabelX1.RightToLeft = System.Windows.Forms.RightToLeft.No
        LabelX1.Size = New System.Drawing.Size(283, 23)
        LabelX1.TabIndex = 0
        LabelX1.Text = "Confirm your display name"
        '
        'btnLater
        '
        Me.btnLater.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnLater.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLater.Location = New System.Drawing.Point(289, 189)
        Me.btnLater.Name = "btnLater"
        Me.btnLater.Size = New System.Drawing.Size(75, 26)
        Me.btnLater.TabIndex = 2
        Me.btnLater.Text = "Later"
        Me.btnLater.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.lblMainDisplay)
        Me.Panel1.Controls.Add(Me.lblDisplayBoxTitle)
        Me.Panel1.Controls.Add(Me.pbImage)
        Me.Panel1.Controls.Add(LabelX1)
        Me.Panel1.Controls.Add(Me.txtAlias)
        Me.Panel1.Controls.Add(Me.lblMoreOnDisplayNames)
        Me.Panel1.Location = New System.Drawing.Point(-5, -4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(410, 187)
        Me.Panel1.TabIndex = 0
        '
        'lblMainDisplay
        '
        Me.lblMainDisplay.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMainDisplay.Location = New System.Drawing.Point(56, 51)
        Me.lblMainDisplay.Name = "lblMainDisplay"
        Me.lblMainDisplay.Size = New System.Drawing.Size(317, 40)
        Me.lblMainDisplay.TabIndex = 7
        Me.lblMainDisplay.Text = "Display names are used to identify who edited a job, created a Milestone or added" & _
    " a Note to Guidance."
        '
        'lblDisplayBoxTitle
        '
        Me.lblDisplayBoxTitle.AutoSize = True
        Me.lblDisplayBoxTitle.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDisplayBoxTitle.Location = New System.Drawing.Point(56, 100)
        Me.lblDisplayBoxTitle.Name = "lblDisplayBoxTitle"
        Me.lblDisplayBoxTitle.Size = New System.Drawing.Size(108, 15)
        Me.lblDisplayBoxTitle.TabIndex = 6
        Me.lblDisplayBoxTitle.Text = "Your display name:"
        '
        'pbImage
        '
        Me.pbImage.Image = My.Resources.Resources.DisplayNameImage
        Me.pbImage.Location = New System.Drawing.Point(13, 14)
        Me.pbImage.Name = "pbImage"
        Me.pbImage.Size = New System.Drawing.Size(40, 38)
        Me.pbImage.TabIndex = 4
        Me.pbImage.TabStop = False
        '
        'txtAlias
        '
        '
        '
        '
        Me.txtAlias.Border.Class = "TextBoxBorder"
        Me.txtAlias.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtAlias.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAlias.Location = New System.Drawing.Point(59, 118)
        Me.txtAlias.MaxLength = 10
        Me.txtAlias.Name = "txtAlias"
        Me.txtAlias.Size = New System.Drawing.Size(248, 23)
        Me.txtAlias.TabIndex = 2
        Me.txtAlias.WatermarkColor = System.Drawing.SystemColors.ButtonShadow
        '
        'lblMoreOnDisplayNames
        '
        Me.lblMoreOnDisplayNames.BackgroundStyle.Class = ""
        Me.lblMoreOnDisplayNames.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblMoreOnDisplayNames.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblMoreOnDisplayNames.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblMoreOnDisplayNames.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lblMoreOnDisplayNames.Location = New System.Drawing.Point(13, 158)
        Me.lblMoreOnDisplayNames.Name = "lblMoreOnDisplayNames"
        Me.lblMoreOnDisplayNames.Size = New System.Drawing.Size(144, 23)
        Me.lblMoreOnDisplayNames.TabIndex = 3
        Me.lblMoreOnDisplayNames.Text = "More on display names"
        '
        'btnSave
        '
        Me.btnSave.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.Location = New System.Drawing.Point(208, 189)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 26)
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'frmInputAlias
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(376, 221)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnLater)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInputAlias"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RightToLeftLayout = True
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Display Name"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.pbImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnLater As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtAlias As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblMoreOnDisplayNames As DevComponents.DotNetBar.LabelX
    Friend WithEvents pbImage As System.Windows.Forms.PictureBox
    Friend WithEvents lblMainDisplay As System.Windows.Forms.Label
    Friend WithEvents lblDisplayBoxTitle As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
End Class
