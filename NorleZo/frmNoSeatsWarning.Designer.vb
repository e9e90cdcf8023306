Imports DevComponents.DotNetBar

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNoSeatsWarning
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNoSeatsWarning))
        Me.panel2 = New System.Windows.Forms.Panel()
        Me.lblMoreInformation = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pbWarning = New System.Windows.Forms.PictureBox()
        Me.lblInstruction1 = New DevComponents.DotNetBar.LabelX()
        Me.lblTitle = New DevComponents.DotNetBar.LabelX()
        Me.btnHideDetails = New DevComponents.DotNetBar.ButtonX()
        Me.btnShowDetails = New DevComponents.DotNetBar.ButtonX()
        Me.btnOpenReadOnly = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblInstruction3 = New DevComponents.DotNetBar.LabelX()
        Me.lblManageLic = New System.Windows.Forms.Label()
        Me.btnTryAgain = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        CType(Me.pbWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'panel2
        Me.panel2.BackColor = System.Drawing.Color.Gray
        Me.panel2.Location = New System.Drawing.Point(-2, 187)
        Me.panel2.Name = "panel2"
        Me.panel2.Size = New System.Drawing.Size(510, 1)
        Me.panel2.TabIndex = 32
        'lblMoreInformation
        Me.lblMoreInformation.AutoSize = True
        Me.lblMoreInformation.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMoreInformation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lblMoreInformation.Location = New System.Drawing.Point(34, 277)
        Me.lblMoreInformation.Name = "lblMoreInformation"
        Me.lblMoreInformation.Size = New System.Drawing.Size(101, 15)
        Me.lblMoreInformation.TabIndex = 31
        Me.lblMoreInformation.Text = "More information"
        'Panel1
        Me.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.Panel1.Controls.Add(Me.lblManageLic)
        Me.Panel1.Controls.Add(Me.pbWarning)
        Me.Panel1.Controls.Add(Me.lblInstruction1)
        Me.Panel1.Controls.Add(Me.lblTitle)
        Me.Panel1.Location = New System.Drawing.Point(-4, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(512, 136)
        Me.Panel1.TabIndex = 22
        'pbWarning
        Me.pbWarning.Location = New System.Drawing.Point(13, 10)
        Me.pbWarning.Name = "pbWarning"
        Me.pbWarning.Size = New System.Drawing.Size(32, 32)
        Me.pbWarning.TabIndex = 5
        Me.pbWarning.TabStop = False
        'lblInstruction1
        Me.lblInstruction1.BackgroundStyle.Class = ""
        Me.lblInstruction1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblInstruction1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInstruction1.ForeColor = System.Drawing.Color.Black
        Me.lblInstruction1.Location = New System.Drawing.Point(57, 55)
        Me.lblInstruction1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.lblInstruction1.Name = "lblInstruction1"
        Me.lblInstruction1.Size = New System.Drawing.Size(368, 40)
        Me.lblInstruction1.TabIndex = 3
        Me.lblInstruction1.Text = "QUAVOVEX Create is already being used by the maximum number of people for this licence"& _
    "."
        Me.lblInstruction1.WordWrap = True
        'lblTitle
        Me.lblTitle.BackgroundStyle.Class = ""
        Me.lblTitle.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(57, 6)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(341, 39)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "No seats free"
        'btnHideDetails
        Me.btnHideDetails.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnHideDetails.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2010WithBackground
        Me.btnHideDetails.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnHideDetails.HotTrackingStyle = DevComponents.DotNetBar.eHotTrackingStyle.Underline
        Me.btnHideDetails.Image = CType(resources.GetObject("btnHideDetails.Image"), System.Drawing.Image)
        Me.btnHideDetails.Location = New System.Drawing.Point(11, 153)
        Me.btnHideDetails.Name = "btnHideDetails"
        Me.btnHideDetails.Size = New System.Drawing.Size(109, 23)
        Me.btnHideDetails.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.btnHideDetails.TabIndex = 28
        Me.btnHideDetails.TabStop = False
        Me.btnHideDetails.Text = "Fewer details"
        Me.btnHideDetails.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnHideDetails.ThemeAware = True
        'btnShowDetails
        Me.btnShowDetails.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnShowDetails.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2010WithBackground
        Me.btnShowDetails.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnShowDetails.ForeColor = System.Drawing.Color.Black
        Me.btnShowDetails.HotTrackingStyle = DevComponents.DotNetBar.eHotTrackingStyle.Underline
        Me.btnShowDetails.Image = CType(resources.GetObject("btnShowDetails.Image"), System.Drawing.Image)
        Me.btnShowDetails.Location = New System.Drawing.Point(11, 153)
        Me.btnShowDetails.Name = "btnShowDetails"
        Me.btnShowDetails.Size = New System.Drawing.Size(109, 23)
        Me.btnShowDetails.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.btnShowDetails.TabIndex = 25
        Me.btnShowDetails.TabStop = False
        Me.btnShowDetails.Text = "More details"
        Me.btnShowDetails.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnShowDetails.ThemeAware = True
        'btnOpenReadOnly
        Me.btnOpenReadOnly.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOpenReadOnly.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpenReadOnly.Location = New System.Drawing.Point(308, 150)
        Me.btnOpenReadOnly.Name = "btnOpenReadOnly"
        Me.btnOpenReadOnly.Size = New System.Drawing.Size(107, 26)
        Me.btnOpenReadOnly.TabIndex = 24
        Me.btnOpenReadOnly.Text = "Open Read Only"
        Me.btnOpenReadOnly.UseVisualStyleBackColor = True
        'btnClose
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(421, 149)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(71, 26)
        Me.btnClose.TabIndex = 23
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        'lblInstruction3
        Me.lblInstruction3.BackgroundStyle.Class = ""
        Me.lblInstruction3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblInstruction3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInstruction3.ForeColor = System.Drawing.Color.Black
        Me.lblInstruction3.Location = New System.Drawing.Point(37, 199)
        Me.lblInstruction3.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.lblInstruction3.Name = "lblInstruction3"
        Me.lblInstruction3.Size = New System.Drawing.Size(434, 73)
        Me.lblInstruction3.TabIndex = 26
        Me.lblInstruction3.Text = "Architecture:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Landscape:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Services:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "S" & _
    "tructure:"
        Me.lblInstruction3.TextLineAlignment = System.Drawing.StringAlignment.Near
        Me.lblInstruction3.WordWrap = True
        'lblManageLic
        Me.lblManageLic.AutoSize = True
        Me.lblManageLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblManageLic.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lblManageLic.Location = New System.Drawing.Point(54, 109)
        Me.lblManageLic.Name = "lblManageLic"
        Me.lblManageLic.Size = New System.Drawing.Size(90, 15)
        Me.lblManageLic.TabIndex = 32
        Me.lblManageLic.Text = "Manage licence"
        'btnTryAgain
        Me.btnTryAgain.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTryAgain.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTryAgain.Location = New System.Drawing.Point(219, 150)
        Me.btnTryAgain.Name = "btnTryAgain"
        Me.btnTryAgain.Size = New System.Drawing.Size(83, 26)
        Me.btnTryAgain.TabIndex = 33
        Me.btnTryAgain.Text = "Try Again"
        Me.btnTryAgain.UseVisualStyleBackColor = True
        'frmNoSeatsWarning
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(504, 308)
        Me.Controls.Add(Me.btnTryAgain)
        Me.Controls.Add(Me.panel2)
        Me.Controls.Add(Me.lblMoreInformation)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnHideDetails)
        Me.Controls.Add(Me.btnShowDetails)
        Me.Controls.Add(Me.btnOpenReadOnly)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblInstruction3)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNoSeatsWarning"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmNoSeatsWarning"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.pbWarning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents panel2 As Panel
    Private WithEvents lblMoreInformation As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Private WithEvents pbWarning As System.Windows.Forms.PictureBox
    Friend WithEvents lblInstruction1 As DevComponents.DotNetBar.LabelX
    Private WithEvents lblTitle As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnHideDetails As ButtonX
    Friend WithEvents btnShowDetails As ButtonX
    Private WithEvents btnOpenReadOnly As System.Windows.Forms.Button
    Private WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblInstruction3 As LabelX
    Private WithEvents lblManageLic As Label
    Private WithEvents btnTryAgain As Button
End Class
