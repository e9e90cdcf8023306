<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectLibraries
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
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblManageLicence = New System.Windows.Forms.Label()
        Me.pnlLibraryList = New DevComponents.DotNetBar.ItemPanel()
        Me.btnRefreshSeats = New System.Windows.Forms.Button()
        Dim LabelX1 As DevComponents.DotNetBar.LabelX = New DevComponents.DotNetBar.LabelX()
        Dim LabelX2 As DevComponents.DotNetBar.LabelX = New DevComponents.DotNetBar.LabelX()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelX1
        '
        '
        '
        '
        LabelX1.BackgroundStyle.Class = ""
        LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LabelX1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        LabelX1.Location = New System.Drawing.Point(16, 7)
        LabelX1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        LabelX1.Name = "lblTitle"
        LabelX1.Size = New System.Drawing.Size(175, 29)
        LabelX1.TabIndex = 0
        LabelX1.Text = "Choose your libraries"
        '
        'LabelX2
        '
        '
        '
        '
        LabelX2.BackgroundStyle.Class = ""
        LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LabelX2.ForeColor = System.Drawing.Color.Black
        LabelX2.Location = New System.Drawing.Point(16, 46)
        LabelX2.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        LabelX2.Name = "lblDescText1"
        LabelX2.Size = New System.Drawing.Size(343, 26)
        LabelX2.TabIndex = 1
        LabelX2.Text = "Which libraries do you want to use today?"
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK_Button.Location = New System.Drawing.Point(324, 245)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(81, 26)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancel_Button.Location = New System.Drawing.Point(411, 245)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(81, 26)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.lblManageLicence)
        Me.Panel1.Controls.Add(Me.pnlLibraryList)
        Me.Panel1.Controls.Add(LabelX1)
        Me.Panel1.Controls.Add(LabelX2)
        Me.Panel1.Location = New System.Drawing.Point(-3, -3)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(510, 241)
        Me.Panel1.TabIndex = 3
        '
        'lblManageLicence
        '
        Me.lblManageLicence.AutoSize = True
        Me.lblManageLicence.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblManageLicence.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lblManageLicence.Location = New System.Drawing.Point(13, 202)
        Me.lblManageLicence.Name = "lblManageLicence"
        Me.lblManageLicence.Size = New System.Drawing.Size(90, 15)
        Me.lblManageLicence.TabIndex = 21
        Me.lblManageLicence.Text = "Manage licence"
        '
        'pnlLibraryList
        '
        Me.pnlLibraryList.AutoScroll = True
        '
        '
        '
        Me.pnlLibraryList.BackgroundStyle.Class = "ItemPanel"
        Me.pnlLibraryList.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.pnlLibraryList.ContainerControlProcessDialogKey = True
        Me.pnlLibraryList.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlLibraryList.LayoutOrientation = DevComponents.DotNetBar.eOrientation.Vertical
        Me.pnlLibraryList.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.pnlLibraryList.Location = New System.Drawing.Point(16, 80)
        Me.pnlLibraryList.Name = "pnlLibraryList"
        Me.pnlLibraryList.Size = New System.Drawing.Size(477, 110)
        Me.pnlLibraryList.TabIndex = 2
        Me.pnlLibraryList.Text = "ItemPanel1"
        '
        'btnRefreshSeats
        '
        Me.btnRefreshSeats.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRefreshSeats.Location = New System.Drawing.Point(12, 245)
        Me.btnRefreshSeats.Name = "btnRefreshSeats"
        Me.btnRefreshSeats.Size = New System.Drawing.Size(90, 26)
        Me.btnRefreshSeats.TabIndex = 4
        Me.btnRefreshSeats.Text = "Refresh seats"
        Me.btnRefreshSeats.UseVisualStyleBackColor = True
        '
        'frmSelectLibraries
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(504, 283)
        Me.Controls.Add(Me.btnRefreshSeats)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectLibraries"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Library Seats"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlLibraryList As DevComponents.DotNetBar.ItemPanel
    Friend WithEvents btnRefreshSeats As System.Windows.Forms.Button
    Private WithEvents lblManageLicence As System.Windows.Forms.Label
End Class
