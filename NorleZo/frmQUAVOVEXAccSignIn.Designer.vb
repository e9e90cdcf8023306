<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQUAVOVEXAccSignIn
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQUAVOVEXAccSignIn))
        Me.lblQUAVOVEXAccountWhatIs = New DevComponents.DotNetBar.LabelX()
        Me.lblCreateAccount = New DevComponents.DotNetBar.LabelX()
        Me.lblForgottenPass = New DevComponents.DotNetBar.LabelX()
        Me.txtEmail = New DevComponents.DotNetBar.Controls.TextBoxDropDown()
        Me.txtPassword = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.blnErrorBalloon = New DevComponents.DotNetBar.BalloonTip()
        Me.SignInPage = New System.Windows.Forms.Panel()
        Me.chkRemember = New System.Windows.Forms.CheckBox()
        Me.pbPassword = New System.Windows.Forms.PictureBox()
        Me.pbEmail = New System.Windows.Forms.PictureBox()
        Me.pbUsingYourAccount = New System.Windows.Forms.PictureBox()
        Me.pbErrorUsernameAndPassword = New System.Windows.Forms.PictureBox()
        Me.lblErrorUsernameAndPassword = New DevComponents.DotNetBar.LabelX()
        Me.pbSignIn = New System.Windows.Forms.PictureBox()
        Me.pbBackground = New System.Windows.Forms.PictureBox()
        Me.TopPanel = New System.Windows.Forms.Panel()
        Me.ButtonStrip = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSignIn = New System.Windows.Forms.Button()
        Me.btnReadOnly = New System.Windows.Forms.Button()
        Me.pbMarque = New NorleZo.TransparentPictureBox()
        Me.SignInPage.SuspendLayout()
        CType(Me.pbPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbUsingYourAccount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbErrorUsernameAndPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbSignIn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbBackground, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TopPanel.SuspendLayout()
        Me.ButtonStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblQUAVOVEXAccountWhatIs
        '
        Me.lblQUAVOVEXAccountWhatIs.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblQUAVOVEXAccountWhatIs.BackgroundStyle.Class = ""
        Me.lblQUAVOVEXAccountWhatIs.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblQUAVOVEXAccountWhatIs.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblQUAVOVEXAccountWhatIs.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQUAVOVEXAccountWhatIs.ForeColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.lblQUAVOVEXAccountWhatIs.Location = New System.Drawing.Point(135, 300)
        Me.lblQUAVOVEXAccountWhatIs.Name = "lblQUAVOVEXAccountWhatIs"
        Me.lblQUAVOVEXAccountWhatIs.Size = New System.Drawing.Size(320, 30)
        Me.lblQUAVOVEXAccountWhatIs.TabIndex = 12
        Me.lblQUAVOVEXAccountWhatIs.Text = "What is an QUAVOVEX ID?"
        Me.lblQUAVOVEXAccountWhatIs.WordWrap = True
        '
        'lblCreateAccount
        '
        Me.lblCreateAccount.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblCreateAccount.BackgroundStyle.Class = ""
        Me.lblCreateAccount.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblCreateAccount.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblCreateAccount.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCreateAccount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.lblCreateAccount.Location = New System.Drawing.Point(135, 250)
        Me.lblCreateAccount.Name = "lblCreateAccount"
        Me.lblCreateAccount.SingleLineColor = System.Drawing.SystemColors.HotTrack
        Me.lblCreateAccount.Size = New System.Drawing.Size(200, 20)
        Me.lblCreateAccount.TabIndex = 10
        Me.lblCreateAccount.Text = "Create account"
        '
        'lblForgottenPass
        '
        Me.lblForgottenPass.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblForgottenPass.BackgroundStyle.Class = ""
        Me.lblForgottenPass.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblForgottenPass.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblForgottenPass.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblForgottenPass.ForeColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.lblForgottenPass.Location = New System.Drawing.Point(135, 225)
        Me.lblForgottenPass.Name = "lblForgottenPass"
        Me.lblForgottenPass.Size = New System.Drawing.Size(320, 30)
        Me.lblForgottenPass.Style = DevComponents.DotNetBar.eDotNetBarStyle.Windows7
        Me.lblForgottenPass.TabIndex = 9
        Me.lblForgottenPass.Text = "Forgotten your password?"
        Me.lblForgottenPass.WordWrap = True
        '
        'txtEmail
        '
        Me.txtEmail.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtEmail.AntiAlias = True
        Me.txtEmail.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtEmail.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        '
        '
        '
        Me.txtEmail.BackgroundStyle.Class = "TextBoxBorder"
        Me.txtEmail.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtEmail.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmail.Location = New System.Drawing.Point(135, 132)
        Me.txtEmail.MinimumSize = New System.Drawing.Size(320, 25)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(320, 25)
        Me.txtEmail.Style = DevComponents.DotNetBar.eDotNetBarStyle.Windows7
        Me.txtEmail.TabIndex = 5
        Me.txtEmail.Text = ""
        '
        'txtPassword
        '
        Me.txtPassword.Anchor = System.Windows.Forms.AnchorStyles.None
        '
        '
        '
        Me.txtPassword.Border.Class = "TextBoxBorder"
        Me.txtPassword.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtPassword.Font = New System.Drawing.Font("Arial", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.Location = New System.Drawing.Point(135, 170)
        Me.txtPassword.MinimumSize = New System.Drawing.Size(320, 25)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.txtPassword.Size = New System.Drawing.Size(320, 25)
        Me.txtPassword.TabIndex = 8
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'blnErrorBalloon
        '
        Me.blnErrorBalloon.AlertAnimation = DevComponents.DotNetBar.eAlertAnimation.TopToBottom
        Me.blnErrorBalloon.AutoCloseTimeOut = 10
        Me.blnErrorBalloon.CaptionImage = CType(resources.GetObject("blnErrorBalloon.CaptionImage"), System.Drawing.Image)
        Me.blnErrorBalloon.ShowCloseButton = False
        '
        'SignInPage
        '
        Me.SignInPage.AutoSize = True
        Me.SignInPage.BackColor = System.Drawing.Color.Transparent
        Me.SignInPage.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.SignInPage.Controls.Add(Me.chkRemember)
        Me.SignInPage.Controls.Add(Me.pbMarque)
        Me.SignInPage.Controls.Add(Me.pbPassword)
        Me.SignInPage.Controls.Add(Me.pbEmail)
        Me.SignInPage.Controls.Add(Me.pbUsingYourAccount)
        Me.SignInPage.Controls.Add(Me.pbErrorUsernameAndPassword)
        Me.SignInPage.Controls.Add(Me.lblErrorUsernameAndPassword)
        Me.SignInPage.Controls.Add(Me.lblQUAVOVEXAccountWhatIs)
        Me.SignInPage.Controls.Add(Me.txtPassword)
        Me.SignInPage.Controls.Add(Me.txtEmail)
        Me.SignInPage.Controls.Add(Me.lblCreateAccount)
        Me.SignInPage.Controls.Add(Me.lblForgottenPass)
        Me.SignInPage.Controls.Add(Me.pbSignIn)
        Me.SignInPage.Controls.Add(Me.pbBackground)
        Me.SignInPage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SignInPage.Location = New System.Drawing.Point(0, 0)
        Me.SignInPage.Name = "SignInPage"
        Me.SignInPage.Size = New System.Drawing.Size(487, 333)
        Me.SignInPage.TabIndex = 0
        '
        'chkRemember
        '
        Me.chkRemember.AutoSize = True
        Me.chkRemember.BackColor = System.Drawing.Color.White
        Me.chkRemember.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemember.ForeColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.chkRemember.Location = New System.Drawing.Point(135, 274)
        Me.chkRemember.Name = "chkRemember"
        Me.chkRemember.Size = New System.Drawing.Size(110, 19)
        Me.chkRemember.TabIndex = 24
        Me.chkRemember.Text = "Remember me"
        Me.chkRemember.UseVisualStyleBackColor = False
        '
        'pbPassword
        '
        Me.pbPassword.AccessibleDescription = "Password"
        Me.pbPassword.BackgroundImage = CType(resources.GetObject("pbPassword.BackgroundImage"), System.Drawing.Image)
        Me.pbPassword.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pbPassword.Location = New System.Drawing.Point(31, 173)
        Me.pbPassword.Name = "pbPassword"
        Me.pbPassword.Size = New System.Drawing.Size(69, 23)
        Me.pbPassword.TabIndex = 23
        Me.pbPassword.TabStop = False
        '
        'pbEmail
        '
        Me.pbEmail.AccessibleDescription = "Email"
        Me.pbEmail.BackgroundImage = CType(resources.GetObject("pbEmail.BackgroundImage"), System.Drawing.Image)
        Me.pbEmail.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pbEmail.Location = New System.Drawing.Point(31, 136)
        Me.pbEmail.Name = "pbEmail"
        Me.pbEmail.Size = New System.Drawing.Size(49, 21)
        Me.pbEmail.TabIndex = 22
        Me.pbEmail.TabStop = False
        '
        'pbUsingYourAccount
        '
        Me.pbUsingYourAccount.AccessibleDescription = "Using your QUAVOVEX account"
        Me.pbUsingYourAccount.BackgroundImage = CType(resources.GetObject("pbUsingYourAccount.BackgroundImage"), System.Drawing.Image)
        Me.pbUsingYourAccount.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pbUsingYourAccount.Location = New System.Drawing.Point(31, 94)
        Me.pbUsingYourAccount.Name = "pbUsingYourAccount"
        Me.pbUsingYourAccount.Size = New System.Drawing.Size(198, 17)
        Me.pbUsingYourAccount.TabIndex = 21
        Me.pbUsingYourAccount.TabStop = False
        '
        'pbErrorUsernameAndPassword
        '
        Me.pbErrorUsernameAndPassword.BackColor = System.Drawing.Color.Transparent
        Me.pbErrorUsernameAndPassword.Image = CType(resources.GetObject("pbErrorUsernameAndPassword.Image"), System.Drawing.Image)
        Me.pbErrorUsernameAndPassword.Location = New System.Drawing.Point(135, 203)
        Me.pbErrorUsernameAndPassword.Name = "pbErrorUsernameAndPassword"
        Me.pbErrorUsernameAndPassword.Size = New System.Drawing.Size(14, 14)
        Me.pbErrorUsernameAndPassword.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbErrorUsernameAndPassword.TabIndex = 15
        Me.pbErrorUsernameAndPassword.TabStop = False
        '
        'lblErrorUsernameAndPassword
        '
        Me.lblErrorUsernameAndPassword.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblErrorUsernameAndPassword.BackgroundStyle.Class = ""
        Me.lblErrorUsernameAndPassword.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblErrorUsernameAndPassword.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblErrorUsernameAndPassword.ForeColor = System.Drawing.Color.Red
        Me.lblErrorUsernameAndPassword.Location = New System.Drawing.Point(155, 203)
        Me.lblErrorUsernameAndPassword.Name = "lblErrorUsernameAndPassword"
        Me.lblErrorUsernameAndPassword.Size = New System.Drawing.Size(330, 25)
        Me.lblErrorUsernameAndPassword.TabIndex = 1
        Me.lblErrorUsernameAndPassword.Text = "The email or password is incorrect. Please try again."
        Me.lblErrorUsernameAndPassword.WordWrap = True
        '
        'pbSignIn
        '
        Me.pbSignIn.AccessibleDescription = "Sign In"
        Me.pbSignIn.BackgroundImage = CType(resources.GetObject("pbSignIn.BackgroundImage"), System.Drawing.Image)
        Me.pbSignIn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pbSignIn.Location = New System.Drawing.Point(31, 29)
        Me.pbSignIn.Name = "pbSignIn"
        Me.pbSignIn.Size = New System.Drawing.Size(120, 49)
        Me.pbSignIn.TabIndex = 20
        Me.pbSignIn.TabStop = False
        '
        'pbBackground
        '
        Me.pbBackground.BackColor = System.Drawing.Color.White
        Me.pbBackground.BackgroundImage = CType(resources.GetObject("pbBackground.BackgroundImage"), System.Drawing.Image)
        Me.pbBackground.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pbBackground.Dock = System.Windows.Forms.DockStyle.Right
        Me.pbBackground.Image = CType(resources.GetObject("pbBackground.Image"), System.Drawing.Image)
        Me.pbBackground.Location = New System.Drawing.Point(351, 0)
        Me.pbBackground.Name = "pbBackground"
        Me.pbBackground.Size = New System.Drawing.Size(136, 333)
        Me.pbBackground.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbBackground.TabIndex = 18
        Me.pbBackground.TabStop = False
        '
        'TopPanel
        '
        Me.TopPanel.AutoSize = True
        Me.TopPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TopPanel.BackColor = System.Drawing.Color.White
        Me.TopPanel.Controls.Add(Me.SignInPage)
        Me.TopPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopPanel.Location = New System.Drawing.Point(0, 0)
        Me.TopPanel.Name = "TopPanel"
        Me.TopPanel.Size = New System.Drawing.Size(487, 333)
        Me.TopPanel.TabIndex = 4
        '
        'ButtonStrip
        '
        Me.ButtonStrip.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonStrip.Controls.Add(Me.btnCancel)
        Me.ButtonStrip.Controls.Add(Me.btnSignIn)
        Me.ButtonStrip.Controls.Add(Me.btnReadOnly)
        Me.ButtonStrip.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ButtonStrip.Location = New System.Drawing.Point(0, 335)
        Me.ButtonStrip.Name = "ButtonStrip"
        Me.ButtonStrip.Size = New System.Drawing.Size(487, 46)
        Me.ButtonStrip.TabIndex = 5
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(338, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(120, 26)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Close"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSignIn
        '
        Me.btnSignIn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSignIn.Location = New System.Drawing.Point(212, 8)
        Me.btnSignIn.Name = "btnSignIn"
        Me.btnSignIn.Size = New System.Drawing.Size(120, 26)
        Me.btnSignIn.TabIndex = 5
        Me.btnSignIn.Text = "Sign in"
        Me.btnSignIn.UseVisualStyleBackColor = True
        '
        'btnReadOnly
        '
        Me.btnReadOnly.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReadOnly.AutoSize = True
        Me.btnReadOnly.Location = New System.Drawing.Point(86, 8)
        Me.btnReadOnly.Name = "btnReadOnly"
        Me.btnReadOnly.Size = New System.Drawing.Size(120, 26)
        Me.btnReadOnly.TabIndex = 4
        Me.btnReadOnly.Text = "Open read only"
        Me.btnReadOnly.UseVisualStyleBackColor = True
        '
        'pbMarque
        '
        Me.pbMarque.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pbMarque.BackColor = System.Drawing.Color.White
        Me.pbMarque.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pbMarque.Image = CType(resources.GetObject("pbMarque.Image"), System.Drawing.Image)
        Me.pbMarque.Location = New System.Drawing.Point(326, 275)
        Me.pbMarque.Name = "pbMarque"
        Me.pbMarque.Size = New System.Drawing.Size(117, 50)
        Me.pbMarque.TabIndex = 19
        Me.pbMarque.TabStop = False
        '
        'frmQUAVOVEXAccSignIn
        '
        Me.AcceptButton = Me.btnSignIn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(487, 381)
        Me.Controls.Add(Me.ButtonStrip)
        Me.Controls.Add(Me.TopPanel)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmQUAVOVEXAccSignIn"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmQUAVOVEXAccSignIn"
        Me.SignInPage.ResumeLayout(False)
        Me.SignInPage.PerformLayout()
        CType(Me.pbPassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbEmail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbUsingYourAccount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbErrorUsernameAndPassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbSignIn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbBackground, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopPanel.ResumeLayout(False)
        Me.TopPanel.PerformLayout()
        Me.ButtonStrip.ResumeLayout(False)
        Me.ButtonStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents blnErrorBalloon As DevComponents.DotNetBar.BalloonTip
    Friend WithEvents SignInPage As System.Windows.Forms.Panel
    Friend WithEvents pbErrorUsernameAndPassword As System.Windows.Forms.PictureBox
    Private WithEvents lblQUAVOVEXAccountWhatIs As DevComponents.DotNetBar.LabelX
    Private WithEvents lblCreateAccount As DevComponents.DotNetBar.LabelX
    Private WithEvents lblForgottenPass As DevComponents.DotNetBar.LabelX
    Private WithEvents txtPassword As DevComponents.DotNetBar.Controls.TextBoxX
    Private WithEvents lblErrorUsernameAndPassword As DevComponents.DotNetBar.LabelX
    Friend WithEvents pbMarque As TransparentPictureBox
    Private WithEvents txtEmail As DevComponents.DotNetBar.Controls.TextBoxDropDown
    Friend WithEvents pbSignIn As System.Windows.Forms.PictureBox
    Friend WithEvents pbPassword As System.Windows.Forms.PictureBox
    Friend WithEvents pbEmail As System.Windows.Forms.PictureBox
    Friend WithEvents pbUsingYourAccount As System.Windows.Forms.PictureBox
    Friend WithEvents chkRemember As System.Windows.Forms.CheckBox
    Friend WithEvents TopPanel As System.Windows.Forms.Panel
    Friend WithEvents ButtonStrip As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSignIn As System.Windows.Forms.Button
    Friend WithEvents btnReadOnly As System.Windows.Forms.Button
    Friend WithEvents pbBackground As System.Windows.Forms.PictureBox
End Class
