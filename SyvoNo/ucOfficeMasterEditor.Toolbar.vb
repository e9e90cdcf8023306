Option Explicit On

Imports DorvaBex
Imports ElteNex.UI

''' <summary>
''' The members of IEditorToolbar that no other file of the editor implements: the selection the
''' ribbon reads, and the navigator's list and tree notifications, which an office-master editor
''' (with no list or tree of the job) has nothing to do for.
''' </summary>
Partial Public Class ucOfficeMasterEditor

    ''' <summary>
    ''' An empty string is returned when nothing is selected, so callers always get a string and
    ''' never Nothing.
    ''' </summary>
    Public Function GetCurrentTitle() As String Implements IEditorToolbar.GetCurrentTitle
        If m_objSelectedEntity IsNot Nothing Then Return m_objSelectedEntity.Title
        Return ""
    End Function

    ''' <summary>
    ''' This reads the same field as GetCurrentTitle, so the title and the selected clause always
    ''' describe the same entity.
    ''' </summary>
    Public ReadOnly Property SelectedClause As Entity Implements IEditorToolbar.SelectedClause
        Get
            Return m_objSelectedEntity
        End Get
    End Property

    ''' <summary>
    ''' TryCast gives Nothing when m_objEntity is missing or is not a SystemEntity, so the ribbon
    ''' sees no system rather than an exception.
    ''' </summary>
    Public ReadOnly Property SelectedSystem As SystemEntity Implements IEditorToolbar.SelectedSystem
        Get
            Return TryCast(m_objEntity, SystemEntity)
        End Get
    End Property

    ''' <summary>
    ''' The schedule field is returned as it stands, so it is Nothing whenever no schedule has been
    ''' set.
    ''' </summary>
    Public ReadOnly Property SelectedSchedule As Schedule Implements IEditorToolbar.SelectedSchedule
        Get
            Return m_objSchedule
        End Get
    End Property

    ''' <summary>
    ''' This reads m_objSelectedClassificationItem, while SelectedWorkSection reads
    ''' m_objClassificationItem; the two fields are separate and must not be swapped.
    ''' </summary>
    Public ReadOnly Property SelectedClassificationItem As ClassificationItem Implements IEditorToolbar.SelectedClassificationItem
        Get
            Return m_objSelectedClassificationItem
        End Get
    End Property

    Public ReadOnly Property SelectedWorkSection As ClassificationItem Implements IEditorToolbar.SelectedWorkSection
        Get
            Return m_objClassificationItem
        End Get
    End Property

    ''' <summary>
    ''' With no list in this editor, Nothing is returned, so any caller must check for Nothing
    ''' before using the control.
    ''' </summary>
    Public ReadOnly Property ListViewControl As ListView Implements IEditorToolbar.ListViewControl
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' No sort manager exists either, so Nothing is returned for the same reason.
    ''' </summary>
    Public ReadOnly Property ListViewSortManager As ListViewSortManager Implements IEditorToolbar.ListViewSortManager
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' An empty array is returned instead of Nothing, so a caller's loop over the checked systems
    ''' runs zero times without a null check.
    ''' </summary>
    Public ReadOnly Property ListViewCheckedSystems As SystemEntity() Implements IEditorToolbar.ListViewCheckedSystems
        Get
            Return New SystemEntity() {}
        End Get
    End Property

    ' The validate notifications reach the editor through ObjectModelManager's events (joined in
    ' ucOfficeMasterEditor.ValidateActions.vb); the host's broadcast has nothing more to do here.
    Public Sub RefreshValidateFlags() Implements IEditorToolbar.RefreshValidateFlags
    End Sub

    ''' <summary>
    ''' Like RefreshValidateFlags, this body is empty, so the host's call changes no state in this
    ''' editor.
    ''' </summary>
    Public Sub SuppressValidateFlags() Implements IEditorToolbar.SuppressValidateFlags
    End Sub

    ''' <summary>
    ''' The clause, renumber, switch-user and accept-reject handlers have empty bodies, so their
    ''' entity and Hashtable arguments are never read and may be Nothing.
    ''' </summary>
    Public Sub HandleAcceptClauseChange(ByVal objEntity As Object, ByVal objUserInfo As Hashtable) Implements IEditorToolbar.HandleAcceptClauseChange
    End Sub

    Public Sub HandleRenumberClause(ByVal objSpecification As Object, ByVal objUserInfo As Hashtable) Implements IEditorToolbar.HandleRenumberClause
    End Sub

    Public Sub HandleSwitchToUser(ByVal objEntity As Object) Implements IEditorToolbar.HandleSwitchToUser
    End Sub

    Public Sub HandleValidateAcceptRejectNotification(ByVal objSender As Object, ByVal objUserInfo As Hashtable) Implements IEditorToolbar.HandleValidateAcceptRejectNotification
    End Sub

    ' The editor has no tree or list of the job.
    Public Sub AddEntitiesToTreeView(ByVal objParentSystems() As Guid) Implements IEditorToolbar.AddEntitiesToTreeView
    End Sub

    ''' <summary>
    ''' The node removal and title update calls have empty bodies, so entity IDs and titles sent
    ''' here are dropped.
    ''' </summary>
    Public Sub RemoveEntityNodes(ByVal entityIds() As Guid) Implements IEditorToolbar.RemoveEntityNodes
    End Sub

    Public Sub UpdateEntityTitle(ByVal entityId As Guid, ByVal title As String, ByVal suffix As String) Implements IEditorToolbar.UpdateEntityTitle
    End Sub

    Public Sub AddEditableWorkSectionItemNode(ByVal objClassificationItem As ClassificationItem) Implements IEditorToolbar.AddEditableWorkSectionItemNode
    End Sub

    Public Sub RemoveClassificationItemNode(ByVal objClassificationItem As ClassificationItem) Implements IEditorToolbar.RemoveClassificationItemNode
    End Sub

    ''' <summary>
    ''' Schedule and system node calls are empty as well, so a changed schedule or system is not
    ''' shown anywhere through these members.
    ''' </summary>
    Public Sub AddScheduleToTreeView(ByVal objSchedule As Schedule) Implements IEditorToolbar.AddScheduleToTreeView
    End Sub

    Public Sub UpdateScheduleNode(ByVal objSchedule As Schedule) Implements IEditorToolbar.UpdateScheduleNode
    End Sub

    Public Sub RemoveScheduleNode(ByVal objSchedule As Schedule) Implements IEditorToolbar.RemoveScheduleNode
    End Sub

    Public Sub UpdateSystemNode(ByVal objSystem As SystemEntity) Implements IEditorToolbar.UpdateSystemNode
    End Sub

    Public Sub RemoveSystemNode(ByVal objSystems() As SystemEntity) Implements IEditorToolbar.RemoveSystemNode
    End Sub

End Class
