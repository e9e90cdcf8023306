<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QUAVOVEXMessageBoxDetailed
    Inherits QUAVOVEXGenericMessageBox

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(QUAVOVEXMessageBoxDetailed))
        Me.btnHideDetails = New DevComponents.DotNetBar.ButtonX()
        Me.fullErrorMessage = New System.Windows.Forms.Label()
        Me.btnShowDetails = New DevComponents.DotNetBar.ButtonX()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.AutoSize = False
        Me.pnlButtons.Controls.Add(Me.Panel1)
        Me.pnlButtons.Controls.Add(Me.btnShowDetails)
        Me.pnlButtons.Controls.Add(Me.btnHideDetails)
        Me.pnlButtons.Controls.Add(Me.fullErrorMessage)
        Me.pnlButtons.Location = New System.Drawing.Point(0, 125)
        Me.pnlButtons.MaximumSize = New System.Drawing.Size(0, 0)
        Me.pnlButtons.MinimumSize = New System.Drawing.Size(0, 0)
        Me.pnlButtons.Size = New System.Drawing.Size(384, 115)
        Me.pnlButtons.Controls.SetChildIndex(Me.fullErrorMessage, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.btnHideDetails, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.btnShowDetails, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.Panel1, 0)
        '
        'btnHideDetails
        '
        Me.btnHideDetails.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnHideDetails.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnHideDetails.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHideDetails.ForeColor = System.Drawing.Color.Black
        Me.btnHideDetails.HotTrackingStyle = DevComponents.DotNetBar.eHotTrackingStyle.Image
        Me.btnHideDetails.Image = CType(resources.GetObject("btnHideDetails.Image"), System.Drawing.Image)
        Me.btnHideDetails.Location = New System.Drawing.Point(12, 9)
        Me.btnHideDetails.Name = "btnHideDetails"
        Me.btnHideDetails.Size = New System.Drawing.Size(93, 23)
        Me.btnHideDetails.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnHideDetails.TabIndex = 57
        Me.btnHideDetails.Text = "Hide details"
        Me.btnHideDetails.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnHideDetails.ThemeAware = True
        '
        'fullErrorMessage
        '
        Me.fullErrorMessage.Location = New System.Drawing.Point(12, 60)
        Me.fullErrorMessage.Name = "fullErrorMessage"
        Me.fullErrorMessage.Size = New System.Drawing.Size(360, 59)
        Me.fullErrorMessage.TabIndex = 58
        '
        'btnShowDetails
        '
        Me.btnShowDetails.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnShowDetails.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnShowDetails.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShowDetails.ForeColor = System.Drawing.Color.Black
        Me.btnShowDetails.HotTrackingStyle = DevComponents.DotNetBar.eHotTrackingStyle.Image
        Me.btnShowDetails.Image = CType(resources.GetObject("btnShowDetails.Image"), System.Drawing.Image)
        Me.btnShowDetails.Location = New System.Drawing.Point(12, 9)
        Me.btnShowDetails.Name = "btnShowDetails"
        Me.btnShowDetails.Size = New System.Drawing.Size(93, 23)
        Me.btnShowDetails.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnShowDetails.TabIndex = 59
        Me.btnShowDetails.Text = "Show details"
        Me.btnShowDetails.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnShowDetails.ThemeAware = True
        Me.btnShowDetails.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel1.Location = New System.Drawing.Point(0, 44)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(400, 1)
        Me.Panel1.TabIndex = 60
        '
        'QUAVOVEXMessageBoxDetailed
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 240)
        Me.Name = "QUAVOVEXMessageBoxDetailed"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents fullErrorMessage As Label
    Friend WithEvents btnHideDetails As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnShowDetails As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Panel1 As Panel
End Class
