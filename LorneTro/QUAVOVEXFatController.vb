' Holds the state and command surface of the application's central controller: one shared
' instance, the owning main form, the specification manager, and a set of document managers whose
' events the class can handle. Fields declared WithEvents let methods attach to those objects with
' Handles clauses, and assigning a new object to such a field moves the handlers from the old
' object to the new one. Public Command fields give menus, ribbon and backstage one object per
' user action. Constants supply file-dialog filters and the status text and image keys for the
' specification and office master validation indicators. A task, a summary and a shared lock
' support the background empty value check.
Imports System.Drawing.Design
Imports System.Runtime.CompilerServices
Imports System.Threading
Imports System.Web.Services.Description
Imports DevComponents.DotNetBar
Imports ElteNex
Imports ElteNex.OnlineUpdates
Imports ElteNex.Util
Imports DorvaBex
Imports DorvaBex.CommandParameters
Imports DorvaBex.DataContexts
Imports DorvaBex.DocumentContexts
Imports NorleZo
Imports LorneTro.ConsolidationModal
Imports LorneTro.DocumentManager
Imports LorneTro.ModelessForms
Imports LorneTro.Smo
Imports LorneTro.Tools
Imports QUAVOVEXSpecificationMisc
Imports FenneTro
Imports SyvoNo
Imports DralaRel
Imports LorneRen
Imports SollaZa

Partial Public Class QUAVOVEXFatController : Implements IDisposable, INBSUIManager

#Region " Private Variables "
#Region "Singleton"
    ''' <summary>
    ''' Shared, so there is one value per application domain whatever the number of instances; it
    ''' stays Nothing until assigned.
    ''' </summary>
    Private Shared m_objSharedFatController As QUAVOVEXFatController
#End Region

#Region "Main GUI"

    Private m_objOwner As frmMain

#End Region

