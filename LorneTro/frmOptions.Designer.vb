<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ipOptions = New DevComponents.DotNetBar.ItemPanel()
        Me.biBasics = New DevComponents.DotNetBar.ButtonItem()
        Me.biSilentLogins = New DevComponents.DotNetBar.ButtonItem()
        Me.biProxy = New DevComponents.DotNetBar.ButtonItem()
        Me.biSystemLocks = New DevComponents.DotNetBar.ButtonItem()
        Me.biStorage = New DevComponents.DotNetBar.ButtonItem()
        Me.pnlProxyChild = New DevComponents.DotNetBar.PanelEx()
        Me.pnlProxyGrandChild = New System.Windows.Forms.Panel()
        Me.rbManualProxy = New System.Windows.Forms.RadioButton()
        Me.rbSystemProxy = New System.Windows.Forms.RadioButton()
        Me.rbNoProxy = New System.Windows.Forms.RadioButton()
        Me.lblProxy = New DevComponents.DotNetBar.LabelX()
        Me.pnlProxySettings = New System.Windows.Forms.Panel()
        Me.chkBypass = New System.Windows.Forms.CheckBox()
        Me.lblAddress = New System.Windows.Forms.Label()
        Me.txtPassword2 = New System.Windows.Forms.TextBox()
        Me.txtAddress = New System.Windows.Forms.TextBox()
        Me.lblPassword2 = New System.Windows.Forms.Label()
        Me.lblPort = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.lblAuthentication = New System.Windows.Forms.Label()
        Me.txtUsername = New System.Windows.Forms.TextBox()
        Me.rbWindowsAuth = New System.Windows.Forms.RadioButton()
        Me.lblUsername = New System.Windows.Forms.Label()
        Me.rbBasicAuth = New System.Windows.Forms.RadioButton()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.pnlProxy = New DevComponents.DotNetBar.PanelEx()
        Me.SuperTabControl1 = New DevComponents.DotNetBar.SuperTabControl()
        Me.SuperTabControlPanel1 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.SuperTabItem1 = New DevComponents.DotNetBar.SuperTabItem()
        Me.pnlEntityLocks = New DevComponents.DotNetBar.PanelEx()
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lockWarningImage = New System.Windows.Forms.PictureBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lockHelpLink = New System.Windows.Forms.LinkLabel()
        Me.CircularProgress1 = New DevComponents.DotNetBar.Controls.CircularProgress()
        Me.lvLocks = New System.Windows.Forms.ListView()
        Me.colCheckedOutBy = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colNotation = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colTitle = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colCheckedOutDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colCheckedOutMachine = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnRemoveOfficeMasterLocks = New System.Windows.Forms.Button()
        Me.lblOfficeValLock1 = New System.Windows.Forms.Label()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.btnRemoveOfficeValueLocks = New System.Windows.Forms.Button()
        Me.ContextMenuBar1 = New DevComponents.DotNetBar.ContextMenuBar()
        Me.ctxMenu = New DevComponents.DotNetBar.ButtonItem()
        Me.biUnlock = New DevComponents.DotNetBar.ButtonItem()
        Me.biViewLocks = New DevComponents.DotNetBar.ButtonItem()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.btnRemoveLocks = New System.Windows.Forms.Button()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.ilLocalSpec = New System.Windows.Forms.ImageList(Me.components)
        Me.ilQUAVOVEX = New System.Windows.Forms.ImageList(Me.components)
        Me.NodeConnector1 = New DevComponents.AdvTree.NodeConnector()
        Me.Node1 = New DevComponents.AdvTree.Node()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pnlStorage = New DevComponents.DotNetBar.PanelEx()
        Me.pnlStorageChild = New DevComponents.DotNetBar.PanelEx()
        Me.pnlStorageGrandChild = New System.Windows.Forms.Panel()
        Me.lblStorageDesc = New System.Windows.Forms.Label()
        Me.lblStorage = New DevComponents.DotNetBar.LabelX()
        Me.gbDefaultFileLocations = New System.Windows.Forms.GroupBox()
        Me.lblDocuments = New System.Windows.Forms.Label()
        Me.txtDocuments = New System.Windows.Forms.TextBox()
        Me.btnDocuments = New System.Windows.Forms.Button()
        Me.pnlSilentLogins = New DevComponents.DotNetBar.PanelEx()
        Me.pnlSilentLoginsChild = New DevComponents.DotNetBar.PanelEx()
        Me.pnlSilentLoginsGrandChild = New System.Windows.Forms.Panel()
        Me.lblSilentLogins = New DevComponents.DotNetBar.LabelX()
        Me.lblSilentLoginsDesc = New System.Windows.Forms.Label()
        Me.gbBuildingReg = New System.Windows.Forms.GroupBox()
        Me.pbBuildingRegLogo = New System.Windows.Forms.PictureBox()
        Me.lblBuildingRegUsername = New System.Windows.Forms.Label()
        Me.txtBuildingRegUsername = New System.Windows.Forms.TextBox()
        Me.lblBuildingRegPassword = New System.Windows.Forms.Label()
        Me.txtBuildingRegPassword = New System.Windows.Forms.TextBox()
        Me.gbCIS = New System.Windows.Forms.GroupBox()
        Me.pbCIS = New System.Windows.Forms.PictureBox()
        Me.lblCISUsername = New System.Windows.Forms.Label()
        Me.txtCISUsername = New System.Windows.Forms.TextBox()
        Me.lblCISPassword = New System.Windows.Forms.Label()
        Me.txtCISPassword = New System.Windows.Forms.TextBox()
        Me.lblCISProduct = New System.Windows.Forms.Label()
        Me.cbCISProduct = New System.Windows.Forms.ComboBox()
        Me.pnlBasics = New DevComponents.DotNetBar.PanelEx()
        Me.pnlBasicsChild = New DevComponents.DotNetBar.PanelEx()
        Me.pnlBasicsGrandChild = New System.Windows.Forms.Panel()
        Me.gbSaveReminder = New System.Windows.Forms.GroupBox()
        Me.lbSaveReminderMinutes = New System.Windows.Forms.Label()
        Me.saveReminderPeriod = New System.Windows.Forms.NumericUpDown()
        Me.cbEnableSaveReminder = New System.Windows.Forms.CheckBox()
        Me.lblBasics = New DevComponents.DotNetBar.LabelX()
        Me.gbStartPage = New System.Windows.Forms.GroupBox()
        Me.chkShowStartPageOnDocClose = New System.Windows.Forms.CheckBox()
        Me.chkHideStartPageOnDocOpen = New System.Windows.Forms.CheckBox()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.ElementStyleCheckedOutByCurrentUser = New DevComponents.DotNetBar.ElementStyle()
        Me.ElementStyleCheckedOut = New DevComponents.DotNetBar.ElementStyle()
        Me.ElementStyleBold = New DevComponents.DotNetBar.ElementStyle()
        Me.ElementStyle1 = New DevComponents.DotNetBar.ElementStyle()
        Me.pnlProxyChild.SuspendLayout()
        Me.pnlProxyGrandChild.SuspendLayout()
        Me.pnlProxySettings.SuspendLayout()
        Me.pnlProxy.SuspendLayout()
        CType(Me.SuperTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuperTabControl1.SuspendLayout()
        Me.pnlEntityLocks.SuspendLayout()
        Me.PanelEx1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.lockWarningImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ContextMenuBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlStorage.SuspendLayout()
        Me.pnlStorageChild.SuspendLayout()
        Me.pnlStorageGrandChild.SuspendLayout()
        Me.gbDefaultFileLocations.SuspendLayout()
        Me.pnlSilentLogins.SuspendLayout()
        Me.pnlSilentLoginsChild.SuspendLayout()
        Me.pnlSilentLoginsGrandChild.SuspendLayout()
        Me.gbBuildingReg.SuspendLayout()
        CType(Me.pbBuildingRegLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbCIS.SuspendLayout()
        CType(Me.pbCIS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBasics.SuspendLayout()
        Me.pnlBasicsChild.SuspendLayout()
        Me.pnlBasicsGrandChild.SuspendLayout()
        Me.gbSaveReminder.SuspendLayout()
        CType(Me.saveReminderPeriod, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbStartPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(459, 451)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(540, 451)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'ipOptions
        '
        '
        '
        '
        Me.ipOptions.BackgroundStyle.Class = "ItemPanel"
        Me.ipOptions.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ipOptions.ContainerControlProcessDialogKey = True
        Me.ipOptions.FadeEffect = False
        Me.ipOptions.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biBasics, Me.biSilentLogins, Me.biProxy, Me.biSystemLocks, Me.biStorage})
        Me.ipOptions.LayoutOrientation = DevComponents.DotNetBar.eOrientation.Vertical
        Me.ipOptions.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.ipOptions.Location = New System.Drawing.Point(12, 12)
        Me.ipOptions.Name = "ipOptions"
        Me.ipOptions.Size = New System.Drawing.Size(134, 433)
        Me.ipOptions.TabIndex = 0
        Me.ipOptions.Text = "Options"
        '
        'biBasics
        '
        Me.biBasics.Checked = True
        Me.biBasics.Name = "biBasics"
        Me.biBasics.OptionGroup = "Options"
        Me.biBasics.Text = "Basics"
        '
        'biSilentLogins
        '
        Me.biSilentLogins.Name = "biSilentLogins"
        Me.biSilentLogins.OptionGroup = "Options"
        Me.biSilentLogins.Text = "Accounts"
        '
        'biProxy
        '
        Me.biProxy.Name = "biProxy"
        Me.biProxy.OptionGroup = "Options"
        Me.biProxy.Text = "Proxy"
        '
        'biSystemLocks
        '
        Me.biSystemLocks.Name = "biSystemLocks"
        Me.biSystemLocks.OptionGroup = "Options"
        Me.biSystemLocks.Text = "Remove locks"
        '
        'biStorage
        '
        Me.biStorage.Name = "biStorage"
        Me.biStorage.OptionGroup = "Options"
        Me.biStorage.Text = "Storage"
        '
        'pnlProxyChild
        '
        Me.pnlProxyChild.AutoScroll = True
        Me.pnlProxyChild.CanvasColor = System.Drawing.SystemColors.Window
        Me.pnlProxyChild.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.pnlProxyChild.Controls.Add(Me.pnlProxyGrandChild)
        Me.pnlProxyChild.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlProxyChild.Location = New System.Drawing.Point(1, 1)
        Me.pnlProxyChild.Name = "pnlProxyChild"
        Me.pnlProxyChild.Size = New System.Drawing.Size(461, 431)
        '
        '
        '
        Me.pnlProxyChild.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.pnlProxyChild.Style.BackColor1.Color = System.Drawing.SystemColors.Window
        Me.pnlProxyChild.Style.BackColor2.Color = System.Drawing.SystemColors.Window
        Me.pnlProxyChild.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.pnlProxyChild.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.pnlProxyChild.Style.GradientAngle = 90
        Me.pnlProxyChild.TabIndex = 1
        '
        'pnlProxyGrandChild
        '
        Me.pnlProxyGrandChild.BackColor = System.Drawing.Color.White
        Me.pnlProxyGrandChild.Controls.Add(Me.rbManualProxy)
        Me.pnlProxyGrandChild.Controls.Add(Me.rbSystemProxy)
        Me.pnlProxyGrandChild.Controls.Add(Me.rbNoProxy)
        Me.pnlProxyGrandChild.Controls.Add(Me.lblProxy)
        Me.pnlProxyGrandChild.Controls.Add(Me.pnlProxySettings)
        Me.pnlProxyGrandChild.Controls.Add(Me.btnTest)
        Me.pnlProxyGrandChild.Location = New System.Drawing.Point(3, 3)
        Me.pnlProxyGrandChild.Name = "pnlProxyGrandChild"
        Me.pnlProxyGrandChild.Size = New System.Drawing.Size(440, 417)
        Me.pnlProxyGrandChild.TabIndex = 0
        '
        'rbManualProxy
        '
        Me.rbManualProxy.AutoSize = True
        Me.rbManualProxy.Location = New System.Drawing.Point(14, 82)
        Me.rbManualProxy.Name = "rbManualProxy"
        Me.rbManualProxy.Size = New System.Drawing.Size(172, 17)
        Me.rbManualProxy.TabIndex = 3
        Me.rbManualProxy.TabStop = True
        Me.rbManualProxy.Text = "&Manual proxy configuration:"
        Me.rbManualProxy.UseVisualStyleBackColor = True
        '
        'rbSystemProxy
        '
        Me.rbSystemProxy.AutoSize = True
        Me.rbSystemProxy.Location = New System.Drawing.Point(14, 59)
        Me.rbSystemProxy.Name = "rbSystemProxy"
        Me.rbSystemProxy.Size = New System.Drawing.Size(156, 17)
        Me.rbSystemProxy.TabIndex = 2
        Me.rbSystemProxy.TabStop = True
        Me.rbSystemProxy.Text = "&Use system proxy settings"
        Me.rbSystemProxy.UseVisualStyleBackColor = True
        '
        'rbNoProxy
        '
        Me.rbNoProxy.AutoSize = True
        Me.rbNoProxy.Location = New System.Drawing.Point(14, 36)
        Me.rbNoProxy.Name = "rbNoProxy"
        Me.rbNoProxy.Size = New System.Drawing.Size(71, 17)
        Me.rbNoProxy.TabIndex = 1
        Me.rbNoProxy.TabStop = True
        Me.rbNoProxy.Text = "No prox&y"
        Me.rbNoProxy.UseVisualStyleBackColor = True
        '
        'lblProxy
        '
        Me.lblProxy.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProxy.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(245, Byte), Integer))
        '
        '
        '
        Me.lblProxy.BackgroundStyle.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.lblProxy.BackgroundStyle.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.lblProxy.BackgroundStyle.BorderBottomColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblProxy.BackgroundStyle.BorderBottomWidth = 1
        Me.lblProxy.BackgroundStyle.Class = ""
        Me.lblProxy.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblProxy.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProxy.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.lblProxy.Location = New System.Drawing.Point(4, 4)
        Me.lblProxy.Name = "lblProxy"
        Me.lblProxy.PaddingLeft = 3
        Me.lblProxy.SingleLineColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.lblProxy.Size = New System.Drawing.Size(433, 23)
        Me.lblProxy.TabIndex = 0
        Me.lblProxy.Text = "Proxy"
        '
        'pnlProxySettings
        '
        Me.pnlProxySettings.Controls.Add(Me.chkBypass)
        Me.pnlProxySettings.Controls.Add(Me.lblAddress)
        Me.pnlProxySettings.Controls.Add(Me.txtPassword2)
        Me.pnlProxySettings.Controls.Add(Me.txtAddress)
        Me.pnlProxySettings.Controls.Add(Me.lblPassword2)
        Me.pnlProxySettings.Controls.Add(Me.lblPort)
        Me.pnlProxySettings.Controls.Add(Me.txtPassword)
        Me.pnlProxySettings.Controls.Add(Me.txtPort)
        Me.pnlProxySettings.Controls.Add(Me.lblPassword)
        Me.pnlProxySettings.Controls.Add(Me.lblAuthentication)
        Me.pnlProxySettings.Controls.Add(Me.txtUsername)
        Me.pnlProxySettings.Controls.Add(Me.rbWindowsAuth)
        Me.pnlProxySettings.Controls.Add(Me.lblUsername)
        Me.pnlProxySettings.Controls.Add(Me.rbBasicAuth)
        Me.pnlProxySettings.Enabled = False
        Me.pnlProxySettings.Location = New System.Drawing.Point(36, 105)
        Me.pnlProxySettings.Name = "pnlProxySettings"
        Me.pnlProxySettings.Size = New System.Drawing.Size(376, 211)
        Me.pnlProxySettings.TabIndex = 4
        '
        'chkBypass
        '
        Me.chkBypass.AutoSize = True
        Me.chkBypass.Location = New System.Drawing.Point(73, 30)
        Me.chkBypass.Name = "chkBypass"
        Me.chkBypass.Size = New System.Drawing.Size(224, 17)
        Me.chkBypass.TabIndex = 7
        Me.chkBypass.Text = "Bypass proxy server for local addresses"
        Me.chkBypass.UseVisualStyleBackColor = True
        '
        'lblAddress
        '
        Me.lblAddress.AutoSize = True
        Me.lblAddress.Location = New System.Drawing.Point(17, 4)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(51, 13)
        Me.lblAddress.TabIndex = 0
        Me.lblAddress.Text = "Address:"
        '
        'txtPassword2
        '
        Me.txtPassword2.Enabled = False
        Me.txtPassword2.Location = New System.Drawing.Point(145, 171)
        Me.txtPassword2.MaxLength = 255
        Me.txtPassword2.Name = "txtPassword2"
        Me.txtPassword2.Size = New System.Drawing.Size(154, 22)
        Me.txtPassword2.TabIndex = 12
        Me.txtPassword2.UseSystemPasswordChar = True
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(73, 1)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(98, 22)
        Me.txtAddress.TabIndex = 5
        '
        'lblPassword2
        '
        Me.lblPassword2.AutoSize = True
        Me.lblPassword2.Enabled = False
        Me.lblPassword2.Location = New System.Drawing.Point(36, 174)
        Me.lblPassword2.Name = "lblPassword2"
        Me.lblPassword2.Size = New System.Drawing.Size(107, 13)
        Me.lblPassword2.TabIndex = 12
        Me.lblPassword2.Text = "Re-enter password:"
        '
        'lblPort
        '
        Me.lblPort.AutoSize = True
        Me.lblPort.Location = New System.Drawing.Point(180, 4)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(31, 13)
        Me.lblPort.TabIndex = 2
        Me.lblPort.Text = "Port:"
        '
        'txtPassword
        '
        Me.txtPassword.Enabled = False
        Me.txtPassword.Location = New System.Drawing.Point(145, 144)
        Me.txtPassword.MaxLength = 255
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(154, 22)
        Me.txtPassword.TabIndex = 11
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(217, 1)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(38, 22)
        Me.txtPort.TabIndex = 6
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Enabled = False
        Me.lblPassword.Location = New System.Drawing.Point(82, 147)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(59, 13)
        Me.lblPassword.TabIndex = 10
        Me.lblPassword.Text = "Password:"
        '
        'lblAuthentication
        '
        Me.lblAuthentication.AutoSize = True
        Me.lblAuthentication.Location = New System.Drawing.Point(17, 55)
        Me.lblAuthentication.Name = "lblAuthentication"
        Me.lblAuthentication.Size = New System.Drawing.Size(84, 13)
        Me.lblAuthentication.TabIndex = 5
        Me.lblAuthentication.Text = "Authentication"
        '
        'txtUsername
        '
        Me.txtUsername.Enabled = False
        Me.txtUsername.Location = New System.Drawing.Point(145, 117)
        Me.txtUsername.MaxLength = 255
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(110, 22)
        Me.txtUsername.TabIndex = 10
        '
        'rbWindowsAuth
        '
        Me.rbWindowsAuth.AutoSize = True
        Me.rbWindowsAuth.Checked = True
        Me.rbWindowsAuth.Location = New System.Drawing.Point(20, 71)
        Me.rbWindowsAuth.Name = "rbWindowsAuth"
        Me.rbWindowsAuth.Size = New System.Drawing.Size(211, 17)
        Me.rbWindowsAuth.TabIndex = 8
        Me.rbWindowsAuth.TabStop = True
        Me.rbWindowsAuth.Text = "Integrated Windows Authentication"
        Me.rbWindowsAuth.UseVisualStyleBackColor = True
        '
        'lblUsername
        '
        Me.lblUsername.AutoSize = True
        Me.lblUsername.Enabled = False
        Me.lblUsername.Location = New System.Drawing.Point(80, 120)
        Me.lblUsername.Name = "lblUsername"
        Me.lblUsername.Size = New System.Drawing.Size(61, 13)
        Me.lblUsername.TabIndex = 8
        Me.lblUsername.Text = "Username:"
        '
        'rbBasicAuth
        '
        Me.rbBasicAuth.AutoSize = True
        Me.rbBasicAuth.Location = New System.Drawing.Point(20, 94)
        Me.rbBasicAuth.Name = "rbBasicAuth"
        Me.rbBasicAuth.Size = New System.Drawing.Size(130, 17)
        Me.rbBasicAuth.TabIndex = 9
        Me.rbBasicAuth.Text = "Basic authentication"
        Me.rbBasicAuth.UseVisualStyleBackColor = True
        '
        'btnTest
        '
        Me.btnTest.Location = New System.Drawing.Point(19, 323)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(110, 23)
        Me.btnTest.TabIndex = 5
        Me.btnTest.Text = "Test Connection"
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'pnlProxy
        '
        Me.pnlProxy.CanvasColor = System.Drawing.SystemColors.Control
        Me.pnlProxy.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.pnlProxy.Controls.Add(Me.pnlProxyChild)
        Me.pnlProxy.Location = New System.Drawing.Point(152, 12)
        Me.pnlProxy.Name = "pnlProxy"
        Me.pnlProxy.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlProxy.Size = New System.Drawing.Size(463, 433)
        '
        '
        '
        Me.pnlProxy.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.pnlProxy.Style.BackColor1.Color = System.Drawing.Color.White
        Me.pnlProxy.Style.BackColor2.Color = System.Drawing.Color.White
        Me.pnlProxy.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.pnlProxy.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.pnlProxy.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.pnlProxy.Style.GradientAngle = 90
        Me.pnlProxy.TabIndex = 4
        Me.pnlProxy.Text = "PanelEx1"
        Me.pnlProxy.Visible = False
        '
        'SuperTabControl1
        '
        '
        '
        '
        Me.SuperTabControl1.ControlBox.CloseBox.Name = ""
        '
        '
        '
        Me.SuperTabControl1.ControlBox.MenuBox.Name = ""
        Me.SuperTabControl1.ControlBox.Name = ""
        Me.SuperTabControl1.ControlBox.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.SuperTabControl1.ControlBox.MenuBox, Me.SuperTabControl1.ControlBox.CloseBox})
        Me.SuperTabControl1.ControlBox.Visible = False
        Me.SuperTabControl1.Controls.Add(Me.SuperTabControlPanel1)
        Me.SuperTabControl1.Location = New System.Drawing.Point(5, 2)
        Me.SuperTabControl1.Name = "SuperTabControl1"
        Me.SuperTabControl1.ReorderTabsEnabled = False
        Me.SuperTabControl1.SelectedTabFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SuperTabControl1.SelectedTabIndex = 0
        Me.SuperTabControl1.Size = New System.Drawing.Size(200, 100)
        Me.SuperTabControl1.TabAlignment = DevComponents.DotNetBar.eTabStripAlignment.Left
        Me.SuperTabControl1.TabFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuperTabControl1.TabIndex = 5
        Me.SuperTabControl1.Tabs.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.SuperTabItem1})
        Me.SuperTabControl1.Text = "SuperTabControl1"
        '
        'SuperTabControlPanel1
        '
        Me.SuperTabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel1.Location = New System.Drawing.Point(100, 0)
        Me.SuperTabControlPanel1.Name = "SuperTabControlPanel1"
        Me.SuperTabControlPanel1.Size = New System.Drawing.Size(100, 100)
        Me.SuperTabControlPanel1.TabIndex = 1
        Me.SuperTabControlPanel1.TabItem = Me.SuperTabItem1
        '
        'SuperTabItem1
        '
        Me.SuperTabItem1.AttachedControl = Me.SuperTabControlPanel1
        Me.SuperTabItem1.GlobalItem = False
        Me.SuperTabItem1.Name = "SuperTabItem1"
        Me.SuperTabItem1.Text = "SuperTabItem1"
        '
        'pnlEntityLocks
        '
        Me.pnlEntityLocks.AutoScroll = True
        Me.pnlEntityLocks.CanvasColor = System.Drawing.SystemColors.Control
        Me.pnlEntityLocks.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.pnlEntityLocks.Controls.Add(Me.PanelEx1)
        Me.pnlEntityLocks.Location = New System.Drawing.Point(152, 12)
        Me.pnlEntityLocks.Name = "pnlEntityLocks"
        Me.pnlEntityLocks.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlEntityLocks.Size = New System.Drawing.Size(463, 433)
        '
        '
        '
        Me.pnlEntityLocks.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.pnlEntityLocks.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.pnlEntityLocks.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.pnlEntityLocks.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.pnlEntityLocks.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.pnlEntityLocks.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.pnlEntityLocks.Style.GradientAngle = 90
        Me.pnlEntityLocks.TabIndex = 6
        Me.pnlEntityLocks.Text = "PanelEx1"
        Me.pnlEntityLocks.Visible = False
        '
        'PanelEx1
        '
        Me.PanelEx1.AutoScroll = True
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Window
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.PanelEx1.Controls.Add(Me.Panel2)
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx1.Location = New System.Drawing.Point(1, 1)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(461, 431)
        '
        '
        '
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.Color = System.Drawing.SystemColors.Window
        Me.PanelEx1.Style.BackColor2.Color = System.Drawing.SystemColors.Window
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 2
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.lockWarningImage)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.lockHelpLink)
        Me.Panel2.Controls.Add(Me.CircularProgress1)
        Me.Panel2.Controls.Add(Me.lvLocks)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.btnRemoveOfficeMasterLocks)
        Me.Panel2.Controls.Add(Me.lblOfficeValLock1)
        Me.Panel2.Controls.Add(Me.LabelX1)
        Me.Panel2.Controls.Add(Me.btnRemoveOfficeValueLocks)
        Me.Panel2.Controls.Add(Me.ContextMenuBar1)
        Me.Panel2.Controls.Add(Me.btnRefresh)
        Me.Panel2.Controls.Add(Me.btnRemoveLocks)
        Me.Panel2.Controls.Add(Me.LabelX2)
        Me.Panel2.Location = New System.Drawing.Point(2, 2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(440, 426)
        Me.Panel2.TabIndex = 2
        '
        'lockWarningImage
        '
        Me.lockWarningImage.Location = New System.Drawing.Point(6, 305)
        Me.lockWarningImage.Name = "lockWarningImage"
        Me.lockWarningImage.Size = New System.Drawing.Size(20, 20)
        Me.lockWarningImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.lockWarningImage.TabIndex = 19
        Me.lockWarningImage.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(28, 309)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(410, 13)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "Removing locks when the item is still in active use may lead to errors in the job"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(5, 285)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(299, 13)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "If an item is locked in error, select it and remove the lock."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(5, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(131, 13)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Locks in the current job:"
        '
        'lockHelpLink
        '
        Me.lockHelpLink.AutoSize = True
        Me.lockHelpLink.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lockHelpLink.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lockHelpLink.Location = New System.Drawing.Point(5, 411)
        Me.lockHelpLink.Name = "lockHelpLink"
        Me.lockHelpLink.Size = New System.Drawing.Size(131, 13)
        Me.lockHelpLink.TabIndex = 15
        Me.lockHelpLink.TabStop = True
        Me.lockHelpLink.Text = "More on removing locks"
        '
        'CircularProgress1
        '
        Me.CircularProgress1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.CircularProgress1.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.CircularProgress1.BackgroundStyle.Class = ""
        Me.CircularProgress1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CircularProgress1.Location = New System.Drawing.Point(164, 136)
        Me.CircularProgress1.Name = "CircularProgress1"
        Me.CircularProgress1.Size = New System.Drawing.Size(140, 34)
        Me.CircularProgress1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.CircularProgress1.TabIndex = 6
        '
        'lvLocks
        '
        Me.lvLocks.AllowDrop = True
        Me.lvLocks.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvLocks.CheckBoxes = True
        Me.lvLocks.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colCheckedOutBy, Me.colNotation, Me.colTitle, Me.colCheckedOutDate, Me.colCheckedOutMachine})
        Me.lvLocks.FullRowSelect = True
        Me.lvLocks.LabelEdit = True
        Me.lvLocks.Location = New System.Drawing.Point(5, 54)
        Me.lvLocks.Name = "lvLocks"
        Me.lvLocks.ShowItemToolTips = True
        Me.lvLocks.Size = New System.Drawing.Size(432, 224)
        Me.lvLocks.TabIndex = 14
        Me.lvLocks.UseCompatibleStateImageBehavior = False
        Me.lvLocks.View = System.Windows.Forms.View.Details
        '
        'colCheckedOutBy
        '
        Me.colCheckedOutBy.Text = "By"
        Me.colCheckedOutBy.Width = 103
        '
        'colNotation
        '
        Me.colNotation.Tag = ""
        Me.colNotation.Text = "Classification"
        Me.colNotation.Width = 82
        '
        'colTitle
        '
        Me.colTitle.Tag = ""
        Me.colTitle.Text = "Title"
        Me.colTitle.Width = 125
        '
        'colCheckedOutDate
        '
        Me.colCheckedOutDate.Text = "Checked out"
        Me.colCheckedOutDate.Width = 94
        '
        'colCheckedOutMachine
        '
        Me.colCheckedOutMachine.Text = "On"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 392)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(218, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Remove locks from Office Master clauses:"
        '
        'btnRemoveOfficeMasterLocks
        '
        Me.btnRemoveOfficeMasterLocks.Enabled = False
        Me.btnRemoveOfficeMasterLocks.Location = New System.Drawing.Point(274, 386)
        Me.btnRemoveOfficeMasterLocks.Name = "btnRemoveOfficeMasterLocks"
        Me.btnRemoveOfficeMasterLocks.Size = New System.Drawing.Size(164, 23)
        Me.btnRemoveOfficeMasterLocks.TabIndex = 12
        Me.btnRemoveOfficeMasterLocks.Text = "Remove office master locks"
        Me.btnRemoveOfficeMasterLocks.UseVisualStyleBackColor = True
        '
        'lblOfficeValLock1
        '
        Me.lblOfficeValLock1.AutoSize = True
        Me.lblOfficeValLock1.Location = New System.Drawing.Point(5, 364)
        Me.lblOfficeValLock1.Name = "lblOfficeValLock1"
        Me.lblOfficeValLock1.Size = New System.Drawing.Size(220, 13)
        Me.lblOfficeValLock1.TabIndex = 10
        Me.lblOfficeValLock1.Text = "Remove locks from the Office Values lists:"
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(245, Byte), Integer))
        '
        '
        '
        Me.LabelX1.BackgroundStyle.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelX1.BackgroundStyle.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.LabelX1.BackgroundStyle.BorderBottomColor = System.Drawing.SystemColors.ButtonShadow
        Me.LabelX1.BackgroundStyle.BorderBottomWidth = 1
        Me.LabelX1.BackgroundStyle.Class = ""
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.LabelX1.Location = New System.Drawing.Point(5, 331)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.PaddingLeft = 3
        Me.LabelX1.SingleLineColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.LabelX1.Size = New System.Drawing.Size(433, 23)
        Me.LabelX1.TabIndex = 9
        Me.LabelX1.Text = "Remove office wide locks"
        '
        'btnRemoveOfficeValueLocks
        '
        Me.btnRemoveOfficeValueLocks.Location = New System.Drawing.Point(274, 359)
        Me.btnRemoveOfficeValueLocks.Name = "btnRemoveOfficeValueLocks"
        Me.btnRemoveOfficeValueLocks.Size = New System.Drawing.Size(164, 23)
        Me.btnRemoveOfficeValueLocks.TabIndex = 8
        Me.btnRemoveOfficeValueLocks.Text = "Remove office value locks"
        Me.btnRemoveOfficeValueLocks.UseVisualStyleBackColor = True
        '
        'ContextMenuBar1
        '
        Me.ContextMenuBar1.AntiAlias = True
        Me.ContextMenuBar1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ctxMenu})
        Me.ContextMenuBar1.Location = New System.Drawing.Point(182, 393)
        Me.ContextMenuBar1.Name = "ContextMenuBar1"
        Me.ContextMenuBar1.Size = New System.Drawing.Size(75, 25)
        Me.ContextMenuBar1.Stretch = True
        Me.ContextMenuBar1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ContextMenuBar1.TabIndex = 6
        Me.ContextMenuBar1.TabStop = False
        Me.ContextMenuBar1.Text = "ContextMenuBar1"
        '
        'ctxMenu
        '
        Me.ctxMenu.AutoExpandOnClick = True
        Me.ctxMenu.Name = "ctxMenu"
        Me.ctxMenu.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biUnlock, Me.biViewLocks})
        Me.ctxMenu.Text = "Locks context menu"
        '
        'biUnlock
        '
        Me.biUnlock.Name = "biUnlock"
        Me.biUnlock.Text = "Remove locks"
        '
        'biViewLocks
        '
        Me.biViewLocks.BeginGroup = True
        Me.biViewLocks.Name = "biViewLocks"
        Me.biViewLocks.Text = "View locks..."
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(362, 29)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(75, 23)
        Me.btnRefresh.TabIndex = 3
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'btnRemoveLocks
        '
        Me.btnRemoveLocks.Enabled = False
        Me.btnRemoveLocks.Location = New System.Drawing.Point(330, 280)
        Me.btnRemoveLocks.Name = "btnRemoveLocks"
        Me.btnRemoveLocks.Size = New System.Drawing.Size(107, 23)
        Me.btnRemoveLocks.TabIndex = 2
        Me.btnRemoveLocks.Text = "Remove job locks"
        Me.btnRemoveLocks.UseVisualStyleBackColor = True
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(245, Byte), Integer))
        '
        '
        '
        Me.LabelX2.BackgroundStyle.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelX2.BackgroundStyle.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.LabelX2.BackgroundStyle.BorderBottomColor = System.Drawing.SystemColors.ButtonShadow
        Me.LabelX2.BackgroundStyle.BorderBottomWidth = 1
        Me.LabelX2.BackgroundStyle.Class = ""
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.LabelX2.Location = New System.Drawing.Point(4, 4)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.PaddingLeft = 3
        Me.LabelX2.SingleLineColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.LabelX2.Size = New System.Drawing.Size(433, 23)
        Me.LabelX2.TabIndex = 0
        Me.LabelX2.Text = "Remove locks"
        '
        'ilLocalSpec
        '
        Me.ilLocalSpec.ImageStream = CType(resources.GetObject("ilLocalSpec.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilLocalSpec.TransparentColor = System.Drawing.Color.Black
        Me.ilLocalSpec.Images.SetKeyName(0, "Transparent")
        Me.ilLocalSpec.Images.SetKeyName(1, "system")
        Me.ilLocalSpec.Images.SetKeyName(2, "office-master")
        Me.ilLocalSpec.Images.SetKeyName(3, "office-masters")
        Me.ilLocalSpec.Images.SetKeyName(4, "prelims")
        Me.ilLocalSpec.Images.SetKeyName(5, "prelims-doc")
        Me.ilLocalSpec.Images.SetKeyName(6, "previous-project")
        Me.ilLocalSpec.Images.SetKeyName(7, "previous-projects")
        Me.ilLocalSpec.Images.SetKeyName(8, "primary-node")
        Me.ilLocalSpec.Images.SetKeyName(9, "schedule")
        Me.ilLocalSpec.Images.SetKeyName(10, "scope")
        Me.ilLocalSpec.Images.SetKeyName(11, "secondary-node")
        Me.ilLocalSpec.Images.SetKeyName(12, "space")
        Me.ilLocalSpec.Images.SetKeyName(13, "spaces")
        Me.ilLocalSpec.Images.SetKeyName(14, "specifications")
        Me.ilLocalSpec.Images.SetKeyName(15, "clause")
        Me.ilLocalSpec.Images.SetKeyName(16, "outline_old")
        Me.ilLocalSpec.Images.SetKeyName(17, "scope-editor")
        Me.ilLocalSpec.Images.SetKeyName(18, "system-outline")
        Me.ilLocalSpec.Images.SetKeyName(19, "performance")
        Me.ilLocalSpec.Images.SetKeyName(20, "products")
        Me.ilLocalSpec.Images.SetKeyName(21, "execution")
        Me.ilLocalSpec.Images.SetKeyName(22, "fabrication")
        Me.ilLocalSpec.Images.SetKeyName(23, "completion")
        Me.ilLocalSpec.Images.SetKeyName(24, "sched-outline")
        Me.ilLocalSpec.Images.SetKeyName(25, "sched-clause")
        Me.ilLocalSpec.Images.SetKeyName(26, "system-inactive")
        Me.ilLocalSpec.Images.SetKeyName(27, "clause-inactive")
        Me.ilLocalSpec.Images.SetKeyName(28, "facility-management")
        Me.ilLocalSpec.Images.SetKeyName(29, "facility-management-inactive")
        Me.ilLocalSpec.Images.SetKeyName(30, "documents")
        Me.ilLocalSpec.Images.SetKeyName(31, "job-details")
        Me.ilLocalSpec.Images.SetKeyName(32, "schedule")
        '
        'ilQUAVOVEX
        '
        Me.ilQUAVOVEX.ImageStream = CType(resources.GetObject("ilQUAVOVEX.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilQUAVOVEX.TransparentColor = System.Drawing.Color.Black
        Me.ilQUAVOVEX.Images.SetKeyName(0, "Transparent.png")
        Me.ilQUAVOVEX.Images.SetKeyName(1, "System")
        Me.ilQUAVOVEX.Images.SetKeyName(2, "QUAVOVEX")
        Me.ilQUAVOVEX.Images.SetKeyName(3, "Office-master")
        Me.ilQUAVOVEX.Images.SetKeyName(4, "Office-masters")
        Me.ilQUAVOVEX.Images.SetKeyName(5, "Prelims")
        Me.ilQUAVOVEX.Images.SetKeyName(6, "Prelims-doc")
        Me.ilQUAVOVEX.Images.SetKeyName(7, "Previous-project")
        Me.ilQUAVOVEX.Images.SetKeyName(8, "Previous-projects")
        Me.ilQUAVOVEX.Images.SetKeyName(9, "Primary-node")
        Me.ilQUAVOVEX.Images.SetKeyName(10, "Schedule")
        Me.ilQUAVOVEX.Images.SetKeyName(11, "Scope")
        Me.ilQUAVOVEX.Images.SetKeyName(12, "Secondary-node")
        Me.ilQUAVOVEX.Images.SetKeyName(13, "Space")
        Me.ilQUAVOVEX.Images.SetKeyName(14, "Spaces")
        Me.ilQUAVOVEX.Images.SetKeyName(15, "Specifications")
        Me.ilQUAVOVEX.Images.SetKeyName(16, "Clause")
        Me.ilQUAVOVEX.Images.SetKeyName(17, "ScheduleOutline")
        Me.ilQUAVOVEX.Images.SetKeyName(18, "ScheduleClause")
        '
        'NodeConnector1
        '
        Me.NodeConnector1.LineColor = System.Drawing.SystemColors.ControlText
        '
        'Node1
        '
        Me.Node1.Name = "Node1"
        '
        'pnlStorage
        '
        Me.pnlStorage.AutoScroll = True
        Me.pnlStorage.CanvasColor = System.Drawing.SystemColors.Control
        Me.pnlStorage.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.pnlStorage.Controls.Add(Me.pnlStorageChild)
        Me.pnlStorage.Location = New System.Drawing.Point(152, 12)
        Me.pnlStorage.Name = "pnlStorage"
        Me.pnlStorage.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlStorage.Size = New System.Drawing.Size(463, 433)
        '
        '
        '
        Me.pnlStorage.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.pnlStorage.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.pnlStorage.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.pnlStorage.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.pnlStorage.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.pnlStorage.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.pnlStorage.Style.GradientAngle = 90
        Me.pnlStorage.TabIndex = 7
        Me.pnlStorage.Text = "PanelEx1"
        Me.pnlStorage.Visible = False
        '
        'pnlStorageChild
        '
        Me.pnlStorageChild.AutoScroll = True
        Me.pnlStorageChild.CanvasColor = System.Drawing.SystemColors.Window
        Me.pnlStorageChild.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.pnlStorageChild.Controls.Add(Me.pnlStorageGrandChild)
        Me.pnlStorageChild.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStorageChild.Location = New System.Drawing.Point(1, 1)
        Me.pnlStorageChild.Name = "pnlStorageChild"
        Me.pnlStorageChild.Size = New System.Drawing.Size(461, 431)
        '
        '
        '
        Me.pnlStorageChild.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.pnlStorageChild.Style.BackColor1.Color = System.Drawing.SystemColors.Window
        Me.pnlStorageChild.Style.BackColor2.Color = System.Drawing.SystemColors.Window
        Me.pnlStorageChild.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.pnlStorageChild.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.pnlStorageChild.Style.GradientAngle = 90
        Me.pnlStorageChild.TabIndex = 2
        '
        'pnlStorageGrandChild
        '
        Me.pnlStorageGrandChild.BackColor = System.Drawing.Color.White
        Me.pnlStorageGrandChild.Controls.Add(Me.lblStorageDesc)
        Me.pnlStorageGrandChild.Controls.Add(Me.lblStorage)
        Me.pnlStorageGrandChild.Controls.Add(Me.gbDefaultFileLocations)
        Me.pnlStorageGrandChild.Location = New System.Drawing.Point(2, 2)
        Me.pnlStorageGrandChild.Name = "pnlStorageGrandChild"
        Me.pnlStorageGrandChild.Size = New System.Drawing.Size(456, 426)
        Me.pnlStorageGrandChild.TabIndex = 2
        '
        'lblStorageDesc
        '
        Me.lblStorageDesc.AutoSize = True
        Me.lblStorageDesc.Location = New System.Drawing.Point(8, 44)
        Me.lblStorageDesc.Name = "lblStorageDesc"
        Me.lblStorageDesc.Size = New System.Drawing.Size(217, 13)
        Me.lblStorageDesc.TabIndex = 2
        Me.lblStorageDesc.Text = "Options for storing your QUAVOVEX Create files"
        '
        'lblStorage
        '
        Me.lblStorage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStorage.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(245, Byte), Integer))
        '
        '
        '
        Me.lblStorage.BackgroundStyle.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.lblStorage.BackgroundStyle.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.lblStorage.BackgroundStyle.BorderBottomColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblStorage.BackgroundStyle.BorderBottomWidth = 1
        Me.lblStorage.BackgroundStyle.Class = ""
        Me.lblStorage.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblStorage.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStorage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.lblStorage.Location = New System.Drawing.Point(4, 4)
        Me.lblStorage.Name = "lblStorage"
        Me.lblStorage.PaddingLeft = 3
        Me.lblStorage.SingleLineColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.lblStorage.Size = New System.Drawing.Size(433, 23)
        Me.lblStorage.TabIndex = 1
        Me.lblStorage.Text = "Storage"
        '
        'gbDefaultFileLocations
        '
        Me.gbDefaultFileLocations.Controls.Add(Me.lblDocuments)
        Me.gbDefaultFileLocations.Controls.Add(Me.txtDocuments)
        Me.gbDefaultFileLocations.Controls.Add(Me.btnDocuments)
        Me.gbDefaultFileLocations.Location = New System.Drawing.Point(8, 73)
        Me.gbDefaultFileLocations.Name = "gbDefaultFileLocations"
        Me.gbDefaultFileLocations.Size = New System.Drawing.Size(429, 57)
        Me.gbDefaultFileLocations.TabIndex = 0
        Me.gbDefaultFileLocations.TabStop = False
        Me.gbDefaultFileLocations.Text = "Default File Locations"
        '
        'lblDocuments
        '
        Me.lblDocuments.AutoSize = True
        Me.lblDocuments.Location = New System.Drawing.Point(6, 26)
        Me.lblDocuments.Name = "lblDocuments"
        Me.lblDocuments.Size = New System.Drawing.Size(65, 13)
        Me.lblDocuments.TabIndex = 0
        Me.lblDocuments.Text = "Documents"
        '
        'txtDocuments
        '
        Me.txtDocuments.Location = New System.Drawing.Point(77, 21)
        Me.txtDocuments.Name = "txtDocuments"
        Me.txtDocuments.Size = New System.Drawing.Size(265, 22)
        Me.txtDocuments.TabIndex = 1
        '
        'btnDocuments
        '
        Me.btnDocuments.Location = New System.Drawing.Point(348, 21)
        Me.btnDocuments.Name = "btnDocuments"
        Me.btnDocuments.Size = New System.Drawing.Size(75, 23)
        Me.btnDocuments.TabIndex = 2
        Me.btnDocuments.Text = "Browse"
        Me.btnDocuments.UseVisualStyleBackColor = True
        '
        'pnlSilentLogins
        '
        Me.pnlSilentLogins.AutoScroll = True
        Me.pnlSilentLogins.CanvasColor = System.Drawing.SystemColors.Control
        Me.pnlSilentLogins.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.pnlSilentLogins.Controls.Add(Me.pnlSilentLoginsChild)
        Me.pnlSilentLogins.Location = New System.Drawing.Point(152, 12)
        Me.pnlSilentLogins.Name = "pnlSilentLogins"
        Me.pnlSilentLogins.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlSilentLogins.Size = New System.Drawing.Size(463, 433)
        '
        '
        '
        Me.pnlSilentLogins.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.pnlSilentLogins.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.pnlSilentLogins.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.pnlSilentLogins.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.pnlSilentLogins.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.pnlSilentLogins.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.pnlSilentLogins.Style.GradientAngle = 90
        Me.pnlSilentLogins.TabIndex = 8
        Me.pnlSilentLogins.Text = "PanelEx1"
        Me.pnlSilentLogins.Visible = False
        '
        'pnlSilentLoginsChild
        '
        Me.pnlSilentLoginsChild.AutoScroll = True
        Me.pnlSilentLoginsChild.CanvasColor = System.Drawing.SystemColors.Window
        Me.pnlSilentLoginsChild.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.pnlSilentLoginsChild.Controls.Add(Me.pnlSilentLoginsGrandChild)
        Me.pnlSilentLoginsChild.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSilentLoginsChild.Location = New System.Drawing.Point(1, 1)
        Me.pnlSilentLoginsChild.Name = "pnlSilentLoginsChild"
        Me.pnlSilentLoginsChild.Size = New System.Drawing.Size(461, 431)
        '
        '
        '
        Me.pnlSilentLoginsChild.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.pnlSilentLoginsChild.Style.BackColor1.Color = System.Drawing.SystemColors.Window
        Me.pnlSilentLoginsChild.Style.BackColor2.Color = System.Drawing.SystemColors.Window
        Me.pnlSilentLoginsChild.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.pnlSilentLoginsChild.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.pnlSilentLoginsChild.Style.GradientAngle = 90
        Me.pnlSilentLoginsChild.TabIndex = 2
        '
        'pnlSilentLoginsGrandChild
        '
        Me.pnlSilentLoginsGrandChild.BackColor = System.Drawing.Color.White
        Me.pnlSilentLoginsGrandChild.Controls.Add(Me.lblSilentLogins)
        Me.pnlSilentLoginsGrandChild.Controls.Add(Me.lblSilentLoginsDesc)
        Me.pnlSilentLoginsGrandChild.Controls.Add(Me.gbBuildingReg)
        Me.pnlSilentLoginsGrandChild.Controls.Add(Me.gbCIS)
        Me.pnlSilentLoginsGrandChild.Location = New System.Drawing.Point(2, 2)
        Me.pnlSilentLoginsGrandChild.Name = "pnlSilentLoginsGrandChild"
        Me.pnlSilentLoginsGrandChild.Size = New System.Drawing.Size(456, 426)
        Me.pnlSilentLoginsGrandChild.TabIndex = 2
        '
        'lblSilentLogins
        '
        Me.lblSilentLogins.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSilentLogins.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(245, Byte), Integer))
        '
        '
        '
        Me.lblSilentLogins.BackgroundStyle.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.lblSilentLogins.BackgroundStyle.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.lblSilentLogins.BackgroundStyle.BorderBottomColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblSilentLogins.BackgroundStyle.BorderBottomWidth = 1
        Me.lblSilentLogins.BackgroundStyle.Class = ""
        Me.lblSilentLogins.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblSilentLogins.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSilentLogins.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.lblSilentLogins.Location = New System.Drawing.Point(4, 4)
        Me.lblSilentLogins.Name = "lblSilentLogins"
        Me.lblSilentLogins.PaddingLeft = 3
        Me.lblSilentLogins.SingleLineColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.lblSilentLogins.Size = New System.Drawing.Size(433, 23)
        Me.lblSilentLogins.TabIndex = 1
        Me.lblSilentLogins.Text = "Accounts"
        '
        'lblSilentLoginsDesc
        '
        Me.lblSilentLoginsDesc.AutoSize = True
        Me.lblSilentLoginsDesc.Location = New System.Drawing.Point(8, 44)
        Me.lblSilentLoginsDesc.Name = "lblSilentLoginsDesc"
        Me.lblSilentLoginsDesc.Size = New System.Drawing.Size(389, 13)
        Me.lblSilentLoginsDesc.TabIndex = 3
        Me.lblSilentLoginsDesc.Text = "Link quickly to reference documents on other sites from within QUAVOVEX Create"
        '
        'gbBuildingReg
        '
        Me.gbBuildingReg.Controls.Add(Me.pbBuildingRegLogo)
        Me.gbBuildingReg.Controls.Add(Me.lblBuildingRegUsername)
        Me.gbBuildingReg.Controls.Add(Me.txtBuildingRegUsername)
        Me.gbBuildingReg.Controls.Add(Me.lblBuildingRegPassword)
        Me.gbBuildingReg.Controls.Add(Me.txtBuildingRegPassword)
        Me.gbBuildingReg.Location = New System.Drawing.Point(8, 73)
        Me.gbBuildingReg.Name = "gbBuildingReg"
        Me.gbBuildingReg.Size = New System.Drawing.Size(430, 79)
        Me.gbBuildingReg.TabIndex = 0
        Me.gbBuildingReg.TabStop = False
        Me.gbBuildingReg.Text = "QUAVOVEX Building Regulations"
        '
        'pbBuildingRegLogo
        '
        Me.pbBuildingRegLogo.Image = My.Resources.Resources.OptionsSilentLoginsBuildingReg_24x24
        Me.pbBuildingRegLogo.InitialImage = My.Resources.Resources.OptionsSilentLoginsBuildingReg_24x24
        Me.pbBuildingRegLogo.Location = New System.Drawing.Point(9, 21)
        Me.pbBuildingRegLogo.Name = "pbBuildingRegLogo"
        Me.pbBuildingRegLogo.Size = New System.Drawing.Size(24, 24)
        Me.pbBuildingRegLogo.TabIndex = 4
        Me.pbBuildingRegLogo.TabStop = False
        '
        'lblBuildingRegUsername
        '
        Me.lblBuildingRegUsername.AutoSize = True
        Me.lblBuildingRegUsername.Location = New System.Drawing.Point(38, 24)
        Me.lblBuildingRegUsername.Name = "lblBuildingRegUsername"
        Me.lblBuildingRegUsername.Size = New System.Drawing.Size(58, 13)
        Me.lblBuildingRegUsername.TabIndex = 0
        Me.lblBuildingRegUsername.Text = "Username"
        '
        'txtBuildingRegUsername
        '
        Me.txtBuildingRegUsername.Location = New System.Drawing.Point(103, 21)
        Me.txtBuildingRegUsername.Name = "txtBuildingRegUsername"
        Me.txtBuildingRegUsername.Size = New System.Drawing.Size(321, 22)
        Me.txtBuildingRegUsername.TabIndex = 3
        '
        'lblBuildingRegPassword
        '
        Me.lblBuildingRegPassword.AutoSize = True
        Me.lblBuildingRegPassword.Location = New System.Drawing.Point(38, 52)
        Me.lblBuildingRegPassword.Name = "lblBuildingRegPassword"
        Me.lblBuildingRegPassword.Size = New System.Drawing.Size(56, 13)
        Me.lblBuildingRegPassword.TabIndex = 2
        Me.lblBuildingRegPassword.Text = "Password"
        '
        'txtBuildingRegPassword
        '
        Me.txtBuildingRegPassword.Location = New System.Drawing.Point(103, 49)
        Me.txtBuildingRegPassword.Name = "txtBuildingRegPassword"
        Me.txtBuildingRegPassword.Size = New System.Drawing.Size(321, 22)
        Me.txtBuildingRegPassword.TabIndex = 4
        Me.txtBuildingRegPassword.UseSystemPasswordChar = True
        '
        'gbCIS
        '
        Me.gbCIS.Controls.Add(Me.pbCIS)
        Me.gbCIS.Controls.Add(Me.lblCISUsername)
        Me.gbCIS.Controls.Add(Me.txtCISUsername)
        Me.gbCIS.Controls.Add(Me.lblCISPassword)
        Me.gbCIS.Controls.Add(Me.txtCISPassword)
        Me.gbCIS.Controls.Add(Me.lblCISProduct)
        Me.gbCIS.Controls.Add(Me.cbCISProduct)
        Me.gbCIS.Location = New System.Drawing.Point(8, 168)
        Me.gbCIS.Name = "gbCIS"
        Me.gbCIS.Size = New System.Drawing.Size(430, 110)
        Me.gbCIS.TabIndex = 2
        Me.gbCIS.TabStop = False
        Me.gbCIS.Text = "The Construction Information Service"
        '
        'pbCIS
        '
        Me.pbCIS.Image = My.Resources.Resources.OptionsSilentLoginsCIS_24x24
        Me.pbCIS.InitialImage = My.Resources.Resources.OptionsSilentLoginsBuildingReg_24x24
        Me.pbCIS.Location = New System.Drawing.Point(12, 21)
        Me.pbCIS.Name = "pbCIS"
        Me.pbCIS.Size = New System.Drawing.Size(24, 24)
        Me.pbCIS.TabIndex = 5
        Me.pbCIS.TabStop = False
        '
        'lblCISUsername
        '
        Me.lblCISUsername.AutoSize = True
        Me.lblCISUsername.Location = New System.Drawing.Point(42, 24)
        Me.lblCISUsername.Name = "lblCISUsername"
        Me.lblCISUsername.Size = New System.Drawing.Size(58, 13)
        Me.lblCISUsername.TabIndex = 0
        Me.lblCISUsername.Text = "Username"
        '
        'txtCISUsername
        '
        Me.txtCISUsername.Location = New System.Drawing.Point(106, 21)
        Me.txtCISUsername.Name = "txtCISUsername"
        Me.txtCISUsername.Size = New System.Drawing.Size(318, 22)
        Me.txtCISUsername.TabIndex = 5
        '
        'lblCISPassword
        '
        Me.lblCISPassword.AutoSize = True
        Me.lblCISPassword.Location = New System.Drawing.Point(41, 52)
        Me.lblCISPassword.Name = "lblCISPassword"
        Me.lblCISPassword.Size = New System.Drawing.Size(56, 13)
        Me.lblCISPassword.TabIndex = 2
        Me.lblCISPassword.Text = "Password"
        '
        'txtCISPassword
        '
        Me.txtCISPassword.Location = New System.Drawing.Point(106, 49)
        Me.txtCISPassword.Name = "txtCISPassword"
        Me.txtCISPassword.Size = New System.Drawing.Size(318, 22)
        Me.txtCISPassword.TabIndex = 6
        Me.txtCISPassword.UseSystemPasswordChar = True
        '
        'lblCISProduct
        '
        Me.lblCISProduct.AutoSize = True
        Me.lblCISProduct.Location = New System.Drawing.Point(41, 80)
        Me.lblCISProduct.Name = "lblCISProduct"
        Me.lblCISProduct.Size = New System.Drawing.Size(47, 13)
        Me.lblCISProduct.TabIndex = 6
        Me.lblCISProduct.Text = "Product"
        '
        'cbCISProduct
        '
        Me.cbCISProduct.FormattingEnabled = True
        Me.cbCISProduct.Location = New System.Drawing.Point(106, 77)
        Me.cbCISProduct.Name = "cbCISProduct"
        Me.cbCISProduct.Size = New System.Drawing.Size(166, 21)
        Me.cbCISProduct.TabIndex = 7
        '
        'pnlBasics
        '
        Me.pnlBasics.AutoScroll = True
        Me.pnlBasics.CanvasColor = System.Drawing.SystemColors.Control
        Me.pnlBasics.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.pnlBasics.Controls.Add(Me.pnlBasicsChild)
        Me.pnlBasics.Location = New System.Drawing.Point(152, 12)
        Me.pnlBasics.Name = "pnlBasics"
        Me.pnlBasics.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlBasics.Size = New System.Drawing.Size(463, 433)
        '
        '
        '
        Me.pnlBasics.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.pnlBasics.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.pnlBasics.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.pnlBasics.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.pnlBasics.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.pnlBasics.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.pnlBasics.Style.GradientAngle = 90
        Me.pnlBasics.TabIndex = 9
        Me.pnlBasics.Text = "PanelEx1"
        Me.pnlBasics.Visible = False
        '
        'pnlBasicsChild
        '
        Me.pnlBasicsChild.AutoScroll = True
        Me.pnlBasicsChild.CanvasColor = System.Drawing.SystemColors.Window
        Me.pnlBasicsChild.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.pnlBasicsChild.Controls.Add(Me.pnlBasicsGrandChild)
        Me.pnlBasicsChild.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBasicsChild.Location = New System.Drawing.Point(1, 1)
        Me.pnlBasicsChild.Name = "pnlBasicsChild"
        Me.pnlBasicsChild.Size = New System.Drawing.Size(461, 431)
        '
        '
        '
        Me.pnlBasicsChild.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.pnlBasicsChild.Style.BackColor1.Color = System.Drawing.SystemColors.Window
        Me.pnlBasicsChild.Style.BackColor2.Color = System.Drawing.SystemColors.Window
        Me.pnlBasicsChild.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.pnlBasicsChild.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.pnlBasicsChild.Style.GradientAngle = 90
        Me.pnlBasicsChild.TabIndex = 2
        '
        'pnlBasicsGrandChild
        '
        Me.pnlBasicsGrandChild.BackColor = System.Drawing.Color.White
        Me.pnlBasicsGrandChild.Controls.Add(Me.gbSaveReminder)
        Me.pnlBasicsGrandChild.Controls.Add(Me.lblBasics)
        Me.pnlBasicsGrandChild.Controls.Add(Me.gbStartPage)
        Me.pnlBasicsGrandChild.Location = New System.Drawing.Point(2, 2)
        Me.pnlBasicsGrandChild.Name = "pnlBasicsGrandChild"
        Me.pnlBasicsGrandChild.Size = New System.Drawing.Size(456, 426)
        Me.pnlBasicsGrandChild.TabIndex = 2
        '
        'gbSaveReminder
        '
        Me.gbSaveReminder.Controls.Add(Me.lbSaveReminderMinutes)
        Me.gbSaveReminder.Controls.Add(Me.saveReminderPeriod)
        Me.gbSaveReminder.Controls.Add(Me.cbEnableSaveReminder)
        Me.gbSaveReminder.Location = New System.Drawing.Point(8, 113)
        Me.gbSaveReminder.Name = "gbSaveReminder"
        Me.gbSaveReminder.Size = New System.Drawing.Size(432, 49)
        Me.gbSaveReminder.TabIndex = 2
        Me.gbSaveReminder.TabStop = False
        Me.gbSaveReminder.Text = "Save reminder"
        '
        'lbSaveReminderMinutes
        '
        Me.lbSaveReminderMinutes.AutoSize = True
        Me.lbSaveReminderMinutes.Location = New System.Drawing.Point(224, 22)
        Me.lbSaveReminderMinutes.Name = "lbSaveReminderMinutes"
        Me.lbSaveReminderMinutes.Size = New System.Drawing.Size(48, 13)
        Me.lbSaveReminderMinutes.TabIndex = 2
        Me.lbSaveReminderMinutes.Text = "minutes"
        '
        'saveReminderPeriod
        '
        Me.saveReminderPeriod.BackColor = System.Drawing.Color.White
        Me.saveReminderPeriod.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.saveReminderPeriod.Location = New System.Drawing.Point(163, 20)
        Me.saveReminderPeriod.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.saveReminderPeriod.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.saveReminderPeriod.Name = "saveReminderPeriod"
        Me.saveReminderPeriod.ReadOnly = True
        Me.saveReminderPeriod.Size = New System.Drawing.Size(52, 22)
        Me.saveReminderPeriod.TabIndex = 1
        Me.saveReminderPeriod.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'cbEnableSaveReminder
        '
        Me.cbEnableSaveReminder.AutoSize = True
        Me.cbEnableSaveReminder.Location = New System.Drawing.Point(9, 21)
        Me.cbEnableSaveReminder.Name = "cbEnableSaveReminder"
        Me.cbEnableSaveReminder.Size = New System.Drawing.Size(151, 17)
        Me.cbEnableSaveReminder.TabIndex = 0
        Me.cbEnableSaveReminder.Text = "Remind me to save every"
        Me.cbEnableSaveReminder.UseVisualStyleBackColor = True
        '
        'lblBasics
        '
        Me.lblBasics.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBasics.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(245, Byte), Integer))
        '
        '
        '
        Me.lblBasics.BackgroundStyle.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.lblBasics.BackgroundStyle.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.lblBasics.BackgroundStyle.BorderBottomColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblBasics.BackgroundStyle.BorderBottomWidth = 1
        Me.lblBasics.BackgroundStyle.Class = ""
        Me.lblBasics.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblBasics.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBasics.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.lblBasics.Location = New System.Drawing.Point(4, 4)
        Me.lblBasics.Name = "lblBasics"
        Me.lblBasics.PaddingLeft = 3
        Me.lblBasics.SingleLineColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.lblBasics.Size = New System.Drawing.Size(433, 23)
        Me.lblBasics.TabIndex = 1
        Me.lblBasics.Text = "Basics"
        '
        'gbStartPage
        '
        Me.gbStartPage.Controls.Add(Me.chkShowStartPageOnDocClose)
        Me.gbStartPage.Controls.Add(Me.chkHideStartPageOnDocOpen)
        Me.gbStartPage.Location = New System.Drawing.Point(8, 33)
        Me.gbStartPage.Name = "gbStartPage"
        Me.gbStartPage.Size = New System.Drawing.Size(432, 71)
        Me.gbStartPage.TabIndex = 0
        Me.gbStartPage.TabStop = False
        Me.gbStartPage.Text = "Start page"
        '
        'chkShowStartPageOnDocClose
        '
        Me.chkShowStartPageOnDocClose.AutoSize = True
        Me.chkShowStartPageOnDocClose.Location = New System.Drawing.Point(9, 44)
        Me.chkShowStartPageOnDocClose.Name = "chkShowStartPageOnDocClose"
        Me.chkShowStartPageOnDocClose.Size = New System.Drawing.Size(246, 17)
        Me.chkShowStartPageOnDocClose.TabIndex = 4
        Me.chkShowStartPageOnDocClose.Text = "Show start page when closing a document"
        Me.chkShowStartPageOnDocClose.UseVisualStyleBackColor = True
        '
        'chkHideStartPageOnDocOpen
        '
        Me.chkHideStartPageOnDocOpen.AutoSize = True
        Me.chkHideStartPageOnDocOpen.Location = New System.Drawing.Point(9, 21)
        Me.chkHideStartPageOnDocOpen.Name = "chkHideStartPageOnDocOpen"
        Me.chkHideStartPageOnDocOpen.Size = New System.Drawing.Size(248, 17)
        Me.chkHideStartPageOnDocOpen.TabIndex = 3
        Me.chkHideStartPageOnDocOpen.Text = "Hide start page when opening a document"
        Me.chkHideStartPageOnDocOpen.UseVisualStyleBackColor = True
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'ElementStyleCheckedOutByCurrentUser
        '
        Me.ElementStyleCheckedOutByCurrentUser.Class = ""
        Me.ElementStyleCheckedOutByCurrentUser.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyleCheckedOutByCurrentUser.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElementStyleCheckedOutByCurrentUser.Name = "ElementStyleCheckedOutByCurrentUser"
        Me.ElementStyleCheckedOutByCurrentUser.TextColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        'ElementStyleCheckedOut
        '
        Me.ElementStyleCheckedOut.Class = ""
        Me.ElementStyleCheckedOut.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyleCheckedOut.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElementStyleCheckedOut.Name = "ElementStyleCheckedOut"
        Me.ElementStyleCheckedOut.TextColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        'ElementStyleBold
        '
        Me.ElementStyleBold.Class = ""
        Me.ElementStyleBold.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyleBold.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElementStyleBold.Name = "ElementStyleBold"
        Me.ElementStyleBold.TextColor = System.Drawing.SystemColors.ControlText
        '
        'ElementStyle1
        '
        Me.ElementStyle1.Class = ""
        Me.ElementStyle1.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElementStyle1.Name = "ElementStyle1"
        Me.ElementStyle1.TextColor = System.Drawing.SystemColors.ControlText
        '
        'frmOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(627, 486)
        Me.Controls.Add(Me.pnlBasics)
        Me.Controls.Add(Me.pnlEntityLocks)
        Me.Controls.Add(Me.pnlProxy)
        Me.Controls.Add(Me.pnlSilentLogins)
        Me.Controls.Add(Me.pnlStorage)
        Me.Controls.Add(Me.ipOptions)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.pnlProxyChild.ResumeLayout(False)
        Me.pnlProxyGrandChild.ResumeLayout(False)
        Me.pnlProxyGrandChild.PerformLayout()
        Me.pnlProxySettings.ResumeLayout(False)
        Me.pnlProxySettings.PerformLayout()
        Me.pnlProxy.ResumeLayout(False)
        CType(Me.SuperTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SuperTabControl1.ResumeLayout(False)
        Me.pnlEntityLocks.ResumeLayout(False)
        Me.PanelEx1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.lockWarningImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ContextMenuBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlStorage.ResumeLayout(False)
        Me.pnlStorageChild.ResumeLayout(False)
        Me.pnlStorageGrandChild.ResumeLayout(False)
        Me.pnlStorageGrandChild.PerformLayout()
        Me.gbDefaultFileLocations.ResumeLayout(False)
        Me.gbDefaultFileLocations.PerformLayout()
        Me.pnlSilentLogins.ResumeLayout(False)
        Me.pnlSilentLoginsChild.ResumeLayout(False)
        Me.pnlSilentLoginsGrandChild.ResumeLayout(False)
        Me.pnlSilentLoginsGrandChild.PerformLayout()
        Me.gbBuildingReg.ResumeLayout(False)
        Me.gbBuildingReg.PerformLayout()
        CType(Me.pbBuildingRegLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbCIS.ResumeLayout(False)
        Me.gbCIS.PerformLayout()
        CType(Me.pbCIS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBasics.ResumeLayout(False)
        Me.pnlBasicsChild.ResumeLayout(False)
        Me.pnlBasicsGrandChild.ResumeLayout(False)
        Me.gbSaveReminder.ResumeLayout(False)
        Me.gbSaveReminder.PerformLayout()
        CType(Me.saveReminderPeriod, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbStartPage.ResumeLayout(False)
        Me.gbStartPage.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ipOptions As DevComponents.DotNetBar.ItemPanel
    Friend WithEvents biProxy As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents pnlProxyChild As DevComponents.DotNetBar.PanelEx
    Friend WithEvents pnlProxyGrandChild As System.Windows.Forms.Panel
    Friend WithEvents lblProxy As DevComponents.DotNetBar.LabelX
    Friend WithEvents pnlProxySettings As System.Windows.Forms.Panel
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents txtPassword2 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword2 As System.Windows.Forms.Label
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents lblAuthentication As System.Windows.Forms.Label
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents rbWindowsAuth As System.Windows.Forms.RadioButton
    Friend WithEvents lblUsername As System.Windows.Forms.Label
    Friend WithEvents rbBasicAuth As System.Windows.Forms.RadioButton
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents chkBypass As System.Windows.Forms.CheckBox
    Friend WithEvents pnlProxy As DevComponents.DotNetBar.PanelEx
    Friend WithEvents SuperTabControl1 As DevComponents.DotNetBar.SuperTabControl
    Friend WithEvents SuperTabControlPanel1 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents SuperTabItem1 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents biSystemLocks As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents pnlEntityLocks As DevComponents.DotNetBar.PanelEx
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnRemoveLocks As System.Windows.Forms.Button
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents NodeConnector1 As DevComponents.AdvTree.NodeConnector
    Friend WithEvents ilQUAVOVEX As System.Windows.Forms.ImageList
    Friend WithEvents Node1 As DevComponents.AdvTree.Node
    Friend WithEvents ContextMenuBar1 As DevComponents.DotNetBar.ContextMenuBar
    Friend WithEvents ctxMenu As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biUnlock As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biViewLocks As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents biStorage As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents pnlStorage As DevComponents.DotNetBar.PanelEx
    Friend WithEvents pnlStorageChild As DevComponents.DotNetBar.PanelEx
    Friend WithEvents pnlStorageGrandChild As System.Windows.Forms.Panel
    Friend WithEvents gbDefaultFileLocations As System.Windows.Forms.GroupBox
    Friend WithEvents btnDocuments As System.Windows.Forms.Button
    Friend WithEvents txtDocuments As System.Windows.Forms.TextBox
    Friend WithEvents lblDocuments As System.Windows.Forms.Label
    Friend WithEvents lblStorage As DevComponents.DotNetBar.LabelX
    Friend WithEvents biSilentLogins As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents pnlSilentLogins As DevComponents.DotNetBar.PanelEx
    Friend WithEvents pnlSilentLoginsChild As DevComponents.DotNetBar.PanelEx
    Friend WithEvents pnlSilentLoginsGrandChild As System.Windows.Forms.Panel
    Friend WithEvents gbCIS As System.Windows.Forms.GroupBox
    Friend WithEvents txtCISPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblCISPassword As System.Windows.Forms.Label
    Friend WithEvents txtCISUsername As System.Windows.Forms.TextBox
    Friend WithEvents lblCISUsername As System.Windows.Forms.Label
    Friend WithEvents lblSilentLogins As DevComponents.DotNetBar.LabelX
    Friend WithEvents gbBuildingReg As System.Windows.Forms.GroupBox
    Friend WithEvents txtBuildingRegPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblBuildingRegPassword As System.Windows.Forms.Label
    Friend WithEvents txtBuildingRegUsername As System.Windows.Forms.TextBox
    Friend WithEvents lblBuildingRegUsername As System.Windows.Forms.Label
    Friend WithEvents pbBuildingRegLogo As System.Windows.Forms.PictureBox
    Friend WithEvents pbCIS As System.Windows.Forms.PictureBox
    Friend WithEvents biBasics As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents pnlBasics As DevComponents.DotNetBar.PanelEx
    Friend WithEvents pnlBasicsChild As DevComponents.DotNetBar.PanelEx
    Friend WithEvents pnlBasicsGrandChild As System.Windows.Forms.Panel
    Friend WithEvents lblBasics As DevComponents.DotNetBar.LabelX
    Friend WithEvents gbStartPage As System.Windows.Forms.GroupBox
    Friend WithEvents chkShowStartPageOnDocClose As System.Windows.Forms.CheckBox
    Friend WithEvents chkHideStartPageOnDocOpen As System.Windows.Forms.CheckBox
    Friend WithEvents lblSilentLoginsDesc As System.Windows.Forms.Label
    Friend WithEvents lblStorageDesc As System.Windows.Forms.Label
    Friend WithEvents lblCISProduct As System.Windows.Forms.Label
    Friend WithEvents cbCISProduct As System.Windows.Forms.ComboBox
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnRemoveOfficeValueLocks As System.Windows.Forms.Button
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblOfficeValLock1 As System.Windows.Forms.Label
    Friend WithEvents rbManualProxy As System.Windows.Forms.RadioButton
    Friend WithEvents rbSystemProxy As System.Windows.Forms.RadioButton
    Friend WithEvents rbNoProxy As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnRemoveOfficeMasterLocks As System.Windows.Forms.Button
    Friend WithEvents CircularProgress1 As DevComponents.DotNetBar.Controls.CircularProgress
    Friend WithEvents ElementStyleCheckedOutByCurrentUser As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents ElementStyleCheckedOut As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents ElementStyleBold As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents ElementStyle1 As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents lvLocks As System.Windows.Forms.ListView
    Friend WithEvents colTitle As System.Windows.Forms.ColumnHeader
    Friend WithEvents colNotation As System.Windows.Forms.ColumnHeader
    Friend WithEvents colCheckedOutBy As System.Windows.Forms.ColumnHeader
    Friend WithEvents ilLocalSpec As System.Windows.Forms.ImageList
    Friend WithEvents colCheckedOutDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents colCheckedOutMachine As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lockHelpLink As System.Windows.Forms.LinkLabel
    Friend WithEvents lockWarningImage As System.Windows.Forms.PictureBox
    Friend WithEvents gbSaveReminder As System.Windows.Forms.GroupBox
    Friend WithEvents lbSaveReminderMinutes As Label
    Friend WithEvents saveReminderPeriod As NumericUpDown
    Friend WithEvents cbEnableSaveReminder As CheckBox
End Class
