Imports DorvaBex

Namespace UI
    ''' <summary>
    ''' The members of IEditorToolbar that pass the job's own items (DorvaBex): the selection of
    ''' the editor or navigator and the updates of its tree when items change.
    ''' </summary>
    Partial Public Interface IEditorToolbar

        ReadOnly Property SelectedClause() As Entity
        ReadOnly Property SelectedSystem() As SystemEntity
        ReadOnly Property SelectedSchedule() As Schedule
        ReadOnly Property SelectedClassificationItem() As ClassificationItem
        ReadOnly Property SelectedWorkSection() As ClassificationItem
        ReadOnly Property CurrentWorksection() As ClassificationItem
        ReadOnly Property ListViewCheckedSystems() As SystemEntity()

        Sub AddEditableWorkSectionItemNode(ByVal objClassificationItem As ClassificationItem)
        Sub RemoveClassificationItemNode(ByVal objClassificationItem As ClassificationItem)
        Sub AddScheduleToTreeView(ByVal objSchedule As Schedule)
        Sub UpdateScheduleNode(ByVal objSchedule As Schedule)
        Sub RemoveScheduleNode(ByVal objSchedule As Schedule)
        Sub UpdateSystemNode(ByVal objSystem As SystemEntity)
        Sub RemoveSystemNode(ByVal objSystems() As SystemEntity)

    End Interface
End Namespace
