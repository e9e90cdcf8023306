Imports DorvaBex
Imports ElteNex.UI

''' <summary>
''' The members of IEditorToolbar that the project navigator uses (its selection, list and tree);
''' for a specification editor they give the editor's own item and its selection, and it has no
''' list or tree to update.
''' </summary>
Partial Public Class ucSpecificationEditor

    Public ReadOnly Property SelectedClause As Entity Implements IEditorToolbar.SelectedClause
        Get
            Return m_objSelectedEntity
        End Get
    End Property

    Public ReadOnly Property SelectedSystem As SystemEntity Implements IEditorToolbar.SelectedSystem
        Get
            Return m_objSystem
        End Get
    End Property

    Public ReadOnly Property SelectedSchedule As Schedule Implements IEditorToolbar.SelectedSchedule
        Get
            Return m_objSchedule
        End Get
    End Property

    Public ReadOnly Property SelectedClassificationItem As ClassificationItem Implements IEditorToolbar.SelectedClassificationItem
        Get
            Return m_objClassificationItem
        End Get
    End Property

    Public ReadOnly Property SelectedWorkSection As ClassificationItem Implements IEditorToolbar.SelectedWorkSection
        Get
            Return m_objClassificationItem
        End Get
    End Property

    Public ReadOnly Property ListViewControl As ListView Implements IEditorToolbar.ListViewControl
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ListViewSortManager As ListViewSortManager Implements IEditorToolbar.ListViewSortManager
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ListViewCheckedSystems As SystemEntity() Implements IEditorToolbar.ListViewCheckedSystems
        Get
            Return New SystemEntity() {}
        End Get
    End Property

    ''' <summary>The validate flags of the page follow clsOMManger's events; this shows or hides the panel.</summary>
    Public Sub RefreshValidateFlags() Implements IEditorToolbar.RefreshValidateFlags
        If m_bEditorLoaded Then ShowValidateChangedPanel(HasOutstandingValidateActions())
    End Sub

    Public Sub SuppressValidateFlags() Implements IEditorToolbar.SuppressValidateFlags
        If m_bEditorLoaded Then ShowValidateChangedPanel(False)
    End Sub

    ' The editor gets these notifications through clsOMManger's events (ClauseAcceptChange,
    ' ClauseRenumber, ClauseSwitchToUser, ValidateAcceptReject), joined in ucSpecificationEditor.PageLoadingAndRelays.vb.
    Public Sub HandleAcceptClauseChange(ByVal objEntity As Object, ByVal objUserInfo As Hashtable) Implements IEditorToolbar.HandleAcceptClauseChange
    End Sub

    Public Sub HandleRenumberClause(ByVal objSpecification As Object, ByVal objUserInfo As Hashtable) Implements IEditorToolbar.HandleRenumberClause
    End Sub

    Public Sub HandleSwitchToUser(ByVal objEntity As Object) Implements IEditorToolbar.HandleSwitchToUser
    End Sub

    Public Sub HandleValidateAcceptRejectNotification(ByVal objSender As Object, ByVal objUserInfo As Hashtable) Implements IEditorToolbar.HandleValidateAcceptRejectNotification
    End Sub

    ' The editor has no tree of the job: the navigator's tree updates have nothing to do here.
    Public Sub AddEntitiesToTreeView(ByVal objParentSystems() As Guid) Implements IEditorToolbar.AddEntitiesToTreeView
    End Sub

    Public Sub RemoveEntityNodes(ByVal entityIds() As Guid) Implements IEditorToolbar.RemoveEntityNodes
    End Sub

    Public Sub AddEditableWorkSectionItemNode(ByVal objClassificationItem As ClassificationItem) Implements IEditorToolbar.AddEditableWorkSectionItemNode
    End Sub

    Public Sub RemoveClassificationItemNode(ByVal objClassificationItem As ClassificationItem) Implements IEditorToolbar.RemoveClassificationItemNode
    End Sub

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

    ''' <summary>Office masters are saved by the office-master editor (020); a job's editor has none.</summary>
    Public Sub SaveOfficeMaster(ByVal sender As Object, ByVal e As EventArgs) Implements IEditorToolbar.SaveOfficeMaster
    End Sub

End Class
