' Connects ribbon commands and events from the resources navigator and the project navigator to
' the editors, guidance panes, licensing pages and progress dialogs that carry them out. Selection
' events pick which guidance to show and which commands are enabled, while download and add events
' pass to progress forms or the clause importer, all acting on the shared m_objSpec and
' m_objLicenceInfo. EnableDisableCommands and TogglePrintTab set the ribbon's availability
' together when a specification opens or closes. The shared
' QUAVOVEXPlusManager.AddToJobFromQUAVOVEXPlus flag decides whether a system download goes through
' temporary files with a duplicate check or straight into the specification.
Option Explicit On

Imports ElteNex.Enums
Imports FenneTro
Imports PriraVio
Imports DorvaBex
Imports QUAVOVEXSpecificationUtil
Imports FenneTro.QUAVOVEXNavigatorNodeTag
Imports ElteNex
Imports ElteNex.Util
Imports System.ComponentModel
Imports DevComponents.DotNetBar
Imports System.IO
Imports QUAVOVEXLogging
Imports QuadaTix
Imports SelvoTo

Imports DevComponents.Editors
Imports NorleZo
Imports DevComponents


Partial Public Class QUAVOVEXFatController : Implements IDisposable, INBSUIManager

#Region " Declarations "

#End Region

#Region "User Interface "

    ''' <summary>
    ''' Opens the editor for a work section, taken from the clicked ribbon button's command
    ''' parameter or, for callers that are not command sources, from the project navigator's current
    ''' selection.
    ''' </summary>
    Public Sub ShowWorkSectionEditor(ByVal sender As Object, ByVal e As EventArgs)
        Cursor.Current = Cursors.WaitCursor

        Dim ciWorkSection As ClassificationItem

        'We will always try to display the worksection associated with the clicked ribbon button
        Dim objCommand As ICommandSource = TryCast(sender, ICommandSource)
        If objCommand IsNot Nothing Then
            ' DirectCast needs the parameter to be a ClassificationItem or Nothing; a Nothing
            ' parameter skips the editor and does not fall back to the navigator selection.
            ciWorkSection = DirectCast(objCommand.CommandParameter, ClassificationItem)
        Else
            ciWorkSection = Me.m_objProjectNavigatorManager.SelectedWorkSection
        End If

        ' With no work section found, the method only toggles the wait cursor.
        If ciWorkSection IsNot Nothing Then
            m_objDocumentTabManager.DisplayWorkSectionEditor(ciWorkSection)
        End If
        Cursor.Current = Cursors.Default
    End Sub


    ''' <summary>
    ''' Maps the clicked button's command parameter onto a landing page of the licensing admin site;
    ''' a sender that is not a ButtonItem, or a parameter matching none of the three pages, keeps
    ''' DefaultPage.
    ''' </summary>
    Public Sub LaunchLicensingAdminUtility(sender As Object, e As EventArgs)
        Dim enmLandingPage As QUAVOVEXFatController.PageToDispay = QUAVOVEXFatController.PageToDispay.DefaultPage

        Dim objCommand As ButtonItem = TryCast(sender, ButtonItem)
        If objCommand IsNot Nothing Then
            Dim objCommandParameter As Object = objCommand.CommandParameter
            ' The parameter is typed As Object, so each comparison against the enum value is
            ' resolved at run time.
            If objCommandParameter = QUAVOVEXFatController.PageToDispay.OfficePermissionsPage Then
                enmLandingPage = QUAVOVEXFatController.PageToDispay.OfficePermissionsPage
            ElseIf objCommandParameter = QUAVOVEXFatController.PageToDispay.ModifyMyDetails Then
                enmLandingPage = QUAVOVEXFatController.PageToDispay.ModifyMyDetails
            ElseIf objCommandParameter = QUAVOVEXFatController.PageToDispay.MyPermissionsPage Then
                enmLandingPage = QUAVOVEXFatController.PageToDispay.MyPermissionsPage
            End If
        End If

        _LaunchLicensingAdminUtility(enmLandingPage)
    End Sub

    ''' <summary>
    ''' Builds the licensing admin URL for the chosen landing page and opens it outside the
    ''' application; any failure is logged and does not reach the caller.
    ''' </summary>
    Private Sub _LaunchLicensingAdminUtility(Optional enmLandingPage As QUAVOVEXFatController.PageToDispay = QUAVOVEXFatController.PageToDispay.DefaultPage)
        Cursor.Current = Cursors.AppStarting

        Try
            ' The token from LicensingManager for the current licence is escaped so it can sit
            ' inside the query string.
            Dim strEmail = Uri.EscapeDataString(LicensingManager.GetObfuscatedWebSiteToken(Me.m_objLicenceInfo))
            Dim baseUrl As String = Settings.OnlineResourceSettings.LicenseAdminUtilityURL
            ' The parameters are joined with "&", so they are added after whatever query the
            ' configured URL already holds; rl is the page number with a leading zero, so a page
            ' whose CInt value is 3 gives "rl=03".
            Dim enhancedUri As String = String.Format("{0}&Token={1}&rl={2}", Settings.OnlineResourceSettings.LicenseAdminUtilityURL, strEmail, "0" & CInt(enmLandingPage))

            GeneralUtils.LaunchExternalApp(enhancedUri, True, Nothing, Nothing)
        Catch ex As Exception
            ' Only the message is logged, and the cursor is still reset below.
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Restores the docking layout from the installed default file and then returns every guidance,
    ''' navigator and resource-library view command to its checked state.
    ''' </summary>
    Private Sub ResetToDefaultLayout(sender As Object, e As EventArgs)
        ' The QUAVOVEX Plus panel alert is hidden before the layout is replaced.
        Me.m_objQUAVOVEXGuidanceManager.HideQuavovexPlusPanelAlert()

        'Load in the default layout file
        Dim strLayoutFile As String = Path.Combine(Settings.GeneralSettings.InstallLocation, "Resources\DefaultLayout.config")
        ' The layout path is built from the install location, so the default file has to be
        ' present under Resources in the installation.
        Me.m_objOwner.DotNetBarManager1.LoadLayout(strLayoutFile)
        ' Read-only licences keep the guidance dock hidden even after the default layout loads.
        If Me.m_objLicenceInfo.ReadOnlyMode Then
            frmMain.DockContainerItemQUAVOVEXGuidance.Visible = False
        End If
        Me.m_objQUAVOVEXGuidanceManager.QUAVOVEXGuidanceCommand.Checked = True
        Me.m_objQUAVOVEXGuidanceManager.ManufacturersCommand.Checked = True
        Me.m_objProjectNavigatorManager.QUAVOVEXResourcesCommand.Checked = True
        Me.m_objProjectNavigatorManager.ViewContentsCommand.Checked = True
        Me.m_objProjectNavigatorManager.ViewJobDetailsCommand.Checked = True
        ' Each library view is switched through its owner button's click rather than by setting
        ' Checked, and only when the command is unchecked, so views already shown are left as they
        ' are.
        If Me.ViewResourcesProjectManagementCommand.Checked = False Then Me.m_objOwner.biViewLibPrelims.RaiseClick()
        If Me.ViewResourcesBuildingCommand.Checked = False Then Me.m_objOwner.biViewLibArchitecture.RaiseClick()
        If Me.ViewResourcesEngineeringCommand.Checked = False Then Me.m_objOwner.biViewLibServices.RaiseClick()
        If Me.ViewResourcesStructuralCommand.Checked = False Then Me.m_objOwner.biViewLibStructure.RaiseClick()
        If Me.ViewResourcesLandscapeCommand.Checked = False Then Me.m_objOwner.biViewLibLandscape.RaiseClick()
        If Me.ViewResourcesOfficeMastersCommand.Checked = False Then Me.m_objOwner.biViewLibOfficeM.RaiseClick()

        If Me.ViewResourcesContractSpecificCommand.Checked = False Then Me.m_objOwner.biViewCTContractSpec.RaiseClick()
        If Me.ViewResourcesContractCommonCommand.Checked = False Then Me.m_objOwner.biViewCTContractComm.RaiseClick()
        If Me.ViewResourcesSystemOutlineCommand.Checked = False Then Me.m_objOwner.biViewCTSystemOut.RaiseClick()

        If Me.ViewResourcesProductCommand.Checked = False Then Me.m_objOwner.biViewCTManuProd.RaiseClick()
        If Me.ViewResourcesCustomMadeCommand.Checked = False Then Me.m_objOwner.biViewCTCustProd.RaiseClick()

        If Me.ViewResourcesExecutionCommand.Checked = False Then Me.m_objOwner.biViewCTExecution.RaiseClick()
        If Me.ViewResourcesPerformanceCommand.Checked = False Then Me.m_objOwner.biViewCTPerformance.RaiseClick()
        If Me.ViewResourcesCompletionCommand.Checked = False Then Me.m_objOwner.biViewCTCompletion.RaiseClick()

        If Me.ViewResourcesFacilityManagementCommand.Checked = False Then Me.m_objOwner.biViewCTFacM.RaiseClick()
    End Sub

    ''' <summary>
    ''' Opens the user accounts landing page from the licensing settings in an outside application,
    ''' showing the starting cursor meanwhile.
    ''' </summary>
    Private Sub LaunchUserAccounts(ByVal sender As Object, ByVal e As EventArgs)
        Cursor.Current = Cursors.AppStarting
        GeneralUtils.LaunchExternalApp(LicensingSettings.QUAVOVEXUserAccountsLandingPageURL, True, Nothing, Nothing)
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Shows the spellchecker's word list owned by the main form.
    ''' </summary>
    Private Sub ShowDictionary(ByVal sender As Object, ByVal e As EventArgs)
        Cursor.Current = Cursors.WaitCursor
        SpellcheckManager.ShowWordList(m_objOwner)
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Toggle the enabled status of the commands 
    ''' </summary>
    Private Sub EnableDisableCommands(ByVal bEnabled As Boolean)
        ' These commands follow bEnabled directly, typically true while a specification is open
        ' and false when none is.
        Me.EditScopeCommand.Enabled = bEnabled
        Me.CloseCommand.Enabled = bEnabled
        Me.SaveCommand.Enabled = bEnabled
        Me.SaveAllCommand.Enabled = bEnabled
        Me.SaveAsCommand.Enabled = bEnabled
        Me.PerformanceStageCommand.Enabled = bEnabled
        Me.FullStageCommand.Enabled = bEnabled

        ' When enabling, the stage buttons reflect the specification's stage; a stage other than
        ' Performance or Full leaves both check states as they were.
        If bEnabled Then
            Select Case Me.m_objSpec.Stage
                Case Specification.enumStages.StagePerformance
                    Me.PerformanceStageCommand.Checked = True
                Case Specification.enumStages.StageFull
                    Me.FullStageCommand.Checked = True
            End Select
        Else
            ' On disable both stage buttons are unchecked, since there is no specification stage
            ' to show.
            Me.PerformanceStageCommand.Checked = False
            Me.FullStageCommand.Checked = False
        End If

        Me.InsertMilestonesNewMilestoneCommand.Enabled = bEnabled
        Me.InsertMilestonesAllMilestonesCommand.Enabled = bEnabled
        Me.InsertMilestonesBackupCommand.Enabled = bEnabled

        ' Validation options in the status bar and ribbon follow the same enabled state.
        Me.SetValidateStatusBarAndRibbonOptions(bEnabled)

        ' The update-diagnostics help button is shown only while commands are enabled, and is set
        ' through the frmMain default instance rather than OwningForm.
        frmMain.biHelpSupportUpdateDiagnostics.Visible = bEnabled

        Me.RefreshJobCommand.Enabled = bEnabled
    End Sub

    ''' <summary>
    ''' Keeps exactly one of the publish tab and its disabled placeholder visible.
    ''' </summary>
    Private Sub TogglePrintTab(bEnabled As Boolean)
        Me.OwningForm.stiBackstagePublish.Visible = bEnabled
        Me.OwningForm.biBackstagePublishDisabled.Visible = Not bEnabled
    End Sub

    ''' <summary>
    ''' Raised by the specification manager when a file cannot be opened; shows a modal error naming
    ''' the path, owned by the main form.
    ''' </summary>
    Public Sub m_objSpecMan_AccessDenied(ByVal path As String) Handles m_objSpecMan.AccessDenied
        Dim nMessageBox As New QUAVOVEXGenericMessageBox
        nMessageBox.Caption = "File Access"
        nMessageBox.Title = String.Format("You don't have permission to access file ""{0}""", path)
        nMessageBox.SetIcon(SystemIcons.Error)
        nMessageBox.ShowDialog(Me.m_objOwner)
    End Sub

    Public Sub m_objSpecMan_DuplicateUser(filePath As String) Handles m_objSpecMan.ShowDuplicateUserError
        ' The user name is the file name without its extension, so a path ending in "user01.lck"
        ' reports "user01".
        Dim user As String = Path.GetFileNameWithoutExtension(filePath)
        ElteNex.QUAVOVEXGenericMessageBox.DuplicatedUserWarning(user)
    End Sub

    ''' <summary>
    ''' Shows guidance matching the level of the node picked in the resources navigator and points
    ''' the "add to job" button at the command suited to that node.
    ''' </summary>
    Private Sub m_objQUAVOVEXNavigatorManager_ItemSelected(sender As Object, objClassificationItem As FenneTro.QUAVOVEXNavigatorNodeTag) Handles m_objQUAVOVEXNavigatorManager.ItemSelected
        ' Cleared first so that a Nothing selection, or a node type with no add command, leaves
        ' the button with no command.
        Me.m_objOwner.biSystemsAddToJob.Command = Nothing

        If objClassificationItem IsNot Nothing Then
            Select Case objClassificationItem.NodeType
                Case QUAVOVEXNavigatorNodeTag.NodeTypes.CAWSGroupNode
                    Me.m_objQUAVOVEXGuidanceManager.DisplayGroupGuidance(objClassificationItem.GroupGuidanceID)
                Case QUAVOVEXNavigatorNodeTag.NodeTypes.CAWSSubGroupNode
                    Me.m_objQUAVOVEXGuidanceManager.DisplaySubGroupGuidance(objClassificationItem.SubGroupGuidanceID)
                Case QUAVOVEXNavigatorNodeTag.NodeTypes.CAWSWorkSectionNode
                    Me.m_objQUAVOVEXGuidanceManager.DisplayWorkSectionGuidance(objClassificationItem.WorkSectionGuidanceID)
                    ' Only work section, system and product nodes give the add button a command,
                    ' each a different one.
                    Me.m_objOwner.biSystemsAddToJob.Command = Me.m_objQUAVOVEXNavigatorManager.AddSectionToJobCommand

                Case QUAVOVEXNavigatorNodeTag.NodeTypes.SystemNode
                    Me.m_objQUAVOVEXGuidanceManager.DisplayEntityGuidance(objClassificationItem.ClauseGuidanceID, Nothing, False)
                    ' The node is not yet in the specification, so QUAVOVEX Plus gets an empty
                    ' entity ID; product nodes are also passed as SYSTEM_ENTITY.
                    Me.m_objQUAVOVEXPlusManager.DisplayEntityGuidance(objClassificationItem.ClauseGuidanceID, Entity.enumEntityType.SYSTEM_ENTITY, Guid.Empty, True, False, False)
                    Me.m_objOwner.biSystemsAddToJob.Command = Me.m_objQUAVOVEXNavigatorManager.AddSystemToJobCommand
                Case QUAVOVEXNavigatorNodeTag.NodeTypes.ProductNode
                    Me.m_objQUAVOVEXGuidanceManager.DisplayEntityGuidance(objClassificationItem.ClauseGuidanceID, Nothing, False)
                    Me.m_objQUAVOVEXPlusManager.DisplayEntityGuidance(objClassificationItem.ClauseGuidanceID, Entity.enumEntityType.SYSTEM_ENTITY, Guid.Empty, True, False, False)
                    Me.m_objOwner.biSystemsAddToJob.Command = Me.m_objQUAVOVEXNavigatorManager.AddToJobWithCommand
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Resources navigator downloads reuse the project navigator's handlers, so both navigators add
    ''' clauses the same way.
    ''' </summary>
    Private Sub m_objQUAVOVEXNavigatorManager_DownloadSystemClause(ByVal objClauseNodeInfo() As QUAVOVEXNavigatorNodeTag) Handles m_objQUAVOVEXNavigatorManager.DownloadSystemClause
        Me.m_objProjectNavigatorManager_DownloadSystemClause(objClauseNodeInfo)
    End Sub

    ''' <summary>
    ''' The False argument is passed on to DownloadWorkSection unchanged.
    ''' </summary>
    Private Sub m_objQUAVOVEXNavigatorManager_DownloadSectionClause(ByVal objClauseNodeInfo() As QUAVOVEXNavigatorNodeTag) Handles m_objQUAVOVEXNavigatorManager.DownloadSectionClause
        Me.m_objProjectNavigatorManager_DownloadWorkSection(objClauseNodeInfo, False)
    End Sub

    Private Sub m_objQUAVOVEXNavigatorManager_LostConnection() Handles m_objQUAVOVEXNavigatorManager.LostConnection
        Me.LostConnectionShown()
    End Sub

    Private Sub m_objQUAVOVEXNavigatorManager_AddClauseToOfficeMaster(objClauseNodeInfo() As QUAVOVEXNavigatorNodeTag) Handles m_objQUAVOVEXNavigatorManager.AddClauseToOfficeMaster
        Me.AddClauseToOfficeMasterFromResources(objClauseNodeInfo)
    End Sub

    Private Sub m_objQUAVOVEXNavigatorManager_RemoveOfficeMaster(objClauseNodeInfo As QUAVOVEXNavigatorNodeTag) Handles m_objQUAVOVEXNavigatorManager.RemoveOfficeMaster
        Me.m_objOfficeMastersManager.RemoveOfficeMaster(objClauseNodeInfo)
    End Sub

    ''' <summary>
    ''' Forwards to the method that runs the keyword child-clause addition in a progress form.
    ''' </summary>
    Private Sub m_objQUAVOVEXNavigationManager_AddChildClauseToKeywordInSpec(ByVal objChildClause As QUAVOVEXOnlineService.EntityClassificationItem, ByVal objSystemId As Guid, ByVal strQUAVOVEXKeywordID As String) Handles m_objQUAVOVEXNavigatorManager.AddChildClause
        Me.m_objProjectNavigatorManager_AddChildClauseToKeywordInSpec(objChildClause, objSystemId, strQUAVOVEXKeywordID)
    End Sub

    ''' <summary>
    ''' The navigator raises this to obtain the open specification and licence it needs to offer
    ''' systems for "add to job with".
    ''' </summary>
    Private Sub m_objQUAVOVEXNavigatorManager_GetSpecForAddToJobWith(objTag As Object, strNotation As String) Handles m_objQUAVOVEXNavigatorManager.GetSpecForAddToJobWith
        Me.m_objQUAVOVEXNavigatorManager.DoSelectAddToJobWithSystems(objTag, strNotation, Me.m_objSpec, Me.m_objLicenceInfo)
    End Sub

    ''' <summary>
    ''' Records the cancellation on the QUAVOVEX Plus manager, which has no direct link to the
    ''' navigator.
    ''' </summary>
    Private Sub m_objQUAVOVEXNavigatorManager_AddToJobCancelled() Handles m_objQUAVOVEXNavigatorManager.AddToJobCancelled
        Me.m_objQUAVOVEXPlusManager.AddToJobCancelled = True
    End Sub

    Private Sub m_objProjectNavigatorManager_AddEntityToOfficeMaster(ByRef specification As Specification, ByVal entityId As Guid, ByVal parentSystemId As Guid) Handles m_objProjectNavigatorManager.AddEntityToOfficeMaster
        Me.m_objOfficeMastersManager.AddEntityToOfficeMasterFromJob(specification, entityId, parentSystemId)
    End Sub

    ''' <summary>
    ''' Nothing is displayed unless both the manufacturer and product names are non-empty; the
    ''' read-only mode of the licence goes along with the request.
    ''' </summary>
    Private Sub m_objProjectNavigatorManager_DisplayQUAVOVEXPlus(ByVal strManufacturerName As String, ByVal strProductName As String, ByVal strNotationID As String, ByVal strEntityID As String, enmSelectedEntityType As Entity.enumEntityType) Handles m_objProjectNavigatorManager.DisplayQUAVOVEXPlus
        If String.IsNullOrEmpty(strManufacturerName) OrElse String.IsNullOrEmpty(strProductName) Then
            Exit Sub
        End If
        Me.m_objQUAVOVEXPlusManager.DisplayQUAVOVEXPlusProduct(strManufacturerName, strProductName, strNotationID, strEntityID, enmSelectedEntityType, m_objLicenceInfo.ReadOnlyMode)
    End Sub

    Private Sub m_objProjectNavigatorManager_RefreshProjectNavigator() Handles m_objProjectNavigatorManager.RefreshProjectNavigator
        DoRefreshProjectNavigator()
    End Sub

    ''' <summary>
    ''' Rebuilds the project navigator behind a progress dialog, then updates the system count label
    ''' unless the dialog's worker reports a pending cancellation.
    ''' </summary>
    Private Sub DoRefreshProjectNavigator()
        ' IDs of every item the current user has checked out in the multi-user manager, given to
        ' the progress form with the specification.
        Dim checkedOutClauses = m_objSpec.MultiplayerManager.GetAllCheckoutItemsForCurrentUser().ToList().[Select](Function(f) f.ID).ToList()

        ' The progress form carries out the refresh and is then asked whether its worker was
        ' cancelled.
        Dim oForm As New frmCacheProgress(m_objOwner, New CacheProgressDialogType(CacheProgressDialogType.Type.RefresProjectNavigator))
        oForm.RefreshProjectNavigator(m_objSpec, checkedOutClauses)

        Try
            Cursor.Current = Cursors.WaitCursor

            ' If the user cancelled, the navigator tree and the systems label are left untouched.
            If Not oForm.Worker.CancellationPending Then
                Me.m_objProjectNavigatorManager.DoRefreshNavigator()

                'Update local project details
                If m_objOwner IsNot Nothing Then m_objOwner.liSystems.Text = String.Format(CStr(m_objOwner.liSystems.Tag), m_objSpec.GetSystemCount())
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Cursor.Current = Cursors.Default
        Finally
            ' The cursor is reset whether the refresh finished or an error was logged.
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the titles of the given entities' nodes without rebuilding the whole tree.
    ''' </summary>
    Private Sub DoRefreshProjectNavigatorNodeTitles(entities As List(Of Entity))
        Try
            ' The cached titles are reset before the navigator reads them again, so the nodes pick
            ' up the current titles.
            m_objSpec.CacheAccessor.ResetEntityTitle(entities)
            ' The wait cursor is set only after the cache reset, so it covers just the navigator
            ' update.
            Cursor.Current = Cursors.WaitCursor
            Me.m_objProjectNavigatorManager.DoRefreshNavigatorNodeTitles(entities)
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Cursor.Current = Cursors.Default
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub m_objProjectNavigatorManager_CreateRevisionLabel() Handles m_objProjectNavigatorManager.CreateRevisionLabel
        Me.m_objRevisionsManager.CreateRevisionLabel()
    End Sub

    Private Sub m_objProjectNavigatorManager_ViewProjectRevisionHistory() Handles m_objProjectNavigatorManager.ViewProjectRevisionHistory
        Me.m_objRevisionsManager.ViewProjectRevisionHistory()
    End Sub

    ''' <summary>
    ''' For an item selected in the project navigator, shows guidance by its notation for the group,
    ''' subgroup or work section level.
    ''' </summary>
    Private Sub m_objProjectNavigatorManager_ClassificationItemSelected(objClassificationItem As DorvaBex.ClassificationItem) Handles m_objProjectNavigatorManager.ClassificationItemSelected
        If objClassificationItem IsNot Nothing Then
            Select Case objClassificationItem.CAWSNumberingLevel
                Case ClassificationItem.enumCawsLevel.Group
                    Me.m_objQUAVOVEXGuidanceManager.DisplayGroupGuidance(objClassificationItem.Notation)
                Case ClassificationItem.enumCawsLevel.SubGroup
                    Me.m_objQUAVOVEXGuidanceManager.DisplaySubGroupGuidance(objClassificationItem.Notation)
                Case ClassificationItem.enumCawsLevel.WorkSection
                    Me.m_objQUAVOVEXGuidanceManager.DisplayWorkSectionGuidance(objClassificationItem.Notation)
            End Select
            ' Delete is enabled for any non-null item, including levels that match no guidance
            ' case.
            Me.OwningForm.biHomeDeleteDelete.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Shows guidance and QUAVOVEX Plus content for a selected clause, passing its real entity ID
    ''' and type.
    ''' </summary>
    Private Sub m_objProjectNavigatorManager_ClauseSelected(objEntity As DorvaBex.Entity) Handles m_objProjectNavigatorManager.ClauseSelected
        If objEntity IsNot Nothing Then
            Me.m_objQUAVOVEXGuidanceManager.DisplayEntityGuidance(objEntity.GuidanceID, objEntity.EntityID, False)
            Me.m_objQUAVOVEXPlusManager.DisplayEntityGuidance(objEntity.GuidanceID, objEntity.Type, objEntity.EntityID, True, False, False)

            ' Only a system entity can be edited, visualised or deleted from this selection; any
            ' other clause type disables all three.
            If TypeOf objEntity Is DorvaBex.SystemEntity Then
                Me.EditSystemCommand.Enabled = True
                Me.ViewSystemVisualisationCommand.Enabled = True
                Me.OwningForm.biHomeDeleteDelete.Enabled = True
            Else
                Me.EditSystemCommand.Enabled = False
                Me.ViewSystemVisualisationCommand.Enabled = False
                Me.OwningForm.biHomeDeleteDelete.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selecting a heading leaves nothing to delete.
    ''' </summary>
    Private Sub m_objProjectNavigatorManager_HeadingSelected() Handles m_objProjectNavigatorManager.HeadingSelected
        Me.OwningForm.biHomeDeleteDelete.Enabled = False
    End Sub


    ''' <summary>
    ''' Adds one or more systems to the specification; the array has to hold at least one node,
    ''' since the first node keys the benchmark and the success message.
    ''' </summary>
    Private Sub m_objProjectNavigatorManager_DownloadSystemClause(ByVal objClauseNodeInfo() As QUAVOVEXNavigatorNodeTag) Handles m_objProjectNavigatorManager.DownloadSystemClause
        Benchmarker.BenchMark.Create("Specification.Edit.DownloadSystem", objClauseNodeInfo(0).ClauseGuidanceID)
        Dim objProgressForm As New frmCacheProgress(Me.m_objOwner, New CacheProgressDialogType(CacheProgressDialogType.Type.DownloadSystem))
        Cursor.Current = Cursors.WaitCursor

        ' A single system either goes through the progress form with a duplicate check or, when it
        ' comes from QUAVOVEX Plus, straight into the specification; several systems always go
        ' through AddSystems.
        If objClauseNodeInfo.Length = 1 Then

            If QUAVOVEXPlusManager.AddToJobFromQUAVOVEXPlus = False Then
                ' Entities already in the specification that share the downloaded clause's
                ' guidance ID.
                Dim affectedEntities As List(Of Entity) = m_objSpec.CacheAccessor.Read(Of Entity).
                    Where(Function(entities) entities.GuidanceID = objClauseNodeInfo(0).ClauseGuidanceID).Select(Function(entities) entities).ToList()
                Dim affectedEntityIds As List(Of System.Guid) = affectedEntities.Select(Function(ent) ent.EntityID).ToList()
                ' Refreshes the excluded flags of those entities and returns a set of IDs, which
                ' are later added to ClausesToRefresh.
                Dim beforeExcludedFlags = m_objSpec.CacheAccessor.RefreshEntityExcludedFlags(affectedEntities)
                If affectedEntities.Any Then
                    ' Prompts when an existing entity is already waiting for a refresh or the flag
                    ' refresh returned any IDs; either answer ends the method without adding the
                    ' system.
                    If m_objSpec.ClausesToRefresh.Any(Function(clauseId) affectedEntityIds.Contains(clauseId)) OrElse beforeExcludedFlags.Any Then
                        Dim resultStatus = QUAVOVEXGenericMessageBox.ShowClausesHaveBeenRemoved(PostRemoveAction.RepopulateTerms)
                        ' YES refreshes the navigator and clears the pending list; any other
                        ' answer queues the returned IDs in ClausesToRefresh instead.
                        If resultStatus = QUAVOVEXDialogResult.YES Then
                            Me.m_objProjectNavigatorManager.DoRefreshNavigator()
                            m_objSpec.ClausesToRefresh.Clear()
                            Exit Sub
                        Else
                            'Acknowledged
                            For Each clauseGuid In beforeExcludedFlags
                                ' Checked before adding so that no ID appears twice in
                                ' ClausesToRefresh.
                                If Not Me.m_objSpec.ClausesToRefresh.Contains(clauseGuid) Then
                                    Me.m_objSpec.ClausesToRefresh.Add(clauseGuid)
                                End If
                            Next
                            Exit Sub
                        End If
                    End If
                End If

                ' Add as normal using temp files:
                objProgressForm.AddSystem(m_objSpec, m_objLicenceInfo, objClauseNodeInfo(0))
            Else
                ' Add straight to the spec:
                Dim objClauseImporter As New clsClauseImporter(Me.m_objSpec, objProgressForm, Me.m_objLicenceInfo)
                ' Runs in the foreground through the clause importer rather than the progress
                ' form's temporary files.
                objClauseImporter.DownloadSystemClauseSync(objClauseNodeInfo(0), True, , True)
            End If
        Else
            objProgressForm.AddSystems(m_objSpec, m_objLicenceInfo, objClauseNodeInfo)
        End If

        ' Logs each node in the form Group_SubGroup_WorkSection/ClauseNumber- ClauseName, for
        ' example "F_10_100/200- Name".
        For Each objNode In objClauseNodeInfo
            With objNode
                StatLogger.Log("Download", "SystemClause", $"{ .Group }_{ .SubGroup }_{ .WorkSection }/{ .ClauseNumber }- { .ClauseName }")
            End With
        Next

        ' A QUAVOVEX Plus add forces a licence ping and shows no success dialog; the normal path
        ' closes the benchmark and checks the progress form's connection and licensing state.
        If (QUAVOVEXPlusManager.AddToJobFromQUAVOVEXPlus) Then
            Me.m_objLicensingManager.ForceTimedPing()
        Else
            Benchmarker.BenchMark.End("Specification.Edit.DownloadSystem", objClauseNodeInfo(0).ClauseGuidanceID)
            ' A lost connection takes precedence over a licensing problem, so at most one of the
            ' two is handled.
            If objProgressForm.LostConnection Then
                Me.LostConnectionShown()
            ElseIf objProgressForm.LicencingProblem Then
                Me.m_objLicensingManager.ForceTimedPing()
            End If
            ' The success dialog uses the first node's local specification entity ID even when
            ' several systems were added.
            Me.DisplaySuccessMessageOnAdd(objClauseNodeInfo(0)?.LocalSpecEntityID)
        End If

    End Sub

    ''' <summary>
    ''' Lets the project navigator show its success dialog for the added entity.
    ''' </summary>
    Private Sub DisplaySuccessMessageOnAdd(localSpecId As Guid)
        Me.m_objProjectNavigatorManager.ShowSuccessDialogOnAdd(localSpecId)
    End Sub

    ''' <summary>
    ''' Lets the resources navigator react to a clause dropped onto the project navigator.
    ''' </summary>
    Private Sub m_objProjectManager_ClauseDropped() Handles m_objProjectNavigatorManager.ClauseDropped
        Me.m_objQUAVOVEXNavigatorManager.HandleClauseDropped()
    End Sub

    ''' <summary>
    ''' Runs the addition of a child clause to a keyword in a progress form owned by the shared
    ''' controller's form.
    ''' </summary>
    Private Sub m_objProjectNavigatorManager_AddChildClauseToKeywordInSpec(objClause As QUAVOVEXOnlineService.EntityClassificationItem, objSystemID As Guid, objQUAVOVEXKeywordID As String)
        Dim oForm As New frmCacheProgress(QUAVOVEXFatController.SharedController.OwningForm, New CacheProgressDialogType(CacheProgressDialogType.Type.AddChildClauseToKeyword))
        ' DoAddChildClauseToKeywordInSpec is handed over as the DoWork handler, so the work runs
        ' under the form's background worker.
        oForm.AddChildClauseToKeywordInSpec(objClause, objSystemID, objQUAVOVEXKeywordID, New DoWorkEventHandler(AddressOf DoAddChildClauseToKeywordInSpec))
    End Sub

#End Region


End Class
