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
    ''' The ID is typed Object here but String in the delete event, so a handler must cast it to the
    ''' type the raiser passes.
    ''' </summary>
    Public Event EditUserGuidanceNote(ByVal uniqueID As Object)
    Public Event DeleteUserGuidanceNote(ByVal userGuidanceNoteID As String)
    Public Event ShowProjectDetailsWindow()

    Public Event CreateScheduleFromEntity(ByVal worksectionReference As String)
    Public Event RefreshSystemEditor()
    Public Event RefreshWorksectionEditor()
    Public Event RefreshScopeEditor()
    Public Event RefreshScheduleEditor()
    Public Event EditManufacturer(ByVal systemReference As String, ByVal manufacturerID As Integer)
    ''' <summary>
    ''' Raising this with no handler attached does nothing, so a host that doesn't subscribe gets no
    ''' notice.
    ''' </summary>
    Public Event ServiceAccessDenied()
    Public Event LostConnection()
    ''' <summary>
    ''' These have no return value or ByRef parameter, so a handler cannot pass a name back through
    ''' the event.
    ''' </summary>
    Public Event GetOriginalKeywordName(ByVal keywordID As Integer)
    Public Event GetOrignalClauseName(ByVal clauseID As Integer)
    Public Event ToggleGuidanceAddUserNote()
    Public Event AddEntityToOfficeMaster(systemRef As String, worksectionRef As String, clauseRef As String)
    ''' <summary>
    ''' Every handler must match this signature exactly; changing a parameter breaks each Handles or
    ''' AddHandler binding.
    ''' </summary>
    Public Event CtrlAndKeyPressed(C As Char, ByVal ctrlSpaceEntityType As QUAVOVEXDataProviders.Caching.QUAVOVEXDataProviders.TrackingObject.eCtrlSpaceType, editingChildWS As Boolean, editingChildCL As Boolean, useShortRef As Boolean)

    Public Event ShowUpdateTab()
    'QUAVOVEX Plus event
    Public Event ShowQUAVOVEXPlus()
    Public Event ShowQUAVOVEXPlusManufacturerPage(ByVal manufacturerID As Integer)

#End Region

End Class
