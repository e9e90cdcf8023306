<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("WinForms Designer", "")> _
Partial Class frmLicenceInput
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
        Dim lblTitle As DevComponents.DotNetBar.LabelX
        Dim lblLicCode As DevComponents.DotNetBar.LabelX
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLicenceInput))
        Me.lblLicCodeWhatIs = New DevComponents.DotNetBar.LabelX()
        Me.blnErrorBalloon = New DevComponents.DotNetBar.BalloonTip()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtLicencePart3 = New System.Windows.Forms.TextBox()
        Me.cmsPasteMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmiPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtLicencePart2 = New System.Windows.Forms.TextBox()
        Me.txtLicencePart1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnUnlock = New System.Windows.Forms.Button()
        lblTitle = New DevComponents.DotNetBar.LabelX()
        lblLicCode = New DevComponents.DotNetBar.LabelX()
        Me.Panel1.SuspendLayout()
        Me.cmsPasteMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        '
        '
        '
        lblTitle.BackgroundStyle.Class = ""
        lblTitle.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        lblTitle.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblTitle.Location = New System.Drawing.Point(14, 5)
        lblTitle.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        lblTitle.Name = "lblTitle"
        lblTitle.Size = New System.Drawing.Size(283, 34)
        lblTitle.TabIndex = 0
        lblTitle.Text = "Please enter your licence code"
        '
        'lblLicCode
        '
        '
        '
        '
        lblLicCode.BackgroundStyle.Class = ""
        lblLicCode.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        lblLicCode.Location = New System.Drawing.Point(14, 45)
        lblLicCode.Name = "lblLicCode"
        lblLicCode.Size = New System.Drawing.Size(93, 23)
        lblLicCode.TabIndex = 1
        lblLicCode.Text = "Licence code:"
        '
        'lblLicCodeWhatIs
        '
        '
        '
        '
        Me.lblLicCodeWhatIs.BackgroundStyle.Class = ""
        Me.lblLicCodeWhatIs.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblLicCodeWhatIs.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblLicCodeWhatIs.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicCodeWhatIs.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblLicCodeWhatIs.Location = New System.Drawing.Point(14, 78)
        Me.lblLicCodeWhatIs.Name = "lblLicCodeWhatIs"
        Me.lblLicCodeWhatIs.Size = New System.Drawing.Size(179, 23)
        Me.lblLicCodeWhatIs.TabIndex = 7
        Me.lblLicCodeWhatIs.Text = "What is my licence code?"
        '
        'blnErrorBalloon
        '
        Me.blnErrorBalloon.AlertAnimation = DevComponents.DotNetBar.eAlertAnimation.TopToBottom
        Me.blnErrorBalloon.CaptionImage = CType(resources.GetObject("blnErrorBalloon.CaptionImage"), System.Drawing.Image)
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.txtLicencePart3)
        Me.Panel1.Controls.Add(Me.txtLicencePart2)
        Me.Panel1.Controls.Add(Me.txtLicencePart1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(lblTitle)
        Me.Panel1.Controls.Add(lblLicCode)
        Me.Panel1.Controls.Add(Me.lblLicCodeWhatIs)
        Me.Panel1.Location = New System.Drawing.Point(-3, -3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(437, 119)
        Me.Panel1.TabIndex = 0
        '
        'txtLicencePart3
        '
        Me.txtLicencePart3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtLicencePart3.ContextMenuStrip = Me.cmsPasteMenu
        Me.txtLicencePart3.Location = New System.Drawing.Point(276, 44)
        Me.txtLicencePart3.MaxLength = 4
        Me.txtLicencePart3.Name = "txtLicencePart3"
        Me.txtLicencePart3.Size = New System.Drawing.Size(55, 25)
        Me.txtLicencePart3.TabIndex = 6
        '
        'cmsPasteMenu
        '
        Me.cmsPasteMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmiPaste})
        Me.cmsPasteMenu.Name = "cmsPasteMenu"
        Me.cmsPasteMenu.ShowImageMargin = False
        Me.cmsPasteMenu.Size = New System.Drawing.Size(78, 26)
        '
        'cmiPaste
        '
        Me.cmiPaste.Name = "cmiPaste"
        Me.cmiPaste.Size = New System.Drawing.Size(127, 22)
        Me.cmiPaste.Text = "Paste"
        '
        'txtLicencePart2
        '
        Me.txtLicencePart2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtLicencePart2.ContextMenuStrip = Me.cmsPasteMenu
        Me.txtLicencePart2.Location = New System.Drawing.Point(196, 44)
        Me.txtLicencePart2.MaxLength = 4
        Me.txtLicencePart2.Name = "txtLicencePart2"
        Me.txtLicencePart2.Size = New System.Drawing.Size(55, 25)
        Me.txtLicencePart2.TabIndex = 4
        '
        'txtLicencePart1
        '
        Me.txtLicencePart1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtLicencePart1.ContextMenuStrip = Me.cmsPasteMenu
        Me.txtLicencePart1.Location = New System.Drawing.Point(119, 44)
        Me.txtLicencePart1.MaxLength = 4
        Me.txtLicencePart1.Name = "txtLicencePart1"
        Me.txtLicencePart1.Size = New System.Drawing.Size(55, 25)
        Me.txtLicencePart1.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(257, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(13, 17)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "-"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(180, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(13, 17)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "-"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(335, 122)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 26)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnUnlock
        '
        Me.btnUnlock.Enabled = False
        Me.btnUnlock.Location = New System.Drawing.Point(254, 122)
        Me.btnUnlock.Name = "btnUnlock"
        Me.btnUnlock.Size = New System.Drawing.Size(75, 26)
        Me.btnUnlock.TabIndex = 1
        Me.btnUnlock.Text = "Unlock"
        Me.btnUnlock.UseVisualStyleBackColor = True
        '
        'frmLicenceInput
        '
        Me.AcceptButton = Me.btnUnlock
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(430, 155)
        Me.Controls.Add(Me.btnUnlock)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLicenceInput"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmCheckLicence"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.cmsPasteMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblLicCodeWhatIs As DevComponents.DotNetBar.LabelX
    Friend WithEvents blnErrorBalloon As DevComponents.DotNetBar.BalloonTip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnUnlock As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtLicencePart3 As System.Windows.Forms.TextBox
    Friend WithEvents txtLicencePart2 As System.Windows.Forms.TextBox
    Friend WithEvents txtLicencePart1 As System.Windows.Forms.TextBox
    Friend WithEvents cmsPasteMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmiPaste As System.Windows.Forms.ToolStripMenuItem
End Class
