<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectContract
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
        Me.lblContract = New System.Windows.Forms.Label()
        Me.cboContractList = New System.Windows.Forms.ComboBox()
        Me.lblWorkSections = New System.Windows.Forms.Label()
        Me.clbSections = New System.Windows.Forms.CheckedListBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblNoSections = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblContract
        '
        Me.lblContract.AutoSize = True
        Me.lblContract.Location = New System.Drawing.Point(16, 19)
        Me.lblContract.Name = "lblContract"
        Me.lblContract.Size = New System.Drawing.Size(54, 13)
        Me.lblContract.TabIndex = 0
        Me.lblContract.Text = "Contract:"
        '
        'cboContractList
        '
        Me.cboContractList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboContractList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboContractList.DropDownWidth = 530
        Me.cboContractList.FormattingEnabled = True
        Me.cboContractList.Location = New System.Drawing.Point(76, 16)
        Me.cboContractList.Name = "cboContractList"
        Me.cboContractList.Size = New System.Drawing.Size(286, 21)
        Me.cboContractList.TabIndex = 1
        '
        'lblWorkSections
        '
        Me.lblWorkSections.AutoSize = True
        Me.lblWorkSections.Location = New System.Drawing.Point(16, 46)
        Me.lblWorkSections.Name = "lblWorkSections"
        Me.lblWorkSections.Size = New System.Drawing.Size(53, 13)
        Me.lblWorkSections.TabIndex = 2
        Me.lblWorkSections.Text = "Sections:"
        '
        'clbSections
        '
        Me.clbSections.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.clbSections.CheckOnClick = True
        Me.clbSections.FormattingEnabled = True
        Me.clbSections.Location = New System.Drawing.Point(19, 63)
        Me.clbSections.Name = "clbSections"
        Me.clbSections.Size = New System.Drawing.Size(373, 242)
        Me.clbSections.TabIndex = 3
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(235, 324)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(317, 324)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblNoSections
        '
        Me.lblNoSections.AutoSize = True
        Me.lblNoSections.Font = New System.Drawing.Font("Segoe UI", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoSections.Location = New System.Drawing.Point(114, 154)
        Me.lblNoSections.Name = "lblNoSections"
        Me.lblNoSections.Size = New System.Drawing.Size(180, 13)
        Me.lblNoSections.TabIndex = 4
        Me.lblNoSections.Text = "This contract contains no sections"
        Me.lblNoSections.Visible = False
        '
        'frmSelectContract
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(415, 359)
        Me.Controls.Add(Me.lblNoSections)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.clbSections)
        Me.Controls.Add(Me.lblWorkSections)
        Me.Controls.Add(Me.cboContractList)
        Me.Controls.Add(Me.lblContract)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(431, 397)
        Me.Name = "frmSelectContract"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select contract"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblContract As System.Windows.Forms.Label
    Friend WithEvents cboContractList As System.Windows.Forms.ComboBox
    Friend WithEvents lblWorkSections As System.Windows.Forms.Label
    Friend WithEvents clbSections As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblNoSections As System.Windows.Forms.Label
End Class
