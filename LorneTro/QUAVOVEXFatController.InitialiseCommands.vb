' Creates the controller's command objects, subscribes each one's Executed event to a handler, and
' sets whether it starts enabled. Commands that need an open document or a login start disabled,
' while open, exit, options, help and login start enabled. The review report commands are taken
' from m_objReportManager rather than created here, so that manager must exist before
' InitialiseCommands runs. After login, ParseCommandLineArgumentsAfterLogin handles the program
' arguments once, guarded by m_bHandledCommandLineArgs, and may call OpenSpecifictionAtEntity to
' jump to an entity. DoSeverDateCheck compares the local clock with the validation service's clock
' and returns a read-only result when they drift too far apart.
Imports DorvaBex
Imports System.Net.Mail
Imports QUAVOVEXLogging.Logging
Imports DevComponents.DotNetBar
Imports DralaRel
Imports SollaZa
Imports DorvaBex.Entity
Imports DevComponents.DotNetBar.Events
Imports System.ServiceModel.Channels
Imports SyvoNo
Imports QuadaTix
Imports ElteNex.QUAVOVEXOnlineService
Imports ElteNex
Imports ElteNex.Classes

Partial Public Class QUAVOVEXFatController
    Implements IDisposable
    Implements INBSUIManager

#Region "Private Members"

    ''' <summary>
    ''' Auto-implemented flag with the Boolean default of False until other code in the class sets
    ''' it.
    ''' </summary>
    Friend Property IsCrash As Boolean
#End Region

#Region "Commands"

#End Region

