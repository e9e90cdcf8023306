Imports DorvaBex
Imports ElteNex.UI

''' <summary>
''' The members of IEditorToolbar that concern clauses and the navigator (its selection, list and
''' tree): the project-details editor shows the job's details, not its clauses, so it has no
''' clause, system, list or tree for them.
''' </summary>
Partial Public Class ucGenericEditor

    ''' <summary>
    ''' With no clause shown, the selection is always Nothing, so code that reads it through
    ''' IEditorToolbar must test for Nothing before using any member of the result.
    ''' </summary>
    Public ReadOnly Property SelectedClause As Entity Implements IEditorToolbar.SelectedClause
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' No system is ever selected here, and Nothing is returned whatever state the editor is in.
    ''' </summary>
    Public ReadOnly Property SelectedSystem As SystemEntity Implements IEditorToolbar.SelectedSystem
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Nothing is returned here too, since this editor holds no schedule.
    ''' </summary>
    Public ReadOnly Property SelectedSchedule As Schedule Implements IEditorToolbar.SelectedSchedule
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing, as the other selection properties do.
    ''' </summary>
    Public ReadOnly Property SelectedClassificationItem As ClassificationItem Implements IEditorToolbar.SelectedClassificationItem
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Both work-section properties return Nothing, so a caller can't tell the selected section
    ''' from the current one in this editor.
    ''' </summary>
    Public ReadOnly Property SelectedWorkSection As ClassificationItem Implements IEditorToolbar.SelectedWorkSection
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property CurrentWorksection As ClassificationItem Implements IEditorToolbar.CurrentWorksection
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' This editor has no list, so both the control and its sort manager are Nothing, and reading a
    ''' column or sort order through them raises a NullReferenceException.
    ''' </summary>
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

    ''' <summary>
    ''' Unlike the properties above, this returns a new empty array rather than Nothing. A caller
    ''' can loop over it or read its Length of 0 without a null check, and each call makes a fresh
    ''' array.
    ''' </summary>
    Public ReadOnly Property ListViewCheckedSystems As SystemEntity() Implements IEditorToolbar.ListViewCheckedSystems
        Get
            Return New SystemEntity() {}
        End Get
    End Property

    ''' <summary>
    ''' The four text functions return String.Empty, not Nothing, so String.IsNullOrEmpty is true
    ''' for each result and string operations on it don't fail.
    ''' </summary>
    Public Function GetCurrentNotation() As String Implements IEditorToolbar.GetCurrentNotation
        Return String.Empty
    End Function

    Public Function GetCurrentOfficeMasterID() As String Implements IEditorToolbar.GetCurrentOfficeMasterID
        Return String.Empty
    End Function

    Public Function GetCurrentSourceID() As String Implements IEditorToolbar.GetCurrentSourceID
        Return String.Empty
    End Function

    Public Function GetCurrentTitle() As String Implements IEditorToolbar.GetCurrentTitle
        Return String.Empty
    End Function

    ' No clause, keyword or validate flag is shown in this editor, and it has no tree.
    Public Sub UpdateEntityTitle(ByVal entityId As Guid, ByVal title As String, ByVal suffix As String) Implements IEditorToolbar.UpdateEntityTitle
    End Sub

    ''' <summary>
    ''' The body is empty, so a host that answers a keyword-name request through this method changes
    ''' nothing here.
    ''' </summary>
    Public Sub UpdateKeywordName(ByVal objKeywordID As Guid, ByVal strKeywordName As String) Implements IEditorToolbar.UpdateKeywordName
    End Sub

    ''' <summary>
    ''' Refreshing and suppressing flags both do nothing, so these calls can come in any order or be
    ''' repeated.
    ''' </summary>
    Public Sub RefreshValidateFlags() Implements IEditorToolbar.RefreshValidateFlags
    End Sub

    Public Sub SuppressValidateFlags() Implements IEditorToolbar.SuppressValidateFlags
    End Sub

    ''' <summary>
    ''' The notification handlers ignore their arguments, so a Nothing entity or user-info table
    ''' passes through without error.
    ''' </summary>
    Public Sub HandleAcceptClauseChange(ByVal objEntity As Object, ByVal objUserInfo As Hashtable) Implements IEditorToolbar.HandleAcceptClauseChange
    End Sub

    Public Sub HandleRenumberClause(ByVal objSpecification As Object, ByVal objUserInfo As Hashtable) Implements IEditorToolbar.HandleRenumberClause
    End Sub

    Public Sub HandleSwitchToUser(ByVal objEntity As Object) Implements IEditorToolbar.HandleSwitchToUser
    End Sub

    Public Sub HandleValidateAcceptRejectNotification(ByVal objSender As Object, ByVal objUserInfo As Hashtable) Implements IEditorToolbar.HandleValidateAcceptRejectNotification
    End Sub

    ''' <summary>
    ''' The tree methods accept any array or item, empty or Nothing, and keep no state between
    ''' calls.
    ''' </summary>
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

    ''' <summary>
    ''' This has an event-handler signature, so it can be attached to an event, but it does nothing
    ''' when that event is raised.
    ''' </summary>
    Public Sub SaveOfficeMaster(ByVal sender As Object, ByVal e As EventArgs) Implements IEditorToolbar.SaveOfficeMaster
    End Sub

End Class
