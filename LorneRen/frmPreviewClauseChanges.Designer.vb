<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreviewClauseChanges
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.wbPreview = New ElteNex.UI.QUAVOVEXWebBrowser(Me.components)
        Me.LinkLabelHelp = New System.Windows.Forms.LinkLabel()
        Me.lblSecondaryMsg = New DevComponents.DotNetBar.LabelX()
        Me.lblMainMsg = New DevComponents.DotNetBar.LabelX()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnAccept = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.LinkLabelHelp)
        Me.Panel1.Controls.Add(Me.lblSecondaryMsg)
        Me.Panel1.Controls.Add(Me.lblMainMsg)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(784, 516)
        Me.Panel1.TabIndex = 54
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.wbPreview)
        Me.Panel2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Panel2.Location = New System.Drawing.Point(5, 121)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(5, 10, 5, 5)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(774, 390)
        Me.Panel2.TabIndex = 58
        '
        'wbPreview
        '
        Me.wbPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbPreview.Location = New System.Drawing.Point(0, 0)
        Me.wbPreview.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbPreview.Name = "wbPreview"
        Me.wbPreview.Size = New System.Drawing.Size(772, 388)
        Me.wbPreview.TabIndex = 57
        '
        'LinkLabelHelp
        '
        Me.LinkLabelHelp.AutoSize = True
        Me.LinkLabelHelp.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LinkLabelHelp.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.LinkLabelHelp.Location = New System.Drawing.Point(12, 96)
        Me.LinkLabelHelp.Name = "LinkLabelHelp"
        Me.LinkLabelHelp.Size = New System.Drawing.Size(89, 15)
        Me.LinkLabelHelp.TabIndex = 56
        Me.LinkLabelHelp.TabStop = True
        Me.LinkLabelHelp.Text = "What's the risk?"
        '
        'lblSecondaryMsg
        '
        Me.lblSecondaryMsg.BackgroundStyle.Class = ""
        Me.lblSecondaryMsg.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblSecondaryMsg.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSecondaryMsg.ForeColor = System.Drawing.Color.Black
        Me.lblSecondaryMsg.Location = New System.Drawing.Point(12, 52)
        Me.lblSecondaryMsg.MaximumSize = New System.Drawing.Size(450, 50)
        Me.lblSecondaryMsg.Name = "lblSecondaryMsg"
        Me.lblSecondaryMsg.Size = New System.Drawing.Size(421, 32)
        Me.lblSecondaryMsg.TabIndex = 54
        Me.lblSecondaryMsg.Text = "This clause restructure will make several changes to your {0}." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Please check these notes care" & _
    "fully before accepting this restructure."
        Me.lblSecondaryMsg.WordWrap = True
        '
        'lblMainMsg
        '
        Me.lblMainMsg.AutoSize = True
        Me.lblMainMsg.BackgroundStyle.Class = ""
        Me.lblMainMsg.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblMainMsg.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.lblMainMsg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblMainMsg.Location = New System.Drawing.Point(12, 12)
        Me.lblMainMsg.Name = "lblMainMsg"
        Me.lblMainMsg.Size = New System.Drawing.Size(369, 24)
        Me.lblMainMsg.TabIndex = 51
        Me.lblMainMsg.Text = "Do you want to make these changes to your clause?"
        Me.lblMainMsg.WordWrap = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(697, 526)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 55
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnAccept
        '
        Me.btnAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAccept.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnAccept.Location = New System.Drawing.Point(578, 526)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(116, 23)
        Me.btnAccept.TabIndex = 56
        Me.btnAccept.Text = "Accept restructure"
        Me.btnAccept.UseVisualStyleBackColor = True
        '
        'frmPreviewClauseChanges
        '
        Me.AcceptButton = Me.btnAccept
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.btnAccept)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "frmPreviewClauseChanges"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Accept Restructure"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Windows.Forms.Panel
    Friend WithEvents LinkLabelHelp As Windows.Forms.LinkLabel
    Friend WithEvents lblSecondaryMsg As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblMainMsg As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnCancel As Windows.Forms.Button
    Friend WithEvents Panel2 As Windows.Forms.Panel
    Friend WithEvents wbPreview As ElteNex.UI.QUAVOVEXWebBrowser
    Friend WithEvents btnAccept As Windows.Forms.Button
End Class
