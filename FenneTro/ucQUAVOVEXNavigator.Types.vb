' Declares the delegate signatures and private enumerations shared across the partial
' ucQUAVOVEXNavigator user control. The delegates fix the parameter shapes of its callbacks,
' passing QUAVOVEXNavigatorNodeTag items either singly or as arrays. The enums name its view
' layout, its operating mode and the numeric codes for clause and library filters.
Imports Microsoft.ApplicationInsights
Imports Microsoft.ApplicationInsights.DataContracts
Imports JalriVik.CreateMenus
Imports JalriVik.SearchController
Imports QUAVOVEXLogging
Imports ElteNex
Imports ElteNex.QUAVOVEXOnlineService
Imports ElteNex.QUAVOVEXSpecManMethods
Imports ElteNex.ProjectChoice
Imports DorvaBex
Imports DorvaBex.CAWS
Imports DorvaBex.CheckMethods
Imports DorvaBex.Entity
Imports DorvaBex.ExistingSpecifications
Imports DorvaBex.ProjectActions
Imports DorvaBex.RelationshipMethods
Imports DorvaBex.SpecSections
Imports QUAVOVEXSpecificationMisc
Imports FenneTro.ucClauseListViewNew
Imports QUAVOVEXSpecificationUtil

Partial Public Class ucQUAVOVEXNavigator
    Inherits System.Windows.Forms.UserControl

#Region "Variables & Properties"

#Region "Delegates"

    Public Delegate Sub LostConnectionEventHandler()
    Public Delegate Sub ForceLicenceTimerPingEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Carries the one selected node tag, while NoItemSelectedEventHandler below passes only the
    ''' sender.
    ''' </summary>
    Public Delegate Sub ItemSelectedEventHandler(ByVal sender As Object, ByVal objClassificationItem As QUAVOVEXNavigatorNodeTag)
    Public Delegate Sub NoItemSelectedEventHandler(ByVal sender As Object)
    ''' <summary>
    ''' These three take an array of tags, so one call can carry several nodes, whereas the
    ''' office-master remove and edit delegates below take a single tag.
    ''' </summary>
    Public Delegate Sub AddSectionToSpecEventHandler(ByVal sender As Object, ByVal objClauseNodeInfo() As QUAVOVEXNavigatorNodeTag)
    Public Delegate Sub AddSystemToSpecEventHandler(ByVal sender As Object, ByVal objClauseNodeInfo() As QUAVOVEXNavigatorNodeTag)
    Public Delegate Sub AddClauseToOfficeMasterEventHandler(ByVal sender As Object, ByVal objClauseNodeInfo() As QUAVOVEXNavigatorNodeTag)
    Public Delegate Sub RemoveOfficeMasterEventHandler(ByVal sender As Object, ByVal objClauseNodeInfo As QUAVOVEXNavigatorNodeTag)
    Public Delegate Sub OpenOfficeMasterForEditEventHandler(ByVal sender As Object, ByVal objClauseNodeInfo As QUAVOVEXNavigatorNodeTag)
    ''' <summary>
    ''' Unlike the delegates above, these two pass no sender, only the data.
    ''' </summary>
    Public Delegate Sub SelectAddToJobWithSystemsEventHandler(ByVal objSelectedTag As QUAVOVEXNavigatorNodeTag, ByVal strNotation As String)
    Public Delegate Sub AddChildClauseToKeywordInSpecEventHandler(ByVal objChildClause As ElteNex.QUAVOVEXOnlineService.EntityClassificationItem, ByVal objSystemID As Guid, ByVal strQUAVOVEXKeywordID As String)


#End Region

    Private Enum QUAVOVEXNavigatorModes
        TreeView
        ListView
    End Enum

    ''' <summary>
    ''' Members are numbered implicitly from 0, so an unassigned variable of this type reads as
    ''' Normal.
    ''' </summary>
    Private Enum enumMode
        Normal
        ClausePicker
        CAWSBrowser
    End Enum

    ''' <summary>
    ''' Values start at 1, so an uninitialised variable of this type holds 0 and matches no named
    ''' filter.
    ''' </summary>
    Private Enum ClauseFilter
        ContractSpecific = 1
        ContractCommon = 2
        SystemOutline = 3
        ManufacturerProduct = 4
        CustomProduct = 5
        Execution = 6
        Performance = 7
        Completion = 8
        FacilityManagement = 9
    End Enum

    ''' <summary>
    ''' Also numbered from 1, so the default value 0 matches no member.
    ''' </summary>
    Private Enum LibraryFilter
        ProjectManagement = 1
        Architecture = 2
        Services = 3
        StructureLib = 4
        Landscape = 5
        OfficeMasters = 6
    End Enum

#End Region

End Class
