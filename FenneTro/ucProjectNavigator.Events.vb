Imports DorvaBex.DataTypes
Imports ElteNex.UI
Imports DorvaBex.Entities
Imports System.Drawing.Printing
Imports System.Security
Imports QuadaTix

<Security.Permissions.PermissionSet(Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Partial Public Class ucProjectNavigator
    Inherits UserControl
    Implements IEditorToolbar

#Region "Private Members"

    ''' <summary>
    ''' Manages the sorting of the search results list
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents ListViewSorter As ListViewSortManager


#End Region

#Region "Events"

    ''' <summary>
    ''' Occurs when a classification heading is selected from the heading list
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ClassificationItemSelected(ByVal objClassificationItem As ClassificationItem)
    ''' <summary>
    ''' Occurs when a clause is selected from the data grid view
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ClauseSelected(ByVal objEntity As Entity)
    ''' <summary>
    ''' Occurs when a work section is selected from the explorer
    ''' </summary>
    ''' <remarks></remarks>
    Public Event HeadingSelected()
    ''' <summary>
    ''' Occurs when a download request is issued for a system clause
    ''' </summary>
    ''' <remarks></remarks>
    Public Event DownloadSystemClause(ByVal objClauseNodeInfo() As QUAVOVEXNavigatorNodeTag)
    ''' <summary>
    ''' Occurs when a download request is issued for a work section
    ''' </summary>
    ''' <remarks></remarks>
    Public Event DownloadWorkSection(ByVal objClassificationItemNodeInfo() As QUAVOVEXNavigatorNodeTag)
    ''' <summary>
    ''' Occurs when a create revision label request is issues with a tick number
    ''' </summary>
    ''' <remarks></remarks>
    Public Event CreateRevisionLabel()
    ''' <summary>
    ''' Occurs when a request is received to view revision summary of the master
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ViewProjectRevisionHistory()
    ''' <summary>
    ''' Occurs when a request is issued to display the scope of a system
    ''' </summary>
    ''' <remarks></remarks>
    Public Event DisplayScope()
    ''' <summary>
    ''' Occurs when a request is issues to wwitch to the system summary/edit tab
    ''' </summary>
    ''' <remarks></remarks>
    Public Event DisplaySystemEditor(ByVal objSystem As SystemEntity)
    ''' <summary>
    ''' Occurs when a request is received to visualise a rendering of the system
    ''' </summary>
    ''' <param name="systemGuid">is the unique ID for the system to visualise</param>
    ''' <remarks></remarks>
    Public Event VisualiseSystem(ByVal objSystem As SystemEntity)
    ''' <summary>
    ''' Occurs when a request is received to view revision summary of a system entity
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ViewSystemRevisionHistory(ByVal objSystem As SystemEntity)
    ''' <summary>
    ''' Occurs when a request is received to view prelim master history
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ViewPrelimRevisionHistory(ByVal objPrelim As ClassificationItem)
    ''' <summary>
    ''' Occurs when a request is issued to display the schedule editor
    ''' </summary>
    ''' <remarks></remarks>
    Public Event DisplayScheduleEditor(ByVal objSchedule As Schedule)
    ''' <summary>
    ''' Occurs when a request is issued to display the work section editor
    ''' </summary>
    ''' <remarks></remarks>
    Public Event DisplayWorkSectionEditor(ByVal objWorkSection As ClassificationItem)

    ''' <summary>
    ''' Occurs when a request is received to remove the system
    ''' </summary>
    ''' <remarks></remarks>
    Public Event RemoveSystem(ByVal objSystem As SystemEntity)

    ''' <summary>
    ''' Occurs when the user wants to duplicate a system
    ''' </summary>
    Public Event DuplicateSystemEntity(ByVal objSystem As SystemEntity, ByVal isDuplicateNTimes As Boolean)

#End Region

End Class
