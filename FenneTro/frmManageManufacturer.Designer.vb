<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManageManufacturer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmManageManufacturer))
        Me.lblManufacturer = New System.Windows.Forms.Label()
        Me.cboManufacturers = New System.Windows.Forms.ComboBox()
        Me.lblProductReference = New System.Windows.Forms.Label()
        Me.txtProductRef = New System.Windows.Forms.TextBox()
        Me.lblAddress = New System.Windows.Forms.Label()
        Me.txtAddress1 = New System.Windows.Forms.TextBox()
        Me.txtAddress2 = New System.Windows.Forms.TextBox()
        Me.txtAddress3 = New System.Windows.Forms.TextBox()
        Me.txtAddress4 = New System.Windows.Forms.TextBox()
        Me.txtPostCode = New System.Windows.Forms.TextBox()
        Me.lblPostCode = New System.Windows.Forms.Label()
        Me.lblTelephone = New System.Windows.Forms.Label()
        Me.txtTelephone = New System.Windows.Forms.TextBox()
        Me.lblFax = New System.Windows.Forms.Label()
        Me.txtFax = New System.Windows.Forms.TextBox()
        Me.lblUrl = New System.Windows.Forms.Label()
        Me.txtURL = New System.Windows.Forms.TextBox()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.picStep1Title = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtAddress5 = New System.Windows.Forms.TextBox()
        Me.txtAddress6 = New System.Windows.Forms.TextBox()
        Me.txtManufacturer = New System.Windows.Forms.TextBox()
        Me.lblStep1Text = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        CType(Me.picStep1Title, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblManufacturer
        '
        Me.lblManufacturer.AutoSize = True
        Me.lblManufacturer.Location = New System.Drawing.Point(5, 61)
        Me.lblManufacturer.Name = "lblManufacturer"
        Me.lblManufacturer.Size = New System.Drawing.Size(80, 13)
        Me.lblManufacturer.TabIndex = 2
        Me.lblManufacturer.Text = "&Manufacturer:"
        '
        'cboManufacturers
        '
        Me.cboManufacturers.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cboManufacturers.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboManufacturers.FormattingEnabled = True
        Me.cboManufacturers.ItemHeight = 13
        Me.cboManufacturers.Location = New System.Drawing.Point(112, 58)
        Me.cboManufacturers.MaxLength = 255
        Me.cboManufacturers.Name = "cboManufacturers"
        Me.cboManufacturers.Size = New System.Drawing.Size(261, 21)
        Me.cboManufacturers.Sorted = True
        Me.cboManufacturers.TabIndex = 3
        '
        'lblProductReference
        '
        Me.lblProductReference.AutoSize = True
        Me.lblProductReference.Location = New System.Drawing.Point(5, 88)
        Me.lblProductReference.Name = "lblProductReference"
        Me.lblProductReference.Size = New System.Drawing.Size(101, 13)
        Me.lblProductReference.TabIndex = 4
        Me.lblProductReference.Text = "&Product reference:"
        '
        'txtProductRef
        '
        Me.txtProductRef.Location = New System.Drawing.Point(112, 85)
        Me.txtProductRef.Name = "txtProductRef"
        Me.txtProductRef.Size = New System.Drawing.Size(261, 22)
        Me.txtProductRef.TabIndex = 5
        '
        'lblAddress
        '
        Me.lblAddress.AutoSize = True
        Me.lblAddress.Location = New System.Drawing.Point(5, 116)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(51, 13)
        Me.lblAddress.TabIndex = 6
        Me.lblAddress.Text = "&Address:"
        '
        'txtAddress1
        '
        Me.txtAddress1.Location = New System.Drawing.Point(112, 113)
        Me.txtAddress1.MaxLength = 255
        Me.txtAddress1.Name = "txtAddress1"
        Me.txtAddress1.Size = New System.Drawing.Size(261, 22)
        Me.txtAddress1.TabIndex = 7
        '
        'txtAddress2
        '
        Me.txtAddress2.Location = New System.Drawing.Point(112, 141)
        Me.txtAddress2.MaxLength = 255
        Me.txtAddress2.Name = "txtAddress2"
        Me.txtAddress2.Size = New System.Drawing.Size(261, 22)
        Me.txtAddress2.TabIndex = 8
        '
        'txtAddress3
        '
        Me.txtAddress3.Location = New System.Drawing.Point(112, 169)
        Me.txtAddress3.MaxLength = 255
        Me.txtAddress3.Name = "txtAddress3"
        Me.txtAddress3.Size = New System.Drawing.Size(261, 22)
        Me.txtAddress3.TabIndex = 9
        '
        'txtAddress4
        '
        Me.txtAddress4.Location = New System.Drawing.Point(112, 197)
        Me.txtAddress4.MaxLength = 255
        Me.txtAddress4.Name = "txtAddress4"
        Me.txtAddress4.Size = New System.Drawing.Size(261, 22)
        Me.txtAddress4.TabIndex = 10
        '
        'txtPostCode
        '
        Me.txtPostCode.Location = New System.Drawing.Point(112, 281)
        Me.txtPostCode.MaxLength = 255
        Me.txtPostCode.Name = "txtPostCode"
        Me.txtPostCode.Size = New System.Drawing.Size(93, 22)
        Me.txtPostCode.TabIndex = 14
        '
        'lblPostCode
        '
        Me.lblPostCode.AutoSize = True
        Me.lblPostCode.Location = New System.Drawing.Point(5, 284)
        Me.lblPostCode.Name = "lblPostCode"
        Me.lblPostCode.Size = New System.Drawing.Size(57, 13)
        Me.lblPostCode.TabIndex = 13
        Me.lblPostCode.Text = "P&ostcode:"
        '
        'lblTelephone
        '
        Me.lblTelephone.AutoSize = True
        Me.lblTelephone.Location = New System.Drawing.Point(5, 312)
        Me.lblTelephone.Name = "lblTelephone"
        Me.lblTelephone.Size = New System.Drawing.Size(64, 13)
        Me.lblTelephone.TabIndex = 15
        Me.lblTelephone.Text = "&Telephone:"
        '
        'txtTelephone
        '
        Me.txtTelephone.Location = New System.Drawing.Point(112, 309)
        Me.txtTelephone.MaxLength = 255
        Me.txtTelephone.Name = "txtTelephone"
        Me.txtTelephone.Size = New System.Drawing.Size(261, 22)
        Me.txtTelephone.TabIndex = 16
        '
        'lblFax
        '
        Me.lblFax.AutoSize = True
        Me.lblFax.Location = New System.Drawing.Point(5, 340)
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Size = New System.Drawing.Size(27, 13)
        Me.lblFax.TabIndex = 17
        Me.lblFax.Text = "&Fax:"
        '
        'txtFax
        '
        Me.txtFax.Location = New System.Drawing.Point(112, 337)
        Me.txtFax.MaxLength = 255
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(261, 22)
        Me.txtFax.TabIndex = 18
        '
        'lblUrl
        '
        Me.lblUrl.AutoSize = True
        Me.lblUrl.Location = New System.Drawing.Point(5, 368)
        Me.lblUrl.Name = "lblUrl"
        Me.lblUrl.Size = New System.Drawing.Size(52, 13)
        Me.lblUrl.TabIndex = 19
        Me.lblUrl.Text = "&Website:"
        '
        'txtURL
        '
        Me.txtURL.Location = New System.Drawing.Point(112, 365)
        Me.txtURL.MaxLength = 3000
        Me.txtURL.Name = "txtURL"
        Me.txtURL.Size = New System.Drawing.Size(261, 22)
        Me.txtURL.TabIndex = 20
        '
        'lblEmail
        '
        Me.lblEmail.AutoSize = True
        Me.lblEmail.Location = New System.Drawing.Point(5, 396)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(37, 13)
        Me.lblEmail.TabIndex = 21
        Me.lblEmail.Text = "&Email:"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(112, 393)
        Me.txtEmail.MaxLength = 320
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(261, 22)
        Me.txtEmail.TabIndex = 22
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(217, 421)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 23
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(298, 421)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 24
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'picStep1Title
        '
        Me.picStep1Title.Image = CType(resources.GetObject("picStep1Title.Image"), System.Drawing.Image)
        Me.picStep1Title.Location = New System.Drawing.Point(3, 3)
        Me.picStep1Title.Name = "picStep1Title"
        Me.picStep1Title.Size = New System.Drawing.Size(32, 32)
        Me.picStep1Title.TabIndex = 37
        Me.picStep1Title.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.txtAddress5)
        Me.Panel1.Controls.Add(Me.txtAddress6)
        Me.Panel1.Controls.Add(Me.cboManufacturers)
        Me.Panel1.Controls.Add(Me.txtManufacturer)
        Me.Panel1.Controls.Add(Me.lblStep1Text)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.lblTitle)
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Controls.Add(Me.picStep1Title)
        Me.Panel1.Controls.Add(Me.lblEmail)
        Me.Panel1.Controls.Add(Me.txtEmail)
        Me.Panel1.Controls.Add(Me.lblManufacturer)
        Me.Panel1.Controls.Add(Me.lblUrl)
        Me.Panel1.Controls.Add(Me.txtURL)
        Me.Panel1.Controls.Add(Me.txtProductRef)
        Me.Panel1.Controls.Add(Me.lblProductReference)
        Me.Panel1.Controls.Add(Me.lblFax)
        Me.Panel1.Controls.Add(Me.txtFax)
        Me.Panel1.Controls.Add(Me.txtAddress1)
        Me.Panel1.Controls.Add(Me.lblAddress)
        Me.Panel1.Controls.Add(Me.lblTelephone)
        Me.Panel1.Controls.Add(Me.txtTelephone)
        Me.Panel1.Controls.Add(Me.txtAddress2)
        Me.Panel1.Controls.Add(Me.txtAddress3)
        Me.Panel1.Controls.Add(Me.lblPostCode)
        Me.Panel1.Controls.Add(Me.txtAddress4)
        Me.Panel1.Controls.Add(Me.txtPostCode)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(382, 449)
        Me.Panel1.TabIndex = 0
        '
        'txtAddress5
        '
        Me.txtAddress5.Location = New System.Drawing.Point(112, 225)
        Me.txtAddress5.MaxLength = 255
        Me.txtAddress5.Name = "txtAddress5"
        Me.txtAddress5.Size = New System.Drawing.Size(261, 22)
        Me.txtAddress5.TabIndex = 11
        '
        'txtAddress6
        '
        Me.txtAddress6.Location = New System.Drawing.Point(112, 253)
        Me.txtAddress6.MaxLength = 255
        Me.txtAddress6.Name = "txtAddress6"
        Me.txtAddress6.Size = New System.Drawing.Size(261, 22)
        Me.txtAddress6.TabIndex = 12
        '
        'txtManufacturer
        '
        Me.txtManufacturer.Location = New System.Drawing.Point(112, 58)
        Me.txtManufacturer.Name = "txtManufacturer"
        Me.txtManufacturer.Size = New System.Drawing.Size(261, 22)
        Me.txtManufacturer.TabIndex = 2
        '
        'lblStep1Text
        '
        Me.lblStep1Text.Location = New System.Drawing.Point(58, 26)
        Me.lblStep1Text.Name = "lblStep1Text"
        Me.lblStep1Text.Size = New System.Drawing.Size(315, 29)
        Me.lblStep1Text.TabIndex = 1
        Me.lblStep1Text.Text = "Complete the details for a manufacturer"
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(58, 3)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(132, 13)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Manage a manufacturer"
        '
        'frmManageManufacturer
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(406, 473)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmManageManufacturer"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Manage a Manufacturer"
        CType(Me.picStep1Title, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblManufacturer As System.Windows.Forms.Label
    Friend WithEvents cboManufacturers As ComboBox
    Friend WithEvents lblProductReference As Label
    Friend WithEvents txtProductRef As TextBox
    Friend WithEvents lblAddress As Label
    Friend WithEvents txtAddress1 As TextBox
    Friend WithEvents txtAddress2 As TextBox
    Friend WithEvents txtAddress3 As TextBox
    Friend WithEvents txtAddress4 As TextBox
    Friend WithEvents txtPostCode As TextBox
    Friend WithEvents lblPostCode As Label
    Friend WithEvents lblTelephone As Label
    Friend WithEvents txtTelephone As TextBox
    Friend WithEvents lblFax As Label
    Friend WithEvents txtFax As TextBox
    Friend WithEvents lblUrl As Label
    Friend WithEvents txtURL As TextBox
    Friend WithEvents lblEmail As Label
    Friend WithEvents txtEmail As TextBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents picStep1Title As PictureBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblStep1Text As Label
    Friend WithEvents txtManufacturer As TextBox
    Friend WithEvents txtAddress5 As TextBox
    Friend WithEvents txtAddress6 As TextBox
End Class
