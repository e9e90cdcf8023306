''' <summary>
''' The names under which callers read an action's state: its item, its status, and the poll,
''' flag type and source of the guidance it was raised from.
''' </summary>
Partial Public Class ValidateAction

    ' Statuses that mark an action as still to be decided. Pending is the one this version stores;
    ' the other three are kept apart so that callers that tell them from Pending still can.
    Public Const OutStandingStatus As Integer = ValidateActionStatus.Pending
    ''' <summary>004's name for the status of an action still to be resolved.</summary>
    Enum ActionStatuses
        Active = ValidateActionStatus.Pending
    End Enum
    Public Const ParentOutStandingStatus As Integer = 3
    Public Const FlagUpdateListOutStandingStatus As Integer = 4
    Public Const FlagUpdateListParentOutStandingStatus As Integer = 5

    ''' <summary>The entity or clause item the action is on.</summary>
    Public ReadOnly Property EntityID As Guid
        Get
            Return ItemID
        End Get
    End Property

    Public ReadOnly Property State As Integer?
        Get
            Return ActionStatus
        End Get
    End Property

    Public ReadOnly Property ValidatePollingID As Guid?
        Get
            Return ValidateGuidanceLink?.ValidatePollingID
        End Get
    End Property

    Public ReadOnly Property ValidateFlagType As Integer?
        Get
            Return ValidateGuidanceLink?.ValidateFlagType
        End Get
    End Property

    Public ReadOnly Property SourceType As Integer?
        Get
            Return ValidateGuidanceLink?.SourceType
        End Get
    End Property

    ''' <summary>The entities the action counts under: its own item, the clause that holds it, and its system or work section.</summary>
    Public ReadOnly Property CurrentParentSystemIDs As List(Of Guid)
        Get
            Dim lst As New List(Of Guid) From {ItemID}
            If ParentEntityID.HasValue Then lst.Add(ParentEntityID.Value)
            If ParentSystemOrPrelimID.HasValue Then lst.Add(ParentSystemOrPrelimID.Value)
            Return lst
        End Get
    End Property

    ''' <summary>The clause the action is on: the item itself, or the clause that holds the item.</summary>
    Public ReadOnly Property Entity As DorvaBex.Entity
        Get
            If ParentSpec Is Nothing Then Return Nothing
            Dim objEntity = ParentSpec.CacheAccessor.Read(Of DorvaBex.Entity)(GetEntityKey(Of DorvaBex.Entity)(ItemID))
            If objEntity Is Nothing AndAlso ParentEntityID.HasValue Then
                objEntity = ParentSpec.CacheAccessor.Read(Of DorvaBex.Entity)(GetEntityKey(Of DorvaBex.Entity)(ParentEntityID.Value))
            End If
            Return objEntity
        End Get
    End Property

    ''' <summary>The guidance of this action raised by the given poll, or Nothing.</summary>
    Public Function GetValidateFlag(ByVal validatePollingID As Guid) As ValidateGuidance
        Dim objGuidance = ValidateGuidanceLink
        If objGuidance IsNot Nothing AndAlso objGuidance.ValidatePollingID.GetValueOrDefault = validatePollingID Then Return objGuidance
        Return Nothing
    End Function

End Class

''' <summary>
''' The sources a validate guidance comes from, as stored in ValidateGuidance.SourceType (the numbers
''' of ValidateResultWrapper.SourceType), and the restructure of a clause by the program itself.
''' </summary>
Public NotInheritable Class ValidateGuidanceLink
    Enum SourceTypes
        NotSet = ValidateResultWrapper.SourceType.NotSet
        QUAVOVEX = ValidateResultWrapper.SourceType.QUAVOVEX
        OfficeMaster = ValidateResultWrapper.SourceType.OfficeMaster
        ModelRestructure = 3
    End Enum
End Class

''' <summary>The flag types that change a clause's text, as the clause preview (004) picks them out.</summary>
Public NotInheritable Class ValidateActions
    Enum ClauseCheckFlagTypes
        DeletePara = ValidateUtil.ActionType.UPDATE_CI_REMOVED
        AddParaWithGuidance = ValidateUtil.ActionType.UPDATE_CI_ADDED
        RelatedTextCheck = 45
    End Enum
End Class
