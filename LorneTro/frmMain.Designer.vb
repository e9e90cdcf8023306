<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits DevComponents.DotNetBar.Office2007RibbonForm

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
        Me.DotNetBarManager1 = New DevComponents.DotNetBar.DotNetBarManager(Me.components)
        Me.DockSiteLeft = New DevComponents.DotNetBar.DockSite
        Me.DockSiteRight = New DevComponents.DotNetBar.DockSite
        Me.DockSiteBottom = New DevComponents.DotNetBar.DockSite
        Me.DockSiteFill = New DevComponents.DotNetBar.DockSite
        Me.barProject = New DevComponents.DotNetBar.Bar
        Me.DockContainerItemProject = New DevComponents.DotNetBar.DockContainerItem
        Me.PanelDockContainerProject = New DevComponents.DotNetBar.PanelDockContainer
        Me.UcProjectNavigator1 = New FenneTro.ucProjectNavigator
        Me.DockContainerItemJobDetails = New DevComponents.DotNetBar.DockContainerItem
        Me.PanelDockContainerJobDetails = New DevComponents.DotNetBar.PanelDockContainer
        Me.UcJobDetails1 = New FenneTro.ucJobDetails
        Me.barResources = New DevComponents.DotNetBar.Bar
        Me.DockContainerItemResources = New DevComponents.DotNetBar.DockContainerItem
        Me.PanelDockContainerResources = New DevComponents.DotNetBar.PanelDockContainer
        Me.UcQUAVOVEXNavigator1 = New FenneTro.ucQUAVOVEXNavigator
        Me.QUAVOVEXGuidanceBar = New DevComponents.DotNetBar.Bar
        Me.DockContainerItemQUAVOVEXGuidance = New DevComponents.DotNetBar.DockContainerItem
        Me.PanelDockContainerGuidance = New DevComponents.DotNetBar.PanelDockContainer
        Me.barGuidanceTools = New DevComponents.DotNetBar.Bar
        Me.txtSearchGuidance = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.lblValidatePanel = New DevComponents.DotNetBar.LabelX
        Me.ucQuavovexGuidanceBrowser = New PriraVio.QUAVOVEXGuidanceBrowser
        Me.DockContainerItemQUAVOVEXPlus = New DevComponents.DotNetBar.DockContainerItem
        Me.PanelDockContainerPlus = New DevComponents.DotNetBar.PanelDockContainer
        Me.barQUAVOVEXPlusTools = New DevComponents.DotNetBar.Bar
        Me.txtSearchQUAVOVEXPlus = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.pnlQUAVOVEXPlusListView = New DevComponents.DotNetBar.PanelEx
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblTitle = New DevComponents.DotNetBar.LabelX
        Me.lblInfo = New DevComponents.DotNetBar.LabelX
        Me.cmbStyle = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.lstQUAVOVEXPlus = New ElteNex.QUAVOVEXListView
        Me.BarDocuments = New DevComponents.DotNetBar.Bar
        Me.dciStartPage = New DevComponents.DotNetBar.DockContainerItem
        Me.PanelDockContainerStartPage = New DevComponents.DotNetBar.PanelDockContainer
        Me.UcStartPage1 = New LorneTro.ucStartPage
        Me.StatusBar = New DevComponents.DotNetBar.Bar
        Me.RibbonControl1 = New DevComponents.DotNetBar.RibbonControl
        Me.Office2007StartButton1 = New DevComponents.DotNetBar.Office2007StartButton
        Me.Backstage = New DevComponents.DotNetBar.SuperTabControl
        Me.stiBackStageRecent = New DevComponents.DotNetBar.SuperTabItem
        Me.SuperTabControlPanelRecent = New DevComponents.DotNetBar.SuperTabControlPanel
        Me.pnlBackstageRecent = New DevComponents.DotNetBar.PanelEx
        Me.bxBackstageCreateBlankSpec = New DevComponents.DotNetBar.ButtonX
        Me.bxBackstageCreateJobWizard = New DevComponents.DotNetBar.ButtonX
        Me.ipRecentDocuments = New DevComponents.DotNetBar.ItemPanel
        Me.ipRecentPlaces = New DevComponents.DotNetBar.ItemPanel
        Me.stiBackstagePublish = New DevComponents.DotNetBar.SuperTabItem
        Me.SuperTabControlPanelPublish = New DevComponents.DotNetBar.SuperTabControlPanel
        Me.UcPublishBackstage1 = New DralaRel.ucPublishBackstage
        Me.stiBackstageHelp = New DevComponents.DotNetBar.SuperTabItem
        Me.SuperTabControlPanelHelp = New DevComponents.DotNetBar.SuperTabControlPanel
        Me.ipHelp = New DevComponents.DotNetBar.ItemPanel
        Me.ilBackStage = New System.Windows.Forms.ImageList(Me.components)
        Me.SuperTooltip1 = New DevComponents.DotNetBar.SuperTooltip
        Me.sttValidateTooltip = New DevComponents.DotNetBar.SuperTooltip
        Me.RibbonTabItemHome = New DevComponents.DotNetBar.RibbonTabItem
        Me.RibbonPanelHome = New DevComponents.DotNetBar.RibbonPanel
        Me.RibbonBarHomeJob = New DevComponents.DotNetBar.RibbonBar
        Me.biHomeNewJobNew = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeNewJobWizard = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeOpenJob = New DevComponents.DotNetBar.ButtonItem
        Me.biSave = New DevComponents.DotNetBar.ButtonItem
        Me.biSaveAll = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonBarHomeOpen = New DevComponents.DotNetBar.RibbonBar
        Me.biHomeOpenScope = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeOpenProjectDetails = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeOpenProjectDetailsGeneral = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeOpenProjectDetailsContract = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeOpenProjectDetailsDates = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeOpenProjectDetailsDocuments = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeOpenProjectDetailsPricing = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeOpenProjectDetailsSections = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeOpenProjectDetailsSpaces = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeRefreshJob = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonBarHomeStage = New DevComponents.DotNetBar.RibbonBar
        Me.biHomeStagePerformance = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeStageFull = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonBarHomeSystems = New DevComponents.DotNetBar.RibbonBar
        Me.biSystemsAddToJob = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonBarHomeClipboard = New DevComponents.DotNetBar.RibbonBar
        Me.biHomeClipboardCut = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeClipboardCopy = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeClipboardPaste = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonBarHomeFont = New DevComponents.DotNetBar.RibbonBar
        Me.biHomeFontBold = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeFontItalic = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeFontUnderline = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeFontStrike = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeFontSubscript = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeFontSuperscript = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonBarHomeLinks = New DevComponents.DotNetBar.RibbonBar
        Me.biHomeLinksHyperlink = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonBarHomeDelete = New DevComponents.DotNetBar.RibbonBar
        Me.biHomeDeleteDelete = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeDeletePark = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeDeleteClause = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeDeleteKeyword = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeDeleteSystem = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeDeleteGroup = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeMiscShowParkedKeywords = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonBarHomeProjectView = New DevComponents.DotNetBar.RibbonBar
        Me.biHomeProjectViewTreeView = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeProjectViewListView = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonBarHomeWindows = New DevComponents.DotNetBar.RibbonBar
        Me.biHomeViewContents = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeViewJobDetails = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeViewWindowsQUAVOVEXResources = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeViewWindowsQUAVOVEXGuidance = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeViewWindowsManufacturersIndex = New DevComponents.DotNetBar.ButtonItem
        Me.biHomeViewWindowsOpenDocumentTabs = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonTabItemInsert = New DevComponents.DotNetBar.RibbonTabItem
        Me.RibbonPanelInsert = New DevComponents.DotNetBar.RibbonPanel
        Me.RibbonBarInsertSymbols = New DevComponents.DotNetBar.RibbonBar
        Me.biInsertSymbol = New DevComponents.DotNetBar.ButtonItem
        Me.btnAccuteAccentedSmallE = New DevComponents.DotNetBar.ButtonItem
        Me.btnAlphaCapital = New DevComponents.DotNetBar.ButtonItem
        Me.btnAlphaSmall = New DevComponents.DotNetBar.ButtonItem
        Me.btnBetaCapital = New DevComponents.DotNetBar.ButtonItem
        Me.btnBetaSmall = New DevComponents.DotNetBar.ButtonItem
        Me.btnChiCapital = New DevComponents.DotNetBar.ButtonItem
        Me.btnChiSmall = New DevComponents.DotNetBar.ButtonItem
        Me.btnCopyright = New DevComponents.DotNetBar.ButtonItem
        Me.btnCubed = New DevComponents.DotNetBar.ButtonItem
        Me.btnDegree = New DevComponents.DotNetBar.ButtonItem
        Me.btnDeltaCapital = New DevComponents.DotNetBar.ButtonItem
        Me.btnDeltaSmall = New DevComponents.DotNetBar.ButtonItem
        Me.btnDivide = New DevComponents.DotNetBar.ButtonItem
        Me.btnEmDash = New DevComponents.DotNetBar.ButtonItem
        Me.btnGraveAccentedCapitalE = New DevComponents.DotNetBar.ButtonItem
        Me.btnGraveAccentedSmallE = New DevComponents.DotNetBar.ButtonItem
        Me.btnGreaterThanOrEqualTo = New DevComponents.DotNetBar.ButtonItem
        Me.btnHalf = New DevComponents.DotNetBar.ButtonItem
        Me.btnLambdaCapital = New DevComponents.DotNetBar.ButtonItem
        Me.btnLambdaSmall = New DevComponents.DotNetBar.ButtonItem
        Me.btnLessThanOrEqualTo = New DevComponents.DotNetBar.ButtonItem
        Me.btnMu = New DevComponents.DotNetBar.ButtonItem
        Me.btnNot = New DevComponents.DotNetBar.ButtonItem
        Me.btnOmegaCapital = New DevComponents.DotNetBar.ButtonItem
        Me.btnOmegaSmall = New DevComponents.DotNetBar.ButtonItem
        Me.btnPi = New DevComponents.DotNetBar.ButtonItem
        Me.btnPlusMinus = New DevComponents.DotNetBar.ButtonItem
        Me.btnPowerOfOne = New DevComponents.DotNetBar.ButtonItem
        Me.btnPsiCapital = New DevComponents.DotNetBar.ButtonItem
        Me.btnPsiSmall = New DevComponents.DotNetBar.ButtonItem
        Me.btnQuarter = New DevComponents.DotNetBar.ButtonItem
        Me.btnRaisedDot = New DevComponents.DotNetBar.ButtonItem
        Me.btnRegistered = New DevComponents.DotNetBar.ButtonItem
        Me.btnSigmaCapital = New DevComponents.DotNetBar.ButtonItem
        Me.btnSigmaSmall = New DevComponents.DotNetBar.ButtonItem
        Me.btnSquared = New DevComponents.DotNetBar.ButtonItem
        Me.btnThreeQuarters = New DevComponents.DotNetBar.ButtonItem
        Me.btnTrademark = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonBarInsertUserCreatedContent = New DevComponents.DotNetBar.RibbonBar
        Me.biInsertUserCreatedContentNewSystem = New DevComponents.DotNetBar.ButtonItem
        Me.biInsertUserCreatedContentDuplicate = New DevComponents.DotNetBar.ButtonItem
        Me.biInsertUserCreatedContentNewKeyword = New DevComponents.DotNetBar.ButtonItem
        Me.biInsertUserCreatedContentClauseSuffix = New DevComponents.DotNetBar.ButtonItem
        Me.biInsertUserCreatedContentAddUserNote = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonBarInsertGuidance = New DevComponents.DotNetBar.RibbonBar
        Me.biInsertGuidanceAddUserNote = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonBarInsertSchedules = New DevComponents.DotNetBar.RibbonBar
        Me.biInsertSchedulesScheduleClause = New DevComponents.DotNetBar.ButtonItem
        Me.biInsertSchedulesUnScheduleClause = New DevComponents.DotNetBar.ButtonItem
        Me.biInsertSchedulesTransposeAxes = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonBarInsertMilestones = New DevComponents.DotNetBar.RibbonBar
        Me.biInsertMilestonesNewMilestone = New DevComponents.DotNetBar.ButtonItem
        Me.biInsertMilestonesAllMilestones = New DevComponents.DotNetBar.ButtonItem
        Me.biInsertMilestonesBackup = New DevComponents.DotNetBar.ButtonItem
        Me.biInsertMilestonesCompare = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonTabItemReview = New DevComponents.DotNetBar.RibbonTabItem
        Me.RibbonPanelReview = New DevComponents.DotNetBar.RibbonPanel
        Me.RibbonBarReviewProofing = New DevComponents.DotNetBar.RibbonBar
        Me.biReviewProofingSpelling = New DevComponents.DotNetBar.ButtonItem
        Me.biReviewProofingDictionary = New DevComponents.DotNetBar.ButtonItem
        Me.biReviewProofingFindAndReplace = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonBarReviewProofReading = New DevComponents.DotNetBar.RibbonBar
        Me.biReviewProofReadingEmptyValues = New DevComponents.DotNetBar.ButtonItem
        Me.biReviewProofReadingBrokenLinks = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonBarReviewReports = New DevComponents.DotNetBar.RibbonBar
        Me.biReviewReportsContractorDesign = New DevComponents.DotNetBar.ButtonItem
        Me.biReviewReportsManufacturers = New DevComponents.DotNetBar.ButtonItem
        Me.biReviewReportsExternalReferences = New DevComponents.DotNetBar.ButtonItem
        Me.biReviewReportsDocuments = New DevComponents.DotNetBar.ButtonItem
        Me.biReviewReportsUserNotes = New DevComponents.DotNetBar.ButtonItem
        Me.biReviewReportsSpecialValues = New DevComponents.DotNetBar.ButtonItem
        Me.biReviewReportsKeywords = New DevComponents.DotNetBar.ButtonItem
        Me.biReviewReportsFlags = New DevComponents.DotNetBar.ButtonItem
        Me.biReviewReportsFlagsHandS = New DevComponents.DotNetBar.ButtonItem
        Me.biReviewReportsFlagsUser = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonBarReviewQUAVOVEXReports = New DevComponents.DotNetBar.RibbonBar
        Me.biReviewReportsQUAVOVEXReports = New DevComponents.DotNetBar.ButtonItem
        Me.biReviewQUAVOVEXReportsContractsandLaw = New DevComponents.DotNetBar.ButtonItem
        Me.biReviewQUAVOVEXReportsDesign = New DevComponents.DotNetBar.ButtonItem
        Me.biReviewQUAVOVEXReportsHealthAndSaftey = New DevComponents.DotNetBar.ButtonItem
        Me.biReviewQUAVOVEXReportsPracticeMgt = New DevComponents.DotNetBar.ButtonItem
        Me.biReviewQUAVOVEXReportsRegsAndStandards = New DevComponents.DotNetBar.ButtonItem
        Me.biReviewQUAVOVEXReportsSpec = New DevComponents.DotNetBar.ButtonItem
        Me.biReviewQUAVOVEXReportsSustainability = New DevComponents.DotNetBar.ButtonItem
        Me.biReviewQUAVOVEXReportsOther = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonTabItemView = New DevComponents.DotNetBar.RibbonTabItem
        Me.RibbonPanelView = New DevComponents.DotNetBar.RibbonPanel
        Me.RibbonBarViewLibraries = New DevComponents.DotNetBar.RibbonBar
        Me.biViewLibraries = New DevComponents.DotNetBar.ButtonItem
        Me.biViewLibPrelims = New DevComponents.DotNetBar.ButtonItem
        Me.biViewLibArchitecture = New DevComponents.DotNetBar.ButtonItem
        Me.biViewLibServices = New DevComponents.DotNetBar.ButtonItem
        Me.biViewLibLandscape = New DevComponents.DotNetBar.ButtonItem
        Me.biViewLibStructure = New DevComponents.DotNetBar.ButtonItem
        Me.biViewLibOfficeM = New DevComponents.DotNetBar.ButtonItem
        Me.biViewLibDraft = New DevComponents.DotNetBar.ButtonItem
        Me.biViewLibPublished = New DevComponents.DotNetBar.ButtonItem
        Me.biViewOldJobs = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonBarViewClauseTypes = New DevComponents.DotNetBar.RibbonBar
        Me.biViewClauseType = New DevComponents.DotNetBar.ButtonItem
        Me.biViewCTSystemOut = New DevComponents.DotNetBar.ButtonItem
        Me.biViewCTPerformance = New DevComponents.DotNetBar.ButtonItem
        Me.biViewCTManuProd = New DevComponents.DotNetBar.ButtonItem
        Me.biViewCTCustProd = New DevComponents.DotNetBar.ButtonItem
        Me.biViewCTExecution = New DevComponents.DotNetBar.ButtonItem
        Me.biViewCTCompletion = New DevComponents.DotNetBar.ButtonItem
        Me.biViewCTContractComm = New DevComponents.DotNetBar.ButtonItem
        Me.biViewCTContractSpec = New DevComponents.DotNetBar.ButtonItem
        Me.biViewCTFacM = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonBarViewDisplay = New DevComponents.DotNetBar.RibbonBar
        Me.biViewDisplayClauseNumbers = New DevComponents.DotNetBar.ButtonItem
        Me.biViewDisplayProperties = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonBarViewViewAs = New DevComponents.DotNetBar.RibbonBar
        Me.biViewAsVisualiseCurrentSystem = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonBarViewLayout = New DevComponents.DotNetBar.RibbonBar
        Me.biViewLayoutLayout = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonTabItemUpdate = New DevComponents.DotNetBar.RibbonTabItem
        Me.RibbonPanelUpdate = New DevComponents.DotNetBar.RibbonPanel
        Me.RibbonBarUpdateChanges = New DevComponents.DotNetBar.RibbonBar
        Me.biUpdatesPrevious = New DevComponents.DotNetBar.ButtonItem
        Me.biUpdatesNext = New DevComponents.DotNetBar.ButtonItem
        Me.biUpdatesAccept = New DevComponents.DotNetBar.ButtonItem
        Me.biUpdatesAcceptAndMoveNext = New DevComponents.DotNetBar.ButtonItem
        Me.biUpdatesAcceptChange = New DevComponents.DotNetBar.ButtonItem
        Me.biUpdatesAcceptAllChanges = New DevComponents.DotNetBar.ButtonItem
        Me.biUpdatesAcceptAllRefDocChanges = New DevComponents.DotNetBar.ButtonItem
        Me.biUpdatesReject = New DevComponents.DotNetBar.ButtonItem
        Me.biUpdatesRejectAndMoveNext = New DevComponents.DotNetBar.ButtonItem
        Me.biUpdatesRejectChange = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonBarUpdateNotifications = New DevComponents.DotNetBar.RibbonBar
        Me.biUpdatesReport = New DevComponents.DotNetBar.ButtonItem
        Me.biUpdatesSuppressValidate = New DevComponents.DotNetBar.ButtonItem
        Me.biUpdatesUnSuppressValidate = New DevComponents.DotNetBar.ButtonItem
        Me.biUpdatesHideValidate = New DevComponents.DotNetBar.ButtonItem
        Me.biUpdatesUnHideValidate = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonTabItemOfficeMasters = New DevComponents.DotNetBar.RibbonTabItem
        Me.RibbonPanelOfficeMasters = New DevComponents.DotNetBar.RibbonPanel
        Me.RibbonBarOfficeMastersUserContent = New DevComponents.DotNetBar.RibbonBar
        Me.biOMUserSystemOutline = New DevComponents.DotNetBar.ButtonItem
        Me.biOMUserSystemPerformance = New DevComponents.DotNetBar.ButtonItem
        Me.biOMUserProduct = New DevComponents.DotNetBar.ButtonItem
        Me.biOMUserFabrication = New DevComponents.DotNetBar.ButtonItem
        Me.biOMUserExecution = New DevComponents.DotNetBar.ButtonItem
        Me.biOMUserSystemCompletion = New DevComponents.DotNetBar.ButtonItem
        Me.biOMUserPMClause = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonBarOfficeMastersManage = New DevComponents.DotNetBar.RibbonBar
        Me.biOMTagManagement = New DevComponents.DotNetBar.ButtonItem
        Me.OMContentIndex = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonBarOfficeMastersPublish = New DevComponents.DotNetBar.RibbonBar
        Me.biOMSaveAsDraft = New DevComponents.DotNetBar.ButtonItem
        Me.biOMPublishToCloud = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonTabItemManage = New DevComponents.DotNetBar.RibbonTabItem
        Me.RibbonPanelManage = New DevComponents.DotNetBar.RibbonPanel
        Me.RibbonBarManageAccount = New DevComponents.DotNetBar.RibbonBar
        Me.biManageMyDetails = New DevComponents.DotNetBar.ButtonItem
        Me.biManageLicenseAdmin = New DevComponents.DotNetBar.ButtonItem
        Me.biManageUserAccounts = New DevComponents.DotNetBar.ButtonItem
        Me.biManageUserPermissions = New DevComponents.DotNetBar.ButtonItem
        Me.biManageOfficePermissions = New DevComponents.DotNetBar.ButtonItem
        Me.biManageMultiDocPermissions = New DevComponents.DotNetBar.ButtonItem
        Me.biManageChangeLibraries = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonBarManageSettings = New DevComponents.DotNetBar.RibbonBar
        Me.biManageOfficeSettings = New DevComponents.DotNetBar.ButtonItem
        Me.biManageSoftwareSettings = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonBarManageSoftware = New DevComponents.DotNetBar.RibbonBar
        Me.biUpdateSoftwareSoftwareUpdates = New DevComponents.DotNetBar.ButtonItem
        Me.biCheckForUpdates = New DevComponents.DotNetBar.ButtonItem
        Me.biHelp = New DevComponents.DotNetBar.ButtonItem
        Me.liSystems = New DevComponents.DotNetBar.LabelItem
        Me.liSections = New DevComponents.DotNetBar.LabelItem
        Me.liOMClauses = New DevComponents.DotNetBar.LabelItem
        Me.biEmptyValuesStatus = New DevComponents.DotNetBar.ButtonItem
        Me.biValidateStatus = New DevComponents.DotNetBar.ButtonItem
        Me.biShowValidateReport = New DevComponents.DotNetBar.ButtonItem
        Me.biForceValidate = New DevComponents.DotNetBar.ButtonItem
        Me.biSuppressValidate = New DevComponents.DotNetBar.ButtonItem
        Me.biUnsuppressValidate = New DevComponents.DotNetBar.ButtonItem
        Me.biHideValidate = New DevComponents.DotNetBar.ButtonItem
        Me.biUnhideValidate = New DevComponents.DotNetBar.ButtonItem
        Me.biOMValidateStatus = New DevComponents.DotNetBar.ButtonItem
        Me.biOMShowValidateReport = New DevComponents.DotNetBar.ButtonItem
        Me.biOMTechnicalOverview = New DevComponents.DotNetBar.ButtonItem
        Me.biOMFeedback = New DevComponents.DotNetBar.ButtonItem
        Me.biOMFeedbackOfficeMaster = New DevComponents.DotNetBar.ButtonItem
        Me.biOMFeedbackQUAVOVEX = New DevComponents.DotNetBar.ButtonItem
        Me.biUpdateStatus = New DevComponents.DotNetBar.ButtonItem
        Me.biUserPermissions = New DevComponents.DotNetBar.ButtonItem
        Me.biReadOnly = New DevComponents.DotNetBar.ButtonItem
        Me.biNoConnection = New DevComponents.DotNetBar.ButtonItem
        Me.biSignOut = New DevComponents.DotNetBar.ButtonItem
        Me.biLoggedInModifyDetails = New DevComponents.DotNetBar.ButtonItem
        Me.biLoggedInModifyPermissions = New DevComponents.DotNetBar.ButtonItem
        Me.biChangeLibraries = New DevComponents.DotNetBar.ButtonItem
        Me.biLoggedInSignOut = New DevComponents.DotNetBar.ButtonItem
        Me.biSignIn = New DevComponents.DotNetBar.ButtonItem
        Me.biBackstageSave = New DevComponents.DotNetBar.ButtonItem
        Me.biBackstageSaveAs = New DevComponents.DotNetBar.ButtonItem
        Me.biBackstageSaveAll = New DevComponents.DotNetBar.ButtonItem
        Me.biBackstageOpen = New DevComponents.DotNetBar.ButtonItem
        Me.biBackstageClose = New DevComponents.DotNetBar.ButtonItem
        Me.biBackstagePublishDisabled = New DevComponents.DotNetBar.ButtonItem
        Me.biBackstageOptions = New DevComponents.DotNetBar.ButtonItem
        Me.biBackstageSignIn = New DevComponents.DotNetBar.ButtonItem
        Me.biBackstageSignOut = New DevComponents.DotNetBar.ButtonItem
        Me.biBackstageExit = New DevComponents.DotNetBar.ButtonItem
        Me.biHelpHelpCentre = New DevComponents.DotNetBar.ButtonItem
        Me.biHelpSupportAboutApp = New DevComponents.DotNetBar.ButtonItem
        Me.biHelpSupportFileInfomation = New DevComponents.DotNetBar.ButtonItem
        Me.biHelpSupportDiagnostics = New DevComponents.DotNetBar.ButtonItem
        Me.biHelpSupportUpdateDiagnostics = New DevComponents.DotNetBar.ButtonItem
        Me.biHelpSupportCredits = New DevComponents.DotNetBar.ButtonItem
        Me.biGuidanceBack = New DevComponents.DotNetBar.ButtonItem
        Me.biGuidanceForward = New DevComponents.DotNetBar.ButtonItem
        Me.biGuidanceHome = New DevComponents.DotNetBar.ButtonItem
        Me.biGuidanceRefresh = New DevComponents.DotNetBar.ButtonItem
        Me.biGuidanceSync = New DevComponents.DotNetBar.ButtonItem
        Me.biGuidancePrint = New DevComponents.DotNetBar.ButtonItem
        Me.biGuidanceAddNote = New DevComponents.DotNetBar.ButtonItem
        Me.biQUAVOVEXPlusBack = New DevComponents.DotNetBar.ButtonItem
        Me.biQUAVOVEXPlusForward = New DevComponents.DotNetBar.ButtonItem
        Me.biQUAVOVEXPlusHome = New DevComponents.DotNetBar.ButtonItem
        Me.biQUAVOVEXPlusSync = New DevComponents.DotNetBar.ButtonItem
        Me.SuspendLayout()
        Me.RibbonTabItemHome.Name = "RibbonTabItemHome"
        Me.RibbonTabItemHome.Text = "Home"
        Me.RibbonTabItemHome.Panel = Me.RibbonPanelHome
        Me.RibbonPanelHome.Name = "RibbonPanelHome"
        Me.RibbonBarHomeJob.Name = "RibbonBarHomeJob"
        Me.RibbonBarHomeJob.Text = "Job"
        Me.biHomeNewJobNew.Name = "biHomeNewJobNew"
        Me.biHomeNewJobNew.Text = "New"
        Me.biHomeNewJobWizard.Name = "biHomeNewJobWizard"
        Me.biHomeNewJobWizard.Text = "Wizard"
        Me.biHomeOpenJob.Name = "biHomeOpenJob"
        Me.biHomeOpenJob.Text = "Job"
        Me.biSave.Name = "biSave"
        Me.biSave.Text = "Save"
        Me.biSaveAll.Name = "biSaveAll"
        Me.biSaveAll.Text = "Save All"
        Me.RibbonBarHomeJob.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biHomeNewJobNew, Me.biHomeNewJobWizard, Me.biHomeOpenJob, Me.biSave, Me.biSaveAll})
        Me.RibbonBarHomeJob.Width = 260
        Me.RibbonBarHomeOpen.Name = "RibbonBarHomeOpen"
        Me.RibbonBarHomeOpen.Text = "Open"
        Me.biHomeOpenScope.Name = "biHomeOpenScope"
        Me.biHomeOpenScope.Text = "Scope"
        Me.biHomeOpenProjectDetails.Name = "biHomeOpenProjectDetails"
        Me.biHomeOpenProjectDetails.Text = "Project Details"
        Me.biHomeOpenProjectDetailsGeneral.Name = "biHomeOpenProjectDetailsGeneral"
        Me.biHomeOpenProjectDetailsGeneral.Text = "General"
        Me.biHomeOpenProjectDetailsContract.Name = "biHomeOpenProjectDetailsContract"
        Me.biHomeOpenProjectDetailsContract.Text = "Contract"
        Me.biHomeOpenProjectDetailsDates.Name = "biHomeOpenProjectDetailsDates"
        Me.biHomeOpenProjectDetailsDates.Text = "Dates"
        Me.biHomeOpenProjectDetailsDocuments.Name = "biHomeOpenProjectDetailsDocuments"
        Me.biHomeOpenProjectDetailsDocuments.Text = "Documents"
        Me.biHomeOpenProjectDetailsPricing.Name = "biHomeOpenProjectDetailsPricing"
        Me.biHomeOpenProjectDetailsPricing.Text = "Pricing"
        Me.biHomeOpenProjectDetailsSections.Name = "biHomeOpenProjectDetailsSections"
        Me.biHomeOpenProjectDetailsSections.Text = "Sections"
        Me.biHomeOpenProjectDetailsSpaces.Name = "biHomeOpenProjectDetailsSpaces"
        Me.biHomeOpenProjectDetailsSpaces.Text = "Spaces"
        Me.biHomeOpenProjectDetails.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biHomeOpenProjectDetailsGeneral, Me.biHomeOpenProjectDetailsContract, Me.biHomeOpenProjectDetailsDates, Me.biHomeOpenProjectDetailsDocuments, Me.biHomeOpenProjectDetailsPricing, Me.biHomeOpenProjectDetailsSections, Me.biHomeOpenProjectDetailsSpaces})
        Me.biHomeRefreshJob.Name = "biHomeRefreshJob"
        Me.biHomeRefreshJob.Text = "Job"
        Me.RibbonBarHomeOpen.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biHomeOpenScope, Me.biHomeOpenProjectDetails, Me.biHomeRefreshJob})
        Me.RibbonBarHomeOpen.Width = 156
        Me.RibbonBarHomeStage.Name = "RibbonBarHomeStage"
        Me.RibbonBarHomeStage.Text = "Stage"
        Me.biHomeStagePerformance.Name = "biHomeStagePerformance"
        Me.biHomeStagePerformance.Text = "Performance"
        Me.biHomeStagePerformance.OptionGroup = "Stage"
        Me.biHomeStageFull.Name = "biHomeStageFull"
        Me.biHomeStageFull.Text = "Full"
        Me.biHomeStageFull.OptionGroup = "Stage"
        Me.RibbonBarHomeStage.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biHomeStagePerformance, Me.biHomeStageFull})
        Me.RibbonBarHomeStage.Width = 104
        Me.RibbonBarHomeSystems.Name = "RibbonBarHomeSystems"
        Me.RibbonBarHomeSystems.Text = "Systems"
        Me.biSystemsAddToJob.Name = "biSystemsAddToJob"
        Me.biSystemsAddToJob.Text = "Systems Add To Job"
        Me.RibbonBarHomeSystems.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biSystemsAddToJob})
        Me.RibbonBarHomeSystems.Width = 64
        Me.RibbonBarHomeClipboard.Name = "RibbonBarHomeClipboard"
        Me.RibbonBarHomeClipboard.Text = "Clipboard"
        Me.biHomeClipboardCut.Name = "biHomeClipboardCut"
        Me.biHomeClipboardCut.Text = "Cut"
        Me.biHomeClipboardCopy.Name = "biHomeClipboardCopy"
        Me.biHomeClipboardCopy.Text = "Copy"
        Me.biHomeClipboardPaste.Name = "biHomeClipboardPaste"
        Me.biHomeClipboardPaste.Text = "Paste"
        Me.RibbonBarHomeClipboard.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biHomeClipboardCut, Me.biHomeClipboardCopy, Me.biHomeClipboardPaste})
        Me.RibbonBarHomeClipboard.Width = 156
        Me.RibbonBarHomeFont.Name = "RibbonBarHomeFont"
        Me.RibbonBarHomeFont.Text = "Font"
        Me.biHomeFontBold.Name = "biHomeFontBold"
        Me.biHomeFontBold.Text = "Bold"
        Me.biHomeFontItalic.Name = "biHomeFontItalic"
        Me.biHomeFontItalic.Text = "Italic"
        Me.biHomeFontUnderline.Name = "biHomeFontUnderline"
        Me.biHomeFontUnderline.Text = "Underline"
        Me.biHomeFontStrike.Name = "biHomeFontStrike"
        Me.biHomeFontStrike.Text = "Strike"
        Me.biHomeFontSubscript.Name = "biHomeFontSubscript"
        Me.biHomeFontSubscript.Text = "Subscript"
        Me.biHomeFontSuperscript.Name = "biHomeFontSuperscript"
        Me.biHomeFontSuperscript.Text = "Superscript"
        Me.RibbonBarHomeFont.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biHomeFontBold, Me.biHomeFontItalic, Me.biHomeFontUnderline, Me.biHomeFontStrike, Me.biHomeFontSubscript, Me.biHomeFontSuperscript})
        Me.RibbonBarHomeFont.Width = 312
        Me.RibbonBarHomeLinks.Name = "RibbonBarHomeLinks"
        Me.RibbonBarHomeLinks.Text = "Links"
        Me.biHomeLinksHyperlink.Name = "biHomeLinksHyperlink"
        Me.biHomeLinksHyperlink.Text = "Hyperlink"
        Me.RibbonBarHomeLinks.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biHomeLinksHyperlink})
        Me.RibbonBarHomeLinks.Width = 64
        Me.RibbonBarHomeDelete.Name = "RibbonBarHomeDelete"
        Me.RibbonBarHomeDelete.Text = "Delete"
        Me.biHomeDeleteDelete.Name = "biHomeDeleteDelete"
        Me.biHomeDeleteDelete.Text = "Delete"
        Me.biHomeDeletePark.Name = "biHomeDeletePark"
        Me.biHomeDeletePark.Text = "Park"
        Me.biHomeDeleteClause.Name = "biHomeDeleteClause"
        Me.biHomeDeleteClause.Text = "Clause"
        Me.biHomeDeleteKeyword.Name = "biHomeDeleteKeyword"
        Me.biHomeDeleteKeyword.Text = "Keyword"
        Me.biHomeDeleteSystem.Name = "biHomeDeleteSystem"
        Me.biHomeDeleteSystem.Text = "System"
        Me.biHomeDeleteGroup.Name = "biHomeDeleteGroup"
        Me.biHomeDeleteGroup.Text = "Group"
        Me.biHomeDeleteDelete.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biHomeDeletePark, Me.biHomeDeleteClause, Me.biHomeDeleteKeyword, Me.biHomeDeleteSystem, Me.biHomeDeleteGroup})
        Me.biHomeMiscShowParkedKeywords.Name = "biHomeMiscShowParkedKeywords"
        Me.biHomeMiscShowParkedKeywords.Text = "Show Parked Keywords"
        Me.RibbonBarHomeDelete.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biHomeDeleteDelete, Me.biHomeMiscShowParkedKeywords})
        Me.RibbonBarHomeDelete.Width = 104
        Me.RibbonBarHomeProjectView.Name = "RibbonBarHomeProjectView"
        Me.RibbonBarHomeProjectView.Text = "Project View"
        Me.biHomeProjectViewTreeView.Name = "biHomeProjectViewTreeView"
        Me.biHomeProjectViewTreeView.Text = "Tree View"
        Me.biHomeProjectViewListView.Name = "biHomeProjectViewListView"
        Me.biHomeProjectViewListView.Text = "List View"
        Me.RibbonBarHomeProjectView.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biHomeProjectViewTreeView, Me.biHomeProjectViewListView})
        Me.RibbonBarHomeProjectView.Width = 104
        Me.RibbonBarHomeWindows.Name = "RibbonBarHomeWindows"
        Me.RibbonBarHomeWindows.Text = "Windows"
        Me.biHomeViewContents.Name = "biHomeViewContents"
        Me.biHomeViewContents.Text = "Contents"
        Me.biHomeViewJobDetails.Name = "biHomeViewJobDetails"
        Me.biHomeViewJobDetails.Text = "Job Details"
        Me.biHomeViewWindowsQUAVOVEXResources.Name = "biHomeViewWindowsQUAVOVEXResources"
        Me.biHomeViewWindowsQUAVOVEXResources.Text = "Resources"
        Me.biHomeViewWindowsQUAVOVEXGuidance.Name = "biHomeViewWindowsQUAVOVEXGuidance"
        Me.biHomeViewWindowsQUAVOVEXGuidance.Text = "Guidance"
        Me.biHomeViewWindowsManufacturersIndex.Name = "biHomeViewWindowsManufacturersIndex"
        Me.biHomeViewWindowsManufacturersIndex.Text = "Manufacturers"
        Me.biHomeViewWindowsOpenDocumentTabs.Name = "biHomeViewWindowsOpenDocumentTabs"
        Me.biHomeViewWindowsOpenDocumentTabs.Text = "Open Tabs"
        Me.RibbonBarHomeWindows.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biHomeViewContents, Me.biHomeViewJobDetails, Me.biHomeViewWindowsQUAVOVEXResources, Me.biHomeViewWindowsQUAVOVEXGuidance, Me.biHomeViewWindowsManufacturersIndex, Me.biHomeViewWindowsOpenDocumentTabs})
        Me.RibbonBarHomeWindows.Width = 312
        Me.RibbonPanelHome.Controls.Add(Me.RibbonBarHomeWindows)
        Me.RibbonPanelHome.Controls.Add(Me.RibbonBarHomeProjectView)
        Me.RibbonPanelHome.Controls.Add(Me.RibbonBarHomeDelete)
        Me.RibbonPanelHome.Controls.Add(Me.RibbonBarHomeLinks)
        Me.RibbonPanelHome.Controls.Add(Me.RibbonBarHomeFont)
        Me.RibbonPanelHome.Controls.Add(Me.RibbonBarHomeClipboard)
        Me.RibbonPanelHome.Controls.Add(Me.RibbonBarHomeSystems)
        Me.RibbonPanelHome.Controls.Add(Me.RibbonBarHomeStage)
        Me.RibbonPanelHome.Controls.Add(Me.RibbonBarHomeOpen)
        Me.RibbonPanelHome.Controls.Add(Me.RibbonBarHomeJob)
        Me.RibbonTabItemInsert.Name = "RibbonTabItemInsert"
        Me.RibbonTabItemInsert.Text = "Insert"
        Me.RibbonTabItemInsert.Panel = Me.RibbonPanelInsert
        Me.RibbonPanelInsert.Name = "RibbonPanelInsert"
        Me.RibbonBarInsertSymbols.Name = "RibbonBarInsertSymbols"
        Me.RibbonBarInsertSymbols.Text = "Symbols"
        Me.biInsertSymbol.Name = "biInsertSymbol"
        Me.biInsertSymbol.Text = "Symbol"
        Me.btnAccuteAccentedSmallE.Name = "btnAccuteAccentedSmallE"
        Me.btnAccuteAccentedSmallE.Text = "é"
        Me.btnAlphaCapital.Name = "btnAlphaCapital"
        Me.btnAlphaCapital.Text = "Α"
        Me.btnAlphaSmall.Name = "btnAlphaSmall"
        Me.btnAlphaSmall.Text = "α"
        Me.btnBetaCapital.Name = "btnBetaCapital"
        Me.btnBetaCapital.Text = "Β"
        Me.btnBetaSmall.Name = "btnBetaSmall"
        Me.btnBetaSmall.Text = "β"
        Me.btnChiCapital.Name = "btnChiCapital"
        Me.btnChiCapital.Text = "Χ"
        Me.btnChiSmall.Name = "btnChiSmall"
        Me.btnChiSmall.Text = "χ"
        Me.btnCopyright.Name = "btnCopyright"
        Me.btnCopyright.Text = "©"
        Me.btnCubed.Name = "btnCubed"
        Me.btnCubed.Text = "³"
        Me.btnDegree.Name = "btnDegree"
        Me.btnDegree.Text = "°"
        Me.btnDeltaCapital.Name = "btnDeltaCapital"
        Me.btnDeltaCapital.Text = "Δ"
        Me.btnDeltaSmall.Name = "btnDeltaSmall"
        Me.btnDeltaSmall.Text = "δ"
        Me.btnDivide.Name = "btnDivide"
        Me.btnDivide.Text = "÷"
        Me.btnEmDash.Name = "btnEmDash"
        Me.btnEmDash.Text = "—"
        Me.btnGraveAccentedCapitalE.Name = "btnGraveAccentedCapitalE"
        Me.btnGraveAccentedCapitalE.Text = "È"
        Me.btnGraveAccentedSmallE.Name = "btnGraveAccentedSmallE"
        Me.btnGraveAccentedSmallE.Text = "è"
        Me.btnGreaterThanOrEqualTo.Name = "btnGreaterThanOrEqualTo"
        Me.btnGreaterThanOrEqualTo.Text = "≥"
        Me.btnHalf.Name = "btnHalf"
        Me.btnHalf.Text = "½"
        Me.btnLambdaCapital.Name = "btnLambdaCapital"
        Me.btnLambdaCapital.Text = "Λ"
        Me.btnLambdaSmall.Name = "btnLambdaSmall"
        Me.btnLambdaSmall.Text = "λ"
        Me.btnLessThanOrEqualTo.Name = "btnLessThanOrEqualTo"
        Me.btnLessThanOrEqualTo.Text = "≤"
        Me.btnMu.Name = "btnMu"
        Me.btnMu.Text = "µ"
        Me.btnNot.Name = "btnNot"
        Me.btnNot.Text = "¬"
        Me.btnOmegaCapital.Name = "btnOmegaCapital"
        Me.btnOmegaCapital.Text = "Ω"
        Me.btnOmegaSmall.Name = "btnOmegaSmall"
        Me.btnOmegaSmall.Text = "ω"
        Me.btnPi.Name = "btnPi"
        Me.btnPi.Text = "π"
        Me.btnPlusMinus.Name = "btnPlusMinus"
        Me.btnPlusMinus.Text = "±"
        Me.btnPowerOfOne.Name = "btnPowerOfOne"
        Me.btnPowerOfOne.Text = "¹"
        Me.btnPsiCapital.Name = "btnPsiCapital"
        Me.btnPsiCapital.Text = "Ψ"
        Me.btnPsiSmall.Name = "btnPsiSmall"
        Me.btnPsiSmall.Text = "ψ"
        Me.btnQuarter.Name = "btnQuarter"
        Me.btnQuarter.Text = "¼"
        Me.btnRaisedDot.Name = "btnRaisedDot"
        Me.btnRaisedDot.Text = "·"
        Me.btnRegistered.Name = "btnRegistered"
        Me.btnRegistered.Text = "®"
        Me.btnSigmaCapital.Name = "btnSigmaCapital"
        Me.btnSigmaCapital.Text = "Σ"
        Me.btnSigmaSmall.Name = "btnSigmaSmall"
        Me.btnSigmaSmall.Text = "σ"
        Me.btnSquared.Name = "btnSquared"
        Me.btnSquared.Text = "²"
        Me.btnThreeQuarters.Name = "btnThreeQuarters"
        Me.btnThreeQuarters.Text = "¾"
        Me.btnTrademark.Name = "btnTrademark"
        Me.btnTrademark.Text = "™"
        Me.biInsertSymbol.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnAccuteAccentedSmallE, Me.btnAlphaCapital, Me.btnAlphaSmall, Me.btnBetaCapital, Me.btnBetaSmall, Me.btnChiCapital, Me.btnChiSmall, Me.btnCopyright, Me.btnCubed, Me.btnDegree, Me.btnDeltaCapital, Me.btnDeltaSmall, Me.btnDivide, Me.btnEmDash, Me.btnGraveAccentedCapitalE, Me.btnGraveAccentedSmallE, Me.btnGreaterThanOrEqualTo, Me.btnHalf, Me.btnLambdaCapital, Me.btnLambdaSmall, Me.btnLessThanOrEqualTo, Me.btnMu, Me.btnNot, Me.btnOmegaCapital, Me.btnOmegaSmall, Me.btnPi, Me.btnPlusMinus, Me.btnPowerOfOne, Me.btnPsiCapital, Me.btnPsiSmall, Me.btnQuarter, Me.btnRaisedDot, Me.btnRegistered, Me.btnSigmaCapital, Me.btnSigmaSmall, Me.btnSquared, Me.btnThreeQuarters, Me.btnTrademark})
        Me.RibbonBarInsertSymbols.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biInsertSymbol})
        Me.RibbonBarInsertSymbols.Width = 64
        Me.RibbonBarInsertUserCreatedContent.Name = "RibbonBarInsertUserCreatedContent"
        Me.RibbonBarInsertUserCreatedContent.Text = "User Created Content"
        Me.biInsertUserCreatedContentNewSystem.Name = "biInsertUserCreatedContentNewSystem"
        Me.biInsertUserCreatedContentNewSystem.Text = "New System"
        Me.biInsertUserCreatedContentDuplicate.Name = "biInsertUserCreatedContentDuplicate"
        Me.biInsertUserCreatedContentDuplicate.Text = "Duplicate"
        Me.biInsertUserCreatedContentNewKeyword.Name = "biInsertUserCreatedContentNewKeyword"
        Me.biInsertUserCreatedContentNewKeyword.Text = "New Keyword"
        Me.biInsertUserCreatedContentClauseSuffix.Name = "biInsertUserCreatedContentClauseSuffix"
        Me.biInsertUserCreatedContentClauseSuffix.Text = "Clause Suffix"
        Me.biInsertUserCreatedContentAddUserNote.Name = "biInsertUserCreatedContentAddUserNote"
        Me.biInsertUserCreatedContentAddUserNote.Text = "Add User Note"
        Me.RibbonBarInsertUserCreatedContent.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biInsertUserCreatedContentNewSystem, Me.biInsertUserCreatedContentDuplicate, Me.biInsertUserCreatedContentNewKeyword, Me.biInsertUserCreatedContentClauseSuffix, Me.biInsertUserCreatedContentAddUserNote})
        Me.RibbonBarInsertUserCreatedContent.Width = 260
        Me.RibbonBarInsertGuidance.Name = "RibbonBarInsertGuidance"
        Me.RibbonBarInsertGuidance.Text = "Guidance"
        Me.biInsertGuidanceAddUserNote.Name = "biInsertGuidanceAddUserNote"
        Me.biInsertGuidanceAddUserNote.Text = "Add User Note"
        Me.RibbonBarInsertGuidance.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biInsertGuidanceAddUserNote})
        Me.RibbonBarInsertGuidance.Width = 64
        Me.RibbonBarInsertSchedules.Name = "RibbonBarInsertSchedules"
        Me.RibbonBarInsertSchedules.Text = "Schedules"
        Me.biInsertSchedulesScheduleClause.Name = "biInsertSchedulesScheduleClause"
        Me.biInsertSchedulesScheduleClause.Text = "Schedule Clause"
        Me.biInsertSchedulesUnScheduleClause.Name = "biInsertSchedulesUnScheduleClause"
        Me.biInsertSchedulesUnScheduleClause.Text = "Un Schedule Clause"
        Me.biInsertSchedulesTransposeAxes.Name = "biInsertSchedulesTransposeAxes"
        Me.biInsertSchedulesTransposeAxes.Text = "Transpose Axes"
        Me.RibbonBarInsertSchedules.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biInsertSchedulesScheduleClause, Me.biInsertSchedulesUnScheduleClause, Me.biInsertSchedulesTransposeAxes})
        Me.RibbonBarInsertSchedules.Width = 156
        Me.RibbonBarInsertMilestones.Name = "RibbonBarInsertMilestones"
        Me.RibbonBarInsertMilestones.Text = "Milestones"
        Me.biInsertMilestonesNewMilestone.Name = "biInsertMilestonesNewMilestone"
        Me.biInsertMilestonesNewMilestone.Text = "New Milestone"
        Me.biInsertMilestonesAllMilestones.Name = "biInsertMilestonesAllMilestones"
        Me.biInsertMilestonesAllMilestones.Text = "All Milestones"
        Me.biInsertMilestonesBackup.Name = "biInsertMilestonesBackup"
        Me.biInsertMilestonesBackup.Text = "Backup"
        Me.biInsertMilestonesCompare.Name = "biInsertMilestonesCompare"
        Me.biInsertMilestonesCompare.Text = "Compare"
        Me.RibbonBarInsertMilestones.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biInsertMilestonesNewMilestone, Me.biInsertMilestonesAllMilestones, Me.biInsertMilestonesBackup, Me.biInsertMilestonesCompare})
        Me.RibbonBarInsertMilestones.Width = 208
        Me.RibbonPanelInsert.Controls.Add(Me.RibbonBarInsertMilestones)
        Me.RibbonPanelInsert.Controls.Add(Me.RibbonBarInsertSchedules)
        Me.RibbonPanelInsert.Controls.Add(Me.RibbonBarInsertGuidance)
        Me.RibbonPanelInsert.Controls.Add(Me.RibbonBarInsertUserCreatedContent)
        Me.RibbonPanelInsert.Controls.Add(Me.RibbonBarInsertSymbols)
        Me.RibbonTabItemReview.Name = "RibbonTabItemReview"
        Me.RibbonTabItemReview.Text = "Review"
        Me.RibbonTabItemReview.Panel = Me.RibbonPanelReview
        Me.RibbonPanelReview.Name = "RibbonPanelReview"
        Me.RibbonBarReviewProofing.Name = "RibbonBarReviewProofing"
        Me.RibbonBarReviewProofing.Text = "Proofing"
        Me.biReviewProofingSpelling.Name = "biReviewProofingSpelling"
        Me.biReviewProofingSpelling.Text = "Spelling"
        Me.biReviewProofingDictionary.Name = "biReviewProofingDictionary"
        Me.biReviewProofingDictionary.Text = "Dictionary"
        Me.biReviewProofingFindAndReplace.Name = "biReviewProofingFindAndReplace"
        Me.biReviewProofingFindAndReplace.Text = "Find And Replace"
        Me.RibbonBarReviewProofing.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biReviewProofingSpelling, Me.biReviewProofingDictionary, Me.biReviewProofingFindAndReplace})
        Me.RibbonBarReviewProofing.Width = 156
        Me.RibbonBarReviewProofReading.Name = "RibbonBarReviewProofReading"
        Me.RibbonBarReviewProofReading.Text = "Proof Reading"
        Me.biReviewProofReadingEmptyValues.Name = "biReviewProofReadingEmptyValues"
        Me.biReviewProofReadingEmptyValues.Text = "Empty Values"
        Me.biReviewProofReadingBrokenLinks.Name = "biReviewProofReadingBrokenLinks"
        Me.biReviewProofReadingBrokenLinks.Text = "Broken Links"
        Me.RibbonBarReviewProofReading.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biReviewProofReadingEmptyValues, Me.biReviewProofReadingBrokenLinks})
        Me.RibbonBarReviewProofReading.Width = 104
        Me.RibbonBarReviewReports.Name = "RibbonBarReviewReports"
        Me.RibbonBarReviewReports.Text = "Reports"
        Me.biReviewReportsContractorDesign.Name = "biReviewReportsContractorDesign"
        Me.biReviewReportsContractorDesign.Text = "Contractor Design"
        Me.biReviewReportsManufacturers.Name = "biReviewReportsManufacturers"
        Me.biReviewReportsManufacturers.Text = "Manufacturers"
        Me.biReviewReportsExternalReferences.Name = "biReviewReportsExternalReferences"
        Me.biReviewReportsExternalReferences.Text = "External References"
        Me.biReviewReportsDocuments.Name = "biReviewReportsDocuments"
        Me.biReviewReportsDocuments.Text = "Documents"
        Me.biReviewReportsUserNotes.Name = "biReviewReportsUserNotes"
        Me.biReviewReportsUserNotes.Text = "User Notes"
        Me.biReviewReportsSpecialValues.Name = "biReviewReportsSpecialValues"
        Me.biReviewReportsSpecialValues.Text = "Special Values"
        Me.biReviewReportsKeywords.Name = "biReviewReportsKeywords"
        Me.biReviewReportsKeywords.Text = "Keywords"
        Me.biReviewReportsFlags.Name = "biReviewReportsFlags"
        Me.biReviewReportsFlags.Text = "Flags"
        Me.biReviewReportsFlagsHandS.Name = "biReviewReportsFlagsHandS"
        Me.biReviewReportsFlagsHandS.Text = "Hand S"
        Me.biReviewReportsFlagsUser.Name = "biReviewReportsFlagsUser"
        Me.biReviewReportsFlagsUser.Text = "User"
        Me.biReviewReportsFlags.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biReviewReportsFlagsHandS, Me.biReviewReportsFlagsUser})
        Me.RibbonBarReviewReports.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biReviewReportsContractorDesign, Me.biReviewReportsManufacturers, Me.biReviewReportsExternalReferences, Me.biReviewReportsDocuments, Me.biReviewReportsUserNotes, Me.biReviewReportsSpecialValues, Me.biReviewReportsKeywords, Me.biReviewReportsFlags})
        Me.RibbonBarReviewReports.Width = 416
        Me.RibbonBarReviewQUAVOVEXReports.Name = "RibbonBarReviewQUAVOVEXReports"
        Me.RibbonBarReviewQUAVOVEXReports.Text = "QUAVOVEX Reports"
        Me.biReviewReportsQUAVOVEXReports.Name = "biReviewReportsQUAVOVEXReports"
        Me.biReviewReportsQUAVOVEXReports.Text = "Q U A V O V E X Reports"
        Me.biReviewQUAVOVEXReportsContractsandLaw.Name = "biReviewQUAVOVEXReportsContractsandLaw"
        Me.biReviewQUAVOVEXReportsContractsandLaw.Text = "Contractsand Law"
        Me.biReviewQUAVOVEXReportsDesign.Name = "biReviewQUAVOVEXReportsDesign"
        Me.biReviewQUAVOVEXReportsDesign.Text = "Design"
        Me.biReviewQUAVOVEXReportsHealthAndSaftey.Name = "biReviewQUAVOVEXReportsHealthAndSaftey"
        Me.biReviewQUAVOVEXReportsHealthAndSaftey.Text = "Health And Saftey"
        Me.biReviewQUAVOVEXReportsPracticeMgt.Name = "biReviewQUAVOVEXReportsPracticeMgt"
        Me.biReviewQUAVOVEXReportsPracticeMgt.Text = "Practice Mgt"
        Me.biReviewQUAVOVEXReportsRegsAndStandards.Name = "biReviewQUAVOVEXReportsRegsAndStandards"
        Me.biReviewQUAVOVEXReportsRegsAndStandards.Text = "Regs And Standards"
        Me.biReviewQUAVOVEXReportsSpec.Name = "biReviewQUAVOVEXReportsSpec"
        Me.biReviewQUAVOVEXReportsSpec.Text = "Spec"
        Me.biReviewQUAVOVEXReportsSustainability.Name = "biReviewQUAVOVEXReportsSustainability"
        Me.biReviewQUAVOVEXReportsSustainability.Text = "Sustainability"
        Me.biReviewQUAVOVEXReportsOther.Name = "biReviewQUAVOVEXReportsOther"
        Me.biReviewQUAVOVEXReportsOther.Text = "Other"
        Me.biReviewReportsQUAVOVEXReports.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biReviewQUAVOVEXReportsContractsandLaw, Me.biReviewQUAVOVEXReportsDesign, Me.biReviewQUAVOVEXReportsHealthAndSaftey, Me.biReviewQUAVOVEXReportsPracticeMgt, Me.biReviewQUAVOVEXReportsRegsAndStandards, Me.biReviewQUAVOVEXReportsSpec, Me.biReviewQUAVOVEXReportsSustainability, Me.biReviewQUAVOVEXReportsOther})
        Me.RibbonBarReviewQUAVOVEXReports.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biReviewReportsQUAVOVEXReports})
        Me.RibbonBarReviewQUAVOVEXReports.Width = 64
        Me.RibbonPanelReview.Controls.Add(Me.RibbonBarReviewQUAVOVEXReports)
        Me.RibbonPanelReview.Controls.Add(Me.RibbonBarReviewReports)
        Me.RibbonPanelReview.Controls.Add(Me.RibbonBarReviewProofReading)
        Me.RibbonPanelReview.Controls.Add(Me.RibbonBarReviewProofing)
        Me.RibbonTabItemView.Name = "RibbonTabItemView"
        Me.RibbonTabItemView.Text = "View"
        Me.RibbonTabItemView.Panel = Me.RibbonPanelView
        Me.RibbonPanelView.Name = "RibbonPanelView"
        Me.RibbonBarViewLibraries.Name = "RibbonBarViewLibraries"
        Me.RibbonBarViewLibraries.Text = "Libraries"
        Me.biViewLibraries.Name = "biViewLibraries"
        Me.biViewLibraries.Text = "raries"
        Me.biViewLibPrelims.Name = "biViewLibPrelims"
        Me.biViewLibPrelims.Text = "Prelims"
        Me.biViewLibArchitecture.Name = "biViewLibArchitecture"
        Me.biViewLibArchitecture.Text = "Architecture"
        Me.biViewLibServices.Name = "biViewLibServices"
        Me.biViewLibServices.Text = "Services"
        Me.biViewLibLandscape.Name = "biViewLibLandscape"
        Me.biViewLibLandscape.Text = "Landscape"
        Me.biViewLibStructure.Name = "biViewLibStructure"
        Me.biViewLibStructure.Text = "Structure"
        Me.biViewLibOfficeM.Name = "biViewLibOfficeM"
        Me.biViewLibOfficeM.Text = "Office M"
        Me.biViewLibDraft.Name = "biViewLibDraft"
        Me.biViewLibDraft.Text = "Draft"
        Me.biViewLibPublished.Name = "biViewLibPublished"
        Me.biViewLibPublished.Text = "Published"
        Me.biViewLibraries.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biViewLibPrelims, Me.biViewLibArchitecture, Me.biViewLibServices, Me.biViewLibLandscape, Me.biViewLibStructure, Me.biViewLibOfficeM, Me.biViewLibDraft, Me.biViewLibPublished})
        Me.biViewOldJobs.Name = "biViewOldJobs"
        Me.biViewOldJobs.Text = "Old Jobs"
        Me.RibbonBarViewLibraries.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biViewLibraries, Me.biViewOldJobs})
        Me.RibbonBarViewLibraries.Width = 104
        Me.RibbonBarViewClauseTypes.Name = "RibbonBarViewClauseTypes"
        Me.RibbonBarViewClauseTypes.Text = "Clause Types"
        Me.biViewClauseType.Name = "biViewClauseType"
        Me.biViewClauseType.Text = "Clause Type"
        Me.biViewCTSystemOut.Name = "biViewCTSystemOut"
        Me.biViewCTSystemOut.Text = "System Out"
        Me.biViewCTPerformance.Name = "biViewCTPerformance"
        Me.biViewCTPerformance.Text = "Performance"
        Me.biViewCTManuProd.Name = "biViewCTManuProd"
        Me.biViewCTManuProd.Text = "Manu Prod"
        Me.biViewCTCustProd.Name = "biViewCTCustProd"
        Me.biViewCTCustProd.Text = "Cust Prod"
        Me.biViewCTExecution.Name = "biViewCTExecution"
        Me.biViewCTExecution.Text = "Execution"
        Me.biViewCTCompletion.Name = "biViewCTCompletion"
        Me.biViewCTCompletion.Text = "Completion"
        Me.biViewCTContractComm.Name = "biViewCTContractComm"
        Me.biViewCTContractComm.Text = "Contract Comm"
        Me.biViewCTContractSpec.Name = "biViewCTContractSpec"
        Me.biViewCTContractSpec.Text = "Contract Spec"
        Me.biViewCTFacM.Name = "biViewCTFacM"
        Me.biViewCTFacM.Text = "Fac M"
        Me.biViewClauseType.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biViewCTSystemOut, Me.biViewCTPerformance, Me.biViewCTManuProd, Me.biViewCTCustProd, Me.biViewCTExecution, Me.biViewCTCompletion, Me.biViewCTContractComm, Me.biViewCTContractSpec, Me.biViewCTFacM})
        Me.RibbonBarViewClauseTypes.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biViewClauseType})
        Me.RibbonBarViewClauseTypes.Width = 64
        Me.RibbonBarViewDisplay.Name = "RibbonBarViewDisplay"
        Me.RibbonBarViewDisplay.Text = "Display"
        Me.biViewDisplayClauseNumbers.Name = "biViewDisplayClauseNumbers"
        Me.biViewDisplayClauseNumbers.Text = "Clause Numbers"
        Me.biViewDisplayProperties.Name = "biViewDisplayProperties"
        Me.biViewDisplayProperties.Text = "Properties"
        Me.RibbonBarViewDisplay.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biViewDisplayClauseNumbers, Me.biViewDisplayProperties})
        Me.RibbonBarViewDisplay.Width = 104
        Me.RibbonBarViewViewAs.Name = "RibbonBarViewViewAs"
        Me.RibbonBarViewViewAs.Text = "View As"
        Me.biViewAsVisualiseCurrentSystem.Name = "biViewAsVisualiseCurrentSystem"
        Me.biViewAsVisualiseCurrentSystem.Text = "Visualise Current System"
        Me.RibbonBarViewViewAs.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biViewAsVisualiseCurrentSystem})
        Me.RibbonBarViewViewAs.Width = 64
        Me.RibbonBarViewLayout.Name = "RibbonBarViewLayout"
        Me.RibbonBarViewLayout.Text = "Layout"
        Me.biViewLayoutLayout.Name = "biViewLayoutLayout"
        Me.biViewLayoutLayout.Text = "Layout"
        Me.RibbonBarViewLayout.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biViewLayoutLayout})
        Me.RibbonBarViewLayout.Width = 64
        Me.RibbonPanelView.Controls.Add(Me.RibbonBarViewLayout)
        Me.RibbonPanelView.Controls.Add(Me.RibbonBarViewViewAs)
        Me.RibbonPanelView.Controls.Add(Me.RibbonBarViewDisplay)
        Me.RibbonPanelView.Controls.Add(Me.RibbonBarViewClauseTypes)
        Me.RibbonPanelView.Controls.Add(Me.RibbonBarViewLibraries)
        Me.RibbonTabItemUpdate.Name = "RibbonTabItemUpdate"
        Me.RibbonTabItemUpdate.Text = "Updates"
        Me.RibbonTabItemUpdate.Panel = Me.RibbonPanelUpdate
        Me.RibbonPanelUpdate.Name = "RibbonPanelUpdate"
        Me.RibbonBarUpdateChanges.Name = "RibbonBarUpdateChanges"
        Me.RibbonBarUpdateChanges.Text = "Changes"
        Me.biUpdatesPrevious.Name = "biUpdatesPrevious"
        Me.biUpdatesPrevious.Text = "Previous"
        Me.biUpdatesNext.Name = "biUpdatesNext"
        Me.biUpdatesNext.Text = "Next"
        Me.biUpdatesAccept.Name = "biUpdatesAccept"
        Me.biUpdatesAccept.Text = "Accept"
        Me.biUpdatesAcceptAndMoveNext.Name = "biUpdatesAcceptAndMoveNext"
        Me.biUpdatesAcceptAndMoveNext.Text = "Accept And Move Next"
        Me.biUpdatesAcceptChange.Name = "biUpdatesAcceptChange"
        Me.biUpdatesAcceptChange.Text = "Accept Change"
        Me.biUpdatesAcceptAllChanges.Name = "biUpdatesAcceptAllChanges"
        Me.biUpdatesAcceptAllChanges.Text = "Accept All Changes"
        Me.biUpdatesAcceptAllRefDocChanges.Name = "biUpdatesAcceptAllRefDocChanges"
        Me.biUpdatesAcceptAllRefDocChanges.Text = "Accept All Ref Doc Changes"
        Me.biUpdatesReject.Name = "biUpdatesReject"
        Me.biUpdatesReject.Text = "Reject"
        Me.biUpdatesRejectAndMoveNext.Name = "biUpdatesRejectAndMoveNext"
        Me.biUpdatesRejectAndMoveNext.Text = "Reject And Move Next"
        Me.biUpdatesRejectChange.Name = "biUpdatesRejectChange"
        Me.biUpdatesRejectChange.Text = "Reject Change"
        Me.RibbonBarUpdateChanges.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biUpdatesPrevious, Me.biUpdatesNext, Me.biUpdatesAccept, Me.biUpdatesAcceptAndMoveNext, Me.biUpdatesAcceptChange, Me.biUpdatesAcceptAllChanges, Me.biUpdatesAcceptAllRefDocChanges, Me.biUpdatesReject, Me.biUpdatesRejectAndMoveNext, Me.biUpdatesRejectChange})
        Me.RibbonBarUpdateChanges.Width = 520
        Me.RibbonBarUpdateNotifications.Name = "RibbonBarUpdateNotifications"
        Me.RibbonBarUpdateNotifications.Text = "Notifications"
        Me.biUpdatesReport.Name = "biUpdatesReport"
        Me.biUpdatesReport.Text = "Report"
        Me.biUpdatesSuppressValidate.Name = "biUpdatesSuppressValidate"
        Me.biUpdatesSuppressValidate.Text = "Suppress Validate"
        Me.biUpdatesUnSuppressValidate.Name = "biUpdatesUnSuppressValidate"
        Me.biUpdatesUnSuppressValidate.Text = "Un Suppress Validate"
        Me.biUpdatesHideValidate.Name = "biUpdatesHideValidate"
        Me.biUpdatesHideValidate.Text = "Hide Validate"
        Me.biUpdatesUnHideValidate.Name = "biUpdatesUnHideValidate"
        Me.biUpdatesUnHideValidate.Text = "Un Hide Validate"
        Me.RibbonBarUpdateNotifications.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biUpdatesReport, Me.biUpdatesSuppressValidate, Me.biUpdatesUnSuppressValidate, Me.biUpdatesHideValidate, Me.biUpdatesUnHideValidate})
        Me.RibbonBarUpdateNotifications.Width = 260
        Me.RibbonPanelUpdate.Controls.Add(Me.RibbonBarUpdateNotifications)
        Me.RibbonPanelUpdate.Controls.Add(Me.RibbonBarUpdateChanges)
        Me.RibbonTabItemOfficeMasters.Name = "RibbonTabItemOfficeMasters"
        Me.RibbonTabItemOfficeMasters.Text = "Office Masters"
        Me.RibbonTabItemOfficeMasters.Panel = Me.RibbonPanelOfficeMasters
        Me.RibbonPanelOfficeMasters.Name = "RibbonPanelOfficeMasters"
        Me.RibbonBarOfficeMastersUserContent.Name = "RibbonBarOfficeMastersUserContent"
        Me.RibbonBarOfficeMastersUserContent.Text = "User Content"
        Me.biOMUserSystemOutline.Name = "biOMUserSystemOutline"
        Me.biOMUserSystemOutline.Text = "System Outline"
        Me.biOMUserSystemPerformance.Name = "biOMUserSystemPerformance"
        Me.biOMUserSystemPerformance.Text = "System Performance"
        Me.biOMUserProduct.Name = "biOMUserProduct"
        Me.biOMUserProduct.Text = "Product"
        Me.biOMUserFabrication.Name = "biOMUserFabrication"
        Me.biOMUserFabrication.Text = "Fabrication"
        Me.biOMUserExecution.Name = "biOMUserExecution"
        Me.biOMUserExecution.Text = "Execution"
        Me.biOMUserSystemCompletion.Name = "biOMUserSystemCompletion"
        Me.biOMUserSystemCompletion.Text = "System Completion"
        Me.biOMUserPMClause.Name = "biOMUserPMClause"
        Me.biOMUserPMClause.Text = "P M Clause"
        Me.RibbonBarOfficeMastersUserContent.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biOMUserSystemOutline, Me.biOMUserSystemPerformance, Me.biOMUserProduct, Me.biOMUserFabrication, Me.biOMUserExecution, Me.biOMUserSystemCompletion, Me.biOMUserPMClause})
        Me.RibbonBarOfficeMastersUserContent.Width = 364
        Me.RibbonBarOfficeMastersManage.Name = "RibbonBarOfficeMastersManage"
        Me.RibbonBarOfficeMastersManage.Text = "Manage"
        Me.biOMTagManagement.Name = "biOMTagManagement"
        Me.biOMTagManagement.Text = "Tag Management"
        Me.OMContentIndex.Name = "OMContentIndex"
        Me.OMContentIndex.Text = "Content Index"
        Me.RibbonBarOfficeMastersManage.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biOMTagManagement, Me.OMContentIndex})
        Me.RibbonBarOfficeMastersManage.Width = 104
        Me.RibbonBarOfficeMastersPublish.Name = "RibbonBarOfficeMastersPublish"
        Me.RibbonBarOfficeMastersPublish.Text = "Publish"
        Me.biOMSaveAsDraft.Name = "biOMSaveAsDraft"
        Me.biOMSaveAsDraft.Text = "Save As Draft"
        Me.biOMPublishToCloud.Name = "biOMPublishToCloud"
        Me.biOMPublishToCloud.Text = "Publish To Cloud"
        Me.RibbonBarOfficeMastersPublish.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biOMSaveAsDraft, Me.biOMPublishToCloud})
        Me.RibbonBarOfficeMastersPublish.Width = 104
        Me.RibbonPanelOfficeMasters.Controls.Add(Me.RibbonBarOfficeMastersPublish)
        Me.RibbonPanelOfficeMasters.Controls.Add(Me.RibbonBarOfficeMastersManage)
        Me.RibbonPanelOfficeMasters.Controls.Add(Me.RibbonBarOfficeMastersUserContent)
        Me.RibbonTabItemManage.Name = "RibbonTabItemManage"
        Me.RibbonTabItemManage.Text = "Manage"
        Me.RibbonTabItemManage.Panel = Me.RibbonPanelManage
        Me.RibbonPanelManage.Name = "RibbonPanelManage"
        Me.RibbonBarManageAccount.Name = "RibbonBarManageAccount"
        Me.RibbonBarManageAccount.Text = "Account"
        Me.biManageMyDetails.Name = "biManageMyDetails"
        Me.biManageMyDetails.Text = "My Details"
        Me.biManageLicenseAdmin.Name = "biManageLicenseAdmin"
        Me.biManageLicenseAdmin.Text = "License Admin"
        Me.biManageUserAccounts.Name = "biManageUserAccounts"
        Me.biManageUserAccounts.Text = "User Accounts"
        Me.biManageUserPermissions.Name = "biManageUserPermissions"
        Me.biManageUserPermissions.Text = "User Permissions"
        Me.biManageOfficePermissions.Name = "biManageOfficePermissions"
        Me.biManageOfficePermissions.Text = "Office Permissions"
        Me.biManageMultiDocPermissions.Name = "biManageMultiDocPermissions"
        Me.biManageMultiDocPermissions.Text = "Multi Doc Permissions"
        Me.biManageChangeLibraries.Name = "biManageChangeLibraries"
        Me.biManageChangeLibraries.Text = "Change Libraries"
        Me.RibbonBarManageAccount.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biManageMyDetails, Me.biManageLicenseAdmin, Me.biManageUserAccounts, Me.biManageUserPermissions, Me.biManageOfficePermissions, Me.biManageMultiDocPermissions, Me.biManageChangeLibraries})
        Me.RibbonBarManageAccount.Width = 364
        Me.RibbonBarManageSettings.Name = "RibbonBarManageSettings"
        Me.RibbonBarManageSettings.Text = "Settings"
        Me.biManageOfficeSettings.Name = "biManageOfficeSettings"
        Me.biManageOfficeSettings.Text = "Office Settings"
        Me.biManageSoftwareSettings.Name = "biManageSoftwareSettings"
        Me.biManageSoftwareSettings.Text = "Software Settings"
        Me.RibbonBarManageSettings.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biManageOfficeSettings, Me.biManageSoftwareSettings})
        Me.RibbonBarManageSettings.Width = 104
        Me.RibbonBarManageSoftware.Name = "RibbonBarManageSoftware"
        Me.RibbonBarManageSoftware.Text = "Software"
        Me.biUpdateSoftwareSoftwareUpdates.Name = "biUpdateSoftwareSoftwareUpdates"
        Me.biUpdateSoftwareSoftwareUpdates.Text = "Updates"
        Me.biCheckForUpdates.Name = "biCheckForUpdates"
        Me.biCheckForUpdates.Text = "Check For Updates"
        Me.biHelp.Name = "biHelp"
        Me.biHelp.Text = "Help"
        Me.RibbonBarManageSoftware.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biUpdateSoftwareSoftwareUpdates, Me.biCheckForUpdates, Me.biHelp})
        Me.RibbonBarManageSoftware.Width = 156
        Me.RibbonPanelManage.Controls.Add(Me.RibbonBarManageSoftware)
        Me.RibbonPanelManage.Controls.Add(Me.RibbonBarManageSettings)
        Me.RibbonPanelManage.Controls.Add(Me.RibbonBarManageAccount)
        Me.liSystems.Name = "liSystems"
        Me.liSystems.Text = "Systems: {0}"
        Me.liSystems.Tag = "Systems: {0}"
        Me.liSections.Name = "liSections"
        Me.liSections.Text = "Sections: {0}"
        Me.liSections.Tag = "Sections: {0}"
        Me.liOMClauses.Name = "liOMClauses"
        Me.liOMClauses.Text = "Office master clauses: {0}"
        Me.liOMClauses.Tag = "Office master clauses: {0}"
        Me.biEmptyValuesStatus.Name = "biEmptyValuesStatus"
        Me.biEmptyValuesStatus.Text = "Empty values"
        Me.biValidateStatus.Name = "biValidateStatus"
        Me.biValidateStatus.Text = "Updates"
        Me.biShowValidateReport.Name = "biShowValidateReport"
        Me.biShowValidateReport.Text = "Show Validate Report"
        Me.biForceValidate.Name = "biForceValidate"
        Me.biForceValidate.Text = "Force Validate"
        Me.biSuppressValidate.Name = "biSuppressValidate"
        Me.biSuppressValidate.Text = "Suppress Validate"
        Me.biUnsuppressValidate.Name = "biUnsuppressValidate"
        Me.biUnsuppressValidate.Text = "Unsuppress Validate"
        Me.biHideValidate.Name = "biHideValidate"
        Me.biHideValidate.Text = "Hide Validate"
        Me.biUnhideValidate.Name = "biUnhideValidate"
        Me.biUnhideValidate.Text = "Unhide Validate"
        Me.biValidateStatus.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biShowValidateReport, Me.biForceValidate, Me.biSuppressValidate, Me.biUnsuppressValidate, Me.biHideValidate, Me.biUnhideValidate})
        Me.biOMValidateStatus.Name = "biOMValidateStatus"
        Me.biOMValidateStatus.Text = "Office master updates"
        Me.biOMShowValidateReport.Name = "biOMShowValidateReport"
        Me.biOMShowValidateReport.Text = "Show Validate Report"
        Me.biOMTechnicalOverview.Name = "biOMTechnicalOverview"
        Me.biOMTechnicalOverview.Text = "Technical Overview"
        Me.biOMFeedback.Name = "biOMFeedback"
        Me.biOMFeedback.Text = "Feedback"
        Me.biOMFeedbackOfficeMaster.Name = "biOMFeedbackOfficeMaster"
        Me.biOMFeedbackOfficeMaster.Text = "Office Master"
        Me.biOMFeedbackQUAVOVEX.Name = "biOMFeedbackQUAVOVEX"
        Me.biOMFeedbackQUAVOVEX.Text = "Q U A V O V E X"
        Me.biOMFeedback.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biOMFeedbackOfficeMaster, Me.biOMFeedbackQUAVOVEX})
        Me.biOMValidateStatus.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biOMShowValidateReport, Me.biOMTechnicalOverview, Me.biOMFeedback})
        Me.biUpdateStatus.Name = "biUpdateStatus"
        Me.biUpdateStatus.Text = "Update available"
        Me.biUserPermissions.Name = "biUserPermissions"
        Me.biUserPermissions.Text = "Permissions"
        Me.biReadOnly.Name = "biReadOnly"
        Me.biReadOnly.Text = "Read only - sign in"
        Me.biNoConnection.Name = "biNoConnection"
        Me.biNoConnection.Text = "No connection"
        Me.biSignOut.Name = "biSignOut"
        Me.biSignOut.Text = "Signed in"
        Me.biLoggedInModifyDetails.Name = "biLoggedInModifyDetails"
        Me.biLoggedInModifyDetails.Text = "Modify Details"
        Me.biLoggedInModifyPermissions.Name = "biLoggedInModifyPermissions"
        Me.biLoggedInModifyPermissions.Text = "Modify Permissions"
        Me.biChangeLibraries.Name = "biChangeLibraries"
        Me.biChangeLibraries.Text = "Change Libraries"
        Me.biLoggedInSignOut.Name = "biLoggedInSignOut"
        Me.biLoggedInSignOut.Text = "Sign Out"
        Me.biSignOut.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biLoggedInModifyDetails, Me.biLoggedInModifyPermissions, Me.biChangeLibraries, Me.biLoggedInSignOut})
        Me.biSignIn.Name = "biSignIn"
        Me.biSignIn.Text = "Sign in"
        Me.biBackstageSave.Name = "biBackstageSave"
        Me.biBackstageSave.Text = "Save"
        Me.biBackstageSaveAs.Name = "biBackstageSaveAs"
        Me.biBackstageSaveAs.Text = "Save As"
        Me.biBackstageSaveAll.Name = "biBackstageSaveAll"
        Me.biBackstageSaveAll.Text = "Save All"
        Me.biBackstageOpen.Name = "biBackstageOpen"
        Me.biBackstageOpen.Text = "Open"
        Me.biBackstageClose.Name = "biBackstageClose"
        Me.biBackstageClose.Text = "Close"
        Me.biBackstagePublishDisabled.Name = "biBackstagePublishDisabled"
        Me.biBackstagePublishDisabled.Text = "Publish Disabled"
        Me.biBackstageOptions.Name = "biBackstageOptions"
        Me.biBackstageOptions.Text = "Options"
        Me.biBackstageSignIn.Name = "biBackstageSignIn"
        Me.biBackstageSignIn.Text = "Sign In"
        Me.biBackstageSignOut.Name = "biBackstageSignOut"
        Me.biBackstageSignOut.Text = "Sign Out"
        Me.biBackstageExit.Name = "biBackstageExit"
        Me.biBackstageExit.Text = "Exit"
        Me.biHelpHelpCentre.Name = "biHelpHelpCentre"
        Me.biHelpHelpCentre.Text = "Help Centre"
        Me.biHelpSupportAboutApp.Name = "biHelpSupportAboutApp"
        Me.biHelpSupportAboutApp.Text = "About App"
        Me.biHelpSupportFileInfomation.Name = "biHelpSupportFileInfomation"
        Me.biHelpSupportFileInfomation.Text = "File Information"
        Me.biHelpSupportDiagnostics.Name = "biHelpSupportDiagnostics"
        Me.biHelpSupportDiagnostics.Text = "Diagnostics"
        Me.biHelpSupportUpdateDiagnostics.Name = "biHelpSupportUpdateDiagnostics"
        Me.biHelpSupportUpdateDiagnostics.Text = "Update Diagnostics"
        Me.biHelpSupportCredits.Name = "biHelpSupportCredits"
        Me.biHelpSupportCredits.Text = "Credits"
        Me.biGuidanceBack.Name = "biGuidanceBack"
        Me.biGuidanceBack.Text = "Back"
        Me.biGuidanceForward.Name = "biGuidanceForward"
        Me.biGuidanceForward.Text = "Forward"
        Me.biGuidanceHome.Name = "biGuidanceHome"
        Me.biGuidanceHome.Text = "Home"
        Me.biGuidanceRefresh.Name = "biGuidanceRefresh"
        Me.biGuidanceRefresh.Text = "Refresh"
        Me.biGuidanceSync.Name = "biGuidanceSync"
        Me.biGuidanceSync.Text = "Sync"
        Me.biGuidancePrint.Name = "biGuidancePrint"
        Me.biGuidancePrint.Text = "Print"
        Me.biGuidanceAddNote.Name = "biGuidanceAddNote"
        Me.biGuidanceAddNote.Text = "Add Note"
        Me.biQUAVOVEXPlusBack.Name = "biQUAVOVEXPlusBack"
        Me.biQUAVOVEXPlusBack.Text = "Back"
        Me.biQUAVOVEXPlusForward.Name = "biQUAVOVEXPlusForward"
        Me.biQUAVOVEXPlusForward.Text = "Forward"
        Me.biQUAVOVEXPlusHome.Name = "biQUAVOVEXPlusHome"
        Me.biQUAVOVEXPlusHome.Text = "Home"
        Me.biQUAVOVEXPlusSync.Name = "biQUAVOVEXPlusSync"
        Me.biQUAVOVEXPlusSync.Text = "Sync"
        '
        'Ribbon: the start button (which opens the backstage) and the tabs
        '
        Me.Office2007StartButton1.Name = "Office2007StartButton1"
        Me.Office2007StartButton1.Text = "File"
        Me.Office2007StartButton1.BackstageTab = Me.Backstage
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RibbonControl1.Height = 150
        Me.RibbonControl1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.Office2007StartButton1, Me.RibbonTabItemHome, Me.RibbonTabItemInsert, Me.RibbonTabItemReview, Me.RibbonTabItemView, Me.RibbonTabItemUpdate, Me.RibbonTabItemOfficeMasters, Me.RibbonTabItemManage})
        Me.RibbonControl1.Controls.Add(Me.RibbonPanelHome)
        Me.RibbonControl1.Controls.Add(Me.RibbonPanelInsert)
        Me.RibbonControl1.Controls.Add(Me.RibbonPanelReview)
        Me.RibbonControl1.Controls.Add(Me.RibbonPanelView)
        Me.RibbonControl1.Controls.Add(Me.RibbonPanelUpdate)
        Me.RibbonControl1.Controls.Add(Me.RibbonPanelOfficeMasters)
        Me.RibbonControl1.Controls.Add(Me.RibbonPanelManage)
        Me.RibbonControl1.SelectedRibbonTabItem = Me.RibbonTabItemHome
        '
        'Backstage: commands, the Recent, Publish and Help tabs
        '
        Me.Backstage.Name = "Backstage"
        Me.Backstage.Visible = False
        Me.Backstage.TabAlignment = DevComponents.DotNetBar.eTabStripAlignment.Left
        Me.Backstage.Tabs.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biBackstageSave, Me.biBackstageSaveAs, Me.biBackstageSaveAll, Me.biBackstageOpen, Me.biBackstageClose, Me.stiBackStageRecent, Me.stiBackstagePublish, Me.stiBackstageHelp, Me.biBackstagePublishDisabled, Me.biBackstageOptions, Me.biBackstageSignIn, Me.biBackstageSignOut, Me.biBackstageExit})
        Me.stiBackStageRecent.Name = "stiBackStageRecent"
        Me.stiBackStageRecent.Text = "Recent"
        Me.SuperTabControlPanelRecent.Name = "SuperTabControlPanelRecent"
        Me.SuperTabControlPanelRecent.TabItem = Me.stiBackStageRecent
        Me.stiBackStageRecent.AttachedControl = Me.SuperTabControlPanelRecent
        Me.Backstage.Controls.Add(Me.SuperTabControlPanelRecent)
        Me.stiBackstagePublish.Name = "stiBackstagePublish"
        Me.stiBackstagePublish.Text = "Publish"
        Me.SuperTabControlPanelPublish.Name = "SuperTabControlPanelPublish"
        Me.SuperTabControlPanelPublish.TabItem = Me.stiBackstagePublish
        Me.stiBackstagePublish.AttachedControl = Me.SuperTabControlPanelPublish
        Me.Backstage.Controls.Add(Me.SuperTabControlPanelPublish)
        Me.stiBackstageHelp.Name = "stiBackstageHelp"
        Me.stiBackstageHelp.Text = "Help"
        Me.SuperTabControlPanelHelp.Name = "SuperTabControlPanelHelp"
        Me.SuperTabControlPanelHelp.TabItem = Me.stiBackstageHelp
        Me.stiBackstageHelp.AttachedControl = Me.SuperTabControlPanelHelp
        Me.Backstage.Controls.Add(Me.SuperTabControlPanelHelp)
        Me.bxBackstageCreateBlankSpec.Name = "bxBackstageCreateBlankSpec"
        Me.bxBackstageCreateBlankSpec.Text = "Blank Job"
        Me.bxBackstageCreateBlankSpec.Size = New System.Drawing.Size(120, 40)
        Me.bxBackstageCreateBlankSpec.Location = New System.Drawing.Point(8, 8)
        Me.bxBackstageCreateJobWizard.Name = "bxBackstageCreateJobWizard"
        Me.bxBackstageCreateJobWizard.Text = "New Job Wizard"
        Me.bxBackstageCreateJobWizard.Size = New System.Drawing.Size(120, 40)
        Me.bxBackstageCreateJobWizard.Location = New System.Drawing.Point(136, 8)
        Me.ipRecentDocuments.Name = "ipRecentDocuments"
        Me.ipRecentDocuments.Text = "Recent Documents"
        Me.ipRecentDocuments.Location = New System.Drawing.Point(8, 56)
        Me.ipRecentDocuments.Size = New System.Drawing.Size(420, 400)
        Me.ipRecentDocuments.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.ipRecentPlaces.Name = "ipRecentPlaces"
        Me.ipRecentPlaces.Text = "Recent Places"
        Me.ipRecentPlaces.Location = New System.Drawing.Point(436, 56)
        Me.ipRecentPlaces.Size = New System.Drawing.Size(320, 400)
        Me.ipRecentPlaces.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.pnlBackstageRecent.Name = "pnlBackstageRecent"
        Me.pnlBackstageRecent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBackstageRecent.Controls.AddRange(New System.Windows.Forms.Control() {Me.bxBackstageCreateBlankSpec, Me.bxBackstageCreateJobWizard, Me.ipRecentDocuments, Me.ipRecentPlaces})
        Me.SuperTabControlPanelRecent.Controls.Add(Me.pnlBackstageRecent)
        Me.UcPublishBackstage1.Name = "UcPublishBackstage1"
        Me.UcPublishBackstage1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanelPublish.Controls.Add(Me.UcPublishBackstage1)
        Me.ipHelp.Name = "ipHelp"
        Me.ipHelp.Dock = System.Windows.Forms.DockStyle.Left
        Me.ipHelp.Width = 200
        Me.ipHelp.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biHelpHelpCentre, Me.biHelpSupportAboutApp, Me.biHelpSupportFileInfomation, Me.biHelpSupportDiagnostics, Me.biHelpSupportUpdateDiagnostics, Me.biHelpSupportCredits})
        Me.SuperTabControlPanelHelp.Controls.Add(Me.ipHelp)
        Me.ilBackStage.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilBackStage.Images.Add("RecentDocument", My.Resources.documents_details_16x16)
        Me.ilBackStage.Images.Add("RecentPlace", My.Resources.job_details_16x16)
        '
        'Dock sites and their bars
        '
        Me.DotNetBarManager1.ParentForm = Me
        Me.DockSiteLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.DockSiteLeft.Width = 280
        Me.DockSiteRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.DockSiteRight.Width = 320
        Me.DockSiteBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DockSiteBottom.Height = 160
        Me.DockSiteFill.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DotNetBarManager1.LeftDockSite = Me.DockSiteLeft
        Me.DotNetBarManager1.RightDockSite = Me.DockSiteRight
        Me.DotNetBarManager1.BottomDockSite = Me.DockSiteBottom
        Me.DotNetBarManager1.FillDockSite = Me.DockSiteFill
        Me.DockContainerItemProject.Name = "DockContainerItemProject"
        Me.DockContainerItemProject.Text = "Job"
        Me.PanelDockContainerProject.Name = "PanelDockContainerProject"
        Me.UcProjectNavigator1.Name = "UcProjectNavigator1"
        Me.UcProjectNavigator1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelDockContainerProject.Controls.Add(Me.UcProjectNavigator1)
        Me.DockContainerItemProject.Control = Me.PanelDockContainerProject
        Me.DockContainerItemJobDetails.Name = "DockContainerItemJobDetails"
        Me.DockContainerItemJobDetails.Text = "Job Details"
        Me.PanelDockContainerJobDetails.Name = "PanelDockContainerJobDetails"
        Me.UcJobDetails1.Name = "UcJobDetails1"
        Me.UcJobDetails1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelDockContainerJobDetails.Controls.Add(Me.UcJobDetails1)
        Me.DockContainerItemJobDetails.Control = Me.PanelDockContainerJobDetails
        Me.barProject.Name = "barProject"
        Me.barProject.Text = "Job"
        Me.barProject.LayoutType = DevComponents.DotNetBar.eLayoutType.DockContainer
        Me.barProject.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.DockContainerItemProject, Me.DockContainerItemJobDetails})
        Me.barProject.Owner = Me.DotNetBarManager1
        Me.DotNetBarManager1.Bars.Add(Me.barProject)
        Me.DockSiteLeft.Controls.Add(Me.barProject)
        Me.DockContainerItemResources.Name = "DockContainerItemResources"
        Me.DockContainerItemResources.Text = "Resources"
        Me.PanelDockContainerResources.Name = "PanelDockContainerResources"
        Me.UcQUAVOVEXNavigator1.Name = "UcQUAVOVEXNavigator1"
        Me.UcQUAVOVEXNavigator1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelDockContainerResources.Controls.Add(Me.UcQUAVOVEXNavigator1)
        Me.DockContainerItemResources.Control = Me.PanelDockContainerResources
        Me.barResources.Name = "barResources"
        Me.barResources.Text = "Resources"
        Me.barResources.LayoutType = DevComponents.DotNetBar.eLayoutType.DockContainer
        Me.barResources.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.DockContainerItemResources})
        Me.barResources.Owner = Me.DotNetBarManager1
        Me.DotNetBarManager1.Bars.Add(Me.barResources)
        Me.DockSiteLeft.Controls.Add(Me.barResources)
        Me.barGuidanceTools.Name = "barGuidanceTools"
        Me.barGuidanceTools.Dock = System.Windows.Forms.DockStyle.Top
        Me.barGuidanceTools.Height = 26
        Me.barGuidanceTools.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biGuidanceBack, Me.biGuidanceForward, Me.biGuidanceHome, Me.biGuidanceRefresh, Me.biGuidanceSync, Me.biGuidancePrint, Me.biGuidanceAddNote})
        Me.txtSearchGuidance.Name = "txtSearchGuidance"
        Me.txtSearchGuidance.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblValidatePanel.Name = "lblValidatePanel"
        Me.lblValidatePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblValidatePanel.Visible = False
        Me.DockContainerItemQUAVOVEXGuidance.Name = "DockContainerItemQUAVOVEXGuidance"
        Me.DockContainerItemQUAVOVEXGuidance.Text = "Guidance"
        Me.PanelDockContainerGuidance.Name = "PanelDockContainerGuidance"
        Me.ucQuavovexGuidanceBrowser.Name = "ucQuavovexGuidanceBrowser"
        Me.ucQuavovexGuidanceBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelDockContainerGuidance.Controls.Add(Me.ucQuavovexGuidanceBrowser)
        Me.DockContainerItemQUAVOVEXGuidance.Control = Me.PanelDockContainerGuidance
        Me.PanelDockContainerGuidance.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblValidatePanel, Me.txtSearchGuidance, Me.barGuidanceTools})
        Me.barQUAVOVEXPlusTools.Name = "barQUAVOVEXPlusTools"
        Me.barQUAVOVEXPlusTools.Dock = System.Windows.Forms.DockStyle.Top
        Me.barQUAVOVEXPlusTools.Height = 26
        Me.barQUAVOVEXPlusTools.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biQUAVOVEXPlusBack, Me.biQUAVOVEXPlusForward, Me.biQUAVOVEXPlusHome, Me.biQUAVOVEXPlusSync})
        Me.txtSearchQUAVOVEXPlus.Name = "txtSearchQUAVOVEXPlus"
        Me.txtSearchQUAVOVEXPlus.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Height = 24
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblInfo.Height = 40
        Me.cmbStyle.Name = "cmbStyle"
        Me.cmbStyle.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmbStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStyle.Items.AddRange(New Object() {"Extra large icons", "Large icons", "Medium icons", "Small icons", "List", "Details", "Tiles", "Content"})
        Me.lstQUAVOVEXPlus.Name = "lstQUAVOVEXPlus"
        Me.lstQUAVOVEXPlus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstQUAVOVEXPlus.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {New System.Windows.Forms.ColumnHeader With {.Text = "Product Reference"}, New System.Windows.Forms.ColumnHeader With {.Text = "By"}, New System.Windows.Forms.ColumnHeader With {.Text = "Range"}, New System.Windows.Forms.ColumnHeader With {.Text = "Date Modified"}, New System.Windows.Forms.ColumnHeader With {.Text = "Approvals"}})
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.lstQUAVOVEXPlus, Me.cmbStyle, Me.lblInfo, Me.lblTitle})
        Me.pnlQUAVOVEXPlusListView.Name = "pnlQUAVOVEXPlusListView"
        Me.pnlQUAVOVEXPlusListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DockContainerItemQUAVOVEXPlus.Name = "DockContainerItemQUAVOVEXPlus"
        Me.DockContainerItemQUAVOVEXPlus.Text = "QUAVOVEX Plus"
        Me.PanelDockContainerPlus.Name = "PanelDockContainerPlus"
        Me.DockContainerItemQUAVOVEXPlus.Control = Me.PanelDockContainerPlus
        Me.PanelDockContainerPlus.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlQUAVOVEXPlusListView, Me.Panel1, Me.txtSearchQUAVOVEXPlus, Me.barQUAVOVEXPlusTools})
        Me.QUAVOVEXGuidanceBar.Name = "QUAVOVEXGuidanceBar"
        Me.QUAVOVEXGuidanceBar.Text = "Guidance"
        Me.QUAVOVEXGuidanceBar.LayoutType = DevComponents.DotNetBar.eLayoutType.DockContainer
        Me.QUAVOVEXGuidanceBar.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.DockContainerItemQUAVOVEXGuidance, Me.DockContainerItemQUAVOVEXPlus})
        Me.QUAVOVEXGuidanceBar.Owner = Me.DotNetBarManager1
        Me.DotNetBarManager1.Bars.Add(Me.QUAVOVEXGuidanceBar)
        Me.DockSiteRight.Controls.Add(Me.QUAVOVEXGuidanceBar)
        Me.dciStartPage.Name = "dciStartPage"
        Me.dciStartPage.Text = "Start Page"
        Me.PanelDockContainerStartPage.Name = "PanelDockContainerStartPage"
        Me.UcStartPage1.Name = "UcStartPage1"
        Me.UcStartPage1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelDockContainerStartPage.Controls.Add(Me.UcStartPage1)
        Me.dciStartPage.Control = Me.PanelDockContainerStartPage
        Me.BarDocuments.Name = "BarDocuments"
        Me.BarDocuments.LayoutType = DevComponents.DotNetBar.eLayoutType.DockContainer
        Me.BarDocuments.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.dciStartPage})
        Me.BarDocuments.Owner = Me.DotNetBarManager1
        Me.DotNetBarManager1.Bars.Add(Me.BarDocuments)
        Me.DockSiteFill.Controls.Add(Me.BarDocuments)
        Me.BarDocuments.AlwaysDisplayDockTab = True
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.BarType = DevComponents.DotNetBar.eBarType.StatusBar
        Me.StatusBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.StatusBar.Height = 24
        Me.StatusBar.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.liSystems, Me.liSections, Me.liOMClauses, Me.biEmptyValuesStatus, Me.biValidateStatus, Me.biOMValidateStatus, Me.biUpdateStatus, Me.biUserPermissions, Me.biReadOnly, Me.biNoConnection, Me.biSignOut, Me.biSignIn})
        Me.liSystems.Visible = False
        Me.liSections.Visible = False
        Me.liOMClauses.Visible = False
        Me.biEmptyValuesStatus.Visible = False
        Me.biUpdateStatus.Visible = False
        Me.biUserPermissions.Visible = False
        Me.biReadOnly.Visible = False
        Me.biNoConnection.Visible = False
        Me.biOMValidateStatus.Visible = False
        Me.biEmptyValuesStatus.Image = New System.Drawing.Bitmap(16, 16)
        Me.biUpdateStatus.Image = New System.Drawing.Bitmap(16, 16)
        Me.biValidateStatus.Image = New System.Drawing.Bitmap(16, 16)
        Me.biOMValidateStatus.Image = New System.Drawing.Bitmap(16, 16)
        Me.biUserPermissions.Image = New System.Drawing.Bitmap(16, 16)
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1280, 800)
        Me.Controls.Add(Me.DockSiteFill)
        Me.Controls.Add(Me.DockSiteBottom)
        Me.Controls.Add(Me.DockSiteRight)
        Me.Controls.Add(Me.DockSiteLeft)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Controls.Add(Me.Backstage)
        Me.Name = "frmMain"
        Me.Text = "QUAVOVEX Create"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.KeyPreview = True
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents DotNetBarManager1 As DevComponents.DotNetBar.DotNetBarManager
    Friend WithEvents DockSiteLeft As DevComponents.DotNetBar.DockSite
    Friend WithEvents DockSiteRight As DevComponents.DotNetBar.DockSite
    Friend WithEvents DockSiteBottom As DevComponents.DotNetBar.DockSite
    Friend WithEvents DockSiteFill As DevComponents.DotNetBar.DockSite
    Friend WithEvents barProject As DevComponents.DotNetBar.Bar
    Friend WithEvents DockContainerItemProject As DevComponents.DotNetBar.DockContainerItem
    Friend WithEvents PanelDockContainerProject As DevComponents.DotNetBar.PanelDockContainer
    Friend WithEvents UcProjectNavigator1 As FenneTro.ucProjectNavigator
    Friend WithEvents DockContainerItemJobDetails As DevComponents.DotNetBar.DockContainerItem
    Friend WithEvents PanelDockContainerJobDetails As DevComponents.DotNetBar.PanelDockContainer
    Friend WithEvents UcJobDetails1 As FenneTro.ucJobDetails
    Friend WithEvents barResources As DevComponents.DotNetBar.Bar
    Friend WithEvents DockContainerItemResources As DevComponents.DotNetBar.DockContainerItem
    Friend WithEvents PanelDockContainerResources As DevComponents.DotNetBar.PanelDockContainer
    Friend WithEvents UcQUAVOVEXNavigator1 As FenneTro.ucQUAVOVEXNavigator
    Friend WithEvents QUAVOVEXGuidanceBar As DevComponents.DotNetBar.Bar
    Friend WithEvents DockContainerItemQUAVOVEXGuidance As DevComponents.DotNetBar.DockContainerItem
    Friend WithEvents PanelDockContainerGuidance As DevComponents.DotNetBar.PanelDockContainer
    Friend WithEvents barGuidanceTools As DevComponents.DotNetBar.Bar
    Friend WithEvents txtSearchGuidance As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblValidatePanel As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucQuavovexGuidanceBrowser As PriraVio.QUAVOVEXGuidanceBrowser
    Friend WithEvents DockContainerItemQUAVOVEXPlus As DevComponents.DotNetBar.DockContainerItem
    Friend WithEvents PanelDockContainerPlus As DevComponents.DotNetBar.PanelDockContainer
    Friend WithEvents barQUAVOVEXPlusTools As DevComponents.DotNetBar.Bar
    Friend WithEvents txtSearchQUAVOVEXPlus As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents pnlQUAVOVEXPlusListView As DevComponents.DotNetBar.PanelEx
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblInfo As DevComponents.DotNetBar.LabelX
    Friend WithEvents cmbStyle As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents lstQUAVOVEXPlus As ElteNex.QUAVOVEXListView
    Friend WithEvents BarDocuments As DevComponents.DotNetBar.Bar
    Friend WithEvents dciStartPage As DevComponents.DotNetBar.DockContainerItem
    Friend WithEvents PanelDockContainerStartPage As DevComponents.DotNetBar.PanelDockContainer
    Friend WithEvents UcStartPage1 As LorneTro.ucStartPage
    Friend WithEvents StatusBar As DevComponents.DotNetBar.Bar
    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
    Friend WithEvents Office2007StartButton1 As DevComponents.DotNetBar.Office2007StartButton
    Friend WithEvents Backstage As DevComponents.DotNetBar.SuperTabControl
    Friend WithEvents stiBackStageRecent As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents SuperTabControlPanelRecent As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents pnlBackstageRecent As DevComponents.DotNetBar.PanelEx
    Friend WithEvents bxBackstageCreateBlankSpec As DevComponents.DotNetBar.ButtonX
    Friend WithEvents bxBackstageCreateJobWizard As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ipRecentDocuments As DevComponents.DotNetBar.ItemPanel
    Friend WithEvents ipRecentPlaces As DevComponents.DotNetBar.ItemPanel
    Friend WithEvents stiBackstagePublish As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents SuperTabControlPanelPublish As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents UcPublishBackstage1 As DralaRel.ucPublishBackstage
    Friend WithEvents stiBackstageHelp As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents SuperTabControlPanelHelp As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents ipHelp As DevComponents.DotNetBar.ItemPanel
    Friend WithEvents ilBackStage As System.Windows.Forms.ImageList
    Friend WithEvents SuperTooltip1 As DevComponents.DotNetBar.SuperTooltip
    Friend WithEvents sttValidateTooltip As DevComponents.DotNetBar.SuperTooltip
    Friend WithEvents RibbonTabItemHome As DevComponents.DotNetBar.RibbonTabItem
    Friend WithEvents RibbonPanelHome As DevComponents.DotNetBar.RibbonPanel
    Friend WithEvents RibbonBarHomeJob As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biHomeNewJobNew As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeNewJobWizard As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeOpenJob As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSave As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSaveAll As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBarHomeOpen As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biHomeOpenScope As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeOpenProjectDetails As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeOpenProjectDetailsGeneral As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeOpenProjectDetailsContract As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeOpenProjectDetailsDates As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeOpenProjectDetailsDocuments As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeOpenProjectDetailsPricing As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeOpenProjectDetailsSections As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeOpenProjectDetailsSpaces As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeRefreshJob As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBarHomeStage As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biHomeStagePerformance As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeStageFull As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBarHomeSystems As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biSystemsAddToJob As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBarHomeClipboard As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biHomeClipboardCut As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeClipboardCopy As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeClipboardPaste As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBarHomeFont As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biHomeFontBold As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeFontItalic As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeFontUnderline As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeFontStrike As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeFontSubscript As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeFontSuperscript As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBarHomeLinks As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biHomeLinksHyperlink As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBarHomeDelete As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biHomeDeleteDelete As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeDeletePark As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeDeleteClause As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeDeleteKeyword As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeDeleteSystem As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeDeleteGroup As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeMiscShowParkedKeywords As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBarHomeProjectView As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biHomeProjectViewTreeView As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeProjectViewListView As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBarHomeWindows As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biHomeViewContents As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeViewJobDetails As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeViewWindowsQUAVOVEXResources As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeViewWindowsQUAVOVEXGuidance As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeViewWindowsManufacturersIndex As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHomeViewWindowsOpenDocumentTabs As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonTabItemInsert As DevComponents.DotNetBar.RibbonTabItem
    Friend WithEvents RibbonPanelInsert As DevComponents.DotNetBar.RibbonPanel
    Friend WithEvents RibbonBarInsertSymbols As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biInsertSymbol As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnAccuteAccentedSmallE As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnAlphaCapital As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnAlphaSmall As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnBetaCapital As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnBetaSmall As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnChiCapital As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnChiSmall As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnCopyright As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnCubed As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnDegree As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnDeltaCapital As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnDeltaSmall As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnDivide As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnEmDash As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnGraveAccentedCapitalE As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnGraveAccentedSmallE As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnGreaterThanOrEqualTo As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHalf As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnLambdaCapital As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnLambdaSmall As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnLessThanOrEqualTo As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnMu As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnNot As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnOmegaCapital As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnOmegaSmall As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnPi As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnPlusMinus As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnPowerOfOne As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnPsiCapital As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnPsiSmall As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnQuarter As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnRaisedDot As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnRegistered As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnSigmaCapital As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnSigmaSmall As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnSquared As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnThreeQuarters As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnTrademark As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBarInsertUserCreatedContent As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biInsertUserCreatedContentNewSystem As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biInsertUserCreatedContentDuplicate As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biInsertUserCreatedContentNewKeyword As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biInsertUserCreatedContentClauseSuffix As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biInsertUserCreatedContentAddUserNote As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBarInsertGuidance As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biInsertGuidanceAddUserNote As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBarInsertSchedules As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biInsertSchedulesScheduleClause As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biInsertSchedulesUnScheduleClause As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biInsertSchedulesTransposeAxes As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBarInsertMilestones As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biInsertMilestonesNewMilestone As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biInsertMilestonesAllMilestones As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biInsertMilestonesBackup As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biInsertMilestonesCompare As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonTabItemReview As DevComponents.DotNetBar.RibbonTabItem
    Friend WithEvents RibbonPanelReview As DevComponents.DotNetBar.RibbonPanel
    Friend WithEvents RibbonBarReviewProofing As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biReviewProofingSpelling As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biReviewProofingDictionary As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biReviewProofingFindAndReplace As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBarReviewProofReading As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biReviewProofReadingEmptyValues As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biReviewProofReadingBrokenLinks As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBarReviewReports As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biReviewReportsContractorDesign As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biReviewReportsManufacturers As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biReviewReportsExternalReferences As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biReviewReportsDocuments As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biReviewReportsUserNotes As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biReviewReportsSpecialValues As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biReviewReportsKeywords As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biReviewReportsFlags As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biReviewReportsFlagsHandS As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biReviewReportsFlagsUser As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBarReviewQUAVOVEXReports As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biReviewReportsQUAVOVEXReports As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biReviewQUAVOVEXReportsContractsandLaw As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biReviewQUAVOVEXReportsDesign As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biReviewQUAVOVEXReportsHealthAndSaftey As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biReviewQUAVOVEXReportsPracticeMgt As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biReviewQUAVOVEXReportsRegsAndStandards As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biReviewQUAVOVEXReportsSpec As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biReviewQUAVOVEXReportsSustainability As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biReviewQUAVOVEXReportsOther As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonTabItemView As DevComponents.DotNetBar.RibbonTabItem
    Friend WithEvents RibbonPanelView As DevComponents.DotNetBar.RibbonPanel
    Friend WithEvents RibbonBarViewLibraries As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biViewLibraries As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biViewLibPrelims As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biViewLibArchitecture As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biViewLibServices As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biViewLibLandscape As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biViewLibStructure As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biViewLibOfficeM As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biViewLibDraft As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biViewLibPublished As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biViewOldJobs As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBarViewClauseTypes As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biViewClauseType As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biViewCTSystemOut As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biViewCTPerformance As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biViewCTManuProd As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biViewCTCustProd As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biViewCTExecution As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biViewCTCompletion As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biViewCTContractComm As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biViewCTContractSpec As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biViewCTFacM As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBarViewDisplay As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biViewDisplayClauseNumbers As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biViewDisplayProperties As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBarViewViewAs As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biViewAsVisualiseCurrentSystem As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBarViewLayout As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biViewLayoutLayout As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonTabItemUpdate As DevComponents.DotNetBar.RibbonTabItem
    Friend WithEvents RibbonPanelUpdate As DevComponents.DotNetBar.RibbonPanel
    Friend WithEvents RibbonBarUpdateChanges As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biUpdatesPrevious As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biUpdatesNext As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biUpdatesAccept As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biUpdatesAcceptAndMoveNext As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biUpdatesAcceptChange As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biUpdatesAcceptAllChanges As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biUpdatesAcceptAllRefDocChanges As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biUpdatesReject As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biUpdatesRejectAndMoveNext As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biUpdatesRejectChange As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBarUpdateNotifications As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biUpdatesReport As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biUpdatesSuppressValidate As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biUpdatesUnSuppressValidate As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biUpdatesHideValidate As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biUpdatesUnHideValidate As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonTabItemOfficeMasters As DevComponents.DotNetBar.RibbonTabItem
    Friend WithEvents RibbonPanelOfficeMasters As DevComponents.DotNetBar.RibbonPanel
    Friend WithEvents RibbonBarOfficeMastersUserContent As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biOMUserSystemOutline As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biOMUserSystemPerformance As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biOMUserProduct As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biOMUserFabrication As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biOMUserExecution As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biOMUserSystemCompletion As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biOMUserPMClause As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBarOfficeMastersManage As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biOMTagManagement As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents OMContentIndex As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBarOfficeMastersPublish As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biOMSaveAsDraft As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biOMPublishToCloud As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonTabItemManage As DevComponents.DotNetBar.RibbonTabItem
    Friend WithEvents RibbonPanelManage As DevComponents.DotNetBar.RibbonPanel
    Friend WithEvents RibbonBarManageAccount As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biManageMyDetails As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biManageLicenseAdmin As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biManageUserAccounts As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biManageUserPermissions As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biManageOfficePermissions As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biManageMultiDocPermissions As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biManageChangeLibraries As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBarManageSettings As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biManageOfficeSettings As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biManageSoftwareSettings As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBarManageSoftware As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents biUpdateSoftwareSoftwareUpdates As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biCheckForUpdates As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHelp As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents liSystems As DevComponents.DotNetBar.LabelItem
    Friend WithEvents liSections As DevComponents.DotNetBar.LabelItem
    Friend WithEvents liOMClauses As DevComponents.DotNetBar.LabelItem
    Friend WithEvents biEmptyValuesStatus As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biValidateStatus As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biShowValidateReport As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biForceValidate As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSuppressValidate As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biUnsuppressValidate As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHideValidate As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biUnhideValidate As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biOMValidateStatus As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biOMShowValidateReport As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biOMTechnicalOverview As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biOMFeedback As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biOMFeedbackOfficeMaster As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biOMFeedbackQUAVOVEX As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biUpdateStatus As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biUserPermissions As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biReadOnly As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biNoConnection As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSignOut As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biLoggedInModifyDetails As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biLoggedInModifyPermissions As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biChangeLibraries As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biLoggedInSignOut As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSignIn As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biBackstageSave As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biBackstageSaveAs As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biBackstageSaveAll As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biBackstageOpen As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biBackstageClose As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biBackstagePublishDisabled As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biBackstageOptions As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biBackstageSignIn As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biBackstageSignOut As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biBackstageExit As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHelpHelpCentre As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHelpSupportAboutApp As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHelpSupportFileInfomation As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHelpSupportDiagnostics As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHelpSupportUpdateDiagnostics As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biHelpSupportCredits As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biGuidanceBack As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biGuidanceForward As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biGuidanceHome As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biGuidanceRefresh As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biGuidanceSync As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biGuidancePrint As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biGuidanceAddNote As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biQUAVOVEXPlusBack As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biQUAVOVEXPlusForward As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biQUAVOVEXPlusHome As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biQUAVOVEXPlusSync As DevComponents.DotNetBar.ButtonItem
End Class
