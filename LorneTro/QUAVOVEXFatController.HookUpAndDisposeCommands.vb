' Binds the owner form's ribbon, backstage and tab buttons to command objects held by this
' controller, and tears those commands down again. HookUpCommands assigns each button a Command;
' where several buttons share one command, a CommandParameter carries the page or stage that sets
' each button apart. Once the owner's buttons are bound, clause-type commands are wired through
' the navigator manager. DisposeCommands walks the commands one by one, detaching the Executed
' handler, disposing the command and clearing its field, and ends by detaching the licensing
' manager's LibrariesChanged handler. Because it reads every command field, DisposeCommands can
' run only while those fields are still set.
Option Strict Off
Option Explicit On

Imports NorleZo
Imports DorvaBex
Imports DorvaBex.Libraries
Imports DorvaBex.Libraries.LibraryObject.Relationship
Imports DorvaBex.Specification
Imports FenneTro
Imports QUAVOVEXSpecificationShared
Imports DevComponents.DotNetBar.Metro
Imports DorvaBex.Specification.SpecificationObject
Imports DevComponents.DotNetBar

#Region "UI Modes"
Partial Public Class QUAVOVEXFatController
    Implements System.IDisposable
    Implements INBSUIManager


#Region "Commands"
    ''' <summary>
    ''' Every member inside the With block is read from m_objOwner, so m_objOwner must already be
    ''' set when this runs, or the first assignment raises a NullReferenceException. The command
    ''' fields are read as they stand, so they should be created before this call.
    ''' </summary>
    Private Sub HookUpCommands()
        With m_objOwner

            ''# Ribbon buttons
            .biCheckForUpdates.Command = Me.CheckForUpdatesCommand
            ' One command object can drive several buttons; both update buttons here run
            ' CheckForUpdatesCommand, whose Executed handler is CheckForUpdates (see
            ' DisposeCommands).
            .biUpdateSoftwareSoftwareUpdates.Command = Me.CheckForUpdatesCommand
            .biSave.Command = Me.SaveCommand
            .biSaveAll.Command = Me.SaveAllCommand
            .biHelp.Command = Me.HelpCommand
            .Office2007StartButton1.Command = Me.FileCommand
            .biNoConnection.Command = Me.LostConnectionCommand
            .biLoggedInModifyDetails.Command = Me.ManageLicenseAdminCommand
            ' The three signed-in buttons share ManageLicenseAdminCommand and differ only by
            ' CommandParameter: ModifyMyDetails for the details button and MyPermissionsPage for
            ' the two permission buttons. The parameter is what tells one click from another.
            .biLoggedInModifyDetails.CommandParameter = PageToDispay.ModifyMyDetails
            .biLoggedInModifyPermissions.Command = Me.ManageLicenseAdminCommand
            .biLoggedInModifyPermissions.CommandParameter = PageToDispay.MyPermissionsPage
            .biUserPermissions.Command = Me.ManageLicenseAdminCommand
            .biUserPermissions.CommandParameter = PageToDispay.MyPermissionsPage
            .biLoggedInSignOut.Command = Me.LogoutCommand

            ' The read-only status button runs LoginCommand, whose Executed handler is DoLogin, as
            ' DisposeCommands shows.
            .biReadOnly.Command = Me.LoginCommand
            ' ReviewReportsEmptyValueCommand is also bound to the proof-reading empty-values
            ' button on the Review tab, so both buttons run the same command.
            .biEmptyValuesStatus.Command = Me.ReviewReportsEmptyValueCommand

            ' The Manage tab's change-libraries button is bound to this same
            ' ChangeLibrariesCommand below.
            .biChangeLibraries.Command = Me.ChangeLibrariesCommand

            ''# Office buttons -> Backstage
            .bxBackstageCreateBlankSpec.Command = Me.NewProjectCommand
            ' The Home tab's wizard and new-job buttons below reuse these command objects, so
            ' Backstage and Home trigger the same project creation.
            .bxBackstageCreateJobWizard.Command = Me.NewProjectWithWizardCommand
            .biBackstageOpen.Command = Me.OpenCommand

            ''' #Backstage items
            .biBackstageExit.Command = Me.ExitCommand
            ' Going by the handlers DisposeCommands detaches, Close runs CloseDocument, Exit runs
            ' ExitApplication and Options runs ShowOptions.
            .biBackstageClose.Command = Me.CloseCommand
            .biBackstageOptions.Command = Me.OptionsCommand
            ' These are command objects separate from LoginCommand and LogoutCommand, yet
            ' DisposeCommands detaches DoLogin and DoLogout from them too. Sign-in behaves the
            ' same from either place.
            .biBackstageSignIn.Command = Me.BackstageLoginCommand
            .biBackstageSignOut.Command = Me.BackstageLogoutCommand
            ' The Backstage save entries share the ribbon's SaveCommand and SaveAllCommand
            ' objects; only Save As has a command of its own.
            .biBackstageSave.Command = Me.SaveCommand
            .biBackstageSaveAll.Command = Me.SaveAllCommand
            .biBackstageSaveAs.Command = Me.SaveAsCommand

            .biHomeStagePerformance.Command = Me.PerformanceStageCommand
            ' Both stage commands carry an enumStages value as their parameter, and both detach
            ' the same SetDocumentStage handler on teardown; the parameter is what separates
            ' Performance from Full.
            .biHomeStagePerformance.CommandParameter = enumStages.Performance
            .biHomeStageFull.Command = Me.FullStageCommand
            .biHomeStageFull.CommandParameter = enumStages.Full

            .biHomeNewJobNew.Command = Me.NewProjectCommand
            .biHomeNewJobWizard.Command = Me.NewProjectWithWizardCommand
            .biHomeOpenJob.Command = Me.OpenCommand

            ' '' #Home tab, paragraph edit
            .biHomeOpenScope.Command = Me.EditScopeCommand
            ' The four delete buttons below each get their own command, with no parameter.
            .biHomeRefreshJob.Command = Me.RefreshJobCommand

            .biHomeDeleteKeyword.Command = Me.HomeDeleteKeywordCommand
            .biHomeDeleteClause.Command = Me.HomeDeleteClauseCommand
            .biHomeDeleteSystem.Command = Me.HomeDeleteSystemCommand
            .biHomeDeleteGroup.Command = Me.HomeDeleteGroupCommand

            '''''# Shifted to backstage through @@command.parameter@@, as they can't be disabled at company level.
            .biHomeOpenJob.Command = Me.OpenCommand
            .biHomeNewJobWizard.Command = Me.NewProjectWithWizardCommand
            .biManageLicenseAdmin.Command = Me.ManageLicenseAdminCommand
            ' DefaultPage is the parameter for the main license-admin button; the office, user and
            ' my-details buttons pass OfficePermissionsPage, MyPermissionsPage and ModifyMyDetails
            ' to the same command.
            .biManageLicenseAdmin.CommandParameter = PageToDispay.DefaultPage
            .biManageOfficePermissions.Command = Me.ManageLicenseAdminCommand
            .biManageOfficePermissions.CommandParameter = PageToDispay.OfficePermissionsPage
            .biManageUserPermissions.Command = Me.ManageLicenseAdminCommand
            .biManageUserPermissions.CommandParameter = PageToDispay.MyPermissionsPage
            ' Further down, ManageMultiDocPermissionsCommand is assigned to this button a second
            ' time with the same value.
            .biManageMultiDocPermissions.Command = Me.ManageMultiDocPermissionsCommand

            .biManageMyDetails.Command = Me.ManageLicenseAdminCommand
            .biManageMyDetails.CommandParameter = PageToDispay.ModifyMyDetails

            ' These sign-in and sign-out buttons share the Backstage login and logout commands
            ' rather than LoginCommand and LogoutCommand.
            .biSignIn.Command = Me.BackstageLoginCommand
            .biSignOut.Command = Me.BackstageLogoutCommand

            '#Insert tab
            .biInsertMilestonesNewMilestone.Command = Me.InsertMilestonesNewMilestoneCommand
            .biInsertMilestonesAllMilestones.Command = Me.InsertMilestonesAllMilestonesCommand
            .biInsertMilestonesBackup.Command = Me.InsertMilestonesBackupCommand

            ''# Review tab

            .biReviewReportsFlagsHandS.Command = Me.ReviewReportsFlagsHandSCommand
            .biReviewReportsFlagsUser.Command = Me.ReviewReportsFlagsUserCommand
            .biReviewReportsKeywords.Command = Me.ReviewReportsKeywordsCommand
            .biReviewReportsUserNotes.Command = Me.ReviewReportsUserNotesCommand
            .biReviewReportsContractorDesign.Command = Me.ReviewReportsContractorDesignCommand
            .biReviewReportsManufacturers.Command = Me.ReviewReportsManufacturersCommand
            .biReviewReportsExternalReferences.Command = Me.ReviewReportsExternalReferencesCommand
            .biReviewReportsDocuments.Command = Me.ReviewReportsDocumentsCommand
            .biReviewReportsSpecialValues.Command = Me.ReviewReportsSpecialValueCommand
            .biReviewProofReadingEmptyValues.Command = Me.ReviewReportsEmptyValueCommand
            .biReviewProofReadingBrokenLinks.Command = Me.ReviewReportsBrokenLinkCommand

            'View QUAVOVEX Reports
            .biReviewQUAVOVEXReportsRegsAndStandards.Command = Me.ReviewQUAVOVEXReportsRegsAndStandardsCommand
            ' The command names are used as declared, including their spelling, so a rename must
            ' update these references.
            .biReviewQUAVOVEXReportsSustainability.Command = Me.ReviewQUAVOVEXReportsSustainalityCommand
            .biReviewQUAVOVEXReportsHealthAndSaftey.Command = Me.ReviewQUAVOVEXReportsHealthAndSafteyCommand
            .biReviewQUAVOVEXReportsPracticeMgt.Command = Me.ReviewQUAVOVEXReportsPracticeMgtCommand
            .biReviewQUAVOVEXReportsDesign.Command = Me.ReviewQUAVOVEXReportsDesignCommand
            .biReviewQUAVOVEXReportsSpec.Command = Me.ReviewQUAVOVEXReportsSpecCommand
            .biReviewQUAVOVEXReportsOther.Command = Me.ReviewQUAVOVEXReportsOtherCommand
            .biReviewQUAVOVEXReportsContractsandLaw.Command = Me.ReviewQUAVOVEXReportsContractsAndLawCommand

            ' This general QUAVOVEX reports button has a command apart from the per-topic report
            ' buttons above.
            .biReviewReportsQUAVOVEXReports.Command = Me.ReviewReportsQUAVOVEXReportsCommand


            '' #Proofing tabs
            .biReviewProofingFindAndReplace.Command = Me.ReviewProofingFindAndReplaceCommand
            ' DisposeCommands detaches ShowDictionary from this dictionary command.
            .biReviewProofingDictionary.Command = Me.ReviewProofingDictionaryCommand

            '''# View tabs
            '''## Resources
            .biViewLibPrelims.Command = Me.ViewResourcesProjectManagementCommand
            .biViewLibArchitecture.Command = Me.ViewResourcesBuildingCommand
            .biViewLibServices.Command = Me.ViewResourcesEngineeringCommand
            .biViewLibLandscape.Command = Me.ViewResourcesLandscapeCommand
            .biViewLibOfficeM.Command = Me.ViewResourcesOfficeMastersCommand
            .biViewLibStructure.Command = Me.ViewResourcesStructuralCommand
            '''## Components
            .biViewCTSystemOut.Command = Me.ViewResourcesSystemOutlineCommand
            .biViewCTManuProd.Command = Me.ViewResourcesProductCommand
            .biViewCTExecution.Command = Me.ViewResourcesExecutionCommand
            .biViewCTPerformance.Command = Me.ViewResourcesPerformanceCommand
            .biViewCTCustProd.Command = Me.ViewResourcesCustomMadeCommand
            .biViewCTCompletion.Command = Me.ViewResourcesCompletionCommand

            .biViewCTContractComm.Command = Me.ViewResourcesContractCommonCommand
            .biViewCTContractSpec.Command = Me.ViewResourcesContractSpecificCommand
            ' Facility management is the last resource command to be bound; it too uses
            ' ViewResourcesClicked.
            .biViewCTFacM.Command = Me.ViewResourcesFacilityManagementCommand

            '' #compare
            .biViewOldJobs.Command = Me.ViewOldJobsCommand
            '' #Layout
            .biViewLayoutLayout.Command = Me.ViewLayoutResetLayoutCommand

            '' # Manage Tabs
            ''' ## Office
            .biManageOfficeSettings.Command = Me.ManageOfficeSettingsCommand
            ''' ## Personal
            .biManageMultiDocPermissions.Command = Me.ManageMultiDocPermissionsCommand
            ' DisposeCommands detaches LaunchUserAccounts from this user-accounts command.
            .biManageUserAccounts.Command = Me.ManageUserAccountsCommand
            '' #software
            .biManageSoftwareSettings.Command = Me.OptionsCommand
            .biManageChangeLibraries.Command = Me.ChangeLibrariesCommand
            ' Going by the handlers on teardown, the report and status buttons both run
            ' DoShowValidateReport; force, suppress, hide, unsuppress and unhide each have their
            ' own Do... handler.
            .biShowValidateReport.Command = Me.ValidateReportCommand
            .biForceValidate.Command = Me.ValidateForceCommand
            .biValidateStatus.Command = Me.ValidateStatusCommand
            .biSuppressValidate.Command = Me.ValidateSuppressCommand
            .biHideValidate.Command = Me.ValidateHideCommand
            .biUnsuppressValidate.Command = Me.ValidateUnSuppressCommand
            .biUnhideValidate.Command = Me.ValidateUnHideCommand

            '' #OM tab
            .biOMShowValidateReport.Command = Me.OMValidateReportCommand
            .biOMValidateStatus.Command = Me.OMValidateStatusCommand
            .biOMTechnicalOverview.Command = Me.OMValidateTechnicalOverviewCommand
            .biOMFeedback.Command = Me.OMValidateFeedbackCommand
            .biOMFeedbackOfficeMaster.Command = Me.OMValidateFeedbackOfficeMasterCommand
            .biOMFeedbackQUAVOVEX.Command = Me.OMValidateFeedbackQUAVOVEXCommand

            ' ## Updates
            .biUpdatesSuppressValidate.Command = Me.ValidateSuppressRibbonCommand
            .biUpdatesHideValidate.Command = Me.ValidateHideRibbonCommand
            .biUpdatesUnSuppressValidate.Command = Me.ValidateUnSuppressRibbonCommand
            .biUpdatesUnHideValidate.Command = Me.ValidateUnHideRibbonCommand
            ' This report button runs ValidateReportRibbonCommand, which detaches
            ' DoShowValidateReport, like the other report and status commands.
            .biUpdatesReport.Command = Me.ValidateReportRibbonCommand

            '' #Hide tab (Clause types)
            .biViewClauseType.Command = Me.ViewClauseTypeCommand

            '' #Libraries
            .biViewLibraries.Command = Me.ViewLibrariesCommand

        End With

        ' Clause-type commands are wired by the navigator manager after the owner's buttons are
        ' bound, so m_objQUAVOVEXNavigatorManager must be set by now.
        m_objQUAVOVEXNavigatorManager.HookUpClauseTypesCommands()
    End Sub
    ''' <summary>
    ''' Each command goes through the same three steps in order. RemoveHandler comes first, while
    ''' the field still references the command; Dispose comes next; the field is set to Nothing
    ''' last. If a field is already Nothing, its RemoveHandler line raises a NullReferenceException,
    ''' so a second call fails on the first command.
    ''' </summary>
    Private Sub DisposeCommands()
        ' OpenRecentDocumentCommand is bound to no button in HookUpCommands, but it is still torn
        ' down here along with OpenCommand.
        RemoveHandler Me.OpenCommand.Executed, AddressOf Me.OpenDocument
        Me.OpenCommand.Dispose()
        Me.OpenCommand = Nothing
        RemoveHandler Me.OpenRecentDocumentCommand.Executed, AddressOf Me.OpenRecentDocument
        Me.OpenRecentDocumentCommand.Dispose()
        Me.OpenRecentDocumentCommand = Nothing

        ' Save, SaveAll and SaveAs each detach their own handler: Save, SaveAll and SaveAs.
        RemoveHandler Me.SaveCommand.Executed, AddressOf Me.Save
        Me.SaveCommand.Dispose()
        Me.SaveCommand = Nothing
        RemoveHandler Me.SaveAllCommand.Executed, AddressOf Me.SaveAll
        Me.SaveAllCommand.Dispose()
        Me.SaveAllCommand = Nothing
        RemoveHandler Me.SaveAsCommand.Executed, AddressOf Me.SaveAs
        Me.SaveAsCommand.Dispose()
        Me.SaveAsCommand = Nothing

        RemoveHandler Me.CloseCommand.Executed, AddressOf Me.CloseDocument
        Me.CloseCommand.Dispose()
        Me.CloseCommand = Nothing

        RemoveHandler Me.ExitCommand.Executed, AddressOf Me.ExitApplication
        Me.ExitCommand.Dispose()
        Me.ExitCommand = Nothing
        ' The new-project commands are shared by the Backstage and Home buttons, so disposing each
        ' once covers every button bound to it.
        RemoveHandler Me.NewProjectCommand.Executed, AddressOf Me.CreateNewProject
        Me.NewProjectCommand.Dispose()
        Me.NewProjectCommand = Nothing
        RemoveHandler Me.NewProjectWithWizardCommand.Executed, AddressOf Me.CreateNewProjectWithWizard
        Me.NewProjectWithWizardCommand.Dispose()
        Me.NewProjectWithWizardCommand = Nothing
        RemoveHandler Me.OptionsCommand.Executed, AddressOf Me.ShowOptions
        Me.OptionsCommand.Dispose()
        Me.OptionsCommand = Nothing

        ' CheckForUpdates is named without Me, but it resolves to this class's member in the same
        ' way.
        RemoveHandler Me.CheckForUpdatesCommand.Executed, AddressOf CheckForUpdates
        Me.CheckForUpdatesCommand.Dispose()
        Me.CheckForUpdatesCommand = Nothing

        ' Performance and Full both detach SetDocumentStage, so the handler has to come off each
        ' command's Executed event separately.
        RemoveHandler Me.PerformanceStageCommand.Executed, AddressOf Me.SetDocumentStage
        Me.PerformanceStageCommand.Dispose()
        Me.PerformanceStageCommand = Nothing
        RemoveHandler Me.FullStageCommand.Executed, AddressOf Me.SetDocumentStage
        Me.FullStageCommand.Dispose()
        Me.FullStageCommand = Nothing
        RemoveHandler Me.EditScopeCommand.Executed, AddressOf Me.ShowScopeEditor
        Me.EditScopeCommand.Dispose()
        Me.EditScopeCommand = Nothing
        ' The system, schedule, work-section and visualisation commands are bound to no button in
        ' HookUpCommands, but they are still detached and disposed here.
        RemoveHandler Me.EditSystemCommand.Executed, AddressOf Me.ShowSystemEditor
        Me.EditSystemCommand.Dispose()
        Me.EditSystemCommand = Nothing
        RemoveHandler Me.EditScheduleCommand.Executed, AddressOf Me.ShowScheduleEditor
        Me.EditScheduleCommand.Dispose()
        Me.EditScheduleCommand = Nothing
        RemoveHandler Me.EditWorkSectionCommand.Executed, AddressOf Me.ShowWorkSectionEditor
        Me.EditWorkSectionCommand.Dispose()
        Me.EditWorkSectionCommand = Nothing
        RemoveHandler Me.ViewSystemVisualisationCommand.Executed, AddressOf Me.ShowSystemVisualisation
        Me.ViewSystemVisualisationCommand.Dispose()
        Me.ViewSystemVisualisationCommand = Nothing
        ' Every resource command has ViewResourcesClicked attached, and RemoveHandler affects only
        ' the event it names, so each of the fifteen resource commands needs its own
        ' RemoveHandler.
        RemoveHandler Me.ViewResourcesBuildingCommand.Executed, AddressOf Me.ViewResourcesClicked
        Me.ViewResourcesBuildingCommand.Dispose()
        Me.ViewResourcesBuildingCommand = Nothing
        RemoveHandler Me.ViewResourcesEngineeringCommand.Executed, AddressOf Me.ViewResourcesClicked
        Me.ViewResourcesEngineeringCommand.Dispose()
        Me.ViewResourcesEngineeringCommand = Nothing
        RemoveHandler Me.ViewResourcesLandscapeCommand.Executed, AddressOf Me.ViewResourcesClicked
        Me.ViewResourcesLandscapeCommand.Dispose()
        Me.ViewResourcesLandscapeCommand = Nothing
        RemoveHandler Me.ViewResourcesOfficeMastersCommand.Executed, AddressOf Me.ViewResourcesClicked
        Me.ViewResourcesOfficeMastersCommand.Dispose()
        Me.ViewResourcesOfficeMastersCommand = Nothing
        RemoveHandler Me.ViewResourcesProjectManagementCommand.Executed, AddressOf Me.ViewResourcesClicked
        Me.ViewResourcesProjectManagementCommand.Dispose()
        Me.ViewResourcesProjectManagementCommand = Nothing
        RemoveHandler Me.ViewResourcesStructuralCommand.Executed, AddressOf Me.ViewResourcesClicked
        Me.ViewResourcesStructuralCommand.Dispose()
        Me.ViewResourcesStructuralCommand = Nothing
        ' The reset-layout command detaches ResetToDefaultLayout.
        RemoveHandler Me.ViewLayoutResetLayoutCommand.Executed, AddressOf Me.ResetToDefaultLayout
        Me.ViewLayoutResetLayoutCommand.Dispose()
        Me.ViewLayoutResetLayoutCommand = Nothing

        ' The component resource commands follow, again each detaching ViewResourcesClicked.
        RemoveHandler Me.ViewResourcesSystemOutlineCommand.Executed, AddressOf Me.ViewResourcesClicked
        Me.ViewResourcesSystemOutlineCommand.Dispose()
        Me.ViewResourcesSystemOutlineCommand = Nothing
        RemoveHandler Me.ViewResourcesProductCommand.Executed, AddressOf Me.ViewResourcesClicked
        Me.ViewResourcesProductCommand.Dispose()
        Me.ViewResourcesProductCommand = Nothing
        RemoveHandler Me.ViewResourcesExecutionCommand.Executed, AddressOf Me.ViewResourcesClicked
        Me.ViewResourcesExecutionCommand.Dispose()
        Me.ViewResourcesExecutionCommand = Nothing
        RemoveHandler Me.ViewResourcesPerformanceCommand.Executed, AddressOf Me.ViewResourcesClicked
        Me.ViewResourcesPerformanceCommand.Dispose()
        Me.ViewResourcesPerformanceCommand = Nothing
        RemoveHandler Me.ViewResourcesCustomMadeCommand.Executed, AddressOf Me.ViewResourcesClicked
        Me.ViewResourcesCustomMadeCommand.Dispose()
        Me.ViewResourcesCustomMadeCommand = Nothing

        RemoveHandler Me.ViewResourcesCompletionCommand.Executed, AddressOf Me.ViewResourcesClicked
        Me.ViewResourcesCompletionCommand.Dispose()
        Me.ViewResourcesCompletionCommand = Nothing
        RemoveHandler Me.ViewResourcesContractCommonCommand.Executed, AddressOf Me.ViewResourcesClicked
        Me.ViewResourcesContractCommonCommand.Dispose()
        Me.ViewResourcesContractCommonCommand = Nothing
        RemoveHandler Me.ViewResourcesContractSpecificCommand.Executed, AddressOf Me.ViewResourcesClicked
        Me.ViewResourcesContractSpecificCommand.Dispose()
        Me.ViewResourcesContractSpecificCommand = Nothing
        RemoveHandler Me.ViewResourcesFacilityManagementCommand.Executed, AddressOf Me.ViewResourcesClicked
        Me.ViewResourcesFacilityManagementCommand.Dispose()
        Me.ViewResourcesFacilityManagementCommand = Nothing

        ' ManageLicenseAdminCommand backs seven buttons with different parameters; one detach and
        ' one Dispose retire it for all of them.
        RemoveHandler Me.ManageLicenseAdminCommand.Executed, AddressOf LaunchLicensingAdminUtility
        Me.ManageLicenseAdminCommand.Dispose()
        Me.ManageLicenseAdminCommand = Nothing
        RemoveHandler Me.ManageUserAccountsCommand.Executed, AddressOf Me.LaunchUserAccounts
        Me.ManageUserAccountsCommand.Dispose()
        Me.ManageUserAccountsCommand = Nothing

        ' LoginCommand also backs the read-only status button, so that button loses its behaviour
        ' here too.
        RemoveHandler Me.LoginCommand.Executed, AddressOf Me.DoLogin
        Me.LoginCommand.Dispose()
        Me.LoginCommand = Nothing

        RemoveHandler Me.ChangeLibrariesCommand.Executed, AddressOf Me.ChangeLibraries
        Me.ChangeLibrariesCommand.Dispose()
        Me.ChangeLibrariesCommand = Nothing

        RemoveHandler Me.LogoutCommand.Executed, AddressOf Me.DoLogout
        Me.LogoutCommand.Dispose()
        Me.LogoutCommand = Nothing

        ' The Backstage login and logout commands are separate objects that reuse DoLogin and
        ' DoLogout, so each needs its own RemoveHandler.
        RemoveHandler Me.BackstageLoginCommand.Executed, AddressOf Me.DoLogin
        Me.BackstageLoginCommand.Dispose()
        Me.BackstageLoginCommand = Nothing

        RemoveHandler Me.BackstageLogoutCommand.Executed, AddressOf Me.DoLogout
        Me.BackstageLogoutCommand.Dispose()
        Me.BackstageLogoutCommand = Nothing

        ' DisposeCommands detaches LostConnection from the command bound to the no-connection
        ' button.
        RemoveHandler Me.LostConnectionCommand.Executed, AddressOf Me.LostConnection
        Me.LostConnectionCommand.Dispose()
        Me.LostConnectionCommand = Nothing

        RemoveHandler Me.ReviewProofingDictionaryCommand.Executed, AddressOf Me.ShowDictionary
        Me.ReviewProofingDictionaryCommand.Dispose()
        Me.ReviewProofingDictionaryCommand = Nothing

        ' The report and status commands share DoShowValidateReport, and each removal detaches it
        ' only from its own command.
        RemoveHandler Me.ValidateReportCommand.Executed, AddressOf Me.DoShowValidateReport
        Me.ValidateReportCommand.Dispose()
        Me.ValidateReportCommand = Nothing
        RemoveHandler Me.ValidateForceCommand.Executed, AddressOf Me.DoForceValidate
        Me.ValidateForceCommand.Dispose()
        Me.ValidateForceCommand = Nothing
        RemoveHandler Me.ValidateStatusCommand.Executed, AddressOf Me.DoShowValidateReport
        Me.ValidateStatusCommand.Dispose()
        Me.ValidateStatusCommand = Nothing
        RemoveHandler Me.ValidateSuppressCommand.Executed, AddressOf Me.DoSuppressValidateNotifications
        Me.ValidateSuppressCommand.Dispose()
        Me.ValidateSuppressCommand = Nothing
        RemoveHandler Me.ValidateHideCommand.Executed, AddressOf Me.DoHideValidateNotifications
        Me.ValidateHideCommand.Dispose()
        Me.ValidateHideCommand = Nothing
        RemoveHandler Me.ValidateUnSuppressCommand.Executed, AddressOf Me.DoUnSuppressValidateNotifications
        Me.ValidateUnSuppressCommand.Dispose()
        Me.ValidateUnSuppressCommand = Nothing
        RemoveHandler Me.ValidateUnHideCommand.Executed, AddressOf Me.DoUnHideValidateNotifications
        Me.ValidateUnHideCommand.Dispose()
        Me.ValidateUnHideCommand = Nothing

        ' The OM report and status commands again detach DoShowValidateReport.
        RemoveHandler Me.OMValidateReportCommand.Executed, AddressOf Me.DoShowValidateReport
        Me.OMValidateReportCommand.Dispose()
        Me.OMValidateReportCommand = Nothing

        RemoveHandler Me.OMValidateStatusCommand.Executed, AddressOf Me.DoShowValidateReport
        Me.OMValidateStatusCommand.Dispose()
        Me.OMValidateStatusCommand = Nothing


        RemoveHandler Me.OMValidateTechnicalOverviewCommand.Executed, AddressOf Me.DoShowOMValidateTechnicalOverview
        Me.OMValidateTechnicalOverviewCommand.Dispose()
        Me.OMValidateTechnicalOverviewCommand = Nothing

        ' The feedback command is disposed and its field cleared with no RemoveHandler before it.
        Me.OMValidateFeedbackCommand.Dispose()
        Me.OMValidateFeedbackCommand = Nothing

        ' The OfficeMaster and QUAVOVEX feedback commands detach DoValidateFeedbackOfficeMaster
        ' and DoValidateFeedbackQUAVOVEX respectively.
        RemoveHandler Me.OMValidateFeedbackOfficeMasterCommand.Executed, AddressOf Me.DoValidateFeedbackOfficeMaster
        Me.OMValidateFeedbackOfficeMasterCommand.Dispose()
        Me.OMValidateFeedbackOfficeMasterCommand = Nothing

        RemoveHandler Me.OMValidateFeedbackQUAVOVEXCommand.Executed, AddressOf Me.DoValidateFeedbackQUAVOVEX
        Me.OMValidateFeedbackQUAVOVEXCommand.Dispose()
        Me.OMValidateFeedbackQUAVOVEXCommand = Nothing


        ' The Updates-tab ribbon commands reuse the Manage-tab handlers, so each one is detached
        ' from its own command object.
        RemoveHandler Me.ValidateSuppressRibbonCommand.Executed, AddressOf Me.DoSuppressValidateNotifications
        Me.ValidateSuppressRibbonCommand.Dispose()
        Me.ValidateSuppressRibbonCommand = Nothing

        RemoveHandler Me.ValidateHideRibbonCommand.Executed, AddressOf Me.DoHideValidateNotifications
        Me.ValidateHideRibbonCommand.Dispose()
        Me.ValidateHideRibbonCommand = Nothing

        RemoveHandler Me.ValidateUnSuppressRibbonCommand.Executed, AddressOf Me.DoUnSuppressValidateNotifications
        Me.ValidateUnSuppressRibbonCommand.Dispose()
        Me.ValidateUnSuppressRibbonCommand = Nothing

        RemoveHandler Me.ValidateUnHideRibbonCommand.Executed, AddressOf Me.DoUnHideValidateNotifications
        Me.ValidateUnHideRibbonCommand.Dispose()
        Me.ValidateUnHideRibbonCommand = Nothing

        RemoveHandler Me.ValidateReportRibbonCommand.Executed, AddressOf Me.DoShowValidateReport
        Me.ValidateReportRibbonCommand.Dispose()
        Me.ValidateReportRibbonCommand = Nothing

        ' ViewClauseTypeCommand detaches UpdateCheckedStatusOfClauseTypes, and
        ' ViewLibrariesCommand detaches UpdateCheckedStatusOfLibraries.
        RemoveHandler Me.ViewClauseTypeCommand.Executed, AddressOf Me.UpdateCheckedStatusOfClauseTypes
        Me.ViewClauseTypeCommand.Dispose()
        Me.ViewClauseTypeCommand = Nothing

        RemoveHandler Me.ViewLibrariesCommand.Executed, AddressOf Me.UpdateCheckedStatusOfLibraries
        Me.ViewLibrariesCommand.Dispose()
        Me.ViewLibrariesCommand = Nothing
        ' This last step detaches an event on the licensing manager rather than on a command, so
        ' m_objLicensingManager must still be set when DisposeCommands runs.
        RemoveHandler m_objLicensingManager.LibrariesChanged, AddressOf m_objLicensingManager_LibrariesChanged


    End Sub

#End Region

#Region "Editors and cursors"

#End Region

End Class

#End Region
