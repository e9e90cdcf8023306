' Holds one user guidance note: title, body XML, external URL, priority, flags and audit data. The
' note is attached to a classification item, an entity or a keyword through three nullable parent
' IDs. SetParent writes those IDs straight to their backing fields and derives Notation from the
' parent. The public ID setters and every other setter raise OnPropertyChanged with the old value
' when the value really changes. ParentId reports a parent only when CountParentIds finds exactly
' one ID set, and Equals, GetHashCode and EntityKey rest on UserGuidanceID alone.
Imports DorvaBex.Specification

Public Class UserGuidance
    Inherits QUAVOVEXSpecObject

#Region "properties"

    Public Shared Function CreateUserGuidance(objParentSpec As Specification) As UserGuidance
        ' UserGuidanceID is set before ParentSpec, so its change notification is raised while
        ' ParentSpec is still unset. No parent ID is set here, so ParentId stays at its default
        ' until SetParent or an ID property is used.
        Return New UserGuidance With {.UserGuidanceID = Guid.NewGuid, .ParentSpec = objParentSpec}
    End Function


    ''' <summary>
    ''' the id of the parent of this UserGuidance item.
    ''' </summary>
    ''' <remarks>Returns only the ID of the parent if just one parent is set. Otherwise returns a zero-valued Guid id. Setting the parent ID is done via the SetParent method.</remarks>
    Public ReadOnly Property ParentId As Guid
        Get
            Dim objParentId As Guid
            ' Each branch recounts the IDs, so the If order only decides which ID is read once the
            ' count is 1. For example, after SetParent with a keyword on an item that already had
            ' an EntityID, both EntityID and KeywordID are set. The count is then 2, and the
            ' default Guid is returned.
            If HasExactlyOneParentId() AndAlso Me.m_objClassificationItemID.HasValue Then
                ' Converting the Guid? to Guid cannot fail here, because HasValue was checked on
                ' the same line.
                objParentId = Me.m_objClassificationItemID
            ElseIf HasExactlyOneParentId() AndAlso Me.m_objEntityID.HasValue Then
                objParentId = Me.m_objEntityID
            ElseIf HasExactlyOneParentId() AndAlso Me.m_objKeywordID.HasValue Then
                objParentId = Me.m_objKeywordID
            End If
            ' objParentId starts at the default Guid and changes only if one of the branches above
            ' assigns it.
            Return objParentId
        End Get
    End Property

    ''' <summary>
    ''' Sets the Id of the parent object to which this userGuidance item belongs.
    ''' </summary>
    ''' <param name="parent">The Id of the parent object to which this userGuidance item belongs</param>
    Public Sub SetParent(ByVal parent As IHasUserGuidance, ByVal strClassificationId As String)
        ' The backing fields are written directly, so no OnPropertyChanged is raised for the
        ' parent IDs. Setting one parent ID clears the others, so a parent of another kind
        ' replaces the old one; a keyword keeps the EntityID of its clause, which the caller sets
        ' first. A parent of none of the three types, or Nothing,
        ' sets no ID and no Notation.
        If TypeOf parent Is Keyword Then m_objKeywordID = parent.GenericId : m_objClassificationItemID = Nothing
        ' An entity parent clears both other IDs, so it also drops a KeywordID left over from an
        ' earlier keyword parent.
        If TypeOf parent Is Entity Then m_objEntityID = parent.GenericId : m_objKeywordID = Nothing : m_objClassificationItemID = Nothing
        If TypeOf parent Is ClassificationItem Then m_objClassificationItemID = parent.GenericId : m_objKeywordID = Nothing : m_objEntityID = Nothing

        ' Called after the IDs are written, whatever type parent is; SetNotation itself skips
        ' types it does not handle.
        SetNotation(parent, strClassificationId)
    End Sub

    Private Sub SetNotation(parent As IHasUserGuidance, strClassificationId As String)
        If TypeOf parent Is ClassificationItem Then
            ' Notation is set through its property, so unlike the parent IDs it raises
            ' OnPropertyChanged.
            Me.Notation = CType(parent, ClassificationItem).Notation
        ElseIf TypeOf parent Is Entity Then
            ' An entity parent supplies its GuidanceID as the notation, not a Notation property of
            ' its own.
            Me.Notation = CType(parent, Entity).GuidanceID
        ElseIf TypeOf parent Is Keyword Then
            ' Only this keyword branch uses strClassificationId; for the other parent types the
            ' argument is ignored.
            Me.Notation = strClassificationId
        End If
    End Sub

    ''' <summary>
    ''' Determines whether or not this item has one and only one parent id set.
    ''' </summary>
    ''' <returns>True if this item has one and only one parent id set. False if it has no ids or more than 1 id set.</returns>
    ''' <remarks>Used when getting the ParentId, to determine which id value, if any, to return</remarks>
    Private Function HasExactlyOneParentId() As Boolean
        ' Zero IDs, or two or three, give False, and ParentId then returns the default Guid.
        Return CountParentIds() = 1
    End Function

    ''' <summary>
    ''' Counts the parent IDs that have a value, so the result ranges from 0 to 3.
    ''' </summary>
    Private Function CountParentIds() As Integer
        Dim count = 0
        If Me.m_objClassificationItemID.HasValue Then
            count = count + 1
        End If
        If Me.m_objEntityID.HasValue Then
            count += 1
        End If
        If Me.m_objKeywordID.HasValue Then
            count += 1
        End If
        Return count
    End Function

    Private m_objUserGuidanceID As Guid

    Public Property UserGuidanceID As Guid
        Get
            Return m_objUserGuidanceID
        End Get
        Set
            ' Identity rests on this value. Changing it after the item is in a hashed collection
            ' means the item is no longer found there.
            If Value <> m_objUserGuidanceID Then
                Dim objOldValue As Guid = m_objUserGuidanceID
                m_objUserGuidanceID = Value
                OnPropertyChanged("UserGuidanceID", objOldValue)
            End If
        End Set
    End Property

    Private m_objClassificationItemID As Guid?

    Public Property ClassificationItemID As Guid?
        Get
            Return m_objClassificationItemID
        End Get
        Set
            ' Setting this property directly does not clear EntityID or KeywordID the way
            ' SetParent does. It can therefore leave two IDs set and make ParentId return the
            ' default.
            If Not m_objClassificationItemID.Equals(Value) Then
                Dim objOldValue As Guid? = m_objClassificationItemID
                m_objClassificationItemID = Value
                OnPropertyChanged("ClassificationItemID", objOldValue)
            End If
        End Set
    End Property

    Private m_objEntityID As Guid?

    Public Property EntityID As Guid?
        Get
            Return m_objEntityID
        End Get
        Set
            ' Equals on Guid? counts a change from Nothing to a Guid, or back, as a change.
            If Not m_objEntityID.Equals(Value) Then
                Dim objOldValue As Guid? = m_objEntityID
                m_objEntityID = Value
                OnPropertyChanged("EntityID", objOldValue)
            End If
        End Set
    End Property

    Private m_objKeywordID As Guid?

    Public Property KeywordID As Guid?
        Get
            Return m_objKeywordID
        End Get
        Set
            ' Like the other ID properties, a direct set leaves the other IDs untouched. SetParent
            ' with a keyword also keeps EntityID, so a keyword under an entity counts as two IDs.
            If Not m_objKeywordID.Equals(Value) Then
                Dim objOldValue As Guid? = m_objKeywordID
                m_objKeywordID = Value
                OnPropertyChanged("KeywordID", objOldValue)
            End If
        End Set
    End Property

    Private m_intType As Integer?

    ''' <summary>
    ''' The name is bracketed because Type is a VB keyword; callers still write .Type.
    ''' </summary>
    Public Property [Type] As Integer?
        Get
            Return m_intType
        End Get
        Set
            If Not m_intType.Equals(Value) Then
                Dim objOldValue As Integer? = m_intType
                m_intType = Value
                OnPropertyChanged("Type", objOldValue)
            End If
        End Set
    End Property

    Private m_strExternalURL As String

    Public Property ExternalURL As String
        Get
            Return m_strExternalURL
        End Get
        Set
            ' The <> operator treats Nothing and an empty string as equal, so changing ExternalURL
            ' from Nothing to "" raises no notification.
            If Value <> m_strExternalURL Then
                Dim strOldValue As String = m_strExternalURL
                m_strExternalURL = Value
                OnPropertyChanged("ExternalURL", strOldValue)
            End If
        End Set
    End Property

    Private m_strBodyXml As String

    Public Property BodyXml As String
        Get
            Return m_strBodyXml
        End Get
        Set
            If Value <> m_strBodyXml Then
                Dim strOldValue As String = m_strBodyXml
                m_strBodyXml = Value
                OnPropertyChanged("BodyXml", strOldValue)
            End If
        End Set
    End Property

    Private m_intPriority As Integer?

    Public Property Priority As Integer?
        Get
            Return m_intPriority
        End Get
        Set
            ' A change from Nothing to 0 counts as a change, because Equals distinguishes Nothing
            ' from a value.
            If Not m_intPriority.Equals(Value) Then
                Dim objOldValue As Integer? = m_intPriority
                m_intPriority = Value
                OnPropertyChanged("Priority", objOldValue)
            End If
        End Set
    End Property


    Private m_strAddedBy As String

    Public Property AddedBy As String
        Get
            Return m_strAddedBy
        End Get
        Set
            If Value <> m_strAddedBy Then
                Dim strOldValue As String = m_strAddedBy
                m_strAddedBy = Value
                OnPropertyChanged("AddedBy", strOldValue)
            End If
        End Set
    End Property


    Private m_objDateAdded As Date?

    Public Property DateAdded As Date?
        Get
            Return m_objDateAdded
        End Get
        Set
            ' Compares the full Date value, time of day included, so the same day at a different
            ' time counts as a change.
            If Not m_objDateAdded.Equals(Value) Then
                Dim objOldValue As Date? = m_objDateAdded
                m_objDateAdded = Value
                OnPropertyChanged("DateAdded", objOldValue)
            End If
        End Set
    End Property

    Private m_strTitle As String

    Public Property Title As String
        Get
            Return m_strTitle
        End Get
        Set
            If Value <> m_strTitle Then
                Dim strOldValue As String = m_strTitle
                m_strTitle = Value
                OnPropertyChanged("Title", strOldValue)
            End If
        End Set
    End Property
    Private m_bPrivate As Boolean?

    ''' <summary>
    ''' The name is bracketed because Private is a VB keyword.
    ''' </summary>
    Public Property [Private] As Boolean?
        Get
            Return m_bPrivate
        End Get
        Set
            If Not m_bPrivate.Equals(Value) Then
                Dim objOldValue As Boolean? = m_bPrivate
                m_bPrivate = Value
                OnPropertyChanged("Private", objOldValue)
            End If
        End Set
    End Property
    Private m_strUpdatedBy As String

    Public Property UpdatedBy As String
        Get
            Return m_strUpdatedBy
        End Get
        Set
            If Value <> m_strUpdatedBy Then
                Dim strOldValue As String = m_strUpdatedBy
                m_strUpdatedBy = Value
                OnPropertyChanged("UpdatedBy", strOldValue)
            End If
        End Set
    End Property
    Private m_objDateUpdated As Date?

    Public Property DateUpdated As Date?
        Get
            Return m_objDateUpdated
        End Get
        Set
            If Not m_objDateUpdated.Equals(Value) Then
                Dim objOldValue As Date? = m_objDateUpdated
                m_objDateUpdated = Value
                OnPropertyChanged("DateUpdated", objOldValue)
            End If
        End Set
    End Property
    Private m_bImportant As Boolean?

    Public Property Important As Boolean?
        Get
            Return m_bImportant
        End Get
        Set
            ' A change from Nothing to False counts as a change, even though both read as "not
            ' important" to a caller that treats Nothing as False.
            If Not m_bImportant.Equals(Value) Then
                Dim objOldValue As Boolean? = m_bImportant
                m_bImportant = Value
                OnPropertyChanged("Important", objOldValue)
            End If
        End Set
    End Property
    Private m_strNotation As String

    Public Property Notation As String
        Get
            Return m_strNotation
        End Get
        Set
            ' SetNotation writes through this setter, so a new parent whose notation matches the
            ' current one raises no notification.
            If Value <> m_strNotation Then
                Dim strOldValue As String = m_strNotation
                m_strNotation = Value
                OnPropertyChanged("Notation", strOldValue)
            End If
        End Set
    End Property

    Private m_strAddedByDID As String

    Public Property AddedByDID As String
        Get
            Return m_strAddedByDID
        End Get
        Set
            If Value <> m_strAddedByDID Then
                Dim strOldValue As String = m_strAddedByDID
                m_strAddedByDID = Value
                OnPropertyChanged("AddedByDID", strOldValue)
            End If
        End Set
    End Property

    Private m_strUpdatedByDID As String

    Public Property UpdatedByDID As String
        Get
            Return m_strUpdatedByDID
        End Get
        Set
            If Value <> m_strUpdatedByDID Then
                Dim strOldValue As String = m_strUpdatedByDID
                m_strUpdatedByDID = Value
                OnPropertyChanged("UpdatedByDID", strOldValue)
            End If
        End Set
    End Property

#End Region

#Region "methods"

    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        End If

        ' An object of a different runtime type is left to the base Equals. Two UserGuidance items
        ' compare by UserGuidanceID.
        If obj.GetType() IsNot [GetType]() Then
            Return MyBase.Equals(obj)
        End If

        Dim objUserGuidance As UserGuidance = DirectCast(obj, UserGuidance)

        Return Object.Equals(UserGuidanceID, objUserGuidance.UserGuidanceID)
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Hashes the same ID that Equals compares, keeping the two consistent.
        Return UserGuidanceID.GetHashCode()
    End Function

    Protected Friend Overrides ReadOnly Property EntityKey As Integer
        Get
            ' The type name prefix keeps this key apart from a Space or PrintReport key built on
            ' the same Guid text.
            Return (Me.GetType().Name & "|" & UserGuidanceID.ToString()).GetHashCode()
        End Get
    End Property

#End Region

End Class
