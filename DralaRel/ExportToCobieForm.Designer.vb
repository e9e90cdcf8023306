<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ExportToCobieForm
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
        Me.QUAVOVEXSelected = New System.Windows.Forms.RadioButton()
        Me.UniclassSelected = New System.Windows.Forms.RadioButton()
        Me.BothSelected = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CreatedByTxt = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.CancelBtn = New System.Windows.Forms.Button()
        Me.OkBtn = New System.Windows.Forms.Button()
        Me.HelpLink = New System.Windows.Forms.LinkLabel()
        Me.ChooseExportLabel = New System.Windows.Forms.Label()
        Me.authorshipLbl = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CobieGroupBox = New System.Windows.Forms.GroupBox()
        Me.CobieGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'QUAVOVEXSelected
        '
        Me.QUAVOVEXSelected.AutoSize = True
        Me.QUAVOVEXSelected.ForeColor = System.Drawing.SystemColors.InfoText
        Me.QUAVOVEXSelected.Location = New System.Drawing.Point(6, 13)
        Me.QUAVOVEXSelected.Name = "QUAVOVEXSelected"
        Me.QUAVOVEXSelected.Size = New System.Drawing.Size(46, 17)
        Me.QUAVOVEXSelected.TabIndex = 4
        Me.QUAVOVEXSelected.Text = "QUAVOVEX"
        Me.QUAVOVEXSelected.UseVisualStyleBackColor = True
        '
        'UniclassSelected
        '
        Me.UniclassSelected.AutoSize = True
        Me.UniclassSelected.ForeColor = System.Drawing.SystemColors.InfoText
        Me.UniclassSelected.Location = New System.Drawing.Point(6, 36)
        Me.UniclassSelected.Name = "UniclassSelected"
        Me.UniclassSelected.Size = New System.Drawing.Size(94, 17)
        Me.UniclassSelected.TabIndex = 3
        Me.UniclassSelected.Text = "Uniclass 2015"
        Me.UniclassSelected.UseVisualStyleBackColor = True
        '
        'BothSelected
        '
        Me.BothSelected.AutoSize = True
        Me.BothSelected.Checked = True
        Me.BothSelected.ForeColor = System.Drawing.SystemColors.InfoText
        Me.BothSelected.Location = New System.Drawing.Point(6, 59)
        Me.BothSelected.Name = "BothSelected"
        Me.BothSelected.Size = New System.Drawing.Size(50, 17)
        Me.BothSelected.TabIndex = 2
        Me.BothSelected.TabStop = True
        Me.BothSelected.Text = "Both"
        Me.BothSelected.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(18, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(310, 15)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Please select which code type you would like to export to:"
        '
        'CreatedByTxt
        '
        Me.CreatedByTxt.AcceptsTab = True
        Me.CreatedByTxt.Border.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.CreatedByTxt.Border.BorderBottomColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.CreatedByTxt.Border.BorderBottomWidth = 1
        Me.CreatedByTxt.Border.BorderColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.CreatedByTxt.Border.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.CreatedByTxt.Border.BorderLeftWidth = 1
        Me.CreatedByTxt.Border.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.CreatedByTxt.Border.BorderRightWidth = 1
        Me.CreatedByTxt.Border.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.CreatedByTxt.Border.BorderTopWidth = 1
        Me.CreatedByTxt.Border.Class = ""
        Me.CreatedByTxt.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CreatedByTxt.Location = New System.Drawing.Point(21, 235)
        Me.CreatedByTxt.Margin = New System.Windows.Forms.Padding(5)
        Me.CreatedByTxt.MaximumSize = New System.Drawing.Size(300, 50)
        Me.CreatedByTxt.Name = "CreatedByTxt"
        Me.CreatedByTxt.Size = New System.Drawing.Size(212, 17)
        Me.CreatedByTxt.TabIndex = 5
        Me.CreatedByTxt.WatermarkColor = System.Drawing.Color.Silver
        Me.CreatedByTxt.WatermarkText = "e.g. Email address"
        '
        'CancelBtn
        '
        Me.CancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBtn.Location = New System.Drawing.Point(349, 313)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(75, 23)
        Me.CancelBtn.TabIndex = 1
        Me.CancelBtn.Text = "Cancel"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'OkBtn
        '
        Me.OkBtn.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OkBtn.Location = New System.Drawing.Point(268, 313)
        Me.OkBtn.Name = "OkBtn"
        Me.OkBtn.Size = New System.Drawing.Size(75, 23)
        Me.OkBtn.TabIndex = 0
        Me.OkBtn.Text = "Export"
        Me.OkBtn.UseVisualStyleBackColor = True
        '
        'HelpLink
        '
        Me.HelpLink.AutoSize = True
        Me.HelpLink.LinkColor = System.Drawing.SystemColors.HotTrack
        Me.HelpLink.Location = New System.Drawing.Point(16, 274)
        Me.HelpLink.Name = "HelpLink"
        Me.HelpLink.Size = New System.Drawing.Size(119, 13)
        Me.HelpLink.TabIndex = 6
        Me.HelpLink.TabStop = True
        Me.HelpLink.Text = "What are my options?"
        '
        'ChooseExportLabel
        '
        Me.ChooseExportLabel.AutoSize = True
        Me.ChooseExportLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChooseExportLabel.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.ChooseExportLabel.Location = New System.Drawing.Point(15, 15)
        Me.ChooseExportLabel.Name = "ChooseExportLabel"
        Me.ChooseExportLabel.Size = New System.Drawing.Size(274, 20)
        Me.ChooseExportLabel.TabIndex = 7
        Me.ChooseExportLabel.Text = "Choose your export classification type"
        '
        'authorshipLbl
        '
        Me.authorshipLbl.AutoSize = True
        Me.authorshipLbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.authorshipLbl.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.authorshipLbl.Location = New System.Drawing.Point(17, 176)
        Me.authorshipLbl.Name = "authorshipLbl"
        Me.authorshipLbl.Size = New System.Drawing.Size(86, 20)
        Me.authorshipLbl.TabIndex = 8
        Me.authorshipLbl.Text = "Authorship"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 208)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(333, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "This will appear in the CreatedBy field in your COBie document:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(241, 237)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "(Optional)"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel1.Location = New System.Drawing.Point(0, 303)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(441, 47)
        Me.Panel1.TabIndex = 11
        '
        'CobieGroupBox
        '
        Me.CobieGroupBox.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.CobieGroupBox.Controls.Add(Me.UniclassSelected)
        Me.CobieGroupBox.Controls.Add(Me.QUAVOVEXSelected)
        Me.CobieGroupBox.Controls.Add(Me.BothSelected)
        Me.CobieGroupBox.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.CobieGroupBox.Location = New System.Drawing.Point(15, 71)
        Me.CobieGroupBox.Name = "CobieGroupBox"
        Me.CobieGroupBox.Size = New System.Drawing.Size(405, 88)
        Me.CobieGroupBox.TabIndex = 12
        Me.CobieGroupBox.TabStop = False
        '
        'ExportToCobieForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ClientSize = New System.Drawing.Size(434, 346)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.authorshipLbl)
        Me.Controls.Add(Me.ChooseExportLabel)
        Me.Controls.Add(Me.HelpLink)
        Me.Controls.Add(Me.OkBtn)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.CreatedByTxt)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.CobieGroupBox)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExportToCobieForm"
        Me.Text = "COBie Export Options"
        Me.CobieGroupBox.ResumeLayout(False)
        Me.CobieGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents QUAVOVEXSelected As RadioButton
    Friend WithEvents UniclassSelected As RadioButton
    Friend WithEvents BothSelected As RadioButton
    Friend WithEvents Label1 As Label
    Friend WithEvents CreatedByTxt As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents CancelBtn As Button
    Friend WithEvents OkBtn As Button
    Friend WithEvents HelpLink As LinkLabel
    Friend WithEvents ChooseExportLabel As Label
    Friend WithEvents authorshipLbl As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents CobieGroupBox As GroupBox
End Class
