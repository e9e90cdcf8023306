' An options dialog that loads application settings into its controls when it opens and writes
' them back when OK is pressed. It has five setting pages (basics, proxy, silent logins, storage
' and entity locks), and only one is visible at a time. The entity-lock page fills its list on a
' BackgroundWorker: GetListViewitems runs off the UI thread, and RunWorkerCompleted adds the
' finished items on the UI thread. The session token and unlock delegate passed to the constructor
' are used later by the office value and office master lock removal buttons, which call the online
' services. Proxy changes can be tried out with a temporary session proxy before they are saved.
Imports System.Net
Imports ElteNex
Imports ElteNex.QUAVOVEXOnlineService

Public Class frmOptions

    ''' <summary>
    ''' Supplies the locked items for the lock list; when it is Nothing, PopulateEntityLockList does
    ''' nothing and the list stays empty.
    ''' </summary>
    Private m_objSpecification As DorvaBex.Specification
    Private _removeLocks As RemoveLocks
    Private m_strToken As String
    ''' <summary>
    ''' Checked before any office master locks are removed; when it returns False, no service call
    ''' is made.
    ''' </summary>
    Private m_objCanUnlockOfficeMaster As CanUnlockOfficeMaster
    ''' <summary>
    ''' Maps each display name to the product code that is stored in SilentLoginSettings.CISProduct.
    ''' The combobox is filled by walking this dictionary, and SaveSilentLoginsSettings reads it
    ''' back with ElementAt, so both depend on it enumerating in the same order.
    ''' </summary>
    Private m_colCISProducts As Dictionary(Of String, String)

    ''' <summary>
    ''' Each pair holds the text shown in the combobox and the product code that is saved.
    ''' </summary>
    Private CISProduct_CISBR As New KeyValuePair(Of String, String)("CIS (Building Regulations)", "CISBR")
    Private CISProduct_CISNBSB As New KeyValuePair(Of String, String)("CIS (QUAVOVEX Building)", "CISNBSB")
    Private CISProduct_CISUK As New KeyValuePair(Of String, String)("CIS (UK)", "CIS")
    Private CISProduct_ICIS As New KeyValuePair(Of String, String)("Irish CIS (Basic)", "ICIS")
    Private CISProduct_PICIS As New KeyValuePair(Of String, String)("Irish CIS (Plus)", "PICIS")

    Public Enum CISProduct As Integer
        CISBR = 0
        CISNBSB = 1
        CIS = 2
        ICIS = 3
        PICIS = 4
    End Enum

    Public Delegate Function CanUnlockOfficeMaster() As Boolean

    ''' <summary>
    ''' Only stores its arguments and prepares controls; no settings are read until the Load event
    ''' fires.
    ''' </summary>
    Public Sub New(ByVal strToken As String, ByVal objSpec As DorvaBex.Specification, removeLocks As RemoveLocks, ByVal objUnlockOM As CanUnlockOfficeMaster)
        ' This call is required by the designer.

        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        m_objSpecification = objSpec
        _removeLocks = removeLocks
        m_objCanUnlockOfficeMaster = objUnlockOM

        m_colCISProducts = New Dictionary(Of String, String)

        ' The order of these Add calls sets the combobox order, so "CIS (UK)" is index 0, which is
        ' the product saved when no CIS credentials are entered.
        m_colCISProducts.Add(CISProduct_CISUK.Key, CISProduct_CISUK.Value)
        m_colCISProducts.Add(CISProduct_CISBR.Key, CISProduct_CISBR.Value)
        m_colCISProducts.Add(CISProduct_CISNBSB.Key, CISProduct_CISNBSB.Value)

        m_colCISProducts.Add(CISProduct_ICIS.Key, CISProduct_ICIS.Value)
        m_colCISProducts.Add(CISProduct_PICIS.Key, CISProduct_PICIS.Value)

        ' The office master lock button is enabled only when there is a token and the user has
        ' permission; otherwise it keeps its designer state.
        If (Not String.IsNullOrEmpty(strToken)) Then
            If NorleZo.PermissionsManager.SharedManager.CanPerformOfficeMastersActions Then
                btnRemoveOfficeMasterLocks.Enabled = True
            End If
        End If

        lockWarningImage.Image = System.Drawing.SystemIcons.Warning.ToBitmap()

        lockHelpLink.LinkBehavior = LinkBehavior.HoverUnderline

        ' This token is sent to both lock-removal web services.
        m_strToken = strToken

    End Sub

    ''' <summary>
    ''' Only requests cancellation. DoWork checks for it once, before the lock query starts, so a
    ''' query already running still completes.
    ''' </summary>
    Private Sub frmOptions_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If BackgroundWorker1.IsBusy Then BackgroundWorker1.CancelAsync()

    End Sub

    ''' <summary>
    ''' Cancelling stops the form from entering the title-bar help cursor mode; F1 help is handled
    ''' in frmOptions_KeyDown instead.
    ''' </summary>
    Private Sub frmOptions_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Settings are loaded before the Basics panel is shown, so every page is filled when the
    ''' dialog first appears.
    ''' </summary>
    Private Sub frmOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadSettings()
        biBasics_Click(sender, e)
    End Sub

