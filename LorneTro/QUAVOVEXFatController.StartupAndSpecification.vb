' Part of the main controller that ties the application's form to its feature managers: sign-in,
' opening and closing jobs, software-update notices and update-checking (validate) status. Once
' the form is shown, the service checks lead to one of three outcomes: the form closes, a
' read-only licence is used, or the online licence is checked. Either licence path reaches
' LoginComplete, which hands the licence to every manager, builds the spec manager and refreshes
' the status bar. OpenSpecification and CloseSpecification pass the job to the same managers in a
' fixed order, and closing first saves dirty editors and stops if the user cancels. The shared
' state lives in m_objLicenceInfo, m_objSpec, m_objSpecMan and m_objOwner, so LoginComplete must
' run before a job is opened or closed.
Imports DorvaBex
Imports QUAVOVEXLogging.Logging
Imports ElteNex
Imports DorvaBex.NotificationCentre
Imports LorneRen
Imports System.Text

Partial Public Class QUAVOVEXFatController
	Implements IDisposable, INBSUIManager

#Region "Properties"

#End Region

#Region "Initialise"

    ''' <summary>
    ''' Builds the permissions tooltip and shows the status-bar permissions button only when some
    ''' permission is restricted. With every permission granted, bLocked stays False and the button
    ''' is hidden.
    ''' </summary>
    Private Sub UpdatePermissionsStatusBar()

        Try

            ' With no licence, or a read-only licence, the button is hidden and no tooltip is
            ' built, because read-only already restricts everything.
            If LicenseInfo Is Nothing OrElse LicenseInfo.ReadOnlyMode Then
                m_objOwner.biUserPermissions.Visible = False
                Return
            End If

            Dim n As NorleZo.PermissionsManager = NorleZo.PermissionsManager.SharedManager
            Dim bLocked As Boolean = False
            Dim strTip As String = ""

            If (Not n.CanPerformOfficeMastersActions) Then
                bLocked = True
                strTip &= "Office Masters are locked." & System.Environment.NewLine
            Else
                strTip &= "Office Masters are available." & System.Environment.NewLine
            End If

            If Not n.CanCreateGuidanceNotes Then
                bLocked = True
                strTip &= "Notes are locked." & System.Environment.NewLine
            Else
                strTip &= "Notes are available." & System.Environment.NewLine
            End If


            ' The three update permissions are judged together. All three denied gives "locked",
            ' all three granted gives "available", and any mix gives "partially available". For
            ' example, notifications allowed but specification updates denied falls to the Else
            ' branch, which sets bLocked and shows the button.
            If (Not n.CanRecieveUpdateNotifications) AndAlso
                (Not n.CanUpdateOfficeMasters) AndAlso
                (Not n.CanUpdateSpecifications) Then
                bLocked = True
                strTip &= "Updates are locked."
            ElseIf n.CanRecieveUpdateNotifications AndAlso
                n.CanUpdateOfficeMasters AndAlso
                n.CanUpdateSpecifications Then
                strTip &= "Updates are available."
            Else
                bLocked = True
                strTip &= "Updates are partially available."
            End If

            ' The tooltip body always ends with a blank line and the prompt to click, after the
            ' three status lines.
            strTip &= System.Environment.NewLine & System.Environment.NewLine & "Click to see all your permissions."

            ' The Size(0, 0) argument lets the tooltip take its size from its text. The tooltip is
            ' set even when the button is about to be hidden.
            m_objOwner.SuperTooltip1.SetSuperTooltip(m_objOwner.biUserPermissions, New DevComponents.DotNetBar.SuperTooltipInfo _
                     ("<b>Current Permissions</b>",
                              "Press F1 for more help.",
                              strTip,
                              Nothing,
                              My.Resources.Help, DevComponents.DotNetBar.eTooltipColor.Info, True,
                              True, New Size(0, 0)))

            ' The button is visible exactly when at least one of the three checks above set
            ' bLocked.
            m_objOwner.biUserPermissions.Visible = bLocked
            ' The status bar is laid out again because the button's visibility may have changed.
            m_objOwner.StatusBar.RecalcLayout()

            n = Nothing
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
        End Try

    End Sub

	''' <summary>
	''' Runs once the owning form is on screen. It closes the splash screen and then picks the
	''' start-up path from the service checks and the connection test.
	''' </summary>
	Public Sub OwningFormShown()
		Try
            SplashScreenManager.CloseSplashScreen()

			Windows.Forms.Cursor.Current = Cursors.WaitCursor


            ' The service-message check runs only when the date check returns ContinueLogIn. Any
            ' other date-check result, including BlockSoftware, is treated as ReadOnlyMode.
            Dim severResult As ServiceMessageResult = If(DoSeverDateCheck() = ServiceMessageResult.ContinueLogIn, DoServiceMessagesAndBlock(), ServiceMessageResult.ReadOnlyMode)
            Select Case severResult
                Case ServiceMessageResult.BlockSoftware
                    m_objOwner.Close()
                ' Read-only start: default permissions are applied and a read-only licence goes
                ' through LoginComplete. All sign-in routes are then disabled, so the session
                ' cannot switch to a full licence.
                Case ServiceMessageResult.ReadOnlyMode
                    'Service Message should force read only mode - need to manufacture a readonly licence that we can pass into LoginComplete.
                    NorleZo.PermissionsManager.SharedManager.SetDefaultPermissions()
                    LoginComplete(NorleZo.LicenceInfo.GetReadOnlyLicence)
                    m_objOwner.biSignIn.Enabled = False
                    m_objOwner.biReadOnly.Enabled = False
                    m_objOwner.biBackstageSignIn.Enabled = False
                    Windows.Forms.Cursor.Current = Cursors.Default
                    ' Returns early because the licence check below must not run once read-only
                    ' has been forced.
                    Return
                Case ServiceMessageResult.ContinueLogIn
            End Select

			' Without a working connection the licence cannot be checked online, so the same
			' read-only licence path is used. Unlike the service-message case, the sign-in buttons
			' stay enabled here.
			If ConnectionTestSucceeded() Then
				CheckLicence("")
			Else
                NorleZo.PermissionsManager.SharedManager.SetDefaultPermissions()
                LoginComplete(NorleZo.LicenceInfo.GetReadOnlyLicence)
			End If

			Windows.Forms.Cursor.Current = Cursors.Default

        Catch ex As System.ServiceModel.Security.MessageSecurityException
            QUAVOVEXLogging.Logging.WriteLogEntry(enumItemSeverity.Warning, ex.Message)
            Windows.Forms.Cursor.Current = Cursors.Default
            Throw ex
        Catch ex As System.ServiceModel.Security.SecurityNegotiationException
            QUAVOVEXLogging.Logging.WriteLogEntry(enumItemSeverity.Warning, ex.Message)
            Windows.Forms.Cursor.Current = Cursors.Default
            Throw ex
        Catch ex As System.ServiceModel.FaultException
            Windows.Forms.Cursor.Current = Cursors.Default
            Throw ex
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(enumItemSeverity.Warning, ex.Message)
            Windows.Forms.Cursor.Current = Cursors.Default
            If ex.Message = "CRASHTEST" Then Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Handles a change of libraries from the licensing manager. The passed value is not used; the
    ''' stored m_objLicenceInfo is sent on instead.
    ''' </summary>
    Private Sub m_objLicensingManager_LibrariesChanged(NewTechContentValue As Integer)
        ' Open editors are offered a save and the job is closed before the library change is
        ' passed on. bClosing starts False so SaveDirtyEditors does not exit early, and the close
        ' goes ahead whatever the user chooses.
        If m_objDocumentTabManager.AreEditorsOpen OrElse m_objDocumentTabManager.AreOfficeMasterEditorsOpen OrElse m_objDocumentTabManager.AreGenericEditorsOpen Then
            Dim bClosing As Boolean
            SaveDirtyEditors(bClosing)
            m_objDocumentTabManager.CloseSpecification(False, False)
            If OfficeMastersManager.IsOfficeMasterEditorOpen Then QUAVOVEXFatController.SharedController.CloseOfficeMasterEditor()
        End If
        LibrariesChanged(Me.m_objLicenceInfo)
    End Sub

#End Region


#Region "Software Updates"

    ''' <summary>
    ''' Callback for the update check started in LoginComplete. The result is stored before the
    ''' Nothing check, so CheckForUpdates always sees the latest result, even an empty one.
    ''' </summary>
    Private Sub OnlineUpdateCheckComplete(objVersionInfo As ElteNex.OnlineUpdates.VersionInfo)
        Me.m_objVersionInfo = objVersionInfo

        If objVersionInfo Is Nothing OrElse m_objOwner Is Nothing Then
            Exit Sub
        End If

        ' The update button is only ever made visible here; this method never hides it again.
        If objVersionInfo.SoftwareUpdateAvailable Then


            ' For example, version "5.2" gives two line breaks after "download:" and then the
            ' product name followed by " v5.2".
            Dim strTip As String = String.Format("A newer version of the software is ready " +
            "for download:{0}{0}{1}", System.Environment.NewLine,
            System.Windows.Forms.Application.ProductName + " v" + objVersionInfo.CurrentVersionNo)


            Me.m_objOwner.SuperTooltip1.SetSuperTooltip(Me.m_objOwner.biUpdateStatus, New DevComponents.DotNetBar.SuperTooltipInfo _
                 ("Software updates available",
                          "Press F1 for more help",
                          strTip,
                          Nothing,
                          My.Resources.Help, DevComponents.DotNetBar.eTooltipColor.Info))

            ' When software is blocked, both update buttons get a warning icon. Both are sized to
            ' the update-status button's current image, so that button must already have an image.
            If m_boolBlockSoftware Then
                Me.m_objOwner.biUpdateStatus.Image = New System.Drawing.Bitmap(Drawing.SystemIcons.Warning.ToBitmap, Me.m_objOwner.biUpdateStatus.Image.Size)
                Me.m_objOwner.biCheckForUpdates.Image = New System.Drawing.Bitmap(Drawing.SystemIcons.Warning.ToBitmap, Me.m_objOwner.biUpdateStatus.Image.Size)
            End If

            If m_objOwner.biUpdateStatus.Visible = False Then
                Me.m_objOwner.biUpdateStatus.Visible = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Opens the compulsory-upgrade help page whose address is read from the application settings.
    ''' </summary>
    Private Sub ShowCompulsoryUpgradeHelp(sender As Object, e As EventArgs)
        Dim strHelpURL As String = My.Settings.CompulsoryLicenceUpgradeHelpURL
        Dim objEx As Exception = Nothing
		ElteNex.Util.GeneralUtils.LaunchExternalApp(strHelpURL, True, objEx, Nothing)
    End Sub

    ''' <summary>
    ''' Opens the update information page with a query string that identifies where the check came
    ''' from.
    ''' </summary>
    Private Sub CheckForUpdates(sender As Object, e As EventArgs)
        Try
            'Pass parameters to update check page to allow analysis of where checks are originating
            Dim sbParameters As New StringBuilder
            With sbParameters
                .Append("?Product=")
                .Append(System.Windows.Forms.Application.ProductName.Replace(" ", ""))
                .Append("&Version=")
                .Append(System.Windows.Forms.Application.ProductVersion.ToString())
                .Append("&ServiceLevel=")
                .Append(System.Windows.Forms.Application.ProductName.Replace(" ", ""))
                .Append("&KeyString=")
                .Append(If(m_objLicenceInfo IsNot Nothing, m_objLicenceInfo.LicenceID, String.Empty))
            End With
            QuadaTix.StatLogger.Log("Application", "CheckForUpdates", "OK", False)

            Dim objEx1 As Exception = Nothing
            ' If the update check has not completed, m_objVersionInfo is Nothing and this line
            ' throws. The Catch then opens the fixed subscriber page instead.
            ElteNex.Util.GeneralUtils.LaunchExternalApp(m_objVersionInfo.InfoURL & sbParameters.ToString, True, objEx1, Nothing)
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(enumItemSeverity.Warning, ex.Message)
            Dim objEx2 As Exception = Nothing
            ElteNex.Util.GeneralUtils.LaunchExternalApp("http://www.vendor.example/subscriber", True, objEx2, Nothing)
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Forwards a product chosen in the QUAVOVEXPlus manager, with all its arguments unchanged, to
    ''' the project navigator.
    ''' </summary>
    Private Sub m_objQUAVOVEXPlusManager_AddQUAVOVEXPlusProduct(strSelectedKeywordNotation As String, objSelectedEntityID As Guid, xmlProductXML As System.Xml.XmlNode, strClauseOverride As String, strSelectedProductRef As String, isFromAddToJob As Boolean)
        Me.m_objProjectNavigatorManager.AddQUAVOVEXPlusProductFromButtonClick(strSelectedKeywordNotation, objSelectedEntityID, xmlProductXML, strClauseOverride, strSelectedProductRef, isFromAddToJob)
    End Sub

    ''' <summary>
    ''' When a clause is added from QUAVOVEXPlus, its notation is forwarded to the navigator manager
    ''' to add it to the job.
    ''' </summary>
    Private Sub m_objQUAVOVEXPlusManager_AddToJobWith(Notation As String) Handles m_objQUAVOVEXPlusManager.ClauseAddedFromQUAVOVEXPlus
        Me.m_objQUAVOVEXNavigatorManager.AddClauseFromGuidance(Notation)
    End Sub