#Region "Specification Manager Services"

    ''' <summary>
    ''' Both the specification manager and the specification start as Nothing, and only the manager
    ''' is WithEvents, so events raised by the Specification object cannot be handled with Handles
    ''' clauses.
    ''' </summary>
    Private WithEvents m_objSpecMan As QUAVOVEXSpecMan
    Private m_objSpec As Specification

    Private m_objPingTestResults As NextGenServicesPingTestResult

#End Region
#Region "Document Managers"

    ''' <summary>
    ''' Each manager field is WithEvents, so replacing or clearing it detaches any Handles-bound
    ''' methods from the previous manager before they attach to the new value.
    ''' </summary>
    Private WithEvents m_objQUAVOVEXNavigatorManager As QUAVOVEXNavigatorManager
    Private WithEvents m_objProjectNavigatorManager As ProjectNavigatorManager
    Private WithEvents m_objQUAVOVEXGuidanceManager As QUAVOVEXGuidanceManager
    Private WithEvents m_objDocumentTabManager As DocumentTabManager
    Private WithEvents m_objQUAVOVEXPlusManager As QUAVOVEXPlusManager
    Private WithEvents m_objBackStageManager As BackStageManager
    Private WithEvents m_objReportManager As ReportManager
    Private WithEvents m_objRevisionsManager As RevisionsManager
    Private WithEvents m_objOfficeValuesManager As OfficeValuesManager
    Private WithEvents m_objValidateManager As ValidateManager
    Private WithEvents m_objOfficeMastersManager As OfficeMastersManager
    Private WithEvents m_objSmoImporter As SmoImporter
    ''' <summary>
    ''' Not WithEvents, unlike the managers above, so any events the licensing objects raise must be
    ''' subscribed with AddHandler.
    ''' </summary>
    Private m_objLicensingManager As LicensingManager
    Private m_objLicenceInfo As LicenceInfo
#End Region

    ''' <summary>
    ''' Declared without New, so code must create the list before adding messages or it gets a
    ''' NullReferenceException.
    ''' </summary>
    Private m_colMessages As List(Of ServiceMessages.JalriVikServiceMessages.ServiceMessage)
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the thread that owns the form's message loop, so its
    ''' handler can touch controls directly but stops firing if that loop is blocked.
    ''' </summary>
    Private m_objLostConnectionTimer As System.Windows.Forms.Timer

    Private _indexService As Indexer.IndexService
#End Region

#Region " Hidden Commands "
    ''' <summary>
    ''' These are public fields rather than properties, so any code holding the controller can read
    ''' or replace them; none is created here, so each is Nothing until assigned.
    ''' </summary>
    Public OpenCommand As Command
    Public OpenRecentDocumentCommand As Command
    Public CloseCommand As Command
    Public ExitCommand As Command

    Public NewProjectCommand As Command
    Public NewProjectWithWizardCommand As Command

    Public SaveCommand As Command
    Public SaveAllCommand As Command
    Public SaveAsCommand As Command

    Public OptionsCommand As Command
    Public CheckForUpdatesCommand As Command
    Public HelpCommand As Command
    Public FileCommand As Command

    Public RefreshJobCommand As Command

    Public EditScopeCommand As Command
    Public EditSystemCommand As Command
    Public EditScheduleCommand As Command
    Public EditWorkSectionCommand As Command

    Public LoginCommand As Command
    Public LogoutCommand As Command
    Public BackstageLoginCommand As Command
    Public BackstageLogoutCommand As Command
    Public ChangeLibrariesCommand As Command

    ''' <summary>
    ''' Grouped with the commands above, separate from the user-facing ribbon and menu commands that
    ''' follow.
    ''' </summary>
    Public LostConnectionCommand As Command
#End Region

#Region "Commands"
    ''' <summary>
    ''' Each field below stands for one user action; as with the group above, nothing is created at
    ''' declaration.
    ''' </summary>
    Public HomeViewWindowsHelpSystemCommand As Command


    Public HomeDeleteValueCommand As Command
    Public HomeDeleteKeywordCommand As Command
    Public HomeDeleteClauseCommand As Command
    Public HomeDeleteSystemCommand As Command
    Public HomeDeleteGroupCommand As Command

    Public PerformanceStageCommand As Command
    Public FullStageCommand As Command

    Public InsertProjectDetailsDocumentsCommand As Command
    Public InsertProjectDetailsSectionsCommand As Command
    Public InsertProjectDetailsDatesCommand As Command
    Public InsertProjectDetailsSpacesCommand As Command
    Public InsertProjectDetailsContractCommand As Command
    Public InsertProjectPricingCommand As Command

    Public InsertMilestonesNewMilestoneCommand As Command
    Public InsertMilestonesAllMilestonesCommand As Command
    Public InsertMilestonesBackupCommand As Command
    Public InsertUserGuidanceAddNote As Command

    Public ViewViewAsVisualiseCurrentSystemCommand As Command
    Public ViewResourcesProjectManagementCommand As Command

    Public ViewResourcesBuildingCommand As Command
    Public ViewResourcesEngineeringCommand As Command
    Public ViewResourcesLandscapeCommand As Command
    Public ViewResourcesOfficeMastersCommand As Command
    Public ViewResourcesStructuralCommand As Command

    Public ViewOldJobsCommand As Command

    Public ViewDisplayPropertiesCommand As Command
    Public ViewSystemVisualisationCommand As Command

    Public ViewLayoutResetLayoutCommand As Command

    Public ViewResourcesSystemOutlineCommand As Command
    Public ViewResourcesProductCommand As Command
    Public ViewResourcesExecutionCommand As Command
    Public ViewResourcesPerformanceCommand As Command
    Public ViewResourcesCustomMadeCommand As Command
    Public ViewResourcesCompletionCommand As Command
    Public ViewResourcesContractSpecificCommand As Command
    Public ViewResourcesContractCommonCommand As Command
    Public ViewResourcesFacilityManagementCommand As Command

    Public ManageLicenseAdminCommand As Command
    Public ManageMultiDocPermissionsCommand As Command
    Public ManageUserAccountsCommand As Command
    Public ManageOfficeSettingsCommand As Command

    Public ReviewReportsFlagsHandSCommand As Command
    Public ReviewReportsFlagsUserCommand As Command
    Public ReviewReportsKeywordsCommand As Command
    Public ReviewReportsUserNotesCommand As Command

    Public ReviewReportsQUAVOVEXReportsCommand As Command
    Public ReviewReportsContractorDesignCommand As Command
    Public ReviewReportsManufacturersCommand As Command
    Public ReviewReportsExternalReferencesCommand As Command
    Public ReviewReportsDocumentsCommand As Command

    Public ReviewReportsSpecialValueCommand As Command
    Public ReviewReportsEmptyValueCommand As Command
    Public ReviewReportsBrokenLinkCommand As Command

    Public ReviewQUAVOVEXReportsRegsAndStandardsCommand As Command
    Public ReviewQUAVOVEXReportsSustainalityCommand As Command
    Public ReviewQUAVOVEXReportsHealthAndSafteyCommand As Command
    Public ReviewQUAVOVEXReportsPracticeMgtCommand As Command
    Public ReviewQUAVOVEXReportsDesignCommand As Command
    Public ReviewQUAVOVEXReportsSpecCommand As Command
    Public ReviewQUAVOVEXReportsOtherCommand As Command
    Public ReviewQUAVOVEXReportsContractsAndLawCommand As Command

    Public ReviewProofingFindAndReplaceCommand As Command
    Public ReviewProofingDictionaryCommand As Command

    Public ValidateReportCommand As Command
    Public ValidateForceCommand As Command
    Public ValidateStatusCommand As Command
    Public ValidateSuppressCommand As Command
    Public ValidateHideCommand As Command
    Public ValidateUnSuppressCommand As Command
    Public ValidateUnHideCommand As Command

    'OMValidate
    Public OMValidateReportCommand As Command
    ''' <summary>
    ''' The office master validate commands form their own set, separate from the specification
    ''' Validate commands above.
    ''' </summary>
    Public OMValidateStatusCommand As Command
    Public OMValidateTechnicalOverviewCommand As Command
    Public OMValidateFeedbackCommand As Command
    Public OMValidateFeedbackOfficeMasterCommand As Command
    Public OMValidateFeedbackQUAVOVEXCommand As Command


    'Hidden validate commands for ribbon interface
    Public ValidateSuppressRibbonCommand As Command
    ''' <summary>
    ''' These mirror ValidateSuppressCommand, ValidateHideCommand, ValidateUnSuppressCommand,
    ''' ValidateUnHideCommand and ValidateReportCommand as separate objects, so enabling or
    ''' disabling one of a pair does not change the other.
    ''' </summary>
    Public ValidateHideRibbonCommand As Command
    Public ValidateUnSuppressRibbonCommand As Command
    Public ValidateUnHideRibbonCommand As Command
    Public ValidateReportRibbonCommand As Command

    Public ViewLibrariesCommand As Command
    Public ViewClauseTypeCommand As Command