#Region "All settings"

    Private Sub LoadSettings()

        LoadBasicSettings()
        LoadProxySettings()
        LoadSilentLoginsSettings()
        LoadStorageSettings()

    End Sub

    ''' <summary>
    ''' Saves run in this order. If one throws, the pages saved before it stay saved and the later
    ''' ones are skipped.
    ''' </summary>
    Private Sub SaveSettings()
        SaveBasicSettings()
        SaveProxySettings()
        SaveSilentLoginsSettings()
        SaveStorageSettings()
    End Sub

#End Region

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            SaveSettings()
            Me.DialogResult = DialogResult.OK
        Catch exc As Exception
            ' A failed save, such as a non-numeric port in Convert.ToInt32, is logged, and
            ' DialogResult None keeps the dialog open.
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.WARNING, exc.Message)
            Me.DialogResult = DialogResult.None
        End Try
    End Sub

    ''' <summary>
    ''' The host, port and authentication controls work only in manual mode.
    ''' </summary>
    Private Sub rbManualProxy_CheckedChanged(sender As Object, e As EventArgs) Handles rbManualProxy.CheckedChanged
        pnlProxySettings.Enabled = rbManualProxy.Checked
        If pnlProxySettings.Enabled Then
            txtAddress.SelectAll()
            txtAddress.Focus()
        End If
    End Sub

    Private Sub biAdvanced_Click(sender As Object, e As EventArgs) Handles biProxy.Click
        ShowSinglePanel(pnlProxy)
    End Sub

    ''' <summary>
    ''' The list is loaded only the first time this page is opened while it is empty; after that,
    ''' the Refresh button reloads it.
    ''' </summary>
    Private Sub biSystemLocks_Click(sender As Object, e As EventArgs) Handles biSystemLocks.Click
        If lvLocks.Items.Count = 0 Then
            If Not BackgroundWorker1.IsBusy Then
                PopulateEntityLockList()
            End If
        End If
        ShowSinglePanel(pnlEntityLocks)
    End Sub

    ''' <summary>
    ''' The username and both password boxes apply only to basic authentication; with Windows
    ''' authentication they are disabled.
    ''' </summary>
    Private Sub rbBasicAuth_CheckedChanged(sender As Object, e As EventArgs) Handles rbBasicAuth.CheckedChanged
        Me.txtUsername.Enabled = rbBasicAuth.Checked
        Me.lblUsername.Enabled = rbBasicAuth.Checked
        Me.txtPassword.Enabled = rbBasicAuth.Checked
        Me.lblPassword.Enabled = rbBasicAuth.Checked
        Me.txtPassword2.Enabled = rbBasicAuth.Checked
        Me.lblPassword2.Enabled = rbBasicAuth.Checked

        If rbBasicAuth.Checked Then
            txtUsername.SelectAll()
            txtUsername.Focus()
        End If
    End Sub

    Private Sub btnTest_Click(sender As Object, e As EventArgs) Handles btnTest.Click
        Cursor.Current = Cursors.WaitCursor
        btnTest.Enabled = False
        btnTest.Text = "Please wait..."
        'just save the proxy settings for this session
        Dim previous As IWebProxy = WebRequest.DefaultWebProxy
        Dim objService As CAWSServiceClient = Nothing
        ' The chosen proxy is installed as the process-wide default only for this test. Finally
        ' puts the previous proxy back on every path, including the early Exit Sub for invalid
        ' entries, and also resets the button.
        Try
            'confirm entries are valid
            If Not CheckProxySettingsAreValid() Then
                MessageBox.Show("The proxy settings are not valid.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' This mirrors the three modes in SaveProxySettings: manual with or without
            ' credentials, the system proxy, or Nothing for a direct connection.
            Dim proxy As IWebProxy
            If rbManualProxy.Checked Then
                If rbBasicAuth.Checked Then
                    proxy = Settings.ProxySettings.GetProxyServerFromCredentials(txtAddress.Text, Convert.ToInt32(txtPort.Text), chkBypass.Checked, txtUsername.Text, txtPassword.Text)
                Else
                    proxy = Settings.ProxySettings.GetProxyServerFromCredentials(txtAddress.Text, Convert.ToInt32(txtPort.Text), chkBypass.Checked)
                End If
            ElseIf rbSystemProxy.Checked Then
                proxy = Settings.ProxySettings.GetDefaultProxyServer()
            Else
                proxy = Nothing
            End If
            WebRequest.DefaultWebProxy = proxy

            ' Creating and pinging this client is what tests the proxy now set as
            ' WebRequest.DefaultWebProxy.
            objService = New CAWSServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService)
            objService.PingWebService()

            MessageBox.Show(Me, "Test connection succeeded", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch exc As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.WARNING, exc.Message)
            Dim errMsg As String = "Unable to connect to remote server."
            Dim suggestion As String = "Please confirm your Internet connection settings with your network administrator."

            ' If the network is unavailable, the message says so. A 407 in the exception text
            ' takes priority and reports failed authentication.
            If Not My.Computer.Network.IsAvailable Then
                errMsg = "Unable to detect network connection"
            End If
            If exc.Message.Contains("(407) Proxy Authentication Required") Then
                errMsg = "Authentication has failed"
            End If

            MessageBox.Show(Me, errMsg, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            'set it back to the default
            WebRequest.DefaultWebProxy = previous

            'reset the button back to default
            btnTest.Enabled = True
            btnTest.Text = "Test Connection"

            ' The client is closed, or aborted if it is faulted, through CloseClient so its
            ' channel does not stay open.
            If Not objService Is Nothing Then
                CloseClient(objService)
                objService = Nothing
                GC.Collect()
            End If
        End Try
        Cursor.Current = Cursors.Default
    End Sub

#Region "Proxy Settings"

    ''' <summary>
    ''' Picks the mode from the stored values. DoNotUseProxy wins first, an empty hostname means the
    ''' system proxy, and anything else is manual. Manual mode uses basic authentication only when a
    ''' username is stored.
    ''' </summary>
    Private Sub LoadProxySettings()
        Dim proxyServer = Settings.ProxySettings.ProxyHostname
        If Settings.ProxySettings.DoNotUseProxy Then
            rbNoProxy.Checked = True
        ElseIf String.IsNullOrEmpty(proxyServer) Then
            rbSystemProxy.Checked = True
        Else
            rbManualProxy.Checked = True

            Dim proxyPort = Settings.ProxySettings.ProxyPort

            Dim proxyUsername = Settings.ProxySettings.ProxyUsername
            Dim proxyPass = Settings.ProxySettings.ProxyPass

            txtAddress.Text = proxyServer
            txtPort.Text = proxyPort

            chkBypass.Checked = Settings.ProxySettings.BypassProxy

            If String.IsNullOrEmpty(proxyUsername) Then
                rbWindowsAuth.Checked = True
            Else
                rbBasicAuth.Checked = True

                txtUsername.Text = proxyUsername
                txtPassword.Text = proxyPass
                txtPassword2.Text = proxyPass
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the settings and then rebuilds the session proxy from them, so a change takes effect
    ''' without a restart.
    ''' </summary>
    Private Sub SaveProxySettings()

        If rbManualProxy.Checked Then
            Settings.ProxySettings.ProxyHostname = txtAddress.Text
            Settings.ProxySettings.ProxyPort = Convert.ToInt32(txtPort.Text)
            Settings.ProxySettings.BypassProxy = chkBypass.Checked
            Settings.ProxySettings.DoNotUseProxy = False

            ' Windows authentication is stored as an empty username and password, which
            ' LoadProxySettings reads back as Windows authentication.
            If rbWindowsAuth.Checked Then
                Settings.ProxySettings.ProxyUsername = ""
                Settings.ProxySettings.ProxyPass = ""

            ElseIf rbBasicAuth.Checked Then
                Settings.ProxySettings.ProxyUsername = txtUsername.Text
                Settings.ProxySettings.ProxyPass = txtPassword.Text
            End If
        Else
            ' Saving the system proxy clears the hostname and sets DoNotUseProxy to False. On the
            ' next load, the empty hostname selects rbSystemProxy again.
            Settings.ProxySettings.ProxyHostname = ""
            Settings.ProxySettings.ProxyPort = 0
            Settings.ProxySettings.BypassProxy = False
            Settings.ProxySettings.ProxyUsername = ""
            Settings.ProxySettings.ProxyPass = ""
            Settings.ProxySettings.DoNotUseProxy = rbNoProxy.Checked
        End If
        'update proxy on current session
        WebRequest.DefaultWebProxy = Settings.ProxySettings.GetProxyServerFromSettings()
    End Sub

    ''' <summary>
    ''' Only manual mode is checked. For example, address "proxy", port "8080" and basic passwords
    ''' "a" and "b" give False because the passwords differ; the same entries with matching
    ''' passwords give True.
    ''' </summary>
    Private Function CheckProxySettingsAreValid() As Boolean
        If rbManualProxy.Checked Then
            If txtAddress.Text <> "" AndAlso txtPort.Text <> "" Then
                If rbBasicAuth.Checked Then
                    If txtPassword.Text <> txtPassword2.Text Then
                        Return False
                    End If
                End If
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If
    End Function

#End Region

#Region "Remove system locks"

    ''' <summary>
    ''' BeginUpdate here is paired with EndUpdate in RunWorkerCompleted, which runs whether the work
    ''' finishes, is cancelled or fails.
    ''' </summary>
    Private Sub PopulateEntityLockList()
        If m_objSpecification Is Nothing Then
            Exit Sub
        End If

        ' Skipping the call while the worker is busy stops RunWorkerAsync from throwing and stops
        ' the list from being cleared twice.
        If Not BackgroundWorker1.IsBusy Then
            CircularProgress1.Visible = True
            CircularProgress1.IsRunning = True
            lvLocks.Cursor = Cursors.AppStarting
            lvLocks.BeginUpdate()
            lvLocks.Items.Clear()

            BackgroundWorker1.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' Runs on a worker thread. Any exception is logged and reported as a cancellation, so the
    ''' completed handler adds nothing.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim worker As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)
        e.Result = Nothing
        If worker.CancellationPending = True Then
            e.Cancel = True
            Exit Sub
        End If

        Try
            ' The items are built here as an array. Only RunWorkerCompleted touches the ListView
            ' itself.
            Dim colItems As List(Of ListViewItem) = GetListViewitems()
            e.Result = colItems.ToArray()
        Catch exc As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.WARNING, exc.Message)
            e.Cancel = True
        End Try
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged

    End Sub

    ''' <summary>
    ''' Runs on the UI thread. The remove button is reset and is enabled again only if a loaded item
    ''' is already checked.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        CircularProgress1.IsRunning = False
        CircularProgress1.Visible = False

        If Not e.Cancelled Then
            Dim items() As ListViewItem = CType(e.Result, ListViewItem())
            btnRemoveLocks.Enabled = False
            If Not items Is Nothing AndAlso items.Length > 0 Then
                lvLocks.Items.AddRange(e.Result)
                If lvLocks.CheckedItems.Count > 0 Then
                    btnRemoveLocks.Enabled = True
                End If
            End If
        End If

        ' Always runs, so the BeginUpdate from PopulateEntityLockList is balanced even when
        ' nothing is added.
        lvLocks.EndUpdate()
        lvLocks.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Builds one row per visible locked item, sorted by Notation. The columns are: who checked it
    ''' out, the formatted notation, the title, the checkout date, and the machine. The row Name is
    ''' the item ID and its Tag holds the wrapper, which RemoveLocks reads back.
    ''' </summary>
    Private Function GetListViewitems() As List(Of ListViewItem)
        Dim objItems As New List(Of ListViewItem)
        Dim colSpecNotesLockedItems As List(Of DorvaBex.LockedItemWrapper) = m_objSpecification.GetAllLockedItems()
        If Not colSpecNotesLockedItems Is Nothing Then
            ' Sorts in place by the raw notation, before the notation is reformatted for display.
            colSpecNotesLockedItems.Sort(New LockedEntityComparer)

            For Each objLockedItem In colSpecNotesLockedItems
                If objLockedItem.ListItemType.IsHidden Then
                    Continue For
                End If

                Dim objListItem As New ListViewItem(objLockedItem.CheckedOutBy)
                objListItem.Name = objLockedItem.ItemID.ToString()
                objListItem.Tag = objLockedItem

                Dim notation = objLockedItem.Notation
                If Not String.IsNullOrEmpty(notation) Then
                    ' Underscore-separated notations are rewritten for display. For example,
                    ' "A_B_C_D" becomes "A-B-C/D" and "A_B_C" becomes "A-B-C", while
                    ' ClauseTextNote items keep their notation unchanged.
                    Dim parts() As String = notation.Split(New [Char]() {"_"c})
                    'if an item type 2, then do not add another section
                    If (objLockedItem.ItemType <> DorvaBex.LockedItemWrapper.ItemTypes.ClauseTextNote) Then
                        If parts.Length > 3 Then
                            notation = String.Format("{0}-{1}-{2}/{3}", parts(0), parts(1), parts(2), parts(3))
                        Else
                            notation = String.Format("{0}-{1}-{2}", parts(0), parts(1), parts(2))
                        End If
                    End If
                End If
                ' An empty or blank notation is shown as "-" so the column is never blank.
                If String.IsNullOrWhiteSpace(notation) Then
                    notation = "-"
                End If
                objListItem.SubItems.Add(notation)

                objListItem.SubItems.Add(objLockedItem.Title)
                objListItem.SubItems.Add(String.Format("{0:dd/MM/yyyy HH:mm:ss}", objLockedItem.CheckedOutDate))
                objListItem.SubItems.Add(objLockedItem.CheckedOutOnMachine)
                objItems.Add(objListItem)
            Next
        End If
        Return objItems

    End Function

    ''' <summary>
    ''' Sorts locked items by Notation using String.Compare, which is culture-sensitive and places
    ''' Nothing before any string.
    ''' </summary>
    Private Class LockedEntityComparer
        Implements IComparer(Of DorvaBex.LockedItemWrapper)

        Public Function Compare(x As DorvaBex.LockedItemWrapper, y As DorvaBex.LockedItemWrapper) As Integer Implements IComparer(Of DorvaBex.LockedItemWrapper).Compare
            Return String.Compare(x.Notation, y.Notation)
        End Function
    End Class

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        PopulateEntityLockList()
    End Sub

    Private Sub btnRemoveLocks_Click(sender As Object, e As EventArgs) Handles btnRemoveLocks.Click
        RemoveLocks()
    End Sub

    ''' <summary>
    ''' Removes the locks on the checked rows and reloads the list only when the removal reports
    ''' success. The benchmark is started and ended with the same name and key.
    ''' </summary>
    Private Sub RemoveLocks()

        QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.Create("Specification.RemoveLocks", "Job")

        Dim objItems As System.Collections.Generic.List(Of DorvaBex.LockedItemWrapper)

        ' Each checked row's Tag is the LockedItemWrapper that GetListViewitems stored there.
        objItems = (From x In lvLocks.CheckedItems.Cast(Of ListViewItem)() Select x.Tag).Cast(Of DorvaBex.LockedItemWrapper)().ToList()

        If _removeLocks.Remove(objItems) Then
            PopulateEntityLockList()
        End If

        QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.End("Specification.RemoveLocks", "Job")

    End Sub

    Private Sub biUnlock_Click(sender As Object, e As EventArgs) Handles biUnlock.Click
        RemoveLocks()
    End Sub

    ''' <summary>
    ''' Keeps the remove button enabled only while at least one row is checked; Ctrl+A checking
    ''' every row goes through this handler too.
    ''' </summary>
    Private Sub lvLocks_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles lvLocks.ItemChecked
        If lvLocks.CheckedItems.Count = 0 Then
            btnRemoveLocks.Enabled = False
        Else
            btnRemoveLocks.Enabled = True
        End If
    End Sub

