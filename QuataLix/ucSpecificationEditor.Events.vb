' Declares the events this specification editor control exposes so its hosting form can open other
' editors and windows, refresh related views, react to service access and connection failures, and
' supply names the control cannot look up itself. Handlers receive either the affected domain
' objects or their identifiers.
Imports DevComponents.AdvTree
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Client
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.Tree
Imports QUAVOVEX.Common
Imports QUAVOVEX.Core.Common
Imports QUAVOVEX.Core.Enumerations
Imports QUAVOVEX.Core.Model
Imports QUAVOVEX.Core.Categorisation
Imports QUAVOVEX.Core.Extensions
Imports QUAVOVEX.Core.Identifiers
Imports QUAVOVEX.Core.Structure
Imports QUAVOVEX.DataProviders.Caching
Imports System.ServiceModel
Imports DevComponents.TreeGX
Imports QUAVOVEX.DataProviders

Public Partial Class ucSpecificationEditor : Inherits System.Windows.Forms.UserControl : Implements ElteNex.UI.IEditorToolbar

#Region "Events"
    ''' <summary>
    ''' Edit and delete share one signature, passing both the owning spec object and the note so a
    ''' handler can find the note within its parent.
    ''' </summary>
    Public Event EditUserGuidanceNote(ByVal sender As Object, ByVal objParentObject As DorvaBex.QUAVOVEXSpecObject, ByVal objUserGuidance As DorvaBex.UserGuidance)
    Public Event DeleteUserGuidanceNote(ByVal sender As Object, ByVal objParentObject As DorvaBex.QUAVOVEXSpecObject, ByVal objUserGuidance As DorvaBex.UserGuidance)
    Public Event ShowProjectDetailsWindow(ByVal sender As Object, ByVal objEditorType As ElteNex.Enums.modEnum.ProjectDetailEditorTypes)

    Public Event CreateScheduleFromEntity(ByVal objEntity As DorvaBex.Entity)
    Public Event RefreshSystemEditor(ByVal objSystem As DorvaBex.SystemEntity)
    Public Event RefreshWorksectionEditor(ByVal objWorksection As DorvaBex.ClassificationItem)
    Public Event RefreshScopeEditor()
    Public Event RefreshScheduleEditor(ByVal objSchedule As DorvaBex.Schedule)
    Public Event EditManufacturer(ByVal sender As Object, ByVal objKeyword As DorvaBex.Keyword, ByVal objManufacturer As DorvaBex.Manufacturer)
    ''' <summary>
    ''' Both failure events carry no arguments, so a handler learns only that access was denied or
    ''' the connection was lost, not which call failed.
    ''' </summary>
    Public Event ServiceAccessDenied()
    Public Event LostConnection()
    ''' <summary>
    ''' The host answers through UpdateKeywordName / UpdateEntityTitle on the sender.
    ''' </summary>
    Public Event GetOriginalKeywordName(ByVal sender As ucSpecificationEditor, ByVal objKeywordID As Guid)
    ''' <summary>
    ''' Like the keyword request above, the sender is typed as the editor itself, so a handler can
    ''' reply on it without a cast.
    ''' </summary>
    Public Event GetOrignalClauseName(ByVal sender As ucSpecificationEditor, ByVal objEntityID As Guid)
    Public Event ToggleGuidanceAddUserNote(ByVal bEnabled As Boolean)
    ''' <summary>
    ''' Identifies the entity and its parent system by Guid rather than passing the objects
    ''' themselves.
    ''' </summary>
    Public Event AddEntityToOfficeMaster(ByVal sender As ucSpecificationEditor, ByVal entityId As Guid, ByVal parentSystemId As Guid)
    Public Event CtrlAndKeyPressed(ByVal key As Keys)

    Public Event ShowUpdateTab()
    'QUAVOVEX Plus event
    Public Event ShowQUAVOVEXPlus(ByVal strEntityID As String, ByVal strGuidanceID As String, ByVal strManufacturerName As String, ByVal strProductName As String, ByVal enmSelectedEntityType As DorvaBex.Entity.enumEntityType, ByVal boolHasManufacturerClauseItem As Boolean, ByVal boolForceTab As Boolean)
    Public Event ShowQUAVOVEXPlusManufacturerPage(ByVal strManufacturerId As String)

#End Region

End Class
