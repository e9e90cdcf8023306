''' <summary>
''' Links one entity to one schedule by their Guids inside a specification and holds an exclusion
''' flag. Both linked objects are resolved from the specification's cache on demand, and the ID pair
''' decides equality, hashing and EntityKey. Update and the add and update notifications post
''' messages named after ScheduleLinkInfoDataMapper that carry the parent specification. Remove also
''' removes the schedule once it reports no remaining links.
''' </summary>
Public Class ScheduleLinkInfo
    Inherits QUAVOVEXSpecObject

    Private m_objScheduleID As Guid
    Private m_objEntityID As Guid

    Private m_boolExcluded As Boolean

    Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' Writes the fields directly, so unlike CreateScheduleLinkInfo this raises no change
    ''' notifications. ParentSpec is taken from the entity here, but from the schedule in the
    ''' factory.
    ''' </summary>
    Sub New(ByVal objEntity As Entity, ByVal objSchedule As Schedule)
        MyBase.New
        ParentSpec = objEntity.ParentSpec
        m_objEntityID = objEntity.EntityID
        m_objScheduleID = objSchedule.ScheduleID
    End Sub

    Public Property EntityID() As Guid
        Get
            Return m_objEntityID
        End Get
        Set(ByVal Value As Guid)
            If Value <> m_objEntityID Then
                Dim objInitVal As Guid = m_objEntityID
                m_objEntityID = Value
                MyBase.OnPropertyChanged(NameOf(EntityID), objInitVal)
            End If
        End Set
    End Property

    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Public ReadOnly Property EntityLink() As Entity
        Get
            ' Computes the cache key from the stored ID and reads from the parent specification's
            ' cache, so ParentSpec must be set first.
            Dim intKey As Integer = GetEntityKey(Of Entity)(m_objEntityID)
            Return ParentSpec.CacheAccessor.Read(Of Entity)(intKey)
        End Get
    End Property

    Public Property ScheduleID() As Guid
        Get
            Return m_objScheduleID
        End Get
        Set(ByVal Value As Guid)
            If Value <> m_objScheduleID Then
                Dim objInitVal As Guid = m_objScheduleID
                m_objScheduleID = Value
                MyBase.OnPropertyChanged(NameOf(ScheduleID), objInitVal)
            End If
        End Set
    End Property

    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Public ReadOnly Property ScheduleLink() As Schedule
        Get
            Dim intKey As Integer = GetEntityKey(Of Schedule)(m_objScheduleID)
            Return ParentSpec.CacheAccessor.Read(Of Schedule)(intKey)
        End Get
    End Property

    ''' <summary>
    ''' Forwards to Excluded, so both names share one flag, and a change is reported under the name
    ''' Excluded.
    ''' </summary>
    Public Overrides Property IsExcluded() As Boolean
        Get
            Return Excluded
        End Get
        Set(value As Boolean)
            Excluded = value
        End Set
    End Property

    Public Property Excluded() As Boolean
        Get
            Return m_boolExcluded
        End Get
        Set(ByVal Value As Boolean)
            If Value <> m_boolExcluded Then
                Dim objInitVal As Boolean = m_boolExcluded
                m_boolExcluded = Value
                MyBase.OnPropertyChanged(NameOf(Excluded), objInitVal)
            End If
        End Set
    End Property

    Public Shared Function CreateScheduleLinkInfo(ByVal objEntity As Entity, ByVal objSchedule As Schedule) As ScheduleLinkInfo
        ' The object initializer runs the property setters, so each ID that differs from
        ' Guid.Empty raises a change notification.
        Return New ScheduleLinkInfo With {
            .ParentSpec = objSchedule.ParentSpec,
        .EntityID = objEntity.EntityID,
        .ScheduleID = objSchedule.ScheduleID
        }
    End Function

    Public Overrides Sub Update(Optional objEditorIDs As List(Of Guid) = Nothing, Optional saveQueueItemType As SaveListItemType = SaveListItemType.Editor)
        ' The base update runs first, and the update notification is posted only after it.
        MyBase.Update(objEditorIDs, saveQueueItemType)
        RaiseUpdateNotification()
    End Sub

    Public Overrides Sub Remove(ByVal objEditorIDs As List(Of Guid), ByVal isStructural As Boolean, Optional hardRemove As Boolean = False, Optional removeFromCache As Boolean = False)

        ' Adds to the caller's list, so the list must not be Nothing, and the caller sees the
        ' extra schedule ID afterwards.
        objEditorIDs.Add(ScheduleLink.ScheduleID)

        MyBase.Remove(objEditorIDs, isStructural, hardRemove, removeFromCache)

        ' The schedule is read after the base removal. If its LinkCount is then zero, it is
        ' removed too, with hardRemove and removeFromCache both False whatever was passed in.
        Dim objScheduleLinked As Schedule = ScheduleLink

        If (ScheduleLink.LinkCount = 0) Then
            objScheduleLinked.Remove(objEditorIDs, isStructural, False, False)
        End If
    End Sub

    Public Overrides Sub RaiseAddNotification()
        MyBase.RaiseAddNotification()

        Dim objInfo As New Hashtable

        objInfo.Add("Specification", ParentSpec)

        ' Subscribers find the owning specification under the key "Specification"; the link itself
        ' is the sender.
        NotificationCentre.DefaultCentre.PostNotification("ScheduleLinkInfoDataMapper.Add", Me, objInfo)
    End Sub

    Public Overrides Sub RaiseUpdateNotification()
        MyBase.RaiseUpdateNotification()

        Dim objInfo As New Hashtable

        objInfo.Add("Specification", ParentSpec)

        NotificationCentre.DefaultCentre.PostNotification("ScheduleLinkInfoDataMapper.Update", Me, objInfo)
    End Sub

    Public Overrides Function Equals(obj As Object) As Boolean
        If Not (obj IsNot Nothing) Then
            Return False
        End If

        If (obj.GetType IsNot Me.GetType) Then
            Return MyBase.Equals(obj)
        End If

        Dim objInfo As ScheduleLinkInfo = DirectCast(obj, ScheduleLinkInfo)
        ' VB And evaluates both comparisons, and both IDs must match.
        Return (Object.Equals(Me.EntityID, objInfo.EntityID) And Object.Equals(Me.ScheduleID, objInfo.ScheduleID))
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Xor is symmetric, so swapping the entity and schedule IDs gives the same hash, and equal
        ' IDs hash to 0. Equals still tells these links apart.
        Return (EntityID.GetHashCode Xor ScheduleID.GetHashCode)
    End Function

    Protected Friend Overrides ReadOnly Property EntityKey As Integer
        Get
            ' Both IDs are in the key, so reassigning either one changes the link's key.
            Return String.Concat(Me.GetType.Name, "|", EntityID.ToString, "|", ScheduleID.ToString()).GetHashCode
        End Get
    End Property
End Class