#End Region

#Region "Basic settings"

    Private Sub biBasics_Click(sender As Object, e As EventArgs) Handles biBasics.Click
        ShowSinglePanel(pnlBasics)
    End Sub

    ''' <summary>
    ''' A stored period below the control's Minimum is raised to it. For example, 0 with a minimum
    ''' of 5 shows 5, because the control would not accept the lower value.
    ''' </summary>
    Private Sub LoadBasicSettings()

        Me.chkHideStartPageOnDocOpen.Checked = Settings.BasicSettings.HideStartPageOnDocOpen
        Me.chkShowStartPageOnDocClose.Checked = Settings.BasicSettings.ShowStartPageOnDocClose

        Me.cbEnableSaveReminder.Checked = Settings.BasicSettings.EnableSaveReminders
        Me.saveReminderPeriod.Enabled = Me.cbEnableSaveReminder.Checked

        Dim saveReminderPeriodMinutes As Double = Settings.BasicSettings.SaveReminderPeriod

        If saveReminderPeriodMinutes < Convert.ToDouble(Me.saveReminderPeriod.Minimum) Then
            saveReminderPeriodMinutes = Me.saveReminderPeriod.Minimum
        End If

        Me.saveReminderPeriod.Value = New Decimal(saveReminderPeriodMinutes)

    End Sub

    ''' <summary>
    ''' Besides saving, the new reminder values are pushed to the running save reminder manager so
    ''' they apply at once.
    ''' </summary>
    Private Sub SaveBasicSettings()

        Settings.BasicSettings.HideStartPageOnDocOpen = Me.chkHideStartPageOnDocOpen.Checked
        Settings.BasicSettings.ShowStartPageOnDocClose = Me.chkShowStartPageOnDocClose.Checked

        Settings.BasicSettings.EnableSaveReminders = Me.cbEnableSaveReminder.Checked
        Settings.BasicSettings.SaveReminderPeriod = Me.saveReminderPeriod.Value

        Dim saveReminderManager = SaveReminderManagerFactory.GetInstance
        saveReminderManager.UpdateSettings(Me.cbEnableSaveReminder.Checked, Me.saveReminderPeriod.Value)

    End Sub

