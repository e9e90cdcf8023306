' Gates and launches a milestone comparison. When the request compares against today, the user
' first deals with local unsaved edits and then with edits by other users, each through a modal
' dialog that can stop the comparison. Both edit lists are narrowed to the request's system or
' prelim scope by the shared filter. A progress dialog suited to a full-spec or a specific
' comparison is then built and handed to the injected comparison performer. The caller's
' completion handler is attached to the performer's event just before that.
Imports FenviTo
Imports DorvaBex
Imports QuataLix
Imports ElteNex
Imports System.Windows.Forms.DialogResult

Public Class CompareMilestones
    Private _specification As Specification
    Private _mainForm As frmMain
    Private _performComparison As IPerformMilestoneComparison

    Public Sub New(specification As Specification, mainForm As frmMain,
                   performComparison As IPerformMilestoneComparison)
        _specification = specification
        _mainForm = mainForm
        _performComparison = performComparison
    End Sub

    ''' <summary>
    ''' The onComplete handler is attached before CompareWithProgress runs, so the performer's
    ''' completion event reaches it. An early exit from either edit check returns before anything is
    ''' attached.
    ''' </summary>
    Public Sub StartComparison(request As PerformMilestoneComparisonRequest,
                               onComplete As IPerformMilestoneComparison.ComparisonCompleteEventHandler)
        ' Both edit checks run only for comparisons against today. The local check runs first, so
        ' cancelling it means the other-users check is never shown.
        If request.IsComparingToday Then
            If Not ShouldContinueWithUnSavedChanges(request) Then Exit Sub
            If Not ShouldContinueWhenOthersEditing(request) Then Exit Sub
        End If

        Dim status As frmCacheProgress
        ' Any type other than FullSpec, including System and Prelim, gets the specific-comparison
        ' dialog.
        If request.Type = PerformMilestoneComparisonRequestType.FullSpec Then
            status = New frmCacheProgress(_mainForm, New CacheProgressDialogType(CacheProgressDialogType.Type.PerformingFullSpecComparison))
        Else
            status = New frmCacheProgress(_mainForm, New CacheProgressDialogType(CacheProgressDialogType.Type.PerformingSpecificComparison))
        End If

        AddHandler _performComparison.ComparisonComplete, onComplete
        _performComparison.CompareWithProgress(request, status)
    End Sub

    ''' <summary>
    ''' The save-all dialog appears only when scoped local changes exist. Only Cancel stops the
    ''' comparison; any other dialog result lets it continue.
    ''' </summary>
    Private Function ShouldContinueWithUnSavedChanges(request As PerformMilestoneComparisonRequest) As Boolean
        If AreThereChanges(request) Then
            Dim listOfChanges = GetListOfLocalEdits(request)
            Dim saveAllDialog = New frmSaveAll(listOfChanges, frmSaveAll.SaveAllType.PerformDatedComparison, Nothing)
            Dim dialogResult = saveAllDialog.ShowDialog()

            If dialogResult = Windows.Forms.DialogResult.Cancel Then Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Unlike the local check, any result other than OK stops the comparison, so closing the dialog
    ''' without confirming aborts it. An empty filtered list skips the dialog entirely.
    ''' </summary>
    Private Function ShouldContinueWhenOthersEditing(request As PerformMilestoneComparisonRequest) As Boolean
        Dim filteresSaveItems As List(Of SaveDeleteDlgItems) = GetListOfOtherEdits(request)
        If filteresSaveItems.Count > 0 Then
            Dim otherEditingJobDlg = New frmOtherUsersEditingJob(filteresSaveItems,
                                                             frmOtherUsersEditingJob.OthersEditingJobType.PerformComparison,
                                                             frmAbstractSaveDelete.ItemType.NoItem, Nothing)
            Dim dlgResult As DialogResult = otherEditingJobDlg.ShowDialog()

            If dlgResult <> Windows.Forms.DialogResult.OK Then
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns False without looking at save items when the job is a quick job or no editors are
    ''' active. FullSpec checks every save item, while System and Prelim check by the entity ID or
    ''' the classification item ID. Any other type yields False.
    ''' </summary>
    Private Function AreThereChanges(request As PerformMilestoneComparisonRequest) As Boolean
        Dim activeEditors = QuataLix.ActiveEditors.GetInstance.ActiveEditorIDs.ToArray
        If _specification.IsQuickJob OrElse Not activeEditors.Any Then Return False

        Select Case request.Type
            Case PerformMilestoneComparisonRequestType.FullSpec
                Return _specification.SaveListManager.HasSaveItems
            Case PerformMilestoneComparisonRequestType.System
                Return _specification.SaveListManager.HasSaveItems(request.System.EntityID)
            Case PerformMilestoneComparisonRequestType.Prelim
                Return _specification.SaveListManager.HasSaveItems(request.Prelim.ClassificationItemID)
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Other users' edits are gathered for the whole specification and then narrowed to the
    ''' request's scope, the same way local edits are.
    ''' </summary>
    Private Function GetListOfOtherEdits(request As PerformMilestoneComparisonRequest) As List(Of SaveDeleteDlgItems)
        Dim multiEditList = OtherUsersEditingJobHelper.GetMultiUserEditors(_specification)
        Return FilterSaveItems(multiEditList, request)
    End Function

    Private Function GetListOfLocalEdits(request As PerformMilestoneComparisonRequest) As List(Of SaveDeleteDlgItems)
        Dim activeEditors = QuataLix.ActiveEditors.GetInstance.ActiveEditorIDs.ToArray
        Dim saveDeleteDTO As New SaveDeleteDlgDTO(activeEditors, _specification)
        Dim saveItems As List(Of SaveDeleteDlgItems) = saveDeleteDTO.GetAllSaveItems
        Return FilterSaveItems(saveItems, request)
    End Function


    ''' <summary>
    ''' Used for both the local and the other-users edit lists. System and Prelim requests are
    ''' narrowed; FullSpec and any other type return the original list unchanged.
    ''' </summary>
    Private Function FilterSaveItems(originalList As List(Of SaveDeleteDlgItems),
                                     request As PerformMilestoneComparisonRequest) As List(Of SaveDeleteDlgItems)
        Select Case request.Type
            Case PerformMilestoneComparisonRequestType.System
                Return FilterBySystemEntity(originalList, request.System)
            Case PerformMilestoneComparisonRequestType.Prelim
                Return FilterByClassificationItem(originalList, request.Prelim)
        End Select
        Return originalList
    End Function

    ''' <summary>
    ''' An item is kept when its ChildID is the system's own ID, or appears among the parent system
    ''' IDs of any child entity, or when it is a note whose notation equals the system's formatted
    ''' notation. Child entities are fetched once, before filtering, rather than once per item.
    ''' </summary>
    Private Function FilterBySystemEntity(originalList As List(Of SaveDeleteDlgItems), system As SystemEntity) _
            As List(Of SaveDeleteDlgItems)
        Dim childEntities = system.GetChildEntities(False)
        Return originalList.Where(Function(x)
                                      Return (x.ChildID = system.EntityID OrElse
                                            childEntities.Any(Function(c)
                                                                  Return c.GetParentSystemIDs.Contains(x.ChildID)
                                                              End Function)) OrElse
                                              (x.ListItemType = SaveDeleteDlgItems.ListItemTypes.Note AndAlso
                                               x.ChildNotation = system.FormatedNotation)
                                  End Function).ToList
    End Function

    ''' <summary>
    ''' Same shape as the system filter. An item is kept when its ChildID equals this item's ID, or
    ''' equals the ParentClassificationItemID of any child returned by
    ''' GetChildClassificationItems(True), or when it is a note with a matching formatted notation.
    ''' </summary>
    Private Function FilterByClassificationItem(originalList As List(Of SaveDeleteDlgItems),
                                                classificationItem As ClassificationItem) As List(Of SaveDeleteDlgItems)
        Dim childClassItems = classificationItem.GetChildClassificationItems(True)
        Return originalList.Where(
                Function(x)
                    Return (x.ChildID = classificationItem.ClassificationItemID OrElse
                            childClassItems.Any(Function(c)
                                                    Return c.ParentClassificationItemID = x.ChildID
                                                End Function)) OrElse
                           (x.ListItemType = SaveDeleteDlgItems.ListItemTypes.Note AndAlso
                            x.ChildNotation = classificationItem.FormatedNotation)
                End Function).ToList
    End Function
End Class
