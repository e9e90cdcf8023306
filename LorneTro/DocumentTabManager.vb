' Holds the state for a partial class that manages document tabs in a docking layout: the dock
' manager and tab bar, an observable list of open tabs, a start page, the current specification,
' licence data, ribbon commands, and the events it exposes to its host.
Imports ElteNex
Imports DorvaBex
Imports QuataLix.modEnum
Imports SyvoNo
Imports QUAVOVEXSpecificationUtil
Imports System.Windows.Controls
Imports System.Collections.ObjectModel
Imports ElteNex.Enums
Imports System.Windows

Partial Public Class DocumentTabManager
    Implements INBSUIManager, IDisposable

    ''' <summary>
    ''' Because this field is declared WithEvents, assigning it a new object moves any
    ''' Handles-clause handlers from the old object to the new one.
    ''' </summary>
    Private WithEvents m_objDockManager As DevComponents.DotNetBar.DotNetBarManager
    Private WithEvents m_objDockTabs As DevComponents.DotNetBar.Bar
    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in the class react to this collection's
    ''' CollectionChanged event as tabs are added or removed.
    ''' </summary>
    Private WithEvents m_objOpenDocumentTabs As ObservableCollection(Of DevComponents.DotNetBar.DockContainerItem)
    ''' <summary>
    ''' Fixed name for the start page's dock tab.
    ''' </summary>
    Private Const START_PAGE_DOCK_TAB_NAME As String = "dciStartPage"
    Private m_objStartPage As ucStartPage
    Private m_objSpecification As Specification

    Public Event StartPageNewDocument As StartPageNewDocumentEventHandler
    Public Event StartPageNewDocumentViaWizard As StartPageNewDocumentViaWizardEventHandler
    Public Event StartOpenDocument As StartOpenDocumentEventHandler
    Public Event StartOpenRecentDocument As StartOpenRecentDocumentEventHandler

    Public Event DisplayGuidance As DisplayGuidanceEventHandler
    Public Event DisplayQUAVOVEXPlus As DisplayQUAVOVEXPlusEventHandler
    Public Event ShowQUAVOVEXPlusManufacturerPage As ShowQUAVOVEXPlusManufacturerPageEventHandler

    Private m_objLicenceInfo As NorleZo.LicenceInfo

    Private Const OFFICE_MASTER_UPDATE_REPORT_PREFIX As String = "OMUpdateReport_"
    Private m_officeMasterUpdateReportId As Guid

    Friend WithEvents RibbonShowDocumentListCommand As DevComponents.DotNetBar.Command

    Friend WithEvents RibbonShowDocumentCommand As DevComponents.DotNetBar.Command

    Private disposedValue As Boolean
End Class