#End Region

    Private Sub biSilentLogins_Click(sender As Object, e As EventArgs) Handles biSilentLogins.Click
        ShowSinglePanel(pnlSilentLogins)
    End Sub


#Region "Silent Login Settings"

    ''' <summary>
    ''' Adds the product names in dictionary order and selects the one whose code matches the stored
    ''' product. For example, a stored "ICIS" selects index 3, "Irish CIS (Basic)". If nothing
    ''' matches, index 0 is selected.
    ''' </summary>
    Private Sub LoadSilentLoginsSettings()
        Me.txtBuildingRegUsername.Text = Settings.SilentLoginSettings.BuildRegUsername
        Me.txtBuildingRegPassword.Text = Settings.SilentLoginSettings.BuildRegPassword

        Me.txtCISUsername.Text = Settings.SilentLoginSettings.CISUsername
        Me.txtCISPassword.Text = Settings.SilentLoginSettings.CISPassword

        'load the combobox
        Dim index As Integer = 0
        Dim selectedProduct As Integer = 0
        For Each objKeyValue As KeyValuePair(Of String, String) In m_colCISProducts
            Me.cbCISProduct.Items.Add(objKeyValue.Key)
            If Settings.SilentLoginSettings.CISProduct = objKeyValue.Value Then
                selectedProduct = index
            End If
            index += 1
        Next


        Me.cbCISProduct.SelectedIndex = selectedProduct

    End Sub

    ''' <summary>
    ''' Each credential is trimmed before it is stored.
    ''' </summary>
    Private Sub SaveSilentLoginsSettings()
        'update settings
        Dim strText As String
        strText = Me.txtBuildingRegUsername.Text
        strText = strText.Trim()

        Settings.SilentLoginSettings.BuildRegUsername = strText

        strText = Me.txtBuildingRegPassword.Text
        strText = strText.Trim()
        Settings.SilentLoginSettings.BuildRegPassword = strText

        Dim cisUserName As String
        cisUserName = Me.txtCISUsername.Text
        cisUserName = cisUserName.Trim()
        Settings.SilentLoginSettings.CISUsername = cisUserName

        Dim cisPassword As String
        cisPassword = Me.txtCISPassword.Text
        cisPassword = cisPassword.Trim()
        Settings.SilentLoginSettings.CISPassword = cisPassword

        ' The selected product is saved only when a CIS username or password was entered.
        ' Otherwise, and when nothing is selected, index 0 is used, which saves "CIS".
        Dim selectedIndex As Integer = 0 'cis
        If (Not String.IsNullOrEmpty(cisUserName) Or Not String.IsNullOrEmpty(cisPassword)) Then
            selectedIndex = cbCISProduct.SelectedIndex
        End If
        If selectedIndex < 0 Then
            selectedIndex = 0
        End If
        ' The combobox index is turned back into a code by position, which relies on the same
        ' order LoadSilentLoginsSettings used to fill it.
        Dim cisProduct As String = m_colCISProducts.ElementAt(selectedIndex).Value
        cisProduct = cisProduct.Trim
        Settings.SilentLoginSettings.CISProduct = cisProduct

    End Sub

