<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("WinForms Designer", "")> _
Partial Class frmLicencePicker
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
        Dim lblEmail As DevComponents.DotNetBar.LabelX
        Dim lblDescText1 As DevComponents.DotNetBar.LabelX
        Dim lblTitle As DevComponents.DotNetBar.LabelX
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLicencePicker))
        Me.blnErrorBalloon = New DevComponents.DotNetBar.BalloonTip()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblChooseAnother = New DevComponents.DotNetBar.LabelX()
        Me.cmbLicence = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        lblEmail = New DevComponents.DotNetBar.LabelX()
        lblDescText1 = New DevComponents.DotNetBar.LabelX()
        lblTitle = New DevComponents.DotNetBar.LabelX()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblEmail
        '
        '
        '
        '
        lblEmail.BackgroundStyle.Class = ""
        lblEmail.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        lblEmail.Location = New System.Drawing.Point(14, 83)
        lblEmail.Name = "lblEmail"
        lblEmail.Size = New System.Drawing.Size(75, 23)
        lblEmail.TabIndex = 2
        lblEmail.Text = "Licence:"
        '
        'lblDescText1
        '
        '
        '
        '
        lblDescText1.BackgroundStyle.Class = ""
        lblDescText1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        lblDescText1.ForeColor = System.Drawing.Color.Black
        lblDescText1.Location = New System.Drawing.Point(14, 44)
        lblDescText1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        lblDescText1.Name = "lblDescText1"
        lblDescText1.Size = New System.Drawing.Size(294, 30)
        lblDescText1.TabIndex = 1
        lblDescText1.Text = "Choose the licence you wish to sign in with:"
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
        lblTitle.Size = New System.Drawing.Size(155, 34)
        lblTitle.TabIndex = 0
        lblTitle.Text = "Choose a licence"
        '
        'blnErrorBalloon
        '
        Me.blnErrorBalloon.AlertAnimation = DevComponents.DotNetBar.eAlertAnimation.TopToBottom
        Me.blnErrorBalloon.AutoCloseTimeOut = 10
        Me.blnErrorBalloon.CaptionImage = CType(resources.GetObject("blnErrorBalloon.CaptionImage"), System.Drawing.Image)
        Me.blnErrorBalloon.ShowCloseButton = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.lblChooseAnother)
        Me.Panel1.Controls.Add(Me.cmbLicence)
        Me.Panel1.Controls.Add(lblTitle)
        Me.Panel1.Controls.Add(lblDescText1)
        Me.Panel1.Controls.Add(lblEmail)
        Me.Panel1.Location = New System.Drawing.Point(-2, -2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(491, 162)
        Me.Panel1.TabIndex = 0
        '
        'lblChooseAnother
        '
        '
        '
        '
        Me.lblChooseAnother.BackgroundStyle.Class = ""
        Me.lblChooseAnother.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblChooseAnother.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblChooseAnother.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChooseAnother.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblChooseAnother.Location = New System.Drawing.Point(13, 119)
        Me.lblChooseAnother.Name = "lblChooseAnother"
        Me.lblChooseAnother.Size = New System.Drawing.Size(222, 23)
        Me.lblChooseAnother.TabIndex = 4
        Me.lblChooseAnother.Text = "Choose a licence not on the list"
        '
        'cmbLicence
        '
        Me.cmbLicence.DisplayMember = "Text"
        Me.cmbLicence.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbLicence.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLicence.FormattingEnabled = True
        Me.cmbLicence.ItemHeight = 19
        Me.cmbLicence.Location = New System.Drawing.Point(95, 81)
        Me.cmbLicence.Name = "cmbLicence"
        Me.cmbLicence.Size = New System.Drawing.Size(375, 25)
        Me.cmbLicence.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cmbLicence.TabIndex = 3
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(395, 166)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 26)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(308, 166)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(81, 26)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'frmLicencePicker
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(489, 199)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLicencePicker"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Choose a licence"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents blnErrorBalloon As DevComponents.DotNetBar.BalloonTip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents cmbLicence As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents lblChooseAnother As DevComponents.DotNetBar.LabelX
End Class