#Region "Initialisation and Deconstruction"

    ''' <summary>
    ''' Initialise all commands and default enablibility
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitialiseCommands()

        'OpenCommand
        OpenCommand = New Command
        ' Opening a document needs no document already open, so this command is usable from
        ' startup.
        AddHandler OpenCommand.Executed, AddressOf OpenDocument
        OpenCommand.Enabled = True

        'OpenRecentProjectCommand
        OpenRecentDocumentCommand = New Command
        AddHandler OpenRecentDocumentCommand.Executed, AddressOf OpenRecentDocument
        OpenRecentDocumentCommand.Enabled = True

        'SaveCommand
        SaveCommand = New Command
        AddHandler SaveCommand.Executed, AddressOf Save
        ' The save commands start disabled, so saving stays unavailable until other controller
        ' code sets Enabled to True.
        SaveCommand.Enabled = False

        'SaveAllCommand
        SaveAllCommand = New Command
        AddHandler SaveAllCommand.Executed, AddressOf SaveAll
        SaveAllCommand.Enabled = False

        'SaveAsCommand
        SaveAsCommand = New Command
        AddHandler SaveAsCommand.Executed, AddressOf SaveAs
        SaveAsCommand.Enabled = False

        'CloseCommand
        CloseCommand = New Command
        AddHandler CloseCommand.Executed, AddressOf CloseDocument
        CloseCommand.Enabled = False

        'ExitCommand
        ExitCommand = New Command
        AddHandler ExitCommand.Executed, AddressOf ExitApplication
        ExitCommand.Enabled = True

        'NewProjectCommand
        NewProjectCommand = New Command
        AddHandler NewProjectCommand.Executed, AddressOf CreateNewProject
        NewProjectCommand.Enabled = False

        'NewProjectWithWizardCommand
        NewProjectWithWizardCommand = New Command
        AddHandler NewProjectWithWizardCommand.Executed, AddressOf CreateNewProjectWithWizard
        NewProjectWithWizardCommand.Enabled = False

        'OptionsCommand
        OptionsCommand = New Command
        AddHandler OptionsCommand.Executed, AddressOf ShowOptions
        OptionsCommand.Enabled = True

        'CheckForUpdatesCommand
        CheckForUpdatesCommand = New Command
        AddHandler CheckForUpdatesCommand.Executed, AddressOf CheckForUpdates
        CheckForUpdatesCommand.Enabled = True

        'HelpCommand
        HelpCommand = New Command
        ' The handler is a method on Help.HelpManager rather than on this controller, so the
        ' command does not depend on controller state.
        AddHandler HelpCommand.Executed, AddressOf Help.HelpManager.ShowSupportWebsite
        HelpCommand.Enabled = True

        'FileCommand
        FileCommand = New Command
        AddHandler FileCommand.Executed, AddressOf ShowBackStage
        FileCommand.Enabled = True

        'RefreshJobCommand
        RefreshJobCommand = New Command
        AddHandler RefreshJobCommand.Executed, AddressOf DoRefreshProjectNavigator
        RefreshJobCommand.Enabled = False

        'PerformanceStageCommand
        PerformanceStageCommand = New Command
        ' The performance and full stage commands share SetDocumentStage, so that handler has to
        ' tell them apart from the arguments the event passes, usually the raising command as
        ' sender.
        AddHandler PerformanceStageCommand.Executed, AddressOf SetDocumentStage
        PerformanceStageCommand.Enabled = False

        'FullStageCommand
        FullStageCommand = New Command
        AddHandler FullStageCommand.Executed, AddressOf SetDocumentStage
        FullStageCommand.Enabled = False

        'EditScopeCommand
        EditScopeCommand = New Command
        AddHandler EditScopeCommand.Executed, AddressOf ShowScopeEditor
        EditScopeCommand.Enabled = False

        'EditSystemCommand
        EditSystemCommand = New Command
        AddHandler EditSystemCommand.Executed, AddressOf ShowSystemEditor
        EditSystemCommand.Enabled = False

        'EditScheduleCommand
        EditScheduleCommand = New Command
        AddHandler EditScheduleCommand.Executed, AddressOf ShowScheduleEditor
        EditScheduleCommand.Enabled = False

        'EditWorkSectionCommand
        EditWorkSectionCommand = New Command
        AddHandler EditWorkSectionCommand.Executed, AddressOf ShowWorkSectionEditor
        EditWorkSectionCommand.Enabled = False

        'ViewSystemVisualisation
        ViewSystemVisualisationCommand = New Command
        AddHandler ViewSystemVisualisationCommand.Executed, AddressOf ShowSystemVisualisation
        ViewSystemVisualisationCommand.Enabled = False

        'ViewProjectManagement
        ViewResourcesProjectManagementCommand = New Command
        ' Every ViewResources command below subscribes the same ViewResourcesClicked handler, so
        ' that handler has to identify which resource view was asked for from its event arguments.
        AddHandler ViewResourcesProjectManagementCommand.Executed, AddressOf ViewResourcesClicked
        ViewResourcesProjectManagementCommand.Enabled = False

        'ViewBuilding
        ViewResourcesBuildingCommand = New Command
        AddHandler ViewResourcesBuildingCommand.Executed, AddressOf ViewResourcesClicked
        ViewResourcesBuildingCommand.Enabled = False

        'ViewEngineering
        ViewResourcesEngineeringCommand = New Command
        AddHandler ViewResourcesEngineeringCommand.Executed, AddressOf ViewResourcesClicked
        ViewResourcesEngineeringCommand.Enabled = False

        'ViewLandscape
        ViewResourcesLandscapeCommand = New Command
        AddHandler ViewResourcesLandscapeCommand.Executed, AddressOf ViewResourcesClicked
        ViewResourcesLandscapeCommand.Enabled = False

        'ViewOfficeMasters
        ViewResourcesOfficeMastersCommand = New Command
        AddHandler ViewResourcesOfficeMastersCommand.Executed, AddressOf ViewResourcesClicked
        ViewResourcesOfficeMastersCommand.Enabled = False

        'ViewStructural
        ViewResourcesStructuralCommand = New Command
        AddHandler ViewResourcesStructuralCommand.Executed, AddressOf ViewResourcesClicked
        ViewResourcesStructuralCommand.Enabled = False

        'ResetPanelLayout
        ViewLayoutResetLayoutCommand = New Command
        ' Resetting the panel layout needs no document, so this command starts enabled.
        AddHandler ViewLayoutResetLayoutCommand.Executed, AddressOf ResetToDefaultLayout
        ViewLayoutResetLayoutCommand.Enabled = True

        'SystemOutline
        ViewResourcesSystemOutlineCommand = New Command
        AddHandler ViewResourcesSystemOutlineCommand.Executed, AddressOf ViewResourcesClicked
        ViewResourcesSystemOutlineCommand.Enabled = False

        'ProductResources
        ViewResourcesProductCommand = New Command
        AddHandler ViewResourcesProductCommand.Executed, AddressOf ViewResourcesClicked
        ViewResourcesProductCommand.Enabled = False

        'ExecutionResources
        ViewResourcesExecutionCommand = New Command
        AddHandler ViewResourcesExecutionCommand.Executed, AddressOf ViewResourcesClicked
        ViewResourcesExecutionCommand.Enabled = False

        'PerformanceResources
        ViewResourcesPerformanceCommand = New Command
        AddHandler ViewResourcesPerformanceCommand.Executed, AddressOf ViewResourcesClicked
        ViewResourcesPerformanceCommand.Enabled = False

        'CustomMadeResources
        ViewResourcesCustomMadeCommand = New Command
        AddHandler ViewResourcesCustomMadeCommand.Executed, AddressOf ViewResourcesClicked
        ViewResourcesCustomMadeCommand.Enabled = False

        'CompletionResources
        ViewResourcesCompletionCommand = New Command
        AddHandler ViewResourcesCompletionCommand.Executed, AddressOf ViewResourcesClicked
        ViewResourcesCompletionCommand.Enabled = False

        'ContractSpecificResources
        ViewResourcesContractSpecificCommand = New Command
        AddHandler ViewResourcesContractSpecificCommand.Executed, AddressOf ViewResourcesClicked
        ViewResourcesContractSpecificCommand.Enabled = False

        'ContractCommonResources
        ViewResourcesContractCommonCommand = New Command
        AddHandler ViewResourcesContractCommonCommand.Executed, AddressOf ViewResourcesClicked
        ViewResourcesContractCommonCommand.Enabled = False

        'ViewFacilityManagement
        ViewResourcesFacilityManagementCommand = New Command
        AddHandler ViewResourcesFacilityManagementCommand.Executed, AddressOf ViewResourcesClicked
        ViewResourcesFacilityManagementCommand.Enabled = False

        'ManageLicenseAdmin
        ManageLicenseAdminCommand = New Command
        AddHandler ManageLicenseAdminCommand.Executed, AddressOf LaunchLicensingAdminUtility
        ManageLicenseAdminCommand.Enabled = True

        'ManageUserAccounts
        ManageUserAccountsCommand = New Command
        AddHandler ManageUserAccountsCommand.Executed, AddressOf LaunchUserAccounts
        ManageUserAccountsCommand.Enabled = True

        'NewMilestone
        InsertMilestonesNewMilestoneCommand = New Command()
        ' The lambda discards the event's sender and arguments because NewMilestone takes none. A
        ' lambda subscription cannot later be removed with RemoveHandler using a new lambda,
        ' because the two would be different delegates.
        AddHandler InsertMilestonesNewMilestoneCommand.Executed, Sub() NewMilestone()
        InsertMilestonesNewMilestoneCommand.Enabled = False

        'AllMilestones
        InsertMilestonesAllMilestonesCommand = New Command()
        AddHandler InsertMilestonesAllMilestonesCommand.Executed, Sub() AllMilestones()
        InsertMilestonesAllMilestonesCommand.Enabled = False

        'BackupMilestones
        InsertMilestonesBackupCommand = New Command()
        AddHandler InsertMilestonesBackupCommand.Executed, Sub() BackupMilestones()
        InsertMilestonesBackupCommand.Enabled = False

        'LoginCommand
        LoginCommand = New Command
        ' LoginCommand and BackstageLoginCommand both run DoLogin, so ribbon and backstage sign-in
        ' share one code path.
        AddHandler LoginCommand.Executed, AddressOf DoLogin
        LoginCommand.Enabled = True

        'LogoutCommand
        LogoutCommand = New Command
        AddHandler LogoutCommand.Executed, AddressOf DoLogout
        ' Logout starts disabled because no user is signed in at startup.
        LogoutCommand.Enabled = False

        'ChangeLibrariesCommand
        ChangeLibrariesCommand = New Command
        AddHandler ChangeLibrariesCommand.Executed, AddressOf ChangeLibraries
        ChangeLibrariesCommand.Enabled = False

        'BackstageLoginCommand
        BackstageLoginCommand = New Command
        AddHandler BackstageLoginCommand.Executed, AddressOf DoLogin
        BackstageLoginCommand.Enabled = True

        'BackstageLogoutCommand
        BackstageLogoutCommand = New Command
        AddHandler BackstageLogoutCommand.Executed, AddressOf DoLogout
        BackstageLogoutCommand.Enabled = False
        ' The backstage logout entry is hidden as well as disabled, so it stays out of view until
        ' other code shows it.
        BackstageLogoutCommand.Visible = False

        'LostConnectioncommand
        LostConnectionCommand = New Command
        AddHandler LostConnectionCommand.Executed, AddressOf LostConnection
        LostConnectionCommand.Enabled = False

        'Review report commands
        ReviewReportsContractorDesignCommand = m_objReportManager.ContractorsReportCommand
        ReviewReportsManufacturersCommand = m_objReportManager.ManufacturersReportCommand
        ReviewReportsExternalReferencesCommand = m_objReportManager.ExternalReferencesReportCommand
        ReviewReportsUserNotesCommand = m_objReportManager.UserNotesReportCommand
        ReviewReportsDocumentsCommand = m_objReportManager.DocAndDrawReportCommand
        ReviewReportsSpecialValueCommand = m_objReportManager.OtherSpecialValuesReportCommand
        ReviewReportsEmptyValueCommand = m_objReportManager.EmptyValuesReportCommand
        ReviewReportsBrokenLinkCommand = m_objReportManager.BrokenLinksReportCommand

        'Review proofing dictionary
        ReviewProofingDictionaryCommand = New Command
        AddHandler ReviewProofingDictionaryCommand.Executed, AddressOf ShowDictionary
        ReviewProofingDictionaryCommand.Enabled = True

        'ValidateReportCommand
        ValidateReportCommand = New Command()
        AddHandler ValidateReportCommand.Executed, AddressOf DoShowValidateReport
        ValidateReportCommand.Enabled = False

        'ValidateForceCommand
        ValidateForceCommand = New Command()
        AddHandler ValidateForceCommand.Executed, AddressOf DoForceValidate
        ValidateForceCommand.Enabled = False

        'ValidateStatusCommand
        ValidateStatusCommand = New Command()
        ' The status command runs DoShowContextMenu, so executing it opens a menu rather than
        ' running a validation step directly.
        AddHandler ValidateStatusCommand.Executed, AddressOf DoShowContextMenu
        ValidateStatusCommand.Enabled = False

        'ValidateSuppressCommand
        ValidateSuppressCommand = New Command()
        AddHandler ValidateSuppressCommand.Executed, AddressOf DoSuppressValidateNotifications
        ValidateSuppressCommand.Enabled = False

        'ValidateHideCommand
        ValidateHideCommand = New Command()
        AddHandler ValidateHideCommand.Executed, AddressOf DoHideValidateNotifications
        ValidateHideCommand.Enabled = False

        'ValidateUnSuppressCommand
        ValidateUnSuppressCommand = New Command()
        AddHandler ValidateUnSuppressCommand.Executed, AddressOf DoUnSuppressValidateNotifications
        ValidateUnSuppressCommand.Enabled = False

        'ValidateUnHideCommand
        ValidateUnHideCommand = New Command()
        AddHandler ValidateUnHideCommand.Executed, AddressOf DoUnHideValidateNotifications
        ValidateUnHideCommand.Enabled = False

        'OMValidateReportCommand
        OMValidateReportCommand = New Command()
        ' The OM validation commands set no Enabled value, so they keep whatever default the
        ' Command type gives. OMValidateReportCommand shares DoShowValidateReport with
        ' ValidateReportCommand.
        AddHandler OMValidateReportCommand.Executed, AddressOf DoShowValidateReport

        'OMValidateStatusCommand
        OMValidateStatusCommand = New Command()
        AddHandler OMValidateStatusCommand.Executed, AddressOf DoShowOMContextMenu

        'OMValidateTechnicalOverviewCommand
        OMValidateTechnicalOverviewCommand = New Command()
        AddHandler OMValidateTechnicalOverviewCommand.Executed, AddressOf DoShowOMValidateTechnicalOverview

        'OMValidateFeedbackCommand
        OMValidateFeedbackCommand = New Command()

        'OMValidateFeedbackOfficeMasterCommand
        OMValidateFeedbackOfficeMasterCommand = New Command()
        ' The feedback actions sit on the two commands that follow, each with its own handler.
        AddHandler OMValidateFeedbackOfficeMasterCommand.Executed, AddressOf DoValidateFeedbackOfficeMaster

        'OMValidateFeedbackQUAVOVEXCommand
        OMValidateFeedbackQUAVOVEXCommand = New Command()
        AddHandler OMValidateFeedbackQUAVOVEXCommand.Executed, AddressOf DoValidateFeedbackQUAVOVEX

        'Ribbon Validation Buttons
        ValidateSuppressRibbonCommand = New Command()
        ' Each ribbon command shares its handler with the matching validation command above, so
        ' the same action can be reached from two places. Each command keeps its own Enabled flag,
        ' so both of a pair have to be updated to keep the ribbon and the other entry points in
        ' step.
        AddHandler ValidateSuppressRibbonCommand.Executed, AddressOf DoSuppressValidateNotifications
        ValidateSuppressRibbonCommand.Enabled = False

        ValidateHideRibbonCommand = New Command()
        AddHandler ValidateHideRibbonCommand.Executed, AddressOf DoHideValidateNotifications
        ValidateHideRibbonCommand.Enabled = False

        ValidateUnSuppressRibbonCommand = New Command()
        AddHandler ValidateUnSuppressRibbonCommand.Executed, AddressOf DoUnSuppressValidateNotifications
        ValidateUnSuppressRibbonCommand.Enabled = False

        ValidateUnHideRibbonCommand = New Command()
        AddHandler ValidateUnHideRibbonCommand.Executed, AddressOf DoUnHideValidateNotifications
        ValidateUnHideRibbonCommand.Enabled = False

        ValidateReportRibbonCommand = New Command()
        AddHandler ValidateReportRibbonCommand.Executed, AddressOf DoShowValidateReport
        ValidateReportRibbonCommand.Enabled = False

        'ViewClauseTypeCommand
        ViewClauseTypeCommand = New Command()
        ' The lambda discards the event arguments, so UpdateCheckedStatusOfClauseTypes takes no
        ' input from the click.
        AddHandler ViewClauseTypeCommand.Executed, Sub() UpdateCheckedStatusOfClauseTypes()

        'ViewLibrariesCommand
        ViewLibrariesCommand = New Command()
        AddHandler ViewLibrariesCommand.Executed, Sub() UpdateCheckedStatusOfLibraries()

    End Sub

    ''' <summary>
    ''' Dispatches on the argument count. One argument opens that file. Two arguments where the
    ''' first is /p open the second and then select the publish tab. Three arguments where the first
    ''' is /oa call OpenSpecifictionAtEntity with the second as the file and the third as the
    ''' classification notation. Any other count does nothing. For example, the arguments /P and an
    ''' existing file path give Length 2, the flag matches, the file opens, and the publish tab is
    ''' selected.
    ''' </summary>
    Private Sub ParseCommandLineArgumentsAfterLogin()
        Try
            ' The flag is only set at the end of the Try block, so later logins in the same
            ' session skip this whole block.
            If m_bHandledCommandLineArgs = False Then
                Dim arrCommandLineArgs() As String = My.Application.CommandLineArgs.ToArray()

                'arg 0 = open file
                'arg 0 = 'p', arg 1 = publish file

                If arrCommandLineArgs.Length = 1 Then

                    Dim sFile As String = arrCommandLineArgs(0)
                    ' A path that does not exist is ignored without a message.
                    If IO.File.Exists(sFile) Then
                        OpenDocument(sFile, False)
                    End If

                ElseIf arrCommandLineArgs.Length = 2 Then

                    Dim sFlag As String = arrCommandLineArgs(0)
                    ' The third argument True makes the comparison case-insensitive, so /P and /p
                    ' both match.
                    If String.Compare(sFlag, "/p", True) = 0 Then

                        Dim sFile As String = arrCommandLineArgs(1)
                        If IO.File.Exists(sFile) Then
                            OpenDocument(sFile, False)
                            m_objBackStageManager.SelectPublishTab()
                        End If

                    End If

                ElseIf arrCommandLineArgs.Length = 3 Then
                    Dim sFlag As String = arrCommandLineArgs(0)
                    If String.Compare(sFlag, "/oa", True) = 0 Then
                        ' This branch passes the file path straight on without the File.Exists
                        ' check that the other branches make.
                        OpenSpecifictionAtEntity(arrCommandLineArgs(1), arrCommandLineArgs(2))
                    End If

                End If

                ' The flag is set even when no branch matched, so unrecognised arguments are not
                ' examined again on a later login.
                m_bHandledCommandLineArgs = True
            End If
        Catch ex As Exception
            ' Any exception from opening or navigating is logged and swallowed. Because the throw
            ' skips the flag assignment, m_bHandledCommandLineArgs stays False and the next call
            ' tries the arguments again.
            WriteLogEntry(enumItemSeverity.Error, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the file, looks up the entity by its notation, and selects it in the document tabs.
    ''' Group entities go through SelectPrelimEntity with the ID of the parent of their primary
    ''' classification item. Other entities go through SelectEntity with a system ID.
    ''' </summary>
    Private Sub OpenSpecifictionAtEntity(ByVal strSpecToOpen As String, ByVal strClassificationNotation As String)

        ' The lookup below reads m_objSpec, so it relies on OpenDocument having made the newly
        ' opened specification current.
        OpenDocument(strSpecToOpen, False)

        ' If no entity has this notation and Nothing comes back, the document is left open
        ' without selecting an entity.
        Dim objEntity As DorvaBex.Entity = m_objSpec.GetEntityByCawsNotation(strClassificationNotation)
        If objEntity Is Nothing Then Exit Sub


        ' Group entities are selected by their classification parent rather than by a system, so
        ' they take a separate path.
        If objEntity.Type = enumEntityType.enumGroupEntity Then
            m_objDocumentTabManager.SelectPrelimEntity(objEntity.PrimaryClassificationItem.ParentClassificationItem.ClassificationItemID, objEntity)
        Else
            Dim iSystemID As Guid
            ' A system entity is its own system, so its ID is used directly. Any other entity uses
            ' its first parent system.
            If objEntity.Type = enumEntityType.System Then
                iSystemID = objEntity.EntityID
            Else
                ' Only the first parent system ID is used, so an entity under several systems is
                ' always shown under the first. An empty result would throw here, and the caller's
                ' Try block would log it.
                iSystemID = objEntity.GetParentSystemIDs()(0)
            End If

            m_objDocumentTabManager.SelectEntity(iSystemID, objEntity)
        End If

    End Sub

    ''' <summary>
    ''' Returns ContinueLogIn unless the local and server clocks differ by at least
    ''' My.Settings.DateTimeOffset minutes. In that case it disables the sign-in buttons, shows an
    ''' error dialog offering read-only mode, and returns ReadOnlyMode. Any failure, including an
    ''' unreachable service, logs the error and returns ContinueLogIn.
    ''' </summary>
    Private Function DoSeverDateCheck() As ServiceMessageResult

        ' ContinueLogIn is the default, so login goes ahead unless a drift is actually measured.
        Dim eResult As ServiceMessageResult = ServiceMessageResult.ContinueLogIn

        Try
            'Get the specified confirmation window time (*.config)
            Dim iDateTimeOffset As Integer = My.Settings.DateTimeOffset


            ' On success the client is closed. On failure it is aborted before the exception is
            ' rethrown, because Close on a faulted WCF channel can itself throw, while Abort tears
            ' the channel down without doing so.
            Dim objClient As New ValidateClient(Settings.OnlineResourceSettings.WebServiceEndpointName_Validate)
            Dim dtServerTime As DateTime
            Try
                dtServerTime = objClient.GetCurrentServerTime()
                objClient.Close()
            Catch
                objClient.Abort()
                Throw
            End Try
            ' Both times are compared in UTC. If the server returns 10:05 UTC and local UTC is
            ' 10:00, the difference is +5 minutes. A local clock that is ahead gives a negative
            ' value, which is negated below, so the test uses the absolute drift.
            Dim diffLocalToServer As TimeSpan = dtServerTime.ToUniversalTime.Subtract(DateTime.UtcNow)
            If diffLocalToServer.TotalMinutes < 0 Then
                diffLocalToServer = diffLocalToServer.Negate
            End If


            ' Because the test is >=, with an offset of 5 a drift of exactly 5 minutes triggers
            ' read-only mode and 4.9 minutes does not. An offset of 0 or less is satisfied even by
            ' a zero drift.
            If diffLocalToServer.TotalMinutes >= iDateTimeOffset Then

                Dim sErrorHeader As String = "<font face=""Segoe UI"">Date/Time error</font>"
                Dim sErrorMessage As String = "<font face=""Segoe UI"">The current system time is out of sync with the online resources. <br /><br />Please check that your date and time settings are correct or open the software in read only mode.</font>"

                ' A custom dialog button whose click runs ReadOnlyMode. The HTML-like markup in
                ' Text is rendered by the DotNetBar control.
                Dim btnReadOnlyMode As New Command()
                btnReadOnlyMode.Text = "<font face=""Segoe UI"" size=""+2""><b>Open in read only mode</b></font><font face=""Segoe UI""><br/>Open the software in read only mode.</font>"
                btnReadOnlyMode.Image = My.Resources._007_PrintView_32x32_72

                AddHandler btnReadOnlyMode.Executed, AddressOf ReadOnlyMode

                ' The sign-in and read-only items on the owner form are disabled before the dialog
                ' opens, so login cannot be started from them after the clock check fails.
                m_objOwner.biSignIn.Enabled = False
                m_objOwner.biReadOnly.Enabled = False
                m_objOwner.biBackstageSignIn.Enabled = False

                Dim tdi As New TaskDialogInfo(Windows.Forms.Application.ProductName, eTaskDialogIcon.ErrorWebLobby, sErrorHeader, sErrorMessage, eTaskDialogButton.Ok)
                tdi.Buttons = {btnReadOnlyMode}
                ' Resets the cursor so any wait cursor from the service call is not shown over the
                ' dialog.
                Cursor.Current = Cursors.Default

                Dim eClickedButton As eTaskDialogResult = TaskDialog.Show(m_objOwner, tdi)

                ' The result is ReadOnlyMode whichever button closes the dialog, whether Ok or the
                ' read-only command.
                eResult = ServiceMessageResult.ReadOnlyMode

            End If

        Catch ex As Exception
            ' A failed time check does not block login: the error is logged and ContinueLogIn is
            ' returned.
            WriteLogEntry(ex)
            eResult = ServiceMessageResult.ContinueLogIn
        End Try

        Return eResult

    End Function

#End Region
End Class