#End Region

#Region "Storage Settings"

    Private Sub biStorage_Click(sender As Object, e As EventArgs) Handles biStorage.Click
        ShowSinglePanel(pnlStorage)
    End Sub

    Private Sub btnDocuments_Click(sender As Object, e As EventArgs) Handles btnDocuments.Click
        Dim dlg As FolderBrowserDialog

        dlg = New FolderBrowserDialog()
        dlg.SelectedPath = txtDocuments.Text

        If dlg.ShowDialog = DialogResult.OK Then
            txtDocuments.Text = dlg.SelectedPath
        End If
    End Sub

    Private Sub LoadStorageSettings()
        txtDocuments.Text = Settings.StorageSettings.Documents
    End Sub

    ''' <summary>
    ''' A blank or whitespace-only path leaves the stored Documents folder unchanged.
    ''' </summary>
    Private Sub SaveStorageSettings()
        Dim strDocuments As String
        strDocuments = txtDocuments.Text
        strDocuments = strDocuments.Trim()
        If String.IsNullOrWhiteSpace(strDocuments) Then
            Return
        End If
        Settings.StorageSettings.Documents = strDocuments
    End Sub

#End Region

#Region "Utility Methods"

    ''' <summary>
    ''' Hides all five pages and then shows the requested one, so exactly one page is visible.
    ''' </summary>
    Private Sub ShowSinglePanel(ByVal pnlPanelToShow As DevComponents.DotNetBar.PanelEx)
        Me.pnlBasics.Visible = False
        Me.pnlProxy.Visible = False
        Me.pnlEntityLocks.Visible = False
        Me.pnlSilentLogins.Visible = False
        Me.pnlStorage.Visible = False

        pnlPanelToShow.Visible = True
    End Sub

    ''' <summary>
    ''' Close on a faulted channel throws, so a faulted client is aborted instead. If Close throws
    ''' for any other reason, the catch aborts the client as well.
    ''' </summary>
    Private Shared Sub CloseClient(ByVal objClient As System.ServiceModel.ICommunicationObject)
        Try
            If objClient.State = System.ServiceModel.CommunicationState.Faulted Then
                objClient.Abort()
            Else
                objClient.Close()
            End If
        Catch
            objClient.Abort()
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' F1 opens the support site, using the form's Name as the topic.
    ''' </summary>
    Private Sub frmOptions_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            'show help
            ElteNex.Help.HelpManager.ShowSupportWebsite(Me.Name)
        End If
    End Sub

    ''' <summary>
    ''' Asks the office values service to remove locks for this session token. Finally closes the
    ''' client and ends the benchmark on both outcomes, but the success message appears only if the
    ''' call did not throw.
    ''' </summary>
    Private Sub btnRemoveOfficeValueLocks_Click(sender As Object, e As EventArgs) Handles btnRemoveOfficeValueLocks.Click

        QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.Create("Specification.RemoveLocks", "Office Values")

        Dim objProxy As ElteNex.QUAVOVEXOnlineService.OfficeValuesClient
        objProxy = New ElteNex.QUAVOVEXOnlineService.OfficeValuesClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeValues)

        Try
            objProxy.RemoveOfficeValueLocks(m_strToken)
        Catch exc As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.WARNING, exc.Message)
            MessageBox.Show("there was an error while removing the office value locks", "Lock removal error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Finally
            CloseClient(objProxy)
            QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.End("Specification.RemoveLocks", "Office Values")
        End Try

        MessageBox.Show("Office value locks successfully removed", "Office value locks removed", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' The injected delegate decides whether removal may go ahead; only when it returns True is the
    ''' office masters service called with the token.
    ''' </summary>
    Private Sub btnRemoveOfficeMasterLocks_Click(sender As Object, e As EventArgs) Handles btnRemoveOfficeMasterLocks.Click

        QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.Create("Specification.RemoveLocks", "Office Masters")

        If m_objCanUnlockOfficeMaster.Invoke() Then

            Dim objProxy As ElteNex.QUAVOVEXOnlineService.OfficeMastersClient
            objProxy = New ElteNex.QUAVOVEXOnlineService.OfficeMastersClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)

            Try
                objProxy.RemoveOfficeMasterLocks(m_strToken)
            Catch exc As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.WARNING, exc.Message)
                MessageBox.Show("there was an error while removing the office master locks", "Lock removal error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Finally
                CloseClient(objProxy)
                QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.End("Specification.RemoveLocks", "Office Masters")
            End Try

            MessageBox.Show("Office master locks successfully removed", "Office master locks removed", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.End("Specification.RemoveLocks", "Office Master reported it cannot unlock")

    End Sub

    Private Sub lvLocks_KeyPress(sender As Object, e As KeyPressEventArgs) Handles lvLocks.KeyPress

    End Sub

    ''' <summary>
    ''' Ctrl+A checks every row, and each check raises ItemChecked.
    ''' </summary>
    Private Sub lvLocks_KeyDown(sender As Object, e As KeyEventArgs) Handles lvLocks.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.A Then
            For Each item As ListViewItem In lvLocks.Items
                item.Checked = True
            Next

        End If

    End Sub

    Private Sub lockHelpLink_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lockHelpLink.LinkClicked
        ElteNex.Help.HelpManager.ShowSupportWebsite("RemoveLocks")
    End Sub

    ''' <summary>
    ''' The period box can be edited only while reminders are enabled, matching the state set in
    ''' LoadBasicSettings.
    ''' </summary>
    Private Sub cbEnableSaveReminder_CheckedChanged(sender As Object, e As EventArgs) Handles cbEnableSaveReminder.CheckedChanged
        saveReminderPeriod.Enabled = Me.cbEnableSaveReminder.Checked
    End Sub
End Class