#End Region

#Region "Constants"

    ''' <summary>
    ''' Uses the description|pattern pairs of Windows Forms file dialog filters: three entries, the
    ''' third joining both extensions with a semicolon so one choice shows .spex and .smimp files
    ''' together.
    ''' </summary>
    Private Const FILTER_TEXT As String = "QUAVOVEX Specifications (*.spex)|*.spex|SpecMaster Files (*.smimp)|*.smimp|All QUAVOVEX documents (*.spex;*.smimp)|*.spex;*.smimp"
    ''' <summary>
    ''' A single entry, so a dialog using this filter offers only .spex files.
    ''' </summary>
    Private Const READ_ONLY_FILTER_TEXT As String = "QUAVOVEX Specifications (*.spex)|*.spex"

    ''' <summary>
    ''' Unlike the constants around it, this is a mutable field that starts as Nothing.
    ''' </summary>
    Private m_objVersionInfo As OnlineUpdates.VersionInfo

    ''' <summary>
    ''' Starts False as a Boolean default.
    ''' </summary>
    Private disposedValue As Boolean        ' To detect redundant calls  IDisposable 

#Region "Validate Spec Status Constants"

    ''' <summary>
    ''' Every status string begins with a space that is part of the value, so any comparison against
    ''' these constants must keep it. The OM-only text is identical to OM_OUT_OF_DATE_STATUS_STRING.
    ''' </summary>
    Private Const SPEC_UP_TO_DATE_STATUS_STRING As String = " Up to date"
    Private Const SPEC_OUT_OF_DATE_STATUS_STRING As String = " Out of date"
    Private Const SPEC_OUT_OF_DATE_WITH_QUAVOVEX_ONLY_STATUS_STRING As String = " Out of date with QUAVOVEX"
    Private Const SPEC_OUT_OF_DATE_WITH_OM_ONLY_STATUS_STRING As String = " Office master update pending"
    Private Const SPEC_CHECKING_STATUS_STRING As String = " Checking for updates..."
    Private Const SPEC_SUPPRESSED_STATUS_STRING As String = " Updates stopped"

    ''' <summary>
    ''' These key strings match the OM image keys below ("UpToDate", "OutOfDate", "InProgress"), so
    ''' one image collection keyed by name can serve both indicators. Only the specification set has
    ''' a Suppressed key.
    ''' </summary>
    Private Const SPEC_UP_TO_DATE_STATUS_IMAGE_KEY As String = "UpToDate"
    Private Const SPEC_OUT_OF_DATE_STATUS_IMAGE_KEY As String = "OutOfDate"
    Private Const SPEC_SUPPRESSED_STATUS_IMAGE_KEY As String = "Suppressed"
    Private Const SPEC_CHECKING_STATUS_IMAGE_KEY As String = "InProgress"
#End Region
#Region "OM Validate Constants"

    ''' <summary>
    ''' SPEC_CHECKING_STATUS_STRING and OM_CHECKING_STATUS_STRING hold the same text, so the two
    ''' indicators read the same while checking.
    ''' </summary>
    Private Const OM_UP_TO_DATE_STATUS_STRING As String = " Office Master up to date"
    Private Const OM_OUT_OF_DATE_STATUS_STRING As String = " Office master update pending"
    Private Const OM_CHECKING_STATUS_STRING As String = " Checking for updates..."

    Private Const OM_UP_TO_DATE_STATUS_IMAGE_KEY As String = "UpToDate"
    Private Const OM_OUT_OF_DATE_STATUS_IMAGE_KEY As String = "OutOfDate"
    Private Const OM_CHECKING_STATUS_IMAGE_KEY As String = "InProgress"
#End Region
#End Region
#Region "Empty Value Check Variables"
    ''' <summary>
    ''' Strings added for asynchronous task so user knows where spec is up to in checking
    ''' process, uses same validate icons for consistency 
    ''' </summary>
    ''' <remarks></remarks>
    Private Const SPEC_CHECKING_EMPTY_VALUE_1 As String = "EmptyInsertChecking1"
    ''' <summary>
    ''' Three numbered checking keys and one found key; they are keys, not display text, unlike the
    ''' status strings above.
    ''' </summary>
    Private Const SPEC_CHECKING_EMPTY_VALUE_2 As String = "EmptyInsertChecking2"
    Private Const SPEC_CHECKING_EMPTY_VALUE_3 As String = "EmptyInsertChecking3"
    Private Const SPEC_EMPTY_VALUE_TRUE As String = "EmptyInsertFound"

    ''' <summary>
    ''' Starts as Nothing, like the task below, until a check assigns them.
    ''' </summary>
    Private m_objCurrentValidateSummary As OutstandingValidateSummary
    Private m_objEmptyValueTask As Task

    ''' <summary>
    ''' Shared and created by the shared field initializer, so it exists before the type is first
    ''' used and is shared by all instances. Because it is typed As Object, member calls on it are
    ''' late bound and resolve only at run time, so a misspelled member fails when called rather
    ''' than at compile time.
    ''' </summary>
    Private Shared _configurationManager As Object = New QUAVOVEXSpecificationUtil.QUAVOVEXConfigurationManager()

    ''' <summary>
    ''' Lock object used by the empty value check
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared m_emptyCountLock As New Object()


#End Region

End Class
