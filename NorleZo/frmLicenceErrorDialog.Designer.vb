<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLicenceErrorDialog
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
        Me.lblDescText1 = New DevComponents.DotNetBar.LabelX()
        Me.lblInstruction = New DevComponents.DotNetBar.LabelX()
        Me.lblLink2 = New DevComponents.DotNetBar.LabelX()
        Me.lblLink1 = New DevComponents.DotNetBar.LabelX()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnManage = New System.Windows.Forms.Button()
        Me.btnReadOnly = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDescText1
        '
        Me.lblDescText1.BackgroundStyle.Class = ""
        Me.lblDescText1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblDescText1.ForeColor = System.Drawing.Color.Black
        Me.lblDescText1.Location = New System.Drawing.Point(16, 48)
        Me.lblDescText1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.lblDescText1.Name = "lblDescText1"
        Me.lblDescText1.Size = New System.Drawing.Size(479, 92)
        Me.lblDescText1.TabIndex = 1
        Me.lblDescText1.Text = "blurb"
        Me.lblDescText1.WordWrap = True
        '
        'lblInstruction
        '
        Me.lblInstruction.BackgroundStyle.Class = ""
        Me.lblInstruction.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblInstruction.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInstruction.Location = New System.Drawing.Point(14, 5)
        Me.lblInstruction.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.lblInstruction.Name = "lblInstruction"
        Me.lblInstruction.Size = New System.Drawing.Size(481, 44)
        Me.lblInstruction.TabIndex = 0
        Me.lblInstruction.Text = "Main instruction"
        Me.lblInstruction.WordWrap = True
        '
        'lblLink2
        '
        Me.lblLink2.BackgroundStyle.Class = ""
        Me.lblLink2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblLink2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblLink2.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLink2.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblLink2.Location = New System.Drawing.Point(16, 161)
        Me.lblLink2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblLink2.Name = "lblLink2"
        Me.lblLink2.Size = New System.Drawing.Size(479, 30)
        Me.lblLink2.TabIndex = 3
        Me.lblLink2.Text = "Link label"
        Me.lblLink2.Visible = False
        '
        'lblLink1
        '
        Me.lblLink1.BackgroundStyle.Class = ""
        Me.lblLink1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblLink1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblLink1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLink1.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblLink1.Location = New System.Drawing.Point(16, 137)
        Me.lblLink1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblLink1.Name = "lblLink1"
        Me.lblLink1.Size = New System.Drawing.Size(479, 30)
        Me.lblLink1.TabIndex = 2
        Me.lblLink1.Text = "Link label"
        Me.lblLink1.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.lblInstruction)
        Me.Panel1.Controls.Add(Me.lblLink1)
        Me.Panel1.Controls.Add(Me.lblDescText1)
        Me.Panel1.Controls.Add(Me.lblLink2)
        Me.Panel1.Location = New System.Drawing.Point(-2, -3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(557, 211)
        Me.Panel1.TabIndex = 0
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(373, 214)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(170, 26)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnManage
        '
        Me.btnManage.Location = New System.Drawing.Point(195, 214)
        Me.btnManage.Name = "btnManage"
        Me.btnManage.Size = New System.Drawing.Size(170, 26)
        Me.btnManage.TabIndex = 2
        Me.btnManage.Text = "Manage my licence"
        Me.btnManage.UseVisualStyleBackColor = True
        '
        'btnReadOnly
        '
        Me.btnReadOnly.Location = New System.Drawing.Point(16, 214)
        Me.btnReadOnly.Name = "btnReadOnly"
        Me.btnReadOnly.Size = New System.Drawing.Size(170, 26)
        Me.btnReadOnly.TabIndex = 1
        Me.btnReadOnly.Text = "Open read only"
        Me.btnReadOnly.UseVisualStyleBackColor = True
        '
        'frmLicenceErrorDialog
        '
        Me.AcceptButton = Me.btnClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(553, 252)
        Me.Controls.Add(Me.btnReadOnly)
        Me.Controls.Add(Me.btnManage)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLicenceErrorDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmLicenceErrorDialog"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblLink2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblLink1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblDescText1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblInstruction As DevComponents.DotNetBar.LabelX
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnManage As System.Windows.Forms.Button
    Friend WithEvents btnReadOnly As Button
End Class
