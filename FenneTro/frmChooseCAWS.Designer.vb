<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChooseCAWS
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
        Me.lblClassify = New System.Windows.Forms.Label()
        Me.lblClassifyInfo = New System.Windows.Forms.Label()
        Me.lblSelected = New System.Windows.Forms.Label()
        Me.txtSelected = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblClassifyAddtionalInfo = New System.Windows.Forms.Label()
        Me.UcQUAVOVEXNavigator1 = New FenneTro.ucQUAVOVEXNavigator()
        Me.SuspendLayout()
        '
        'lblClassify
        '
        Me.lblClassify.AutoSize = True
        Me.lblClassify.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClassify.Location = New System.Drawing.Point(12, 13)
        Me.lblClassify.Name = "lblClassify"
        Me.lblClassify.Size = New System.Drawing.Size(101, 13)
        Me.lblClassify.TabIndex = 0
        Me.lblClassify.Text = "Classify the clause"
        '
        'lblClassifyInfo
        '
        Me.lblClassifyInfo.AutoSize = True
        Me.lblClassifyInfo.Location = New System.Drawing.Point(12, 30)
        Me.lblClassifyInfo.Name = "lblClassifyInfo"
        Me.lblClassifyInfo.Size = New System.Drawing.Size(345, 13)
        Me.lblClassifyInfo.TabIndex = 1
        Me.lblClassifyInfo.Text = "Search and browse the products area of the Uniclass 2 structure.  "
        '
        'lblSelected
        '
        Me.lblSelected.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSelected.AutoSize = True
        Me.lblSelected.Location = New System.Drawing.Point(15, 411)
        Me.lblSelected.Name = "lblSelected"
        Me.lblSelected.Size = New System.Drawing.Size(53, 13)
        Me.lblSelected.TabIndex = 4
        Me.lblSelected.Text = "Selected:"
        '
        'txtSelected
        '
        Me.txtSelected.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSelected.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.txtSelected.Location = New System.Drawing.Point(74, 408)
        Me.txtSelected.Name = "txtSelected"
        Me.txtSelected.ReadOnly = True
        Me.txtSelected.Size = New System.Drawing.Size(446, 22)
        Me.txtSelected.TabIndex = 5
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(364, 444)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(445, 444)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblClassifyAddtionalInfo
        '
        Me.lblClassifyAddtionalInfo.AutoSize = True
        Me.lblClassifyAddtionalInfo.Location = New System.Drawing.Point(12, 47)
        Me.lblClassifyAddtionalInfo.Name = "lblClassifyAddtionalInfo"
        Me.lblClassifyAddtionalInfo.Size = New System.Drawing.Size(221, 13)
        Me.lblClassifyAddtionalInfo.TabIndex = 2
        Me.lblClassifyAddtionalInfo.Text = "Please select a level 3 classification folder."
        '
        'UcQUAVOVEXNavigator1
        '
        Me.UcQUAVOVEXNavigator1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcQUAVOVEXNavigator1.Location = New System.Drawing.Point(15, 72)
        Me.UcQUAVOVEXNavigator1.Name = "UcQUAVOVEXNavigator1"
        Me.UcQUAVOVEXNavigator1.Size = New System.Drawing.Size(505, 321)
        Me.UcQUAVOVEXNavigator1.TabIndex = 3
        '
        'frmChooseCAWS
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(532, 472)
        Me.Controls.Add(Me.lblClassifyAddtionalInfo)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtSelected)
        Me.Controls.Add(Me.lblSelected)
        Me.Controls.Add(Me.lblClassifyInfo)
        Me.Controls.Add(Me.lblClassify)
        Me.Controls.Add(Me.UcQUAVOVEXNavigator1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(548, 510)
        Me.Name = "frmChooseCAWS"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Classify"
        Me.ResumeLayout(False)
        Me.PerformLayout

End Sub

    Friend WithEvents UcQUAVOVEXNavigator1 As FenneTro.ucQUAVOVEXNavigator
    Friend WithEvents lblClassify As Windows.Forms.Label
    Friend WithEvents lblClassifyInfo As Windows.Forms.Label
    Friend WithEvents lblSelected As Windows.Forms.Label
    Friend WithEvents txtSelected As Windows.Forms.TextBox
    Friend WithEvents btnOK As Windows.Forms.Button
    Friend WithEvents btnCancel As Windows.Forms.Button
    Friend WithEvents lblClassifyAddtionalInfo As Windows.Forms.Label
End Class
