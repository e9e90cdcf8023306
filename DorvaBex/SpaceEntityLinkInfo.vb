''' <summary>
''' Links one space to one entity by their Guids within a parent specification. The SpaceID and
''' EntityID setters report changes together with the old value, while the EditorID setter reports
''' none. Space and Entity look up the linked objects in the specification's cache on every read.
''' Equality, the hash code and EntityKey all come from the SpaceID and EntityID pair only.
''' </summary>
Public Class SpaceEntityLinkInfo
    Inherits QUAVOVEXSpecObject

    Private m_objSpaceID As Guid
    Private m_objEntityID As Guid
    Private m_EditorID As Guid
    
    Public Property SpaceID As Guid
        Get
            Return m_objSpaceID
        End Get
        Set(value As Guid)
            If value <> m_objSpaceID Then
                Dim objOldValue As Guid = m_objSpaceID
                m_objSpaceID = value
                OnPropertyChanged("SpaceID", objOldValue)
            End If
        End Set
    End Property

    Public Property EditorID As Guid
        Get
            Return m_EditorID
        End Get
        Set(value As Guid)
            If value <> m_EditorID Then
                ' Unlike SpaceID and EntityID, a change here raises no property-changed call.
                m_EditorID = value
            End If
        End Set
    End Property
    Public ReadOnly Property Space As Space
        Get
            ' ParentSpec must be set; each read goes to the cache again rather than keeping the
            ' result.
            Return ParentSpec.CacheAccessor.Read(Of Space)(GetEntityKey(Of Space)(m_objSpaceID))
        End Get
    End Property

    Public Property EntityID As Guid
        Get
            Return m_objEntityID
        End Get
        Set(value As Guid)
            If value <> m_objEntityID Then
                Dim objOldValue As Guid = m_objEntityID
                m_objEntityID = value
                OnPropertyChanged("EntityID", objOldValue)
            End If
        End Set
    End Property
    Public ReadOnly Property Entity As Entity
        Get
            Return ParentSpec.CacheAccessor.Read(Of Entity)(GetEntityKey(Of Entity)(m_objEntityID))
        End Get
    End Property

    Public Shared Function CreateSpaceEntityLinkInfo(ByVal space As Space, ByVal entity As Entity) As SpaceEntityLinkInfo

        ' ParentSpec is assigned first; the two Guid setters then raise change notices unless an
        ' id equals Guid.Empty, and EditorID stays Guid.Empty.
        Return New SpaceEntityLinkInfo With {.ParentSpec = space.ParentSpec, .SpaceID = space.SpaceID, .EntityID = entity.EntityID}

    End Function

    Public Overrides Function Equals(obj As Object) As Boolean

        If obj Is Nothing Then
            Return False
        End If
        ' A different runtime type, including a subclass, falls back to the base comparison.
        If obj.GetType <> Me.GetType Then
            Return MyBase.Equals(obj)
        End If

        '--- Since I have this working for my EntityParentInfo type, I will try to use this code as a template
        '--- I am not sure how I am going to use these tables or if they ever change
        Dim objSpaceEntityLinkInfo As SpaceEntityLinkInfo = CType(obj, SpaceEntityLinkInfo)

        ' Both Guid pairs are compared by value, and EditorID plays no part.
        Return (Equals(Me.SpaceID, objSpaceEntityLinkInfo.SpaceID) And Equals(Me.EntityID, objSpaceEntityLinkInfo.EntityID))

    End Function
    Public Overrides Function GetHashCode() As Integer
        ' XOR ignores order, so swapping the space and entity Guids gives the same hash while
        ' Equals still tells the two apart.
        Return Me.SpaceID.GetHashCode Xor Me.EntityID.GetHashCode
    End Function

    Protected Friend Overrides ReadOnly Property EntityKey As Integer
        'Not sure what this should be for this table
        Get
            ' Hashes the text "SpaceEntityLinkInfo|<space guid>|<entity guid>", so a subclass with
            ' the same ids gets a different key.
            Return (Me.GetType.Name & "|" & Me.SpaceID.ToString & "|" & Me.EntityID.ToString).GetHashCode
        End Get
    End Property
End Class
