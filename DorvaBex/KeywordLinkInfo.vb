' Represents a link from a parent keyword to a child entity, with an exclusion flag, an optional
' title and an optional sort order. Each setter stores the new value and calls OnPropertyChanged
' with the old one, but only when the value really changes. ParentKeyword and ChildEntity first
' look up their stored IDs in the specification's cache, then fall back to the database over a
' fresh connection. Equality, hashing and EntityKey all depend only on the two IDs. Add and both
' notification methods limit their scope to parent systems found through the child entity.
Imports System.Data
Imports System.Xml.Linq

Public Class KeywordLinkInfo
    Inherits QUAVOVEXSpecObject

#Region " Properties "
    Private m_objParentKeywordID As Guid
    Private m_objChildEntityID As Guid
    Private m_bExcluded As Boolean
    Private m_strLinkTitle As String
    Private m_intSortOrder As Nullable(Of Integer)
#End Region


#Region " Constructors "


#End Region

#Region " Methods "


#End Region

#Region " Accessors "
    Public Property ParentKeywordID() As Guid
        Get
            Return m_objParentKeywordID
        End Get
        Set(Value As Guid)
            ' Guids compare by value, so assigning the same ID again raises no change
            ' notification.
            If Not Value = m_objParentKeywordID Then
                Dim strOldValue As Guid = m_objParentKeywordID
                m_objParentKeywordID = Value
                Me.OnPropertyChanged("ParentKeywordID", strOldValue)
            End If
        End Set
    End Property

    Public ReadOnly Property ParentKeyword As Keyword
        Get
            ' A cache hit is returned at once, with no database access.
            Dim objItem As Keyword = Me.ParentSpec.CacheAccessor.Read(Of Keyword)(QUAVOVEXSpecObject.GetEntityKey(Of Keyword)(m_objParentKeywordID))
            If objItem IsNot Nothing Then
                Return objItem
            Else
                If objItem Is Nothing Then
                    ' On a miss, a connection to the specification's URL is opened just for this
                    ' lookup. The Using blocks dispose it and the repository even if Get throws.
                    Using objConnection As IDbConnection = Factories.ConnectionFactory.GetIDBConnection(Me.ParentSpec.URL)
                        objConnection.Open()
                        Using objKeywordMapper As New KeywordRepository(Me.ParentSpec, objConnection)
                            objItem = objKeywordMapper.Get(m_objParentKeywordID)
                            If objItem IsNot Nothing Then objItem.ParentSpec = m_objParentSpec
                        End Using
                        objConnection.Close()
                    End Using
                End If
                ' The keyword is cached only when it is found. A missing keyword returns Nothing,
                ' and the next read queries the database again.
                If objItem IsNot Nothing Then Me.ParentSpec.CacheAccessor.Add(Of Keyword)(objItem.EntityKey, objItem, False)
                Return objItem
            End If
        End Get
    End Property

    Public Property ChildEntityID() As Guid
        Get
            Return m_objChildEntityID
        End Get
        Set(Value As Guid)
            If Not Value = m_objChildEntityID Then
                Dim strOldValue As Guid = m_objChildEntityID
                m_objChildEntityID = Value
                Me.OnPropertyChanged("ChildEntityID", strOldValue)
            End If
        End Set
    End Property

    <DebuggerBrowsable(DebuggerBrowsableState.Never)> Public ReadOnly Property ChildEntity As Entity
        Get
            ' Unlike ParentKeyword, an entity loaded here is neither cached nor given a
            ' ParentSpec, so every cache miss opens a new connection.
            Dim objItem As Entity = Me.ParentSpec.CacheAccessor.Read(Of Entity)(QUAVOVEXSpecObject.GetEntityKey(Of Entity)(m_objChildEntityID))
            If objItem Is Nothing Then
                Using objConnection As IDbConnection = Factories.ConnectionFactory.GetIDBConnection(Me.ParentSpec.URL)
                    objConnection.Open()
                    Using objEntityMapper As New EntityRepository(Me.ParentSpec, objConnection)
                        objItem = objEntityMapper.Get(m_objChildEntityID)
                    End Using
                    objConnection.Close()
                End Using
            End If
            Return objItem
        End Get
    End Property
    ''' <summary>
    ''' Forwards to Excluded, so both names read and write one field, and changes are reported as
    ''' "Excluded".
    ''' </summary>
    Public Overrides Property IsExcluded As Boolean
        Get
            Return Me.Excluded
        End Get
        Set(ByVal value As Boolean)
            Me.Excluded = value
        End Set
    End Property


    Public Property Excluded() As Boolean
        Get
            Return m_bExcluded
        End Get
        Set(Value As Boolean)
            If Not Value = m_bExcluded Then
                Dim strOldValue As Boolean = m_bExcluded
                m_bExcluded = Value
                Me.OnPropertyChanged("Excluded", strOldValue)
            End If
        End Set
    End Property

    Public Property LinkTitle() As String
        Get
            Return m_strLinkTitle
        End Get
        Set(Value As String)
            ' VB string equality treats Nothing and "" as equal, so switching LinkTitle between
            ' them raises no notification.
            If Not Value = m_strLinkTitle Then
                Dim strOldValue As String = m_strLinkTitle
                m_strLinkTitle = Value
                Me.OnPropertyChanged("LinkTitle", strOldValue)
            End If
        End Set
    End Property

    Public Property SortOrder() As Nullable(Of Integer)
        Get
            Return m_intSortOrder
        End Get
        Set(Value As Nullable(Of Integer))
            ' Equals is used because = on nullables yields Nothing when either side is empty, and
            ' If treats that as false. With Equals, Nothing to 3 counts as a change, and Nothing
            ' to Nothing does not.
            If Not m_intSortOrder.Equals(Value) Then
                Dim strOldValue As Nullable(Of Integer) = m_intSortOrder
                m_intSortOrder = Value
                Me.OnPropertyChanged("SortOrder", strOldValue)
            End If
        End Set
    End Property

    Public Shared Function CreateKeywordLinkInfo(ByVal objParentKeyword As Keyword, ByVal objChildEntity As Entity) As KeywordLinkInfo
        Return CreateKeywordLinkInfo(objParentKeyword, objChildEntity, Nothing)
    End Function
    ''' <summary>
    ''' The keyword and entity must not be Nothing, and the link takes the keyword's specification.
    ''' Setting Excluded to False matches the default, so it raises no notification. A null or empty
    ''' title leaves LinkTitle as Nothing.
    ''' </summary>
    Public Shared Function CreateKeywordLinkInfo(ByVal objParentKeyword As Keyword, ByVal objChildEntity As Entity, ByVal strLinkTitle As String) As KeywordLinkInfo
        Dim objLink As New KeywordLinkInfo
        objLink.ParentSpec = objParentKeyword.ParentSpec
        objLink.ParentKeywordID = objParentKeyword.KeywordID
        objLink.ChildEntityID = objChildEntity.EntityID
        objLink.Excluded = False
        If Not String.IsNullOrEmpty(strLinkTitle) Then objLink.LinkTitle = strLinkTitle
        Return objLink
    End Function

    ''' <summary>
    ''' The base notification goes first, then a second one carrying the specification and the
    ''' child's spidered parent system IDs. Both steps read ChildEntity, which may hit the database
    ''' and must resolve to an entity.
    ''' </summary>
    Public Overrides Sub RaiseAddNotification()
        MyBase.RaiseAddNotification()
        Dim params As New System.Collections.Hashtable
        params.Add("Specification", ParentSpec)
        params.Add("ParentSystems", ChildEntity.GetParentSystemIDsSpidered())
        NotificationCentre.DefaultCentre.PostNotification("KeywordLinkInfoDataMapper.Add", Me, params)
    End Sub
    ''' <summary>
    ''' Unlike the add notification, this uses the non-spidered GetParentSystemIDs and also passes
    ''' the given entity IDs.
    ''' </summary>
    Public Overrides Sub RaiseDeleteNotification(ByVal entityIds As Guid())
        MyBase.RaiseDeleteNotification(entityIds)
        Dim params As New Hashtable
        params.Add("Specification", ParentSpec)
        params.Add("ParentSystems", ChildEntity.GetParentSystemIDs())
        params.Add("Entities", entityIds)
        NotificationCentre.DefaultCentre.PostNotification("KeywordLinkInfoDataMapper.Remove", Me, params)
    End Sub

    Public Overrides Sub Add(Optional ByVal bSuppressNotification As Boolean = False, Optional ByVal objEditorIDs As List(Of Guid) = Nothing, Optional ByVal saveQueueItemType As SaveListItemType = SaveListItemType.Editor)
        'If we haven't been given a list of editors to restrict the save and notification to, 
        'we can assume that this is a user action which is dependent on the parent, child and any transitive ancestors of those items.
        'In these cases only the editors of the parent systems should be affected
        If (objEditorIDs Is Nothing) Then
            ' ChildEntity may need a database read here, and ToList copies the IDs into a new
            ' list.
            objEditorIDs = ChildEntity.GetParentSystemIDsSpidered().ToList
        End If
        MyBase.Add(bSuppressNotification, objEditorIDs, saveQueueItemType)
    End Sub

#End Region


#Region " Overrides "

    ''' <summary>
    ''' Other runtime types fall back to the base comparison. Same-type links are equal when both
    ''' IDs match, whatever their Excluded, title or sort order.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        ElseIf Not obj.GetType() = Me.GetType() Then
            Return MyBase.Equals(obj)
        End If

        Dim objItem As KeywordLinkInfo = obj
        Return Equals(ParentKeywordID, objItem.ParentKeywordID) _
                And Equals(ChildEntityID, objItem.ChildEntityID)
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Equal links have equal IDs, so they hash alike. A link whose two IDs are the same guid
        ' hashes to 0.
        Return Me.ParentKeywordID.GetHashCode() Xor Me.ChildEntityID.GetHashCode()
    End Function

    Protected Friend Overrides ReadOnly Property EntityKey As Integer
        Get
            ' The string has the form "KeywordLinkInfo|parentID|childID", so reassigning either ID
            ' changes the key.
            Return (Me.GetType().Name & "|" & ParentKeywordID.ToString & "|" & ChildEntityID.ToString).GetHashCode
        End Get
    End Property

#End Region

End Class
