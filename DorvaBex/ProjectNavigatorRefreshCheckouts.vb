''' <summary>
''' The checks by which a Refresh Job (CacheAccessor.PrimeCacheForProjectNavigatorRefresh) picks the
''' rows it takes from the job file. Made from the IDs of what the current user has checked out (a
''' system with its clauses, a schedule, a work section): their rows keep the copy in memory, with
''' the user's work on it, and every other row is read again from the file, where the other users
''' of the job save theirs.
''' </summary>
Public Class ProjectNavigatorRefreshCheckouts

    Private ReadOnly m_objCheckedOutIDs As HashSet(Of Guid)

    Public Sub New(lstCheckedOutIDs As IEnumerable(Of Guid))
        m_objCheckedOutIDs = New HashSet(Of Guid)(lstCheckedOutIDs)
    End Sub

    ''' <summary>A system or clause is read again unless the current user has it checked out.</summary>
    Public Function IsSystemEntityComplete(objEntity As Entity) As Boolean
        Return Not m_objCheckedOutIDs.Contains(objEntity.EntityID)
    End Function

    Public Function HasScheduleParent(objSchedule As Schedule) As Boolean
        Return Not m_objCheckedOutIDs.Contains(objSchedule.ScheduleID)
    End Function

    ''' <summary>A classification item is read again unless it, or the work section it stands under, is checked out.</summary>
    Public Function HasClassificationItemsParent(objClassificationItem As ClassificationItem) As Boolean
        Return Not m_objCheckedOutIDs.Contains(objClassificationItem.ClassificationItemID) AndAlso
            Not m_objCheckedOutIDs.Contains(objClassificationItem.ParentClassificationItemID.GetValueOrDefault())
    End Function

    Public Function IsDrawingAndDocumentComplete(objDocument As DrawingAndDocument) As Boolean
        Return Not m_objCheckedOutIDs.Contains(objDocument.DocumentID)
    End Function

    ''' <summary>A clause's link to its system is read again unless the current user has the system checked out.</summary>
    Public Function EntityParentLinkIsComplete(objLink As EntityParentSystemLinkInfo) As Boolean
        Return Not m_objCheckedOutIDs.Contains(objLink.SystemID)
    End Function

    Public Function HasSpaceParent(objSpace As Space) As Boolean
        Return Not m_objCheckedOutIDs.Contains(objSpace.SpaceID)
    End Function

End Class
