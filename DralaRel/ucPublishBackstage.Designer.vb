Imports System.Web
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports Microsoft.ApplicationInsights
Imports QUAVOVEX.Common
Imports QUAVOVEX.DataModel.Master
Imports ElteNex
Imports ElteNex.Exports
Imports DorvaBex
Imports DralaRel.Helpers
Imports DralaRel.Pages
Imports DralaRel.Pages.Interfaces
Imports SollaZa
Imports SollaZa.Page
Imports QuadaTix.Dialogs.CustomReports

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("WinForms Designer", "")> _
Partial Public Class ucPublishBackstage
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlPublishControls As System.Windows.Forms.Panel
    Friend WithEvents tcPublish As DevComponents.DotNetBar.SuperTabControl
    Friend WithEvents stcBasicFilters As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents tiBasicFilters As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents stcPublishOptions As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents tiPublishOptions As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents stcFinancialSummary As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents tiFinancialSummary As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents stcRevisions As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents tiRevisions As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents stcStyles As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents tiStyles As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents stcCoverPage As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents tiCoverPage As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents stcHeaderFooter As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents tiHeaderFooter As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents stcMargins As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents tiMargins As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents stcClauses As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents tiClauses As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents stcCashColumns As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents tiCashColumns As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents lblTiReportContent As DevComponents.DotNetBar.LabelItem
    Friend WithEvents lblTiDocumentStyle As DevComponents.DotNetBar.LabelItem
    Friend WithEvents lblTiOutput As DevComponents.DotNetBar.LabelItem
    Friend WithEvents btnPreview As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnPublish As DevComponents.DotNetBar.ButtonX
    Friend WithEvents pnlReportControls As System.Windows.Forms.Panel
    Friend WithEvents btnReportCurrent As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnReportQUAVOVEXGeneralDescription As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnReportQUAVOVEXPerformanceSpec As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnReportQUAVOVEXFullSpec As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnReportSave As DevComponents.DotNetBar.ButtonX
    Friend WithEvents flpBF As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblBFContentIntro As DevComponents.DotNetBar.LabelX
    Friend WithEvents cbBFIncludeProjectManagement As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cbBFIncludeGeneralDescription As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cbBFIncludeSpecData As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents lblSelectedReport As DevComponents.DotNetBar.LabelX
    Friend WithEvents pnlBFSpecDataOptions As System.Windows.Forms.Panel
    Friend WithEvents cbBFSpecDataSystemCompletion As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cbBFSpecDataExecution As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cbBFSpecDataFabrication As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cbBFSpecDataProduct As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cbBFSpecDataPerformance As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cbBFSpecDataOutline As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents pnlBFAppendices As System.Windows.Forms.Panel
    Friend WithEvents cbBFAppendManufReport As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cbBFAppendRefDocs As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cbBFAppendContractItemsReport As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cbBFIncludeSchedules As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents lblBFStructureBy As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnBFStructureBy As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnBFStructureBySystem As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnBFStructureByWorkSections As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents pnlBFSpecDataSelection As System.Windows.Forms.Panel
    Friend WithEvents rbBFSpecDataSelection As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents rbBFSpecDataAll As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents btnBFSpecDataSelectionEdit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblBFSpecDataSelectionDetails As DevComponents.DotNetBar.LabelX
    Friend WithEvents pnlBFSpecData As System.Windows.Forms.Panel
    Friend WithEvents flpOptionsPDFPrint As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnOutputPrinter As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnOutputPDF As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnPublishFormatOnscreen As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents pnlBFIncludeGeneralDescription As System.Windows.Forms.Panel
    Friend WithEvents rbBFGenDesSelection As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents rbBFGenDesAll As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents pnlBFGenDesSelection As System.Windows.Forms.Panel
    Friend WithEvents btnBFGenDesSelection As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblBFGenDesSelectionDescription As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents LabelX10 As DevComponents.DotNetBar.LabelX
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents UcHeaderFooter1 As ucHeaderFooter
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnOutputFormat As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelItem1 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents btnOutputFormatPrint As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnOutputFormatPDF As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnOutputFormatOther As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents LabelX16 As DevComponents.DotNetBar.LabelX
    Friend WithEvents CheckBoxX8 As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents LabelX17 As DevComponents.DotNetBar.LabelX
    Friend WithEvents CheckBoxX9 As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents flpOnScreen As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents flpOptionsPDFOnly As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents LabelX19 As DevComponents.DotNetBar.LabelX
    Friend WithEvents CheckBoxX6 As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents CheckBoxX10 As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    Friend WithEvents LabelX20 As DevComponents.DotNetBar.LabelX
    Friend WithEvents CheckBoxX13 As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents CheckBoxX14 As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents LabelX21 As DevComponents.DotNetBar.LabelX
    Friend WithEvents CheckBoxX15 As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents CheckBoxX16 As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cbBFAppendFinanceSum As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents ucBSFS As ucFinancialSummary
    Friend WithEvents dblInpCashColumnWidth As DevComponents.Editors.DoubleInput
    Friend WithEvents tbCCt4 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents tbCCt3 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents tbCCt2 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents tbCCt1 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents flpCashColumns As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents pnlCC4 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents pnlCC3 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents pnlCC2 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents pnlCCR As DevComponents.DotNetBar.PanelEx
    Friend WithEvents pnlCCL As DevComponents.DotNetBar.PanelEx
    Friend WithEvents PanelEx6 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents cbIncCC As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents Panel21 As System.Windows.Forms.Panel
    Friend WithEvents UcFontStyles1 As ucFontStyles2
    Friend WithEvents UcCoverPage1 As ucCoverPage
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel18 As System.Windows.Forms.Panel
    Friend WithEvents cbSectionsStartContinuous As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cbSectionsBreakOnNewPage As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents pnlBFIncludeProjectManagement As System.Windows.Forms.Panel
    Friend WithEvents rbBFProjManSelection As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents rbBFProjManAll As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents pnlBFProjManSelection As System.Windows.Forms.Panel
    Friend WithEvents btnBFProjManSelection As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblBFProjManSelectionDescription As DevComponents.DotNetBar.LabelX
    Friend WithEvents pnlBFIncludeSchedules As System.Windows.Forms.Panel
    Friend WithEvents rbBFSchedulesSelection As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents rbBFSchedulesAll As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents pnlBFSchedulesSelection As System.Windows.Forms.Panel
    Friend WithEvents btnBFSchedulesSelection As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblBFSchedulesSelectionDescription As DevComponents.DotNetBar.LabelX
    Friend WithEvents UcMargin1 As ucMargin
    Friend WithEvents UcRevisions1 As ucRevisions
    Friend WithEvents pnlReportTitleInfo As DevComponents.DotNetBar.PanelEx
    Friend WithEvents rbBlankInsertsShow As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents pnlBlankInsertText As System.Windows.Forms.Panel
    Friend WithEvents rbBlankInsertsShowOther As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents rbBlankInsertsShowCompleted As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents CheckBoxX30 As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents tbBlankInsertsShowOther As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents rbShowClauseRevisionDetails As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents rbBlankInsertsShowDefined As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents pnlClauseRevisionDetails As System.Windows.Forms.Panel
    Friend WithEvents pnlCCEditor As System.Windows.Forms.Panel
    Friend WithEvents barHF As DevComponents.DotNetBar.Bar
    Friend WithEvents btnColumn As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btn1Column As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btn2Column As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btn3Column As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btn4Column As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents pnlCanvas As System.Windows.Forms.Panel
    Friend WithEvents ControlContainerItem2 As DevComponents.DotNetBar.ControlContainerItem
    Friend WithEvents cbBFAppendDocDrawReport As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cbBFAppendUserNoteReport As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents rbDecriptionShowAllLocations As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents btnReportQUAVOVEXProjMan As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents rbBlankInsertsHide As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents rbHideClauseRevisionDetails As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents rbDecriptionShowOutlineOnly As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents pnlClauseNumbers As System.Windows.Forms.Panel
    Friend WithEvents rbShowClauseNumbers As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents rbHideClauseNumbers As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cbBFAppendSpecialValuesReport As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents btnLoadStylesheet As DevComponents.DotNetBar.ButtonX
    Friend WithEvents cbBFSpecDataSystemFacilityManagement As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents rbRelationalShow As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents rbRelationalHide As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cbBFEmptyValuesReport As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents Panel20 As System.Windows.Forms.Panel
    Friend WithEvents rbCrossReferencesShowSection As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents rbCrossReferencesHide As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents rbCrossReferencesShowSystem As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents rbCrossReferencesAlwaysShow As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents pnlRepeatSharedClauses As System.Windows.Forms.Panel
    Friend WithEvents RBtnRepeatSharedClausesOnlyOnce As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents RBtnRepeatSharedClausesEveryTime As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents btnExportButton As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnWord As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnCobie As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnSchedules As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnClausesRTF As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnClausesCSV As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnAutodeskRevit As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnAutoCAD As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnBently As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnVectorworks As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnQUAVOVEXCostTracking As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents sttValidateTooltip As DevComponents.DotNetBar.SuperTooltip
    Friend WithEvents btnlblBorder2 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnlblBorder As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents LabelItem3 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents btnSaveStylesheet As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ReportToolBar As DevComponents.DotNetBar.PanelEx
    Friend WithEvents CustomReportsLabel As DevComponents.DotNetBar.LabelItem
    Friend WithEvents btnCustomReportSave As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnCustomReportDelete As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnCustomReportSaveAs As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnNoCustomReports As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents lblReportTitle As System.Windows.Forms.Label

    Private _contentManger As ContentManager
    Private _pageManger As PageManager

    Private _suppressBackendUpdate As Boolean

    Private _checkedCustomReport As DevComponents.DotNetBar.ButtonItem

    Private Const CustomReportInsertIndex As Integer = 5

    Private Const MaxTitleLength As Integer = 55
    Private Const Ellipsis As String = "..."

    'Laid out plainly: each container stacks its controls from the top (flow panels from the left);
    'the tabs show one settings page at a time; menu items hang under their buttons.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.pnlPublishControls = New System.Windows.Forms.Panel()
        Me.tcPublish = New DevComponents.DotNetBar.SuperTabControl()
        Me.stcBasicFilters = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.tiBasicFilters = New DevComponents.DotNetBar.SuperTabItem()
        Me.stcPublishOptions = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.tiPublishOptions = New DevComponents.DotNetBar.SuperTabItem()
        Me.stcFinancialSummary = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.tiFinancialSummary = New DevComponents.DotNetBar.SuperTabItem()
        Me.stcRevisions = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.tiRevisions = New DevComponents.DotNetBar.SuperTabItem()
        Me.stcStyles = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.tiStyles = New DevComponents.DotNetBar.SuperTabItem()
        Me.stcCoverPage = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.tiCoverPage = New DevComponents.DotNetBar.SuperTabItem()
        Me.stcHeaderFooter = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.tiHeaderFooter = New DevComponents.DotNetBar.SuperTabItem()
        Me.stcMargins = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.tiMargins = New DevComponents.DotNetBar.SuperTabItem()
        Me.stcClauses = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.tiClauses = New DevComponents.DotNetBar.SuperTabItem()
        Me.stcCashColumns = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.tiCashColumns = New DevComponents.DotNetBar.SuperTabItem()
        Me.lblTiReportContent = New DevComponents.DotNetBar.LabelItem()
        Me.lblTiDocumentStyle = New DevComponents.DotNetBar.LabelItem()
        Me.lblTiOutput = New DevComponents.DotNetBar.LabelItem()
        Me.btnPreview = New DevComponents.DotNetBar.ButtonX()
        Me.btnPublish = New DevComponents.DotNetBar.ButtonX()
        Me.pnlReportControls = New System.Windows.Forms.Panel()
        Me.btnReportCurrent = New DevComponents.DotNetBar.ButtonX()
        Me.btnReportQUAVOVEXGeneralDescription = New DevComponents.DotNetBar.ButtonItem()
        Me.btnReportQUAVOVEXPerformanceSpec = New DevComponents.DotNetBar.ButtonItem()
        Me.btnReportQUAVOVEXFullSpec = New DevComponents.DotNetBar.ButtonItem()
        Me.btnReportSave = New DevComponents.DotNetBar.ButtonX()
        Me.flpBF = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblBFContentIntro = New DevComponents.DotNetBar.LabelX()
        Me.cbBFIncludeProjectManagement = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.cbBFIncludeGeneralDescription = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.cbBFIncludeSpecData = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.lblSelectedReport = New DevComponents.DotNetBar.LabelX()
        Me.pnlBFSpecDataOptions = New System.Windows.Forms.Panel()
        Me.cbBFSpecDataSystemCompletion = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.cbBFSpecDataExecution = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.cbBFSpecDataFabrication = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.cbBFSpecDataProduct = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.cbBFSpecDataPerformance = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.cbBFSpecDataOutline = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.pnlBFAppendices = New System.Windows.Forms.Panel()
        Me.cbBFAppendManufReport = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.cbBFAppendRefDocs = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.cbBFAppendContractItemsReport = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.cbBFIncludeSchedules = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.lblBFStructureBy = New DevComponents.DotNetBar.LabelX()
        Me.btnBFStructureBy = New DevComponents.DotNetBar.ButtonX()
        Me.btnBFStructureBySystem = New DevComponents.DotNetBar.ButtonItem()
        Me.btnBFStructureByWorkSections = New DevComponents.DotNetBar.ButtonItem()
        Me.pnlBFSpecDataSelection = New System.Windows.Forms.Panel()
        Me.rbBFSpecDataSelection = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.rbBFSpecDataAll = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.btnBFSpecDataSelectionEdit = New DevComponents.DotNetBar.ButtonX()
        Me.lblBFSpecDataSelectionDetails = New DevComponents.DotNetBar.LabelX()
        Me.pnlBFSpecData = New System.Windows.Forms.Panel()
        Me.flpOptionsPDFPrint = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnOutputPrinter = New DevComponents.DotNetBar.ButtonItem()
        Me.btnOutputPDF = New DevComponents.DotNetBar.ButtonItem()
        Me.btnPublishFormatOnscreen = New DevComponents.DotNetBar.ButtonItem()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.pnlBFIncludeGeneralDescription = New System.Windows.Forms.Panel()
        Me.rbBFGenDesSelection = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.rbBFGenDesAll = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.pnlBFGenDesSelection = New System.Windows.Forms.Panel()
        Me.btnBFGenDesSelection = New DevComponents.DotNetBar.ButtonX()
        Me.lblBFGenDesSelectionDescription = New DevComponents.DotNetBar.LabelX()
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.LabelX10 = New DevComponents.DotNetBar.LabelX()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.UcHeaderFooter1 = New ucHeaderFooter()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
        Me.btnOutputFormat = New DevComponents.DotNetBar.ButtonX()
        Me.LabelItem1 = New DevComponents.DotNetBar.LabelItem()
        Me.btnOutputFormatPrint = New DevComponents.DotNetBar.ButtonItem()
        Me.btnOutputFormatPDF = New DevComponents.DotNetBar.ButtonItem()
        Me.btnOutputFormatOther = New DevComponents.DotNetBar.ButtonItem()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.LabelX16 = New DevComponents.DotNetBar.LabelX()
        Me.CheckBoxX8 = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.Panel15 = New System.Windows.Forms.Panel()
        Me.LabelX17 = New DevComponents.DotNetBar.LabelX()
        Me.CheckBoxX9 = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.flpOnScreen = New System.Windows.Forms.FlowLayoutPanel()
        Me.flpOptionsPDFOnly = New System.Windows.Forms.FlowLayoutPanel()
        Me.LabelX19 = New DevComponents.DotNetBar.LabelX()
        Me.CheckBoxX6 = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.CheckBoxX10 = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.Panel16 = New System.Windows.Forms.Panel()
        Me.LabelX20 = New DevComponents.DotNetBar.LabelX()
        Me.CheckBoxX13 = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.CheckBoxX14 = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.Panel17 = New System.Windows.Forms.Panel()
        Me.LabelX21 = New DevComponents.DotNetBar.LabelX()
        Me.CheckBoxX15 = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.CheckBoxX16 = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.cbBFAppendFinanceSum = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.ucBSFS = New ucFinancialSummary()
        Me.dblInpCashColumnWidth = New DevComponents.Editors.DoubleInput()
        Me.tbCCt4 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.tbCCt3 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.tbCCt2 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.tbCCt1 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.flpCashColumns = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlCC4 = New DevComponents.DotNetBar.PanelEx()
        Me.pnlCC3 = New DevComponents.DotNetBar.PanelEx()
        Me.pnlCC2 = New DevComponents.DotNetBar.PanelEx()
        Me.pnlCCR = New DevComponents.DotNetBar.PanelEx()
        Me.pnlCCL = New DevComponents.DotNetBar.PanelEx()
        Me.PanelEx6 = New DevComponents.DotNetBar.PanelEx()
        Me.cbIncCC = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.Panel21 = New System.Windows.Forms.Panel()
        Me.UcFontStyles1 = New ucFontStyles2()
        Me.UcCoverPage1 = New ucCoverPage()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel18 = New System.Windows.Forms.Panel()
        Me.cbSectionsStartContinuous = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.cbSectionsBreakOnNewPage = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.pnlBFIncludeProjectManagement = New System.Windows.Forms.Panel()
        Me.rbBFProjManSelection = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.rbBFProjManAll = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.pnlBFProjManSelection = New System.Windows.Forms.Panel()
        Me.btnBFProjManSelection = New DevComponents.DotNetBar.ButtonX()
        Me.lblBFProjManSelectionDescription = New DevComponents.DotNetBar.LabelX()
        Me.pnlBFIncludeSchedules = New System.Windows.Forms.Panel()
        Me.rbBFSchedulesSelection = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.rbBFSchedulesAll = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.pnlBFSchedulesSelection = New System.Windows.Forms.Panel()
        Me.btnBFSchedulesSelection = New DevComponents.DotNetBar.ButtonX()
        Me.lblBFSchedulesSelectionDescription = New DevComponents.DotNetBar.LabelX()
        Me.UcMargin1 = New ucMargin()
        Me.UcRevisions1 = New ucRevisions()
        Me.pnlReportTitleInfo = New DevComponents.DotNetBar.PanelEx()
        Me.rbBlankInsertsShow = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.pnlBlankInsertText = New System.Windows.Forms.Panel()
        Me.rbBlankInsertsShowOther = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.rbBlankInsertsShowCompleted = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.CheckBoxX30 = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.tbBlankInsertsShowOther = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.rbShowClauseRevisionDetails = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.rbBlankInsertsShowDefined = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.pnlClauseRevisionDetails = New System.Windows.Forms.Panel()
        Me.pnlCCEditor = New System.Windows.Forms.Panel()
        Me.barHF = New DevComponents.DotNetBar.Bar()
        Me.btnColumn = New DevComponents.DotNetBar.ButtonItem()
        Me.btn1Column = New DevComponents.DotNetBar.ButtonItem()
        Me.btn2Column = New DevComponents.DotNetBar.ButtonItem()
        Me.btn3Column = New DevComponents.DotNetBar.ButtonItem()
        Me.btn4Column = New DevComponents.DotNetBar.ButtonItem()
        Me.pnlCanvas = New System.Windows.Forms.Panel()
        Me.ControlContainerItem2 = New DevComponents.DotNetBar.ControlContainerItem()
        Me.cbBFAppendDocDrawReport = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.cbBFAppendUserNoteReport = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.rbDecriptionShowAllLocations = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.btnReportQUAVOVEXProjMan = New DevComponents.DotNetBar.ButtonItem()
        Me.rbBlankInsertsHide = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.rbHideClauseRevisionDetails = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.rbDecriptionShowOutlineOnly = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.pnlClauseNumbers = New System.Windows.Forms.Panel()
        Me.rbShowClauseNumbers = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.rbHideClauseNumbers = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.cbBFAppendSpecialValuesReport = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.btnLoadStylesheet = New DevComponents.DotNetBar.ButtonX()
        Me.cbBFSpecDataSystemFacilityManagement = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.rbRelationalShow = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.rbRelationalHide = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.cbBFEmptyValuesReport = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.Panel20 = New System.Windows.Forms.Panel()
        Me.rbCrossReferencesShowSection = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.rbCrossReferencesHide = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.rbCrossReferencesShowSystem = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.rbCrossReferencesAlwaysShow = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.pnlRepeatSharedClauses = New System.Windows.Forms.Panel()
        Me.RBtnRepeatSharedClausesOnlyOnce = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.RBtnRepeatSharedClausesEveryTime = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.btnExportButton = New DevComponents.DotNetBar.ButtonX()
        Me.btnWord = New DevComponents.DotNetBar.ButtonItem()
        Me.btnCobie = New DevComponents.DotNetBar.ButtonItem()
        Me.btnSchedules = New DevComponents.DotNetBar.ButtonItem()
        Me.btnClausesRTF = New DevComponents.DotNetBar.ButtonItem()
        Me.btnClausesCSV = New DevComponents.DotNetBar.ButtonItem()
        Me.btnAutodeskRevit = New DevComponents.DotNetBar.ButtonItem()
        Me.btnAutoCAD = New DevComponents.DotNetBar.ButtonItem()
        Me.btnBently = New DevComponents.DotNetBar.ButtonItem()
        Me.btnVectorworks = New DevComponents.DotNetBar.ButtonItem()
        Me.btnQUAVOVEXCostTracking = New DevComponents.DotNetBar.ButtonItem()
        Me.sttValidateTooltip = New DevComponents.DotNetBar.SuperTooltip()
        Me.btnlblBorder2 = New DevComponents.DotNetBar.ButtonItem()
        Me.btnlblBorder = New DevComponents.DotNetBar.ButtonItem()
        Me.LabelItem3 = New DevComponents.DotNetBar.LabelItem()
        Me.btnSaveStylesheet = New DevComponents.DotNetBar.ButtonX()
        Me.ReportToolBar = New DevComponents.DotNetBar.PanelEx()
        Me.CustomReportsLabel = New DevComponents.DotNetBar.LabelItem()
        Me.btnCustomReportSave = New DevComponents.DotNetBar.ButtonItem()
        Me.btnCustomReportDelete = New DevComponents.DotNetBar.ButtonItem()
        Me.btnCustomReportSaveAs = New DevComponents.DotNetBar.ButtonItem()
        Me.btnNoCustomReports = New DevComponents.DotNetBar.ButtonItem()
        Me.lblReportTitle = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        Me.pnlPublishControls.Name = "pnlPublishControls"
        Me.tcPublish.Name = "tcPublish"
        Me.stcBasicFilters.Name = "stcBasicFilters"
        Me.tiBasicFilters.Name = "tiBasicFilters"
        Me.tiBasicFilters.Text = "Basic Filters"
        Me.stcPublishOptions.Name = "stcPublishOptions"
        Me.tiPublishOptions.Name = "tiPublishOptions"
        Me.tiPublishOptions.Text = "Publish Options"
        Me.stcFinancialSummary.Name = "stcFinancialSummary"
        Me.tiFinancialSummary.Name = "tiFinancialSummary"
        Me.tiFinancialSummary.Text = "Financial Summary"
        Me.stcRevisions.Name = "stcRevisions"
        Me.tiRevisions.Name = "tiRevisions"
        Me.tiRevisions.Text = "Revisions"
        Me.stcStyles.Name = "stcStyles"
        Me.tiStyles.Name = "tiStyles"
        Me.tiStyles.Text = "Styles"
        Me.stcCoverPage.Name = "stcCoverPage"
        Me.tiCoverPage.Name = "tiCoverPage"
        Me.tiCoverPage.Text = "Cover Page"
        Me.stcHeaderFooter.Name = "stcHeaderFooter"
        Me.tiHeaderFooter.Name = "tiHeaderFooter"
        Me.tiHeaderFooter.Text = "Header Footer"
        Me.stcMargins.Name = "stcMargins"
        Me.tiMargins.Name = "tiMargins"
        Me.tiMargins.Text = "Margins"
        Me.stcClauses.Name = "stcClauses"
        Me.tiClauses.Name = "tiClauses"
        Me.tiClauses.Text = "Clauses"
        Me.stcCashColumns.Name = "stcCashColumns"
        Me.tiCashColumns.Name = "tiCashColumns"
        Me.tiCashColumns.Text = "Cash Columns"
        Me.lblTiReportContent.Name = "lblTiReportContent"
        Me.lblTiReportContent.Text = "Ti Report Content"
        Me.lblTiDocumentStyle.Name = "lblTiDocumentStyle"
        Me.lblTiDocumentStyle.Text = "Ti Document Style"
        Me.lblTiOutput.Name = "lblTiOutput"
        Me.lblTiOutput.Text = "Ti Output"
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Text = "Preview"
        Me.btnPublish.Name = "btnPublish"
        Me.btnPublish.Text = "Publish"
        Me.pnlReportControls.Name = "pnlReportControls"
        Me.btnReportCurrent.Name = "btnReportCurrent"
        Me.btnReportCurrent.Text = "Report Current"
        Me.btnReportQUAVOVEXGeneralDescription.Name = "btnReportQUAVOVEXGeneralDescription"
        Me.btnReportQUAVOVEXGeneralDescription.Text = "Report QUAVOVEXGeneral Description"
        Me.btnReportQUAVOVEXGeneralDescription.Tag = ""
        Me.btnReportQUAVOVEXPerformanceSpec.Name = "btnReportQUAVOVEXPerformanceSpec"
        Me.btnReportQUAVOVEXPerformanceSpec.Text = "Report QUAVOVEXPerformance Spec"
        Me.btnReportQUAVOVEXPerformanceSpec.Tag = ""
        Me.btnReportQUAVOVEXFullSpec.Name = "btnReportQUAVOVEXFullSpec"
        Me.btnReportQUAVOVEXFullSpec.Text = "Report QUAVOVEXFull Spec"
        Me.btnReportQUAVOVEXFullSpec.Tag = ""
        Me.btnReportSave.Name = "btnReportSave"
        Me.btnReportSave.Text = "Report Save"
        Me.flpBF.Name = "flpBF"
        Me.lblBFContentIntro.Name = "lblBFContentIntro"
        Me.lblBFContentIntro.Text = "BFContent Intro"
        Me.cbBFIncludeProjectManagement.Name = "cbBFIncludeProjectManagement"
        Me.cbBFIncludeProjectManagement.Text = "BFInclude Project Management"
        Me.cbBFIncludeGeneralDescription.Name = "cbBFIncludeGeneralDescription"
        Me.cbBFIncludeGeneralDescription.Text = "BFInclude General Description"
        Me.cbBFIncludeSpecData.Name = "cbBFIncludeSpecData"
        Me.cbBFIncludeSpecData.Text = "BFInclude Spec Data"
        Me.lblSelectedReport.Name = "lblSelectedReport"
        Me.lblSelectedReport.Text = "Selected Report"
        Me.pnlBFSpecDataOptions.Name = "pnlBFSpecDataOptions"
        Me.cbBFSpecDataSystemCompletion.Name = "cbBFSpecDataSystemCompletion"
        Me.cbBFSpecDataSystemCompletion.Text = "BFSpec Data System Completion"
        Me.cbBFSpecDataExecution.Name = "cbBFSpecDataExecution"
        Me.cbBFSpecDataExecution.Text = "BFSpec Data Execution"
        Me.cbBFSpecDataFabrication.Name = "cbBFSpecDataFabrication"
        Me.cbBFSpecDataFabrication.Text = "BFSpec Data Fabrication"
        Me.cbBFSpecDataProduct.Name = "cbBFSpecDataProduct"
        Me.cbBFSpecDataProduct.Text = "BFSpec Data Product"
        Me.cbBFSpecDataPerformance.Name = "cbBFSpecDataPerformance"
        Me.cbBFSpecDataPerformance.Text = "BFSpec Data Performance"
        Me.cbBFSpecDataOutline.Name = "cbBFSpecDataOutline"
        Me.cbBFSpecDataOutline.Text = "BFSpec Data Outline"
        Me.pnlBFAppendices.Name = "pnlBFAppendices"
        Me.cbBFAppendManufReport.Name = "cbBFAppendManufReport"
        Me.cbBFAppendManufReport.Text = "BFAppend Manuf Report"
        Me.cbBFAppendRefDocs.Name = "cbBFAppendRefDocs"
        Me.cbBFAppendRefDocs.Text = "BFAppend Ref Docs"
        Me.cbBFAppendContractItemsReport.Name = "cbBFAppendContractItemsReport"
        Me.cbBFAppendContractItemsReport.Text = "BFAppend Contract Items Report"
        Me.cbBFIncludeSchedules.Name = "cbBFIncludeSchedules"
        Me.cbBFIncludeSchedules.Text = "BFInclude Schedules"
        Me.lblBFStructureBy.Name = "lblBFStructureBy"
        Me.lblBFStructureBy.Text = "BFStructure By"
        Me.btnBFStructureBy.Name = "btnBFStructureBy"
        Me.btnBFStructureBy.Text = "BFStructure By"
        Me.btnBFStructureBySystem.Name = "btnBFStructureBySystem"
        Me.btnBFStructureBySystem.Text = "BFStructure By System"
        Me.btnBFStructureByWorkSections.Name = "btnBFStructureByWorkSections"
        Me.btnBFStructureByWorkSections.Text = "BFStructure By Work Sections"
        Me.pnlBFSpecDataSelection.Name = "pnlBFSpecDataSelection"
        Me.rbBFSpecDataSelection.Name = "rbBFSpecDataSelection"
        Me.rbBFSpecDataSelection.Text = "BFSpec Data Selection"
        Me.rbBFSpecDataAll.Name = "rbBFSpecDataAll"
        Me.rbBFSpecDataAll.Text = "BFSpec Data All"
        Me.btnBFSpecDataSelectionEdit.Name = "btnBFSpecDataSelectionEdit"
        Me.btnBFSpecDataSelectionEdit.Text = "BFSpec Data Selection Edit"
        Me.lblBFSpecDataSelectionDetails.Name = "lblBFSpecDataSelectionDetails"
        Me.lblBFSpecDataSelectionDetails.Text = "BFSpec Data Selection Details"
        Me.pnlBFSpecData.Name = "pnlBFSpecData"
        Me.flpOptionsPDFPrint.Name = "flpOptionsPDFPrint"
        Me.btnOutputPrinter.Name = "btnOutputPrinter"
        Me.btnOutputPrinter.Text = "Output Printer"
        Me.btnOutputPDF.Name = "btnOutputPDF"
        Me.btnOutputPDF.Text = "Output PDF"
        Me.btnPublishFormatOnscreen.Name = "btnPublishFormatOnscreen"
        Me.btnPublishFormatOnscreen.Text = "Publish Format Onscreen"
        Me.pnlBFIncludeGeneralDescription.Name = "pnlBFIncludeGeneralDescription"
        Me.rbBFGenDesSelection.Name = "rbBFGenDesSelection"
        Me.rbBFGenDesSelection.Text = "BFGen Des Selection"
        Me.rbBFGenDesAll.Name = "rbBFGenDesAll"
        Me.rbBFGenDesAll.Text = "BFGen Des All"
        Me.pnlBFGenDesSelection.Name = "pnlBFGenDesSelection"
        Me.btnBFGenDesSelection.Name = "btnBFGenDesSelection"
        Me.btnBFGenDesSelection.Text = "BFGen Des Selection"
        Me.lblBFGenDesSelectionDescription.Name = "lblBFGenDesSelectionDescription"
        Me.lblBFGenDesSelectionDescription.Text = "BFGen Des Selection Description"
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Text = "Label X9"
        Me.Panel8.Name = "Panel8"
        Me.LabelX10.Name = "LabelX10"
        Me.LabelX10.Text = "Label X10"
        Me.Panel10.Name = "Panel10"
        Me.Panel11.Name = "Panel11"
        Me.UcHeaderFooter1.Name = "UcHeaderFooter1"
        Me.Panel12.Name = "Panel12"
        Me.Panel13.Name = "Panel13"
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Text = "Label X5"
        Me.btnOutputFormat.Name = "btnOutputFormat"
        Me.btnOutputFormat.Text = "Output Format"
        Me.LabelItem1.Name = "LabelItem1"
        Me.LabelItem1.Text = "Label Item1"
        Me.btnOutputFormatPrint.Name = "btnOutputFormatPrint"
        Me.btnOutputFormatPrint.Text = "Output Format Print"
        Me.btnOutputFormatPDF.Name = "btnOutputFormatPDF"
        Me.btnOutputFormatPDF.Text = "Output Format PDF"
        Me.btnOutputFormatOther.Name = "btnOutputFormatOther"
        Me.btnOutputFormatOther.Text = "Output Format Other"
        Me.Panel6.Name = "Panel6"
        Me.LabelX16.Name = "LabelX16"
        Me.LabelX16.Text = "Label X16"
        Me.CheckBoxX8.Name = "CheckBoxX8"
        Me.CheckBoxX8.Text = "Check Box X8"
        Me.Panel15.Name = "Panel15"
        Me.LabelX17.Name = "LabelX17"
        Me.LabelX17.Text = "Label X17"
        Me.CheckBoxX9.Name = "CheckBoxX9"
        Me.CheckBoxX9.Text = "Check Box X9"
        Me.flpOnScreen.Name = "flpOnScreen"
        Me.flpOptionsPDFOnly.Name = "flpOptionsPDFOnly"
        Me.LabelX19.Name = "LabelX19"
        Me.LabelX19.Text = "Label X19"
        Me.CheckBoxX6.Name = "CheckBoxX6"
        Me.CheckBoxX6.Text = "Check Box X6"
        Me.CheckBoxX10.Name = "CheckBoxX10"
        Me.CheckBoxX10.Text = "Check Box X10"
        Me.Panel16.Name = "Panel16"
        Me.LabelX20.Name = "LabelX20"
        Me.LabelX20.Text = "Label X20"
        Me.CheckBoxX13.Name = "CheckBoxX13"
        Me.CheckBoxX13.Text = "Check Box X13"
        Me.CheckBoxX14.Name = "CheckBoxX14"
        Me.CheckBoxX14.Text = "Check Box X14"
        Me.Panel17.Name = "Panel17"
        Me.LabelX21.Name = "LabelX21"
        Me.LabelX21.Text = "Label X21"
        Me.CheckBoxX15.Name = "CheckBoxX15"
        Me.CheckBoxX15.Text = "Check Box X15"
        Me.CheckBoxX16.Name = "CheckBoxX16"
        Me.CheckBoxX16.Text = "Check Box X16"
        Me.cbBFAppendFinanceSum.Name = "cbBFAppendFinanceSum"
        Me.cbBFAppendFinanceSum.Text = "BFAppend Finance Sum"
        Me.ucBSFS.Name = "ucBSFS"
        Me.dblInpCashColumnWidth.Name = "dblInpCashColumnWidth"
        Me.tbCCt4.Name = "tbCCt4"
        Me.tbCCt3.Name = "tbCCt3"
        Me.tbCCt2.Name = "tbCCt2"
        Me.tbCCt1.Name = "tbCCt1"
        Me.flpCashColumns.Name = "flpCashColumns"
        Me.pnlCC4.Name = "pnlCC4"
        Me.pnlCC3.Name = "pnlCC3"
        Me.pnlCC2.Name = "pnlCC2"
        Me.pnlCCR.Name = "pnlCCR"
        Me.pnlCCL.Name = "pnlCCL"
        Me.PanelEx6.Name = "PanelEx6"
        Me.cbIncCC.Name = "cbIncCC"
        Me.cbIncCC.Text = "Inc CC"
        Me.Panel21.Name = "Panel21"
        Me.UcFontStyles1.Name = "UcFontStyles1"
        Me.UcCoverPage1.Name = "UcCoverPage1"
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Text = "Label X3"
        Me.Panel4.Name = "Panel4"
        Me.Panel18.Name = "Panel18"
        Me.cbSectionsStartContinuous.Name = "cbSectionsStartContinuous"
        Me.cbSectionsStartContinuous.Text = "Sections Start Continuous"
        Me.cbSectionsBreakOnNewPage.Name = "cbSectionsBreakOnNewPage"
        Me.cbSectionsBreakOnNewPage.Text = "Sections Break On New Page"
        Me.pnlBFIncludeProjectManagement.Name = "pnlBFIncludeProjectManagement"
        Me.rbBFProjManSelection.Name = "rbBFProjManSelection"
        Me.rbBFProjManSelection.Text = "BFProj Man Selection"
        Me.rbBFProjManAll.Name = "rbBFProjManAll"
        Me.rbBFProjManAll.Text = "BFProj Man All"
        Me.pnlBFProjManSelection.Name = "pnlBFProjManSelection"
        Me.btnBFProjManSelection.Name = "btnBFProjManSelection"
        Me.btnBFProjManSelection.Text = "BFProj Man Selection"
        Me.lblBFProjManSelectionDescription.Name = "lblBFProjManSelectionDescription"
        Me.lblBFProjManSelectionDescription.Text = "BFProj Man Selection Description"
        Me.pnlBFIncludeSchedules.Name = "pnlBFIncludeSchedules"
        Me.rbBFSchedulesSelection.Name = "rbBFSchedulesSelection"
        Me.rbBFSchedulesSelection.Text = "BFSchedules Selection"
        Me.rbBFSchedulesAll.Name = "rbBFSchedulesAll"
        Me.rbBFSchedulesAll.Text = "BFSchedules All"
        Me.pnlBFSchedulesSelection.Name = "pnlBFSchedulesSelection"
        Me.btnBFSchedulesSelection.Name = "btnBFSchedulesSelection"
        Me.btnBFSchedulesSelection.Text = "BFSchedules Selection"
        Me.lblBFSchedulesSelectionDescription.Name = "lblBFSchedulesSelectionDescription"
        Me.lblBFSchedulesSelectionDescription.Text = "BFSchedules Selection Description"
        Me.UcMargin1.Name = "UcMargin1"
        Me.UcRevisions1.Name = "UcRevisions1"
        Me.pnlReportTitleInfo.Name = "pnlReportTitleInfo"
        Me.rbBlankInsertsShow.Name = "rbBlankInsertsShow"
        Me.rbBlankInsertsShow.Text = "Blank Inserts Show"
        Me.pnlBlankInsertText.Name = "pnlBlankInsertText"
        Me.rbBlankInsertsShowOther.Name = "rbBlankInsertsShowOther"
        Me.rbBlankInsertsShowOther.Text = "Blank Inserts Show Other"
        Me.rbBlankInsertsShowCompleted.Name = "rbBlankInsertsShowCompleted"
        Me.rbBlankInsertsShowCompleted.Text = "Blank Inserts Show Completed"
        Me.CheckBoxX30.Name = "CheckBoxX30"
        Me.CheckBoxX30.Text = "Check Box X30"
        Me.tbBlankInsertsShowOther.Name = "tbBlankInsertsShowOther"
        Me.rbShowClauseRevisionDetails.Name = "rbShowClauseRevisionDetails"
        Me.rbShowClauseRevisionDetails.Text = "Show Clause Revision Details"
        Me.rbBlankInsertsShowDefined.Name = "rbBlankInsertsShowDefined"
        Me.rbBlankInsertsShowDefined.Text = "Blank Inserts Show Defined"
        Me.pnlClauseRevisionDetails.Name = "pnlClauseRevisionDetails"
        Me.pnlCCEditor.Name = "pnlCCEditor"
        Me.barHF.Name = "barHF"
        Me.btnColumn.Name = "btnColumn"
        Me.btnColumn.Text = "Column"
        Me.btn1Column.Name = "btn1Column"
        Me.btn1Column.Text = "1 Column"
        Me.btn2Column.Name = "btn2Column"
        Me.btn2Column.Text = "2 Column"
        Me.btn3Column.Name = "btn3Column"
        Me.btn3Column.Text = "3 Column"
        Me.btn4Column.Name = "btn4Column"
        Me.btn4Column.Text = "4 Column"
        Me.pnlCanvas.Name = "pnlCanvas"
        Me.ControlContainerItem2.Name = "ControlContainerItem2"
        Me.cbBFAppendDocDrawReport.Name = "cbBFAppendDocDrawReport"
        Me.cbBFAppendDocDrawReport.Text = "BFAppend Doc Draw Report"
        Me.cbBFAppendUserNoteReport.Name = "cbBFAppendUserNoteReport"
        Me.cbBFAppendUserNoteReport.Text = "BFAppend User Note Report"
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Text = "Label X2"
        Me.Panel5.Name = "Panel5"
        Me.rbDecriptionShowAllLocations.Name = "rbDecriptionShowAllLocations"
        Me.rbDecriptionShowAllLocations.Text = "Decription Show All Locations"
        Me.btnReportQUAVOVEXProjMan.Name = "btnReportQUAVOVEXProjMan"
        Me.btnReportQUAVOVEXProjMan.Text = "Report QUAVOVEXProj Man"
        Me.btnReportQUAVOVEXProjMan.Tag = ""
        Me.rbBlankInsertsHide.Name = "rbBlankInsertsHide"
        Me.rbBlankInsertsHide.Text = "Blank Inserts Hide"
        Me.rbHideClauseRevisionDetails.Name = "rbHideClauseRevisionDetails"
        Me.rbHideClauseRevisionDetails.Text = "Hide Clause Revision Details"
        Me.rbDecriptionShowOutlineOnly.Name = "rbDecriptionShowOutlineOnly"
        Me.rbDecriptionShowOutlineOnly.Text = "Decription Show Outline Only"
        Me.pnlClauseNumbers.Name = "pnlClauseNumbers"
        Me.rbShowClauseNumbers.Name = "rbShowClauseNumbers"
        Me.rbShowClauseNumbers.Text = "Show Clause Numbers"
        Me.rbHideClauseNumbers.Name = "rbHideClauseNumbers"
        Me.rbHideClauseNumbers.Text = "Hide Clause Numbers"
        Me.cbBFAppendSpecialValuesReport.Name = "cbBFAppendSpecialValuesReport"
        Me.cbBFAppendSpecialValuesReport.Text = "BFAppend Special Values Report"
        Me.btnLoadStylesheet.Name = "btnLoadStylesheet"
        Me.btnLoadStylesheet.Text = "Load Stylesheet"
        Me.cbBFSpecDataSystemFacilityManagement.Name = "cbBFSpecDataSystemFacilityManagement"
        Me.cbBFSpecDataSystemFacilityManagement.Text = "BFSpec Data System Facility Management"
        Me.Panel14.Name = "Panel14"
        Me.rbRelationalShow.Name = "rbRelationalShow"
        Me.rbRelationalShow.Text = "Relational Show"
        Me.rbRelationalHide.Name = "rbRelationalHide"
        Me.rbRelationalHide.Text = "Relational Hide"
        Me.cbBFEmptyValuesReport.Name = "cbBFEmptyValuesReport"
        Me.cbBFEmptyValuesReport.Text = "BFEmpty Values Report"
        Me.Panel20.Name = "Panel20"
        Me.rbCrossReferencesShowSection.Name = "rbCrossReferencesShowSection"
        Me.rbCrossReferencesShowSection.Text = "Cross References Show Section"
        Me.rbCrossReferencesHide.Name = "rbCrossReferencesHide"
        Me.rbCrossReferencesHide.Text = "Cross References Hide"
        Me.rbCrossReferencesShowSystem.Name = "rbCrossReferencesShowSystem"
        Me.rbCrossReferencesShowSystem.Text = "Cross References Show System"
        Me.rbCrossReferencesAlwaysShow.Name = "rbCrossReferencesAlwaysShow"
        Me.rbCrossReferencesAlwaysShow.Text = "Cross References Always Show"
        Me.pnlRepeatSharedClauses.Name = "pnlRepeatSharedClauses"
        Me.RBtnRepeatSharedClausesOnlyOnce.Name = "RBtnRepeatSharedClausesOnlyOnce"
        Me.RBtnRepeatSharedClausesOnlyOnce.Text = "Repeat Shared Clauses Only Once"
        Me.RBtnRepeatSharedClausesEveryTime.Name = "RBtnRepeatSharedClausesEveryTime"
        Me.RBtnRepeatSharedClausesEveryTime.Text = "Repeat Shared Clauses Every Time"
        Me.btnExportButton.Name = "btnExportButton"
        Me.btnExportButton.Text = "Export Button"
        Me.btnWord.Name = "btnWord"
        Me.btnWord.Text = "Word"
        Me.btnCobie.Name = "btnCobie"
        Me.btnCobie.Text = "Cobie"
        Me.btnSchedules.Name = "btnSchedules"
        Me.btnSchedules.Text = "Schedules"
        Me.btnClausesRTF.Name = "btnClausesRTF"
        Me.btnClausesRTF.Text = "Clauses RTF"
        Me.btnClausesCSV.Name = "btnClausesCSV"
        Me.btnClausesCSV.Text = "Clauses CSV"
        Me.btnAutodeskRevit.Name = "btnAutodeskRevit"
        Me.btnAutodeskRevit.Text = "Autodesk Revit"
        Me.btnAutoCAD.Name = "btnAutoCAD"
        Me.btnAutoCAD.Text = "Auto CAD"
        Me.btnBently.Name = "btnBently"
        Me.btnBently.Text = "Bently"
        Me.btnVectorworks.Name = "btnVectorworks"
        Me.btnVectorworks.Text = "Vectorworks"
        Me.btnQUAVOVEXCostTracking.Name = "btnQUAVOVEXCostTracking"
        Me.btnQUAVOVEXCostTracking.Text = "QUAVOVEXCost Tracking"
        Me.btnlblBorder2.Name = "btnlblBorder2"
        Me.btnlblBorder2.Text = "lbl Border2"
        Me.btnlblBorder.Name = "btnlblBorder"
        Me.btnlblBorder.Text = "lbl Border"
        Me.LabelItem3.Name = "LabelItem3"
        Me.LabelItem3.Text = "Label Item3"
        Me.btnSaveStylesheet.Name = "btnSaveStylesheet"
        Me.btnSaveStylesheet.Text = "Save Stylesheet"
        Me.ReportToolBar.Name = "ReportToolBar"
        Me.CustomReportsLabel.Name = "CustomReportsLabel"
        Me.CustomReportsLabel.Text = "Custom Reports Label"
        Me.btnCustomReportSave.Name = "btnCustomReportSave"
        Me.btnCustomReportSave.Text = "Custom Report Save"
        Me.btnCustomReportDelete.Name = "btnCustomReportDelete"
        Me.btnCustomReportDelete.Text = "Custom Report Delete"
        Me.btnCustomReportSaveAs.Name = "btnCustomReportSaveAs"
        Me.btnCustomReportSaveAs.Text = "Custom Report Save As"
        Me.btnNoCustomReports.Name = "btnNoCustomReports"
        Me.btnNoCustomReports.Text = "No Custom Reports"
        Me.btnNoCustomReports.Tag = ""
        Me.lblReportTitle.Name = "lblReportTitle"
        Me.lblReportTitle.Text = "Report Title"
        Me.stcBasicFilters.Dock = System.Windows.Forms.DockStyle.Fill
        Me.stcBasicFilters.AutoScroll = True
        Me.tcPublish.Controls.Add(Me.stcBasicFilters)
        Me.stcPublishOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.stcPublishOptions.AutoScroll = True
        Me.tcPublish.Controls.Add(Me.stcPublishOptions)
        Me.stcFinancialSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.stcFinancialSummary.AutoScroll = True
        Me.tcPublish.Controls.Add(Me.stcFinancialSummary)
        Me.stcRevisions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.stcRevisions.AutoScroll = True
        Me.tcPublish.Controls.Add(Me.stcRevisions)
        Me.stcStyles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.stcStyles.AutoScroll = True
        Me.tcPublish.Controls.Add(Me.stcStyles)
        Me.stcCoverPage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.stcCoverPage.AutoScroll = True
        Me.tcPublish.Controls.Add(Me.stcCoverPage)
        Me.stcHeaderFooter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.stcHeaderFooter.AutoScroll = True
        Me.tcPublish.Controls.Add(Me.stcHeaderFooter)
        Me.stcMargins.Dock = System.Windows.Forms.DockStyle.Fill
        Me.stcMargins.AutoScroll = True
        Me.tcPublish.Controls.Add(Me.stcMargins)
        Me.stcClauses.Dock = System.Windows.Forms.DockStyle.Fill
        Me.stcClauses.AutoScroll = True
        Me.tcPublish.Controls.Add(Me.stcClauses)
        Me.stcCashColumns.Dock = System.Windows.Forms.DockStyle.Fill
        Me.stcCashColumns.AutoScroll = True
        Me.tcPublish.Controls.Add(Me.stcCashColumns)
        Me.lblReportTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.ReportToolBar.AutoSize = True
        Me.ReportToolBar.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ReportToolBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnExportButton.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlReportTitleInfo.AutoSize = True
        Me.pnlReportTitleInfo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlReportTitleInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.flpOptionsPDFOnly.AutoSize = True
        Me.flpOptionsPDFOnly.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flpOptionsPDFOnly.Dock = System.Windows.Forms.DockStyle.Top
        Me.flpOnScreen.AutoSize = True
        Me.flpOnScreen.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flpOnScreen.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnOutputFormat.Dock = System.Windows.Forms.DockStyle.Top
        Me.flpOptionsPDFPrint.AutoSize = True
        Me.flpOptionsPDFPrint.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flpOptionsPDFPrint.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlReportControls.AutoSize = True
        Me.pnlReportControls.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlReportControls.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnPublish.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnPreview.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlPublishControls.Controls.Add(Me.lblReportTitle)
        Me.pnlPublishControls.Controls.Add(Me.ReportToolBar)
        Me.pnlPublishControls.Controls.Add(Me.btnExportButton)
        Me.pnlPublishControls.Controls.Add(Me.pnlReportTitleInfo)
        Me.pnlPublishControls.Controls.Add(Me.flpOptionsPDFOnly)
        Me.pnlPublishControls.Controls.Add(Me.flpOnScreen)
        Me.pnlPublishControls.Controls.Add(Me.btnOutputFormat)
        Me.pnlPublishControls.Controls.Add(Me.flpOptionsPDFPrint)
        Me.pnlPublishControls.Controls.Add(Me.pnlReportControls)
        Me.pnlPublishControls.Controls.Add(Me.btnPublish)
        Me.pnlPublishControls.Controls.Add(Me.btnPreview)
        Me.lblSelectedReport.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnReportSave.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnReportCurrent.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlReportControls.Controls.Add(Me.lblSelectedReport)
        Me.pnlReportControls.Controls.Add(Me.btnReportSave)
        Me.pnlReportControls.Controls.Add(Me.btnReportCurrent)
        Me.flpBF.AutoSize = True
        Me.flpBF.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flpBF.Dock = System.Windows.Forms.DockStyle.Top
        Me.stcBasicFilters.Controls.Add(Me.flpBF)
        Me.flpBF.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpBF.WrapContents = False
        Me.flpBF.AutoSize = True
        Me.flpBF.Controls.Add(Me.lblBFContentIntro)
        Me.flpBF.Controls.Add(Me.cbBFIncludeProjectManagement)
        Me.flpBF.Controls.Add(Me.cbBFIncludeGeneralDescription)
        Me.flpBF.Controls.Add(Me.cbBFIncludeSpecData)
        Me.pnlBFAppendices.AutoSize = True
        Me.flpBF.Controls.Add(Me.pnlBFAppendices)
        Me.flpBF.Controls.Add(Me.cbBFIncludeSchedules)
        Me.pnlBFSpecData.AutoSize = True
        Me.flpBF.Controls.Add(Me.pnlBFSpecData)
        Me.pnlBFIncludeGeneralDescription.AutoSize = True
        Me.flpBF.Controls.Add(Me.pnlBFIncludeGeneralDescription)
        Me.flpBF.Controls.Add(Me.cbBFAppendFinanceSum)
        Me.pnlBFIncludeProjectManagement.AutoSize = True
        Me.flpBF.Controls.Add(Me.pnlBFIncludeProjectManagement)
        Me.pnlBFIncludeSchedules.AutoSize = True
        Me.flpBF.Controls.Add(Me.pnlBFIncludeSchedules)
        Me.pnlBFSpecDataSelection.AutoSize = True
        Me.pnlBFSpecDataSelection.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlBFSpecDataSelection.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnBFStructureBy.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblBFStructureBy.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBFSpecDataOptions.AutoSize = True
        Me.pnlBFSpecDataOptions.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlBFSpecDataOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBFSpecData.Controls.Add(Me.pnlBFSpecDataSelection)
        Me.pnlBFSpecData.Controls.Add(Me.btnBFStructureBy)
        Me.pnlBFSpecData.Controls.Add(Me.lblBFStructureBy)
        Me.pnlBFSpecData.Controls.Add(Me.pnlBFSpecDataOptions)
        Me.cbBFSpecDataSystemFacilityManagement.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbBFSpecDataOutline.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbBFSpecDataPerformance.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbBFSpecDataProduct.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbBFSpecDataFabrication.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbBFSpecDataExecution.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbBFSpecDataSystemCompletion.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBFSpecDataOptions.Controls.Add(Me.cbBFSpecDataSystemFacilityManagement)
        Me.pnlBFSpecDataOptions.Controls.Add(Me.cbBFSpecDataOutline)
        Me.pnlBFSpecDataOptions.Controls.Add(Me.cbBFSpecDataPerformance)
        Me.pnlBFSpecDataOptions.Controls.Add(Me.cbBFSpecDataProduct)
        Me.pnlBFSpecDataOptions.Controls.Add(Me.cbBFSpecDataFabrication)
        Me.pnlBFSpecDataOptions.Controls.Add(Me.cbBFSpecDataExecution)
        Me.pnlBFSpecDataOptions.Controls.Add(Me.cbBFSpecDataSystemCompletion)
        Me.cbBFEmptyValuesReport.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbBFAppendSpecialValuesReport.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbBFAppendUserNoteReport.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbBFAppendDocDrawReport.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbBFAppendContractItemsReport.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbBFAppendRefDocs.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbBFAppendManufReport.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBFAppendices.Controls.Add(Me.cbBFEmptyValuesReport)
        Me.pnlBFAppendices.Controls.Add(Me.cbBFAppendSpecialValuesReport)
        Me.pnlBFAppendices.Controls.Add(Me.cbBFAppendUserNoteReport)
        Me.pnlBFAppendices.Controls.Add(Me.cbBFAppendDocDrawReport)
        Me.pnlBFAppendices.Controls.Add(Me.cbBFAppendContractItemsReport)
        Me.pnlBFAppendices.Controls.Add(Me.cbBFAppendRefDocs)
        Me.pnlBFAppendices.Controls.Add(Me.cbBFAppendManufReport)
        Me.lblBFSpecDataSelectionDetails.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnBFSpecDataSelectionEdit.Dock = System.Windows.Forms.DockStyle.Top
        Me.rbBFSpecDataAll.Dock = System.Windows.Forms.DockStyle.Top
        Me.rbBFSpecDataSelection.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBFSpecDataSelection.Controls.Add(Me.lblBFSpecDataSelectionDetails)
        Me.pnlBFSpecDataSelection.Controls.Add(Me.btnBFSpecDataSelectionEdit)
        Me.pnlBFSpecDataSelection.Controls.Add(Me.rbBFSpecDataAll)
        Me.pnlBFSpecDataSelection.Controls.Add(Me.rbBFSpecDataSelection)
        Me.pnlBFGenDesSelection.AutoSize = True
        Me.pnlBFGenDesSelection.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlBFGenDesSelection.Dock = System.Windows.Forms.DockStyle.Top
        Me.rbBFGenDesAll.Dock = System.Windows.Forms.DockStyle.Top
        Me.rbBFGenDesSelection.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBFIncludeGeneralDescription.Controls.Add(Me.pnlBFGenDesSelection)
        Me.pnlBFIncludeGeneralDescription.Controls.Add(Me.rbBFGenDesAll)
        Me.pnlBFIncludeGeneralDescription.Controls.Add(Me.rbBFGenDesSelection)
        Me.lblBFGenDesSelectionDescription.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnBFGenDesSelection.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBFGenDesSelection.Controls.Add(Me.lblBFGenDesSelectionDescription)
        Me.pnlBFGenDesSelection.Controls.Add(Me.btnBFGenDesSelection)
        Me.LabelX2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel18.AutoSize = True
        Me.Panel18.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel18.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.AutoSize = True
        Me.Panel4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelX3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel21.AutoSize = True
        Me.Panel21.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel21.Dock = System.Windows.Forms.DockStyle.Top
        Me.CheckBoxX16.Dock = System.Windows.Forms.DockStyle.Top
        Me.CheckBoxX15.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelX21.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel17.AutoSize = True
        Me.Panel17.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel17.Dock = System.Windows.Forms.DockStyle.Top
        Me.CheckBoxX14.Dock = System.Windows.Forms.DockStyle.Top
        Me.CheckBoxX13.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelX20.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel16.AutoSize = True
        Me.Panel16.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel16.Dock = System.Windows.Forms.DockStyle.Top
        Me.CheckBoxX10.Dock = System.Windows.Forms.DockStyle.Top
        Me.CheckBoxX6.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelX19.Dock = System.Windows.Forms.DockStyle.Top
        Me.CheckBoxX9.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelX17.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel15.AutoSize = True
        Me.Panel15.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel15.Dock = System.Windows.Forms.DockStyle.Top
        Me.CheckBoxX8.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelX16.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.AutoSize = True
        Me.Panel6.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelX5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel13.AutoSize = True
        Me.Panel13.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel13.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel12.AutoSize = True
        Me.Panel12.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel12.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel11.AutoSize = True
        Me.Panel11.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel10.AutoSize = True
        Me.Panel10.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelX10.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel8.AutoSize = True
        Me.Panel8.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelX9.Dock = System.Windows.Forms.DockStyle.Top
        Me.stcPublishOptions.Controls.Add(Me.LabelX2)
        Me.stcPublishOptions.Controls.Add(Me.Panel18)
        Me.stcPublishOptions.Controls.Add(Me.Panel4)
        Me.stcPublishOptions.Controls.Add(Me.LabelX3)
        Me.stcPublishOptions.Controls.Add(Me.Panel21)
        Me.stcPublishOptions.Controls.Add(Me.CheckBoxX16)
        Me.stcPublishOptions.Controls.Add(Me.CheckBoxX15)
        Me.stcPublishOptions.Controls.Add(Me.LabelX21)
        Me.stcPublishOptions.Controls.Add(Me.Panel17)
        Me.stcPublishOptions.Controls.Add(Me.CheckBoxX14)
        Me.stcPublishOptions.Controls.Add(Me.CheckBoxX13)
        Me.stcPublishOptions.Controls.Add(Me.LabelX20)
        Me.stcPublishOptions.Controls.Add(Me.Panel16)
        Me.stcPublishOptions.Controls.Add(Me.CheckBoxX10)
        Me.stcPublishOptions.Controls.Add(Me.CheckBoxX6)
        Me.stcPublishOptions.Controls.Add(Me.LabelX19)
        Me.stcPublishOptions.Controls.Add(Me.CheckBoxX9)
        Me.stcPublishOptions.Controls.Add(Me.LabelX17)
        Me.stcPublishOptions.Controls.Add(Me.Panel15)
        Me.stcPublishOptions.Controls.Add(Me.CheckBoxX8)
        Me.stcPublishOptions.Controls.Add(Me.LabelX16)
        Me.stcPublishOptions.Controls.Add(Me.Panel6)
        Me.stcPublishOptions.Controls.Add(Me.LabelX5)
        Me.stcPublishOptions.Controls.Add(Me.Panel13)
        Me.stcPublishOptions.Controls.Add(Me.Panel12)
        Me.stcPublishOptions.Controls.Add(Me.Panel11)
        Me.stcPublishOptions.Controls.Add(Me.Panel10)
        Me.stcPublishOptions.Controls.Add(Me.LabelX10)
        Me.stcPublishOptions.Controls.Add(Me.Panel8)
        Me.stcPublishOptions.Controls.Add(Me.LabelX9)
        Me.UcHeaderFooter1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.stcHeaderFooter.Controls.Add(Me.UcHeaderFooter1)
        Me.ucBSFS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.stcFinancialSummary.Controls.Add(Me.ucBSFS)
        Me.pnlCCEditor.AutoSize = True
        Me.pnlCCEditor.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlCCEditor.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbIncCC.Dock = System.Windows.Forms.DockStyle.Top
        Me.flpCashColumns.AutoSize = True
        Me.flpCashColumns.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flpCashColumns.Dock = System.Windows.Forms.DockStyle.Top
        Me.dblInpCashColumnWidth.Dock = System.Windows.Forms.DockStyle.Top
        Me.stcCashColumns.Controls.Add(Me.pnlCCEditor)
        Me.stcCashColumns.Controls.Add(Me.cbIncCC)
        Me.stcCashColumns.Controls.Add(Me.flpCashColumns)
        Me.stcCashColumns.Controls.Add(Me.dblInpCashColumnWidth)
        Me.tbCCt4.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCC4.Controls.Add(Me.tbCCt4)
        Me.tbCCt3.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCC3.Controls.Add(Me.tbCCt3)
        Me.tbCCt2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCC2.Controls.Add(Me.tbCCt2)
        Me.tbCCt1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCCL.Controls.Add(Me.tbCCt1)
        Me.flpCashColumns.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpCashColumns.WrapContents = False
        Me.flpCashColumns.AutoSize = True
        Me.pnlCC4.AutoSize = True
        Me.flpCashColumns.Controls.Add(Me.pnlCC4)
        Me.pnlCC3.AutoSize = True
        Me.flpCashColumns.Controls.Add(Me.pnlCC3)
        Me.pnlCC2.AutoSize = True
        Me.flpCashColumns.Controls.Add(Me.pnlCC2)
        Me.pnlCCR.AutoSize = True
        Me.flpCashColumns.Controls.Add(Me.pnlCCR)
        Me.pnlCCL.AutoSize = True
        Me.flpCashColumns.Controls.Add(Me.pnlCCL)
        Me.PanelEx6.AutoSize = True
        Me.flpCashColumns.Controls.Add(Me.PanelEx6)
        Me.btnSaveStylesheet.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnLoadStylesheet.Dock = System.Windows.Forms.DockStyle.Top
        Me.UcFontStyles1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.stcStyles.Controls.Add(Me.btnSaveStylesheet)
        Me.stcStyles.Controls.Add(Me.btnLoadStylesheet)
        Me.stcStyles.Controls.Add(Me.UcFontStyles1)
        Me.UcCoverPage1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.stcCoverPage.Controls.Add(Me.UcCoverPage1)
        Me.cbSectionsBreakOnNewPage.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbSectionsStartContinuous.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel18.Controls.Add(Me.cbSectionsBreakOnNewPage)
        Me.Panel18.Controls.Add(Me.cbSectionsStartContinuous)
        Me.pnlBFProjManSelection.AutoSize = True
        Me.pnlBFProjManSelection.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlBFProjManSelection.Dock = System.Windows.Forms.DockStyle.Top
        Me.rbBFProjManAll.Dock = System.Windows.Forms.DockStyle.Top
        Me.rbBFProjManSelection.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBFIncludeProjectManagement.Controls.Add(Me.pnlBFProjManSelection)
        Me.pnlBFIncludeProjectManagement.Controls.Add(Me.rbBFProjManAll)
        Me.pnlBFIncludeProjectManagement.Controls.Add(Me.rbBFProjManSelection)
        Me.lblBFProjManSelectionDescription.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnBFProjManSelection.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBFProjManSelection.Controls.Add(Me.lblBFProjManSelectionDescription)
        Me.pnlBFProjManSelection.Controls.Add(Me.btnBFProjManSelection)
        Me.pnlBFSchedulesSelection.AutoSize = True
        Me.pnlBFSchedulesSelection.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlBFSchedulesSelection.Dock = System.Windows.Forms.DockStyle.Top
        Me.rbBFSchedulesAll.Dock = System.Windows.Forms.DockStyle.Top
        Me.rbBFSchedulesSelection.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBFIncludeSchedules.Controls.Add(Me.pnlBFSchedulesSelection)
        Me.pnlBFIncludeSchedules.Controls.Add(Me.rbBFSchedulesAll)
        Me.pnlBFIncludeSchedules.Controls.Add(Me.rbBFSchedulesSelection)
        Me.lblBFSchedulesSelectionDescription.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnBFSchedulesSelection.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBFSchedulesSelection.Controls.Add(Me.lblBFSchedulesSelectionDescription)
        Me.pnlBFSchedulesSelection.Controls.Add(Me.btnBFSchedulesSelection)
        Me.UcMargin1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.stcMargins.Controls.Add(Me.UcMargin1)
        Me.UcRevisions1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.stcRevisions.Controls.Add(Me.UcRevisions1)
        Me.rbBlankInsertsHide.Dock = System.Windows.Forms.DockStyle.Top
        Me.rbBlankInsertsShowDefined.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbBlankInsertsShowOther.Dock = System.Windows.Forms.DockStyle.Top
        Me.CheckBoxX30.Dock = System.Windows.Forms.DockStyle.Top
        Me.rbBlankInsertsShowCompleted.Dock = System.Windows.Forms.DockStyle.Top
        Me.rbBlankInsertsShowOther.Dock = System.Windows.Forms.DockStyle.Top
        Me.rbBlankInsertsShow.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBlankInsertText.Controls.Add(Me.rbBlankInsertsHide)
        Me.pnlBlankInsertText.Controls.Add(Me.rbBlankInsertsShowDefined)
        Me.pnlBlankInsertText.Controls.Add(Me.tbBlankInsertsShowOther)
        Me.pnlBlankInsertText.Controls.Add(Me.CheckBoxX30)
        Me.pnlBlankInsertText.Controls.Add(Me.rbBlankInsertsShowCompleted)
        Me.pnlBlankInsertText.Controls.Add(Me.rbBlankInsertsShowOther)
        Me.pnlBlankInsertText.Controls.Add(Me.rbBlankInsertsShow)
        Me.pnlRepeatSharedClauses.AutoSize = True
        Me.pnlRepeatSharedClauses.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlRepeatSharedClauses.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel20.AutoSize = True
        Me.Panel20.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel20.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel14.AutoSize = True
        Me.Panel14.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlClauseNumbers.AutoSize = True
        Me.pnlClauseNumbers.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlClauseNumbers.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.AutoSize = True
        Me.Panel5.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlClauseRevisionDetails.AutoSize = True
        Me.pnlClauseRevisionDetails.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlClauseRevisionDetails.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBlankInsertText.AutoSize = True
        Me.pnlBlankInsertText.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlBlankInsertText.Dock = System.Windows.Forms.DockStyle.Top
        Me.stcClauses.Controls.Add(Me.pnlRepeatSharedClauses)
        Me.stcClauses.Controls.Add(Me.Panel20)
        Me.stcClauses.Controls.Add(Me.Panel14)
        Me.stcClauses.Controls.Add(Me.pnlClauseNumbers)
        Me.stcClauses.Controls.Add(Me.Panel5)
        Me.stcClauses.Controls.Add(Me.pnlClauseRevisionDetails)
        Me.stcClauses.Controls.Add(Me.pnlBlankInsertText)
        Me.rbHideClauseRevisionDetails.Dock = System.Windows.Forms.DockStyle.Top
        Me.rbShowClauseRevisionDetails.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlClauseRevisionDetails.Controls.Add(Me.rbHideClauseRevisionDetails)
        Me.pnlClauseRevisionDetails.Controls.Add(Me.rbShowClauseRevisionDetails)
        Me.pnlCanvas.AutoSize = True
        Me.pnlCanvas.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlCanvas.Dock = System.Windows.Forms.DockStyle.Top
        Me.barHF.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCCEditor.Controls.Add(Me.pnlCanvas)
        Me.pnlCCEditor.Controls.Add(Me.barHF)
        Me.rbDecriptionShowOutlineOnly.Dock = System.Windows.Forms.DockStyle.Top
        Me.rbDecriptionShowAllLocations.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Controls.Add(Me.rbDecriptionShowOutlineOnly)
        Me.Panel5.Controls.Add(Me.rbDecriptionShowAllLocations)
        Me.rbHideClauseNumbers.Dock = System.Windows.Forms.DockStyle.Top
        Me.rbShowClauseNumbers.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlClauseNumbers.Controls.Add(Me.rbHideClauseNumbers)
        Me.pnlClauseNumbers.Controls.Add(Me.rbShowClauseNumbers)
        Me.rbRelationalHide.Dock = System.Windows.Forms.DockStyle.Top
        Me.rbRelationalShow.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel14.Controls.Add(Me.rbRelationalHide)
        Me.Panel14.Controls.Add(Me.rbRelationalShow)
        Me.rbCrossReferencesAlwaysShow.Dock = System.Windows.Forms.DockStyle.Top
        Me.rbCrossReferencesShowSystem.Dock = System.Windows.Forms.DockStyle.Top
        Me.rbCrossReferencesHide.Dock = System.Windows.Forms.DockStyle.Top
        Me.rbCrossReferencesShowSection.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel20.Controls.Add(Me.rbCrossReferencesAlwaysShow)
        Me.Panel20.Controls.Add(Me.rbCrossReferencesShowSystem)
        Me.Panel20.Controls.Add(Me.rbCrossReferencesHide)
        Me.Panel20.Controls.Add(Me.rbCrossReferencesShowSection)
        Me.RBtnRepeatSharedClausesEveryTime.Dock = System.Windows.Forms.DockStyle.Top
        Me.RBtnRepeatSharedClausesOnlyOnce.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRepeatSharedClauses.Controls.Add(Me.RBtnRepeatSharedClausesEveryTime)
        Me.pnlRepeatSharedClauses.Controls.Add(Me.RBtnRepeatSharedClausesOnlyOnce)
        Me.pnlPublishControls.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlPublishControls.Width = 260
        Me.tcPublish.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcPublish.TabAlignment = DevComponents.DotNetBar.eTabStripAlignment.Left
        Me.Controls.Add(Me.tcPublish)
        Me.Controls.Add(Me.pnlPublishControls)
        Me.btnReportCurrent.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.LabelItem3, Me.btnReportQUAVOVEXProjMan, Me.btnReportQUAVOVEXGeneralDescription, Me.btnReportQUAVOVEXPerformanceSpec, Me.btnReportQUAVOVEXFullSpec, Me.CustomReportsLabel, Me.btnNoCustomReports})
        Me.btnReportSave.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnCustomReportSave, Me.btnCustomReportSaveAs, Me.btnCustomReportDelete})
        Me.btnOutputFormat.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.LabelItem1, Me.btnOutputFormatPrint, Me.btnOutputFormatPDF, Me.btnOutputFormatOther, Me.btnOutputPrinter, Me.btnOutputPDF, Me.btnPublishFormatOnscreen})
        Me.btnExportButton.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnWord, Me.btnCobie, Me.btnSchedules, Me.btnClausesRTF, Me.btnClausesCSV, Me.btnAutodeskRevit, Me.btnAutoCAD, Me.btnBently, Me.btnVectorworks, Me.btnQUAVOVEXCostTracking})
        Me.btnBFStructureBy.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnBFStructureBySystem, Me.btnBFStructureByWorkSections})
        Me.barHF.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnColumn, Me.ControlContainerItem2, Me.btnlblBorder, Me.btnlblBorder2})
        Me.btnColumn.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btn1Column, Me.btn2Column, Me.btn3Column, Me.btn4Column})
        Me.tcPublish.Tabs.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.lblTiReportContent, Me.tiBasicFilters, Me.tiPublishOptions, Me.tiClauses, Me.tiCashColumns, Me.tiFinancialSummary, Me.lblTiDocumentStyle, Me.tiRevisions, Me.tiStyles, Me.tiCoverPage, Me.tiHeaderFooter, Me.tiMargins, Me.lblTiOutput})
        Me.tiBasicFilters.AttachedControl = Me.stcBasicFilters
        Me.stcBasicFilters.TabItem = Me.tiBasicFilters
        Me.tiPublishOptions.AttachedControl = Me.stcPublishOptions
        Me.stcPublishOptions.TabItem = Me.tiPublishOptions
        Me.tiClauses.AttachedControl = Me.stcClauses
        Me.stcClauses.TabItem = Me.tiClauses
        Me.tiCashColumns.AttachedControl = Me.stcCashColumns
        Me.stcCashColumns.TabItem = Me.tiCashColumns
        Me.tiFinancialSummary.AttachedControl = Me.stcFinancialSummary
        Me.stcFinancialSummary.TabItem = Me.tiFinancialSummary
        Me.tiRevisions.AttachedControl = Me.stcRevisions
        Me.stcRevisions.TabItem = Me.tiRevisions
        Me.tiStyles.AttachedControl = Me.stcStyles
        Me.stcStyles.TabItem = Me.tiStyles
        Me.tiCoverPage.AttachedControl = Me.stcCoverPage
        Me.stcCoverPage.TabItem = Me.tiCoverPage
        Me.tiHeaderFooter.AttachedControl = Me.stcHeaderFooter
        Me.stcHeaderFooter.TabItem = Me.tiHeaderFooter
        Me.tiMargins.AttachedControl = Me.stcMargins
        Me.stcMargins.TabItem = Me.tiMargins
        Me.ControlContainerItem2.Control = Me.pnlCanvas
        Me.Name = "ucPublishBackstage"
        Me.Size = New System.Drawing.Size(1000, 700)
        Me.ResumeLayout(False)
    End Sub

End Class