#Region "Specification"

    ''' <summary>
    ''' Makes the given job current across the application. The ChangeTitle handler added here is
    ''' removed in CloseSpecification before m_objSpec is cleared, which keeps SpecTitleChanged from
    ''' running without a job.
    ''' </summary>
    Private Sub OpenSpecification(objSpecification As DorvaBex.Specification) Implements INBSUIManager.OpenSpecification
        m_objSpec = objSpecification
        AddHandler m_objSpec.ChangeTitle, AddressOf SpecTitleChanged

        ' Validate options are set up for this job before any manager opens it.
        LorneRen.ValidateOptions.CurrentOptions.Init(m_objSpec)

        OutlineSpecViewModel.RemoveInstance()

        ' Commands are enabled only for a licence that can write, so m_objLicenceInfo must already
        ' be set by LoginComplete.
        EnableDisableCommands(Not m_objLicenceInfo.ReadOnlyMode)

        TogglePrintTab(True)


        ' The job title is shown in the caption's extra-text colour, followed by the bold product
        ' name. SpecTitleChanged repeats this format.
        Dim strTitle As String = String.Format("<font color=""SysCaptionTextExtra"">{0}</font> - <b>{1}</b>", objSpecification.Title, System.Windows.Forms.Application.ProductName)

        m_objOwner.RibbonControl1.TitleText = strTitle


        ' Every feature manager receives the same specification, in this order. CloseSpecification
        ' later closes them in the same order.
        m_objProjectNavigatorManager.OpenSpecification(objSpecification)
        m_objQUAVOVEXNavigatorManager.OpenSpecification(objSpecification)
        m_objQUAVOVEXGuidanceManager.OpenSpecification(objSpecification)
        m_objDocumentTabManager.OpenSpecification(objSpecification)
        m_objQUAVOVEXPlusManager.OpenSpecification(objSpecification)
        m_objBackStageManager.OpenSpecification(objSpecification)
        m_objReportManager.OpenSpecification(objSpecification)
        m_objRevisionsManager.OpenSpecification(objSpecification)
        m_objValidateManager.OpenSpecification(objSpecification)

        ' Usage statistics record the project number with the title, the stage name, and the
        ' contract number only when one is set.
        QuadaTix.StatLogger.Log("Job", "OpenSpec", String.Format("{0} - {1}", objSpecification.ProjectNumber, objSpecification.Title), False)
        QuadaTix.StatLogger.Log("Job", "Stage", [Enum].GetName(GetType(Specification.enumStages), objSpecification.Stage), False)
        If Not String.IsNullOrEmpty(objSpecification.ContractNumber) Then
            QuadaTix.StatLogger.Log("Job", "Contract", objSpecification.ContractNumber, False)
        End If

        ' Only add the file to the MRU list if it isn't a quick job.
        If Not objSpecification.IsQuickJob Then
            ElteNex.Settings.MRULists.AddRecentDocument(objSpecification.URL)
            m_objDocumentTabManager.RefreshRecentDocuments()
        End If

        ' The publishing handlers are added only in the same step that sets up the shared
        ' publishing manager with this job. CloseSpecification removes them under the same
        ' IsInitalised test.
        Dim objPublishingManager As DralaRel.PublishingManager
        If DralaRel.PublishingManager.SharedManager Is Nothing Then objPublishingManager = New DralaRel.PublishingManager()
        If Not DralaRel.PublishingManager.SharedManager.IsInitalised Then
            AddHandler DralaRel.PublishingManager.CreateRevisionLabel, AddressOf m_objPublishManager_CreateRevisionLabel
            AddHandler DralaRel.PublishingManager.ShowMissingLinksReportEvent, AddressOf HandleShowMissingLinksReportEvent
            DralaRel.PublishingManager.SharedManager.InitialiseWithSpec(objSpecification)
        End If

        m_objOwner.biEmptyValuesStatus.Visible = True

        ' The empty-values indicator is first shown as "checking" and then filled with the real
        ' count.
        UpdateStatusBarCheckingForEmptyValues()
        CountEmptyValuesForStatusBar()

        With m_objOwner
            .liOMClauses.Visible = False
            ' Each label's Tag holds a format string. For example, a Tag of "{0} sections" and 12
            ' work sections gives "12 sections". The office master count label is hidden while a
            ' job is open.
            .liSections.Text = String.Format(.liSections.Tag, objSpecification.GetWorkSectionCount)
            .liSections.Visible = True
            .liSystems.Text = String.Format(.liSystems.Tag, objSpecification.GetSystemCount)
            .liSystems.Visible = True
            .StatusBar.RecalcLayout()
        End With

    End Sub

    ''' <summary>
    ''' Offers to save edited tabs of the current job. It reports through bCancel whether the caller
    ''' must stop, and returns at once if an earlier step already cancelled or no job is open.
    ''' </summary>
    Private Sub SaveDirtyEditors(ByRef bCancel As Boolean)

        If bCancel Then Exit Sub
        'save any open editors
        If m_objSpec Is Nothing Then Exit Sub


        Dim tabIDs As List(Of Guid) = QuataLix.ActiveEditors.GetInstance.GetDirtyEditorIDs(m_objSpec)
        Dim stringTabIDs As List(Of String) = tabIDs.Select(Function(f) f.ToString()).ToList()

        ' Quick jobs always get the save prompt, even with no dirty tabs, because they exist only
        ' in memory until saved.
        If stringTabIDs.Any OrElse m_objSpec.IsQuickJob Then
            Dim result As ElteNex.Enums.modEnum.SaveDialogResult = m_objDocumentTabManager.Save(stringTabIDs)
            Select Case result
                Case ElteNex.Enums.modEnum.SaveDialogResult.Cancel
                    bCancel = True
                    ' The close ends here, so the kept answer is cleared and the next close asks again.
                    m_objDocumentTabManager.SaveDialogResult = ElteNex.Enums.modEnum.SaveDialogResult.Unspecified
                    Exit Sub
                ' If discarding the changes fails, the close is cancelled so the edits are not
                ' lost.
                Case ElteNex.Enums.modEnum.SaveDialogResult.No
                    'user doesn't want to save
                    If Not m_objDocumentTabManager.DiscardAll Then bCancel = True
                ' Any other answer saves all editors, and a failed save cancels the close.
                Case Else
                    If Not SaveAllEditors() Then bCancel = True
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Closes the current job. Dirty editors are saved first, and if the user cancels, nothing else
    ''' is changed.
    ''' </summary>
    Private Sub CloseSpecification(ByRef bCancel As Boolean, Optional isErrorState As Boolean = False) Implements INBSUIManager.CloseSpecification

        SaveDirtyEditors(bCancel)

        If bCancel Then Exit Sub

        ' Disable the appropriate menu commands
        EnableDisableCommands(False)
        TogglePrintTab(False)

        ' Managers close in the same order OpenSpecification opened them. bCancel is False at this
        ' point and is passed by reference to each one.
        m_objProjectNavigatorManager.CloseSpecification(bCancel, False)
        m_objQUAVOVEXNavigatorManager.CloseSpecification(bCancel, False)
        m_objQUAVOVEXGuidanceManager.CloseSpecification(bCancel, False)

        m_objDocumentTabManager.CloseSpecification(bCancel, False)
        m_objQUAVOVEXPlusManager.CloseSpecification(bCancel, False)

        m_objBackStageManager.CloseSpecification(bCancel, False)

        m_objReportManager.CloseSpecification(bCancel, False)

        m_objRevisionsManager.CloseSpecification(bCancel, False)

        m_objValidateManager.CloseSpecification(bCancel, False)

        ' Remove the index for the active specification
        _indexService.RemoveIndex()

        ' Shared view models tied to the closed job are dropped so the next job starts without
        ' them.
        SpaceViewModel.RemoveInstance()
        DrawingAndDocumentViewModel.RemoveInstance()
        OutlineSpecViewModel.RemoveInstance()
        ContractViewModel.RemoveInstance()


        If DralaRel.PublishingManager.SharedManager.IsInitalised Then
            RemoveHandler DralaRel.PublishingManager.CreateRevisionLabel, AddressOf m_objPublishManager_CreateRevisionLabel
            RemoveHandler DralaRel.PublishingManager.ShowMissingLinksReportEvent, AddressOf HandleShowMissingLinksReportEvent
            DralaRel.PublishingManager.SharedManager.SpecFileClosing(isErrorState)
        End If

        ' The spec manager is told about the close before the file itself. The title handler is
        ' unhooked while m_objSpec is still set.
        If m_objSpec IsNot Nothing Then
            m_objSpecMan.CloseSpecification(m_objSpec.URL)

            RemoveHandler m_objSpec.ChangeTitle, AddressOf SpecTitleChanged

            If m_objSpec.JobDetails IsNot Nothing Then
				QuadaTix.StatLogger.Log("Job", "CloseSpec", String.Format("{0} - {1}", m_objSpec.ProjectNumber, m_objSpec.Title), False)
            End If
            ' Leaving the shared-editing session is attempted first, and failures reaching its
            ' binary location are ignored so the close still completes.
            Try
                m_objSpec.MultiplayerManager.RemoveActiveUser()
                m_objSpec.MultiplayerManager.CloseSpecification()
            Catch ex0 As SelmeLia.CannotAccessBinaryLocationException
                'Swallow the exception - do not allow remove\close of multiplayer to abort our attempt to close the specification. 
            End Try

            ' The job's cache is cleared before the specification is closed.
            m_objSpec.CacheAccessor.ClearCache()
            m_objSpec.Close()
        End If

        ' m_objSpec is cleared even when it was already Nothing. Code that runs later, such as
        ' validate polling, checks it before use.
        m_objSpec = Nothing

        SetOMValidateStatus()

        ' With no job open, the status bar shows the office master clause count again and hides
        ' the section and system counts.
        m_objOwner.liOMClauses.Text = String.Format(m_objOwner.liOMClauses.Tag, SyvoNo.OfficeMasterCache.SharedManager.OfficeMasterItemCount)
        m_objOwner.liOMClauses.Visible = True
        m_objOwner.liSections.Visible = False
        m_objOwner.liSystems.Visible = False

        Dim strTitle As String = String.Format("<b>{0}</b>", System.Windows.Forms.Application.ProductName)

        m_objOwner.RibbonControl1.TitleText = strTitle

        ClearEmptyValuesCountInStatusBar()

    End Sub

#End Region

    ''' <summary>
    ''' Takes the licence chosen at start-up, or at a later sign-in, and passes it to every manager.
    ''' objLicenceInfo must not be Nothing, because its ReadOnlyMode is read after it is stored.
    ''' </summary>
    Public Sub LoginComplete(ByVal objLicenceInfo As NorleZo.LicenceInfo) Implements INBSUIManager.LoginComplete
        Dim bHold As Boolean = False

        ' bHold is set only when an existing writable licence is replaced by a read-only one. In
        ' that case the sign-in is recorded but the LogOn statistic is not logged again.
        If m_objLicenceInfo IsNot Nothing AndAlso objLicenceInfo IsNot Nothing Then
            If m_objLicenceInfo.ReadOnlyMode <> objLicenceInfo.ReadOnlyMode And objLicenceInfo.ReadOnlyMode = True Then
                bHold = True ' Read Only Mode has been enabled after initial start up by altering the status bar permissions option
            End If
        End If

        m_objLicenceInfo = objLicenceInfo

        ' The read-only indicator is only ever shown here, never hidden, so it stays visible after
        ' a later writable sign-in.
        If m_objLicenceInfo.ReadOnlyMode Then m_objOwner.biReadOnly.Visible = True
        ' New jobs (made disabled in InitialiseCommands) are for a licence that may write.
        NewProjectCommand.Enabled = Not m_objLicenceInfo.ReadOnlyMode
        NewProjectWithWizardCommand.Enabled = Not m_objLicenceInfo.ReadOnlyMode
        ' The View tab's library and clause-type filters (made disabled) work from sign-in on.
        RefreshViewResourceButtonsStates(True)

        ' The office masters manager gets the licence first, and the other managers follow in a
        ' fixed order.
        m_objOfficeMastersManager.LoginComplete(objLicenceInfo)
        m_objProjectNavigatorManager.LoginComplete(objLicenceInfo)
        m_objQUAVOVEXNavigatorManager.LoginComplete(objLicenceInfo)
        m_objQUAVOVEXGuidanceManager.LoginComplete(objLicenceInfo)
        m_objQUAVOVEXPlusManager.LoginComplete(objLicenceInfo)
        m_objBackStageManager.LoginComplete(objLicenceInfo)
        m_objReportManager.LoginComplete(objLicenceInfo)
        m_objRevisionsManager.LoginComplete(objLicenceInfo)
        m_objOfficeValuesManager.LoginComplete(objLicenceInfo)
        m_objDocumentTabManager.LoginComplete(objLicenceInfo)
        m_objValidateManager.LoginComplete(objLicenceInfo)

        QuadaTix.StatLogger.SignIn(objLicenceInfo.LicenceID,
                                       objLicenceInfo.CurrentUser.EmailAddress,
                                       objLicenceInfo.CurrentUser.DID)
        If Not bHold Then
            QuadaTix.StatLogger.Log("Application", "LogOn", "OK", False)
        End If

        'We had to put this here due to a circular reference between the case insensitive stringdictionary and QUAVOVEXSpecMan used in specification
        m_objSpecMan = New DorvaBex.QUAVOVEXSpecMan(objLicenceInfo.CurrentUser.EmailAddress,
                                       objLicenceInfo.CurrentUser.DID,
                                       objLicenceInfo.LicenceID,
                                       objLicenceInfo.TechnicalContent,
                                       SaveReminderManagerFactory.GetInstance)

        ' Office master setup is skipped for read-only licences.
        If Not objLicenceInfo.ReadOnlyMode Then Me.m_objOfficeMastersManager.InitialiseOfficeMasterSpecification()

        UpdatePermissionsStatusBar()

        'Fire off a check to see if there is a new version available
        OnlineUpdates.VersionInfo.CheckForUpdates(AddressOf OnlineUpdateCheckComplete, objLicenceInfo.LicenceID)
        SetOMValidateStatus()

        If m_objLicenceInfo.ReadOnlyMode Then
            m_objOwner.liOMClauses.Visible = False
        Else
            m_objOwner.liOMClauses.Text = String.Format(m_objOwner.liOMClauses.Tag, SyvoNo.OfficeMasterCache.SharedManager.OfficeMasterItemCount)
            m_objOwner.liOMClauses.Visible = True
            m_objOwner.biEmptyValuesStatus.Visible = True
        End If

        m_objOwner.StatusBar.RecalcLayout()

        ' The library buttons are switched only when a licence ID exists and the library list
        ' comes back successfully. Otherwise they keep their earlier state.
        If m_objLicenceInfo.LicenceID IsNot Nothing Then
            'Manage Library Options
            Dim verifyLibrariesMaxNumber As Integer = 0
            Dim librariesInfo As NorleZo.QUAVOVEXSpecLicensingWebService.LibraryInfoCollection = m_objLicensingManager.GetLibrariesForCurrentLicence
            If librariesInfo IsNot Nothing AndAlso librariesInfo.Result.Success Then
                For Each library In librariesInfo.Libraries
                    If library.HasLibrary Then
                        verifyLibrariesMaxNumber += 1
                    End If
                Next

                Const defaultLibrariesMaxNumber As Integer = 1

                ' Only libraries the licence actually holds are counted. Holding one library
                ' disables both change-library buttons, while holding two enables them.
                If verifyLibrariesMaxNumber <= defaultLibrariesMaxNumber Then
                    m_objOwner.biChangeLibraries.Enabled = False
                    m_objOwner.biManageChangeLibraries.Enabled = False
                Else
                    m_objOwner.biChangeLibraries.Enabled = True
                    m_objOwner.biManageChangeLibraries.Enabled = True
                End If
            End If
        End If

        'Pick up any command line arguments now we have initialised the controllers and logged in
        ParseCommandLineArgumentsAfterLogin()

    End Sub

	''' <summary>
	''' Applies a new library set. It updates the stored licence and every manager in the same order
	''' as LoginComplete, without rebuilding the spec manager.
	''' </summary>
	Public Sub LibrariesChanged(ByVal objLicenceInfo As NorleZo.LicenceInfo) Implements INBSUIManager.LibrariesChanged
		m_objLicenceInfo = objLicenceInfo

		If m_objLicenceInfo.ReadOnlyMode Then m_objOwner.biReadOnly.Visible = True


		m_objOfficeMastersManager.LibrariesChanged(objLicenceInfo)
		m_objProjectNavigatorManager.LibrariesChanged(objLicenceInfo)
		m_objQUAVOVEXNavigatorManager.LibrariesChanged(objLicenceInfo)
		m_objQUAVOVEXGuidanceManager.LibrariesChanged(objLicenceInfo)
        m_objQUAVOVEXPlusManager.LibrariesChanged(objLicenceInfo)
        m_objBackStageManager.LibrariesChanged(objLicenceInfo)
		m_objReportManager.LibrariesChanged(objLicenceInfo)
		m_objRevisionsManager.LibrariesChanged(objLicenceInfo)
		m_objOfficeValuesManager.LibrariesChanged(objLicenceInfo)
		m_objDocumentTabManager.LibrariesChanged(objLicenceInfo)
		m_objValidateManager.LibrariesChanged(objLicenceInfo)


		If m_objLicenceInfo.ReadOnlyMode Then
			m_objOwner.liOMClauses.Visible = False
		Else
			m_objOwner.liOMClauses.Text = String.Format(m_objOwner.liOMClauses.Tag, SyvoNo.OfficeMasterCache.SharedManager.OfficeMasterItemCount)
			m_objOwner.liOMClauses.Visible = True
		End If

		m_objOwner.StatusBar.RecalcLayout()

        ' An open job is reopened in the document tabs so they reflect the new libraries.
        If m_objSpec IsNot Nothing Then
            m_objDocumentTabManager.OpenSpecification(m_objSpec)
        End If

        ' The spec manager exists only after LoginComplete, so it is checked before its service
        ' level is updated.
        If m_objSpecMan IsNot Nothing Then
			m_objSpecMan.ChangeLoggedInUserServiceLevel = objLicenceInfo.TechnicalContent
		End If

	End Sub

	''' <summary>
	''' The title argument is not used; the caption is rebuilt from m_objSpec.Title. This works
	''' because the handler is attached only while m_objSpec is set.
	''' </summary>
	Private Sub SpecTitleChanged(ByVal title As String)


        Dim strTitle As String = String.Format("<font color=""SysCaptionTextExtra"">{0}</font> - <b>{1}</b>", m_objSpec.Title, System.Windows.Forms.Application.ProductName)
        m_objOwner.RibbonControl1.TitleText = strTitle


    End Sub

#Region "IDisposable Support"

	' IDisposable
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		' Managed cleanup runs at most once. disposedValue is set and the log entry is written on
		' every call, including repeat calls.
		If Not Me.disposedValue Then
			If disposing Then
				'Set commands\buttons to disabled
				DisposeCommands()

				'  Stop watching for events
				DefaultCentre.RemoveObserver(Me)


				' Each manager is disposed and then cleared. A later call that reaches this block
				' would fail, which the disposedValue check prevents.
				m_objDocumentTabManager.Dispose()
				m_objDocumentTabManager = Nothing


				m_objProjectNavigatorManager.Dispose()
				m_objProjectNavigatorManager = Nothing


				m_objQUAVOVEXGuidanceManager.Dispose()
				m_objQUAVOVEXGuidanceManager = Nothing


				m_objQUAVOVEXNavigatorManager.Dispose()
				m_objQUAVOVEXNavigatorManager = Nothing


                m_objQUAVOVEXPlusManager.Dispose()
                m_objQUAVOVEXPlusManager = Nothing


                m_objBackStageManager.Dispose()
                m_objBackStageManager = Nothing


                m_objRevisionsManager.Dispose()
                m_objRevisionsManager = Nothing


                m_objOfficeValuesManager.Dispose()
                m_objOfficeValuesManager = Nothing


                m_objOfficeMastersManager.Dispose()
				m_objOfficeMastersManager = Nothing


				m_objValidateManager.Dispose()
				m_objValidateManager = Nothing

                m_objOwner = Nothing
                m_objSpecMan = Nothing
                m_objSmoImporter.Dispose()
                m_objSmoImporter = Nothing
            End If
        End If
        disposedValue = True
        QUAVOVEXLogging.Logging.WriteLogEntry(enumItemSeverity.Info, "Fat Controller disposed")
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)

        ' Finalisation is suppressed because all cleanup has already run in Dispose(True).
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "ValidateManager"

    ''' <summary>
    ''' Sets the status from the manager's report of outstanding updates: any outstanding action
    ''' shows out of date, none shows up to date.
    ''' </summary>
    Private Sub m_objValidateManager_HasOutstandingActions(ByVal bOutstanding As Boolean) Handles m_objValidateManager.HasOutstandingActions
        If bOutstanding Then
            SetValidateStatus(ValidateStatus.SpecOutOfDate, True)
        Else
            SetValidateStatus(ValidateStatus.SpecUpToDate, True)
        End If
    End Sub

    ''' <summary>
    ''' Polling shows "checking for updates" and makes the validate status bar and ribbon options
    ''' available.
    ''' </summary>
    Private Sub m_objValidateManager_PollingStarted() Handles m_objValidateManager.PollingStarted
        SetValidateStatus(ValidateStatus.SpecCheckingForUpdates, True)
        SetValidateStatusBarAndRibbonOptions(True)
    End Sub

    ''' <summary>
    ''' When polling ends, the status is either hidden, shown as suppressed, or set from the job's
    ''' outstanding repository actions.
    ''' </summary>
    Private Sub m_objValidateManager_PollingEnded(ByVal bHideStatusBar As Boolean) Handles m_objValidateManager.PollingEnded

        If bHideStatusBar Then
            HideValidateStatus()
        Else

            Dim bSuppressed As Boolean = LorneRen.ValidateOptions.CurrentOptions.GetIsSuppressed()

            If Not bSuppressed Then

                ' Without an open job, the status is left as "checking" from PollingStarted.
                If Not m_objSpec Is Nothing Then
                    If m_objSpec.HasOutstandingValidateActions(OutstandingValidateSummary.SourceType.Repository) Then
                        SetValidateStatus(ValidateStatus.SpecOutOfDate, True)
                    Else
                        SetValidateStatus(ValidateStatus.SpecUpToDate, True)
                    End If
                End If
            Else

                SetValidateStatus(ValidateStatus.SpecSuppressed, True)

            End If

        End If

    End Sub

    Private Sub m_objValidateManager_ValidateSuppressed() Handles m_objValidateManager.ValidateSuppressed
        SetValidateStatus(ValidateStatus.SpecSuppressed, True)
        SetValidateStatusBarAndRibbonOptions(True)
        'Telemetry
        JalriVik.Insights.Client.Telemetry.AddEvent("Updates Suppressed", Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' A hidden validate is shown with the same suppressed status as a suppressed one.
    ''' </summary>
    Private Sub m_objValidateManager_ValidateHidden() Handles m_objValidateManager.ValidateHidden
        SetValidateStatus(ValidateStatus.SpecSuppressed, True)
        SetValidateStatusBarAndRibbonOptions(True)
    End Sub

    ''' <summary>
    ''' Shows the job's validate report when an ordinary job is open. With no job, or an office
    ''' master editor, the office master report is shown instead.
    ''' </summary>
    Private Sub DoShowValidateReport(sender As Object, e As EventArgs)
        If Me.m_objSpec IsNot Nothing AndAlso Not Me.m_objSpec.IsOfficeMasterEditor Then
            Me.m_objDocumentTabManager.DisplayValidateSummaryReport()
        Else
            Me.m_objDocumentTabManager.DisplayOMValidateSummaryReport()
        End If

        'Telemetry
        JalriVik.Insights.Client.Telemetry.AddEvent("Show Update Report", Nothing, Nothing)
    End Sub

    Private Sub DoForceValidate(sender As Object, e As EventArgs)
        ForceValidate()
    End Sub

    ''' <summary>
    ''' The backstage popup is closed before validation starts, but only when the user may update
    ''' jobs and updates are running. Otherwise a message explains why validation was refused.
    ''' </summary>
    Private Sub m_objBackStageManager_OnForceValidateCheck() Handles m_objBackStageManager.OnForceValidateCheck
        If ValidateOptions.CurrentOptions.HasPermissionToUpdateSpecifications(True) Then
            m_objOwner.Office2007StartButton1.ClosePopup()
            ForceValidate()
        Else
            MessageBox.Show($"You do not have permission to update jobs or Updates have been stopped.{Environment.NewLine}{Environment.NewLine}Please check with your administrator that you have permissions to update jobs and that you have Updates currently running.", "Update denied", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub


#End Region

End Class

' End of class
