''' <summary>
''' Links a source document to an entity, with an optional parent entity and level, inside a
''' specification. The source document is looked up in the cache first. If it is missing, it is
''' loaded through SourceDocumentRepository over a connection to the specification's URL and then
''' cached. Only EntityID and SourceID drive equality, hashing and EntityKey, so links differing
''' only in ParentEntityID or Level compare equal. RaiseNotification posts a notification under a
''' name the caller supplies.
''' </summary>
Public Class SourceDocumentEntityLinkInfo
    Inherits QUAVOVEXSpecObject


    Private m_objSourceID As Guid
    Private m_objEntityID As Guid
    Private m_objParentEntityID As Guid?
    Private m_intLevel As Integer?

    Sub New()
        MyBase.New
    End Sub

    Public Property SourceID() As Guid
        Get
            Return m_objSourceID
        End Get
        Set(ByVal Value As Guid)
            If Value <> m_objSourceID Then
                Dim objInitVal As Guid = m_objSourceID
                m_objSourceID = Value
                Me.OnPropertyChanged("SourceID", objInitVal)
            End If
        End Set
    End Property

    Public ReadOnly Property SourceDocumentLink() As SourceDocument
        Get
            ' Scans every cached SourceDocument for a matching SourceID instead of reading by key,
            ' so cost grows with the number of cached documents.
            Dim objSource As SourceDocument = ParentSpec.CacheAccessor.Read(Of SourceDocument)().Where(Function(sd) sd.SourceID = m_objSourceID).FirstOrDefault
            If (objSource Is Nothing) Then
                Using IDBCon As IDbConnection = Factories.ConnectionFactory.GetIDBConnection(ParentSpec.URL)
                    ' A SourceDocument with only SourceID set is the lookup criterion passed to
                    ' the repository's Get.
                    Dim objNewSD As New SourceDocument

                    objNewSD.SourceID = m_objSourceID

                    IDBCon.Open()

                    Using objSourceDocumentDataMapper As New SourceDocumentRepository(ParentSpec, IDBCon)
                        objSource = objSourceDocumentDataMapper.Get(objNewSD)
                        ' Attaches the loaded document to this link's parent specification before
                        ' it is cached.
                        If objSource IsNot Nothing Then objSource.ParentSpec = m_objParentSpec
                    End Using

                    IDBCon.Close()

                    ' Caching under the document's own EntityKey lets the next read skip the
                    ' database. If the database has no row either, Nothing is returned and nothing
                    ' is cached.
                    If objSource IsNot Nothing Then ParentSpec.CacheAccessor.Add(Of SourceDocument)(objSource.EntityKey, objSource, True)
                End Using
            End If
            Return objSource
        End Get
    End Property

    Public Property EntityID() As Guid
        Get
            Return m_objEntityID
        End Get
        Set(ByVal Value As Guid)
            If Value <> m_objEntityID Then
                Dim objInitVal As Guid = m_objEntityID
                m_objEntityID = Value
                Me.OnPropertyChanged("EntityID", objInitVal)
            End If
        End Set
    End Property

    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Public ReadOnly Property EntityLink() As Entity
        Get
            ' First throws InvalidOperationException when no cached entity has this ID, unlike
            ' SourceDocumentLink, which can return Nothing.
            Return ParentSpec.CacheAccessor.Read(Of Entity).Where(Function(e) e.EntityID = m_objEntityID).First()
        End Get
    End Property

    Public Property ParentEntityID() As Guid?
        Get
            Return m_objParentEntityID
        End Get
        Set(ByVal Value As Guid?)
            ' Nullable Equals means setting Nothing over Nothing raises nothing, while Nothing to
            ' a Guid raises a change.
            If Not m_objParentEntityID.Equals(Value) Then
                Dim objInitVal As Guid? = m_objParentEntityID
                m_objParentEntityID = Value
                Me.OnPropertyChanged("ParentEntityID", objInitVal)
            End If
        End Set
    End Property

    Public Property Level() As Integer?
        Get
            Return m_intLevel
        End Get
        Set(ByVal Value As Integer?)
            If Not m_intLevel.Equals(Value) Then
                Dim objInitVal As Integer? = m_intLevel
                m_intLevel = Value
                Me.OnPropertyChanged("Level", objInitVal)
            End If
        End Set
    End Property

    Public Shared Function CreateSourceDocumentEntityLinkInfo(ByVal objEntity As Entity, ByVal objSourceDocument As SourceDocument) As SourceDocumentEntityLinkInfo
        Return New SourceDocumentEntityLinkInfo With {.ParentSpec = objSourceDocument.ParentSpec, .EntityID = objEntity.EntityID, .SourceID = objSourceDocument.SourceID}
    End Function


    Public Sub RaiseNotification(ByVal NotificationType As String)
        Dim oc As New Hashtable
        oc.Add("Specification", ParentSpec)
        ' These entries carry raw Guids: "SourceDocument" holds SourceID and "ParentSystems" holds
        ' EntityID.
        oc.Add("SourceDocument", SourceID)
        oc.Add("ParentSystems", EntityID)
        NotificationCentre.DefaultCentre.PostNotification(NotificationType, Me, oc)

    End Sub

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If obj.GetType IsNot Me.GetType Then Return MyBase.Equals(obj)

        Dim objInfo As SourceDocumentEntityLinkInfo = DirectCast(obj, SourceDocumentEntityLinkInfo)
        ' ParentEntityID and Level are ignored, and both IDs must match.
        Return Object.Equals(Me.EntityID, objInfo.EntityID) And
            Object.Equals(Me.SourceID, objInfo.SourceID)
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' The hash uses the same two IDs as Equals, so equal links hash alike.
        Return EntityID.GetHashCode Xor SourceID.GetHashCode
    End Function

    Protected Friend Overrides ReadOnly Property EntityKey() As Integer
        Get
            Return String.Concat(Me.GetType.Name, "|", EntityID.ToString, "|", SourceID.ToString()).GetHashCode
        End Get
    End Property

End Class
