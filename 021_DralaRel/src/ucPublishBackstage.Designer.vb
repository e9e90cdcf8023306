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

End Class
