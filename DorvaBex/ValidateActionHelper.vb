''' <summary>
''' Holds the state of one accept/reject pass as a single shared instance. Init must be called
''' before the marking methods.
''' </summary>
Public Class ValidateActionHelper

#Region "Class Overview and Creation Code"

    ' Singleton pattern code to create class
    Private Shared objInstance As ValidateActionHelper

    ''' <summary>
    ''' Creates new class if required and returns it.
    ''' </summary>
    Public Shared Function CurrentActionHelper() As ValidateActionHelper
        ' The instance and its properties persist between accept/reject passes until Reset is
        ' called.
        If objInstance Is Nothing Then objInstance = New ValidateActionHelper()
        Return objInstance
    End Function

    ''' <summary>
    ''' Only class that can create an instance of this class is this class itself. 
    ''' Clients cannot create instances. (Singleton Pattern)
    ''' </summary>
    Protected Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Properties"

    'ItemID of the item whose actions we want to lock on
    Private _ItemID As Guid = Guid.Empty
    Public Property ItemID As Guid
        Get
            Return _ItemID
        End Get
        Set(ByVal value As Guid)
            _ItemID = value
        End Set
    End Property

    'Parent System ID
    Private _ParentSystemOrPrelimIDs As List(Of Guid)
    Public Property ParentSystemOrPrelimIDs As List(Of Guid)
        Get
            Return _ParentSystemOrPrelimIDs
        End Get
        Set(ByVal value As List(Of Guid))
            _ParentSystemOrPrelimIDs = value
        End Set
    End Property

    'Whether to accept or reject
    Private _IsAccept As Boolean = False
    Public Property IsAccept As Boolean
        Get
            Return _IsAccept
        End Get
        Set(ByVal value As Boolean)
            _IsAccept = value
        End Set
    End Property

    Private _IsReject As Boolean = False
    Public Property IsReject As Boolean
        Get
            Return _IsReject
        End Get
        Set(ByVal value As Boolean)
            _IsReject = value
        End Set
    End Property

    Private _IsAcceptRejectChildren As Boolean = False
    Public Property IsAcceptRejectChildren As Boolean
        Get
            Return _IsAcceptRejectChildren
        End Get
        Set(ByVal value As Boolean)
            _IsAcceptRejectChildren = value
        End Set
    End Property


    Private _SuppressNotificationToUI As Boolean = False
    Public Property SuppressNotificationToUI As Boolean
        Get
            Return _SuppressNotificationToUI
        End Get
        Set(ByVal value As Boolean)
            _SuppressNotificationToUI = value
        End Set
    End Property

    Private Property Specification As Specification

    'Current editor id
    Private _CurrentEditorID As Guid = Guid.Empty
    Public Property CurrentEditorID As Guid
        Get
            Return _CurrentEditorID
        End Get
        Set(ByVal value As Guid)
            _CurrentEditorID = value
        End Set
    End Property

    Private _SuccessfullyUpdatedInDB As Boolean = False
    Public Property SuccessfullyUpdatedInDB As Boolean
        Get
            Return _SuccessfullyUpdatedInDB
        End Get
        Set(ByVal value As Boolean)
            _SuccessfullyUpdatedInDB = value
        End Set
    End Property

#End Region

#Region "Methods"

    Public Sub Init(ByVal spec As Specification, ByVal objItemID As Guid, ByVal objParentSystemOrPrelimIDs() As Guid, ByVal bIsAccept As Boolean, ByVal bIsReject As Boolean, ByVal bIsAcceptRejectChildren As Boolean)
        Init(spec, objItemID, objParentSystemOrPrelimIDs, bIsAccept, bIsReject, bIsAcceptRejectChildren, False)
    End Sub

    Public Sub Init(ByVal spec As Specification, ByVal objItemID As Guid, ByVal objParentSystemOrPrelimIDs() As Guid, ByVal bIsAccept As Boolean, ByVal bIsReject As Boolean, ByVal bIsAcceptRejectChildren As Boolean, ByVal bSuppressNotificationToUI As Boolean)
        Me.Specification = spec
        Me.ItemID = objItemID
        ' The array is copied into a new list, so removals during resolving never touch the
        ' caller's array. A Nothing array throws ArgumentNullException here.
        Me.ParentSystemOrPrelimIDs = objParentSystemOrPrelimIDs.ToList()
        Me.IsAccept = bIsAccept
        Me.IsReject = bIsReject
        Me.IsAcceptRejectChildren = bIsAcceptRejectChildren
        Me.SuppressNotificationToUI = bSuppressNotificationToUI
    End Sub

    ''' <summary>
    ''' Resets the variables of this class once accept/reject process is complete
    ''' </summary>
    Public Sub Reset()
        ' Only the shared reference is cleared. The next CurrentActionHelper call builds a fresh
        ' instance with default properties, while callers still holding the old instance keep its
        ' state.
        objInstance = Nothing
    End Sub

    ''' <summary>
    ''' Will mark the outstanding actions of the specified item as accepted
    ''' </summary>
    ''' <param name="listOfItemsToFind">If defined, then find all other items with any of these item IDs to mark as accepted</param>
    ''' <remarks></remarks>
    Public Sub MarkAllItemsAsAccepted(ByVal isStructural As Boolean, Optional ByVal listOfItemsToFind As List(Of Guid) = Nothing)
        If listOfItemsToFind Is Nothing Then
            ' With no list given, only actions whose ItemID is the current ItemID are resolved.
            listOfItemsToFind = {ItemID}.ToList
        End If

        Me.MarkAllItemsAsResolved(True, listOfItemsToFind, isStructural)
    End Sub

    ''' <summary>
    ''' Will mark the outstanding actions of the specified item as rejected
    ''' </summary>     
    ''' <param name="listOfItemsToFind">If defined, then find all other items with any of these item IDs to mark as rejected</param>
    ''' <remarks></remarks>
    Public Sub MarkAllItemsAsRejected(ByVal isStructural As Boolean, Optional ByVal listOfItemsToFind As List(Of Guid) = Nothing)
        If listOfItemsToFind Is Nothing Then
            ' With no list given, only actions whose ItemID is the current ItemID are resolved.
            listOfItemsToFind = {ItemID}.ToList
        End If
        Me.MarkAllItemsAsResolved(False, listOfItemsToFind, isStructural)
    End Sub

    ''' <summary>
    ''' Remove all active Validate Actions for a certain ItemID
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RemoveValidateActionsForSystem()
        For Each action As ValidateAction In Specification.GetOutstandingValidateActions(ItemID)

            ' Only outstanding actions of ItemID are removed, and each removal is passed the same
            ' single-item ID list.
            action.Remove({ItemID}.ToList, True, True, True)

        Next
    End Sub

    Private Sub MarkAllItemsAsResolved(ByVal IsAccepted As Boolean, ByVal listOfItemsToFind As List(Of Guid), ByVal isStructural As Boolean)
        ' This is Guid.Empty when no validate is incomplete. Actions linked to the current polling
        ' ID are excluded, so only older outstanding guidance is resolved.
        Dim isCurrentValidatePollingID As Guid = Specification.GetIncompleteValidatePollingIDOrEmpty

        'Get a list of the ValidateGuidance fields tied to those items but that aren't tied to this validate
        Dim listOfOutstandingValidateGuidanceRecordsToResolve = (
            From candidate In Specification.CacheAccessor.Read(Of ValidateAction)
            Where listOfItemsToFind.Contains(candidate.ItemID) AndAlso
                candidate.ActionStatus = ValidateAction.ValidateActionStatus.Pending AndAlso
                candidate.ValidateGuidanceLink.ValidatePollingID <> isCurrentValidatePollingID).ToList

        ' The fallback runs only when nothing was found for a single item. It takes unresolved
        ' actions under ItemID whose guidance source is that item, and it does not apply the
        ' polling ID filter used above.
        If listOfOutstandingValidateGuidanceRecordsToResolve.Count = 0 And listOfItemsToFind.Count = 1 Then

            '..heading updated and child entity inserted by the merge
            Dim listOfChildEntityActions = (From candidate In Specification.CacheAccessor.Read(Of ValidateAction)
                                           Where candidate.ParentSystemOrPrelimID = ItemID AndAlso candidate.ActionStatus = ValidateAction.ValidateActionStatus.Pending).ToList

            For Each action In listOfChildEntityActions

                If listOfItemsToFind.Contains(action.ValidateGuidanceLink.SourceItemID) Then
                    listOfOutstandingValidateGuidanceRecordsToResolve.Add(action)
                End If
            Next
        End If

        For Each action As ValidateAction In listOfOutstandingValidateGuidanceRecordsToResolve
            If action.ValidateGuidanceLink.ValidateFlagType = ValidateUtil.ActionType.ENTRY_ADDED Then
                ' An ENTRY_ADDED action whose parent differs from a set CurrentEditorID is
                ' skipped, not resolved, and its parent ID is dropped from
                ' ParentSystemOrPrelimIDs. Every later save at the list-based AddToSaveList then
                ' sees the shorter list. With CurrentEditorID empty, every ENTRY_ADDED action is
                ' resolved.
                If Not CurrentEditorID.Equals(Guid.Empty) AndAlso Not action.ParentSystemOrPrelimID.Equals(CurrentEditorID) Then
                    If ParentSystemOrPrelimIDs.Contains(action.ParentSystemOrPrelimID) Then
                        ParentSystemOrPrelimIDs.Remove(action.ParentSystemOrPrelimID)
                    End If
                    Continue For

                End If
            End If

            If IsAccepted Then
                action.ActionStatus = ValidateAction.ValidateActionStatus.Accepted
            Else
                action.ActionStatus = ValidateAction.ValidateActionStatus.Rejected
            End If

            If Specification.IsOfficeMasterEditor Then
                UpdateLastValidatedDates(action)
            End If

            'Add it to the savelistmanager so it can be saved in background with the saved search results
            'This must be executed after the entity/keyword last validated date is set so that 
            'the entity and keyword last validated dates can be saved
            If Not isStructural Then
                'Pass in the current ID list (e.g., the list of ID at that point in the process)
                If ParentSystemOrPrelimIDs IsNot Nothing Then
                    ' ToList passes a snapshot, so IDs removed for later actions in this loop do
                    ' not change what this action was queued with.
                    Specification.SaveListManager.AddToSaveList(action, SaveListManager.ActionTypes.Update, ParentSystemOrPrelimIDs.ToList, SaveListItemType.Editor)
                Else
                    Specification.SaveListManager.AddToSaveList(action, SaveListManager.ActionTypes.Update, SaveListItemType.Editor)
                End If
            Else
                Specification.SaveListManager.AddToSaveList(action, SaveListManager.ActionTypes.Update, SaveListItemType.Structural)
            End If


        Next

        ' This is set after the loop even when no action was found or every action was skipped.
        Me.SuccessfullyUpdatedInDB = True

    End Sub

    ''' <summary>
    ''' Update the LastQUAVOVEXValidate and LastOMValidate dates for the items associated with the given ValidateAction.
    ''' </summary>
    ''' <param name="action">A ValidateAction that has been accepted or rejected and needs the date updated</param>
    Private Sub UpdateLastValidatedDates(ByVal action As ValidateAction)
        'Switch on the event type
        Select Case action.ValidateGuidanceLink.ValidateFlagType.GetValueOrDefault
            ' A null flag type becomes the enum's zero value through GetValueOrDefault.
            Case ValidateUtil.ActionType.NONE
                'Do nothing
            Case ValidateUtil.ActionType.UPDATE_CLS_RENAMED, _
                ValidateUtil.ActionType.UPDATE_CLS_RESTRUCTURED, _
                ValidateUtil.ActionType.ENTRY_ADDED, _
                ValidateUtil.ActionType.ENTRY_UPDATED, _
                ValidateUtil.ActionType.ENTRY_REMOVED, _
                ValidateUtil.ActionType.ENTRY_EXCLUDED, _
                ValidateUtil.ActionType.ENTRY_UNEXCLUDED
                ' LastModifiedDate.Value throws InvalidOperationException when the linked guidance
                ' has no date.
                UpdateEntityLastValidatedDates(action.ItemID, action.ValidateGuidanceLink.LastModifiedDate.Value)
            ' These raw values route to the keyword dates. Any flag type not listed in a Case
            ' leaves both dates unchanged.
            Case 8, 10 To 16, 28 To 30
                UpdateKeywordLastValidatedDates(action.ItemID, action.ValidateGuidanceLink.LastModifiedDate.Value)
        End Select
    End Sub

    ''' <summary>
    ''' Update the LastQUAVOVEXValidate and LastOMValidate dates for the given entity.
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="lastValidatedDate"></param>
    Private Sub UpdateEntityLastValidatedDates(ByVal entityID As Guid, ByVal lastValidatedDate As DateTime)
        Dim e As Entity = Specification.GetEntityByID(entityID)
        If e IsNot Nothing Then
            e.LastQUAVOVEXValidatedDate = lastValidatedDate
            ' A null or empty OfficeMasterID both count as none. Only then is LastOMValidatedDate
            ' set as well.
            If e.OfficeMasterID.GetValueOrDefault = Nothing Or e.OfficeMasterID.GetValueOrDefault = Guid.Empty Then
                e.LastOMValidatedDate = lastValidatedDate
            End If
            e.Update(True, Nothing, SaveListItemType.Structural)
        End If
    End Sub

    ''' <summary>
    ''' Update the LastQUAVOVEXValidate and LastOMValidate dates for the given keyword.
    ''' </summary>
    ''' <param name="keywordID"></param>
    ''' <param name="lastValidatedDate"></param>
    Private Sub UpdateKeywordLastValidatedDates(ByVal keywordID As Guid, ByVal lastValidatedDate As DateTime)
        Dim k As Keyword = Specification.GetKeywordByID(keywordID)
        If k IsNot Nothing Then
            k.LastQUAVOVEXValidatedDate = lastValidatedDate
            ' A null or empty OfficeMasterID both count as none. Only then is LastOMValidatedDate
            ' set as well.
            If k.OfficeMasterID.GetValueOrDefault = Nothing Or k.OfficeMasterID.GetValueOrDefault = Guid.Empty Then
                k.LastOMValidatedDate = lastValidatedDate
            End If
            k.Update(True, False, False, Nothing, SaveListItemType.Structural)
        End If
    End Sub

    Private Function IsCurrentAction(ByVal id As Guid) As Boolean
        Return id = ItemID
    End Function

    Public Function UpdateKeywordOMValidateGuidance(ByVal item As Keyword, Optional ByVal isMoved As Boolean = False) As Boolean

        Dim bIsCreated As Boolean = False
        ' No guidance is recorded for the item currently being accepted or rejected, or for a
        ' keyword whose parent entity is that item.
        If Not Me.IsCurrentAction(item.KeywordID) AndAlso Not Me.IsCurrentAction(item.ParentEntityID) Then
            If item.ParentSpec IsNot Nothing AndAlso item.ParentSpec.IsOfficeMasterEditor Then
                ' This replaces the helper's Specification for all later calls on this instance.
                ' Otherwise the spec from Init is used, and the reads below fail if it was never
                ' set.
                Me.Specification = item.ParentSpec
            End If

            ' Existing EXEMPT_KEYWORD guidance for this keyword suppresses the rename and
            ' exclusion records, but not the value or move records.
            Dim ovgExists As Boolean = Specification.CacheAccessor.Read(Of ValidateGuidance).Where(Function(f)
                                                                                          Return f.SourceItemID = item.KeywordID AndAlso
                                                                                                 f.ValidateFlagType = ValidateUtil.ActionType.EXEMPT_KEYWORD
                                                                                      End Function).Any

            'recording source change as Keyword Termination
            If item.Changes.ContainsKey("KeywordName") AndAlso item.Changes("KeywordName") IsNot Nothing Then
                If Not ovgExists Then
                    bIsCreated = RecordChangeForOfficeMasters(Specification, item.KeywordID, ValidateUtil.ActionType.UPDATE_CI_RENAMED_OM)
                End If
                Return bIsCreated

            ElseIf item.Changes.ContainsKey("KeywordValue") Then
                'recording updated source change for keyword value
                Dim actionType As ValidateUtil.ActionType

                ' The value stored in Changes is compared with the current text. Empty now and
                ' non-empty before records REMOVED, non-empty now and empty before records ADDED,
                ' and both non-empty records UPDATED. Both empty records nothing and returns
                ' False.
                If String.IsNullOrEmpty(item.KeywordValueInnerText) AndAlso Not String.IsNullOrEmpty(item.Changes("KeywordValue")) Then
                    actionType = ValidateUtil.ActionType.UPDATE_DVAL_REMOVED
                    bIsCreated = RecordChangeForOfficeMasters(Specification, item.KeywordID, actionType)
                ElseIf Not String.IsNullOrEmpty(item.KeywordValueInnerText) Then
                    If String.IsNullOrEmpty(item.Changes("KeywordValue")) Then
                        actionType = ValidateUtil.ActionType.UPDATE_DVAL_ADDED
                    Else
                        actionType = ValidateUtil.ActionType.UPDATE_DVAL_UPDATED
                    End If
                    bIsCreated = RecordChangeForOfficeMasters(Specification, item.KeywordID, actionType)
                End If
                Return bIsCreated

            ElseIf item.Changes.ContainsKey("Excluded") AndAlso item.IsExcluded Then
                If Not ovgExists Then
                    bIsCreated = RecordChangeForOfficeMasters(Specification, item.KeywordID, ValidateUtil.ActionType.UPDATE_CI_REMOVED)
                End If

                Return bIsCreated

            ElseIf isMoved Then
                ' A move is recorded against the parent entity as a restructure, not against the
                ' keyword.
                bIsCreated = RecordChangeForOfficeMasters(Specification, item.ParentEntityID, ValidateUtil.ActionType.UPDATE_CLS_RESTRUCTURED)
                Return bIsCreated
            End If
        End If
        Return bIsCreated

    End Function


    Public Function AddKeywordOMValidateGuidance(ByVal item As Keyword, Optional ByVal guidanceXML As String = Nothing) As Boolean

        Dim bIsCreated As Boolean = False
        If Not Me.IsCurrentAction(item.KeywordID) AndAlso Not Me.IsCurrentAction(item.ParentEntityID) Then
            If item.ParentSpec IsNot Nothing AndAlso item.ParentSpec.IsOfficeMasterEditor Then
                Me.Specification = item.ParentSpec
            End If

            bIsCreated = RecordChangeForOfficeMasters(Specification, item.KeywordID, ValidateUtil.ActionType.UPDATE_CI_ADDED, guidanceXML)
            Return bIsCreated
        End If

        Return bIsCreated

    End Function


    Public Function UpdateEntityOMValidateGuidance(ByVal item As Entity) As Boolean

        Dim bIsCreated As Boolean = False
        If Not Me.IsCurrentAction(item.EntityID) Then
            If item.ParentSpec IsNot Nothing AndAlso item.ParentSpec.IsOfficeMasterEditor Then
                Me.Specification = item.ParentSpec
            End If

            'heading update - entity rename
            If item.Changes.ContainsKey("Title") Then
                ' Only a Title change is recorded. Other entity changes return False.
                bIsCreated = RecordChangeForOfficeMasters(Specification, item.EntityID, ValidateUtil.ActionType.UPDATE_CLS_RENAMED)
                Return bIsCreated
            End If
        End If
        Return bIsCreated

    End Function

    ''' <summary>
    ''' Returns True only when new guidance was added. It returns False for a non office master
    ''' spec, for an existing guidance with the same source item and flag type, or when any
    ''' exception is thrown, which is logged.
    ''' </summary>
    Private Function RecordChangeForOfficeMasters(objSpecification As Specification, itemId As Guid, enmFlagType As ValidateUtil.ActionType, Optional guidanceXML As String = Nothing) As Boolean
        Try
            If objSpecification.IsOfficeMasterEditor = False Then
                Return False
            End If

            'check if there is an existing OM validate guidance for the same source ID and flag type
            Dim ovgList = objSpecification.CacheAccessor.Read(Of ValidateGuidance).Where(Function(f)
                                                                                             ' The duplicate check is per source item and flag
                                                                                             ' type, so one item can hold guidance for several
                                                                                             ' flag types.
                                                                                             Return f.SourceItemID = itemId AndAlso f.ValidateFlagType = enmFlagType
                                                                                         End Function)
            'if it exists then we do not need to create another.
            If ovgList.Any Then
                Return False
            End If

            Dim ovg = ValidateGuidance.CreateNewValidateGuidance(objSpecification)

            ovg.ValidateFlagType = enmFlagType
            ovg.LastModifiedDate = DateTime.Now
            ovg.SourceItemID = itemId
            ovg.TechnicalChangeType = ValidateUtil.TechnicalChangeType.Technical
            ovg.GuidanceXML = guidanceXML
            ovg.SourceType = ValidateUtil.SourceType.OfficeMaster
            ' If Add throws, the catch returns False even though the fields were already set.
            ovg.Add(False, Nothing, SaveListItemType.Structural)
            Return True

        Catch objexp As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(objexp)
            Return False
        End Try
    End Function

#End Region

End Class
