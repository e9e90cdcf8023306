' Declares the public events through which DocumentTabManager hands editor requests (clause,
' work-section, manufacturer, guidance-note, contract and report actions) to subscribers. Each
' event's parameters come from its named delegate type, so a handler must match that delegate.
Option Explicit On
Imports System.ServiceModel
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports ElteNex
Imports PriraVio
Imports QUAVOVEXSpecificationMisc
Imports FenneTro
Imports DralaRel
Imports FenviTo
Imports LorneRen
Imports SollaZa
Imports QUAVOVEXUtil
Imports JalriVik.MultiPlayer
Imports SelmeLia
Imports QUAVOVEXSpecificationDocumentation
Imports System.Printing
Imports QUAVOVEXLogging
Imports QuataLix
Imports SelvoTo
Imports System.Windows.Controls
Imports System.Windows.Forms.Integration
Imports QuadaTix
Imports DorvaBex

Partial Public Class DocumentTabManager
    Implements INBSUIManager, IDisposable


    ''' <summary>
    ''' Listeners attach with AddHandler or a WithEvents field; in Visual Basic, raising an event
    ''' with no handler attached does nothing.
    ''' </summary>
    Public Event HandleSuperBoxResults As HandleSuperBoxResultsEventHandler
    Public Event HandleEditOfficeValueClick As HandleEditOfficeValueClickEventHandler
    Public Event HandleAsClauseClick As HandleAsClauseClickEventHandler
    ''' <summary>
    ''' These Display events and the two Refresh events at the end concern reports, and the
    ''' declarations fix only their delegate types.
    ''' </summary>
    Public Event DisplayContractorsChoiceReport As DisplayContractorsChoiceReportEventHandler
    Public Event DisplayDocumentsAndDrawingsReport As DisplayDocumentsAndDrawingsReportEventHandler
    Public Event DisplaySpecialValueReport As DisplaySpecialValueReportEventHandler
    Public Event ShowSelectContract As ShowSelectContractEventHandler
    Public Event ToggleGuidanceAddNote As ToggleGuidanceAddNoteEventHandler
    Public Event AddNewType As AddNewTypeEventHandler
    Public Event AddNewClause As AddNewClauseEventHandler
    Public Event AddNewClauseWorkSection As AddNewClauseWorkSectionEventHandler
    Public Event DuplicateClauseWorkSection As DuplicateClauseWorkSectionEventHandler
    Public Event HandleCustomManufacturer As HandleCustomManufacturerEventHandler
    Public Event EditCustomManufacturer As EditCustomManufacturerEventHandler
    Public Event RemoveSystemClause As RemoveSystemClauseEventHandler
    ''' <summary>
    ''' Adding, editing and deleting a user guidance note are separate events, so a listener must
    ''' subscribe to all three to see every change.
    ''' </summary>
    Public Event AddUserGuidanceNote As AddUserGuidanceNoteEventHandler
    Public Event EditUserGuidanceNote As EditUserGuidanceNoteEventHandler
    Public Event DeleteUserGuidanceNote As DeleteUserGuidanceNoteEventHandler
    Public Event RefreshComparisonReport As RefreshComparisonReportEventHandler
    Public Event RefreshSummaryReport As RefreshSummaryReportEventHandler

End Class
