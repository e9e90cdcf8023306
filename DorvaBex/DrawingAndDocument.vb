''' <summary>
''' Represents a drawing or document in a specification, with a reference, a title and a location.
''' Its type and purpose are stored as nullable integers and exposed through enum-typed properties.
''' Keywords are tied to it through DrawingAndDocumentLinkInfo objects in the parent specification's
''' cache; Keywords, KeywordLinks and GetEntitiesUsingThisDocument filter those links by DocumentID.
''' Add and Update call the base class and then the specification's DrawingsAndDocumentsViewModel
''' with the same arguments. Remove takes out each keyword link, strips the document from each
''' linked keyword's stored value and saves those keywords, and then removes the document itself.
''' </summary>
Public Class DrawingAndDocument

    Inherits QUAVOVEXSpecObject

    Public Enum enumDrawingAndDocumentTypes
        DRAWING
        DOCUMENT
        BILL_OF_QUANTITIES
        ' 003's and 019's name.
        BillOfQuantities = BILL_OF_QUANTITIES
    End Enum
    Public Enum enumDrawingAndDocumentPurposes
        OUTLINE
        PLANNING
        BUILDING_CONTROL
        TENDER
    End Enum

    Private m_objDocumentID As System.Guid
    Private m_EditorID As Guid
    Private m_strReference As String
    Private m_strTitle As String
    Private m_intType As Nullable(Of Integer)
    Private m_strLocation As String
    Private m_intPurpose As Nullable(Of Integer)

    Public Shared Function CreateDrawingAndDocument(objParent As Specification) As DrawingAndDocument
        Return New DrawingAndDocument With {.DocumentID = System.Guid.NewGuid, .ParentSpec = objParent}
    End Function

    Public Property DocumentID As System.Guid
        Get
            Return m_objDocumentID
        End Get
        Set(ByVal value As System.Guid)
            If Not (value = m_objDocumentID) Then
                Dim oldValue As System.Guid = m_objDocumentID
                m_objDocumentID = value
                OnPropertyChanged("DocumentID", oldValue)
            End If
        End Set
    End Property

    Public Property EditorID As Guid
        Get
            Return m_EditorID
        End Get
        Set(ByVal value As Guid)
            ' The value is stored without a call to OnPropertyChanged, so no change with an old
            ' value is reported for this property.
            If value <> m_EditorID Then
                m_EditorID = value
            End If
        End Set
    End Property


    Public Property Reference As String
        Get
            Return m_strReference
        End Get
        Set(ByVal value As String)
            If value <> m_strReference Then
                Dim oldValue As String = m_strReference
                m_strReference = value
                OnPropertyChanged("Reference", oldValue)
            End If
        End Set
    End Property

    Public Property Title As String
        Get
            Return m_strTitle
        End Get
        Set(ByVal value As String)
            If value <> m_strTitle Then
                Dim oldValue As String = m_strTitle
                m_strTitle = value
                OnPropertyChanged("Title", oldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Both TypeInternal and Type write the same field and report under the name "Type". A change
    ''' made through either one looks the same to listeners.
    ''' </summary>
    Friend Property TypeInternal() As Nullable(Of Integer)
        Get
            Return m_intType
        End Get
        Set(ByVal value As Nullable(Of Integer))
            If Not m_intType.Equals(value) Then
                Dim intOldValue As Nullable(Of Integer) = m_intType
                m_intType = value
                OnPropertyChanged("Type", intOldValue)
            End If
        End Set
    End Property

    Public Property Type() As DrawingAndDocument.enumDrawingAndDocumentTypes
        Get
            ' An empty stored value reads as 0, so an unset type reads as DRAWING. The cast does
            ' not check range, so a stored 7 comes back as the enum value 7.
            Return CType(m_intType.GetValueOrDefault(), DrawingAndDocument.enumDrawingAndDocumentTypes)
        End Get
        Set(ByVal value As DrawingAndDocument.enumDrawingAndDocumentTypes)
            ' Nullable Equals compares the boxed integer with the stored value. If the field is
            ' empty, the comparison is unequal and the new value is stored.
            If Not m_intType.Equals(CInt(value)) Then
                Dim intOldValue As Nullable(Of Integer) = m_intType
                m_intType = CInt(value)
                OnPropertyChanged("Type", intOldValue)
            End If
        End Set
    End Property

    Public Property Location As String
        Get
            Return m_strLocation
        End Get
        Set(ByVal value As String)
            If value <> m_strLocation Then
                Dim oldValue As String = m_strLocation
                m_strLocation = value
                OnPropertyChanged("Location", oldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reports its change under "Purpose", the column it is stored in.
    ''' </summary>
    Public Property PurposeInternal() As Nullable(Of Integer)
        Get
            Return m_intPurpose
        End Get
        Set(ByVal value As Nullable(Of Integer))
            If Not m_intPurpose.Equals(value) Then
                Dim intOldValue As Nullable(Of Integer) = m_intPurpose
                m_intPurpose = value
                OnPropertyChanged("Purpose", intOldValue)
            End If
        End Set
    End Property

    Public Property Purpose() As DrawingAndDocument.enumDrawingAndDocumentPurposes
        Get
            ' As with Type, an empty field reads as 0, which is OUTLINE.
            Return CType(m_intPurpose.GetValueOrDefault(), DrawingAndDocument.enumDrawingAndDocumentPurposes)
        End Get
        Set(ByVal value As DrawingAndDocument.enumDrawingAndDocumentPurposes)
            If Not m_intPurpose.Equals(CInt(value)) Then
                Dim intOldValue As Nullable(Of Integer) = m_intPurpose
                m_intPurpose = CInt(value)
                OnPropertyChanged("Purpose", intOldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns all entities using this document.
    ''' </summary>
    Public Function GetEntitiesUsingThisDocument() As List(Of Guid)

        ' The cache is primed for this document's keywords first, so the query below sees links
        ' that were not yet loaded.
        ParentSpec.CacheAccessor.PrimeCacheForKeywordsByDocumentID(Me.DocumentID)
        Dim linkInfo = From l In ParentSpec.CacheAccessor.Read(Of DrawingAndDocumentLinkInfo)()
                       Where l.DocumentID = DocumentID
        ' Each linked keyword must have a ParentEntityID, because .Value on an empty Nullable
        ' throws. Distinct means three keywords in the same entity give that entity's ID once.
        Return linkInfo.Select(Function(l) l.Keyword.ParentEntityID.Value).Distinct.ToList

    End Function

    ''' <summary>
    ''' Both fields start at 0, not empty. A new object therefore reads as DRAWING and OUTLINE, and
    ''' setting either of those values first raises no change.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        m_intType = 0
        m_intPurpose = 0
    End Sub

    Public Overloads Function Keywords() As Keyword()
        ' Reads only links already in the cache. Unlike GetEntitiesUsingThisDocument, it primes
        ' nothing first.
        Dim kws = (From l In ParentSpec.CacheAccessor.Read(Of DrawingAndDocumentLinkInfo)()
                   Where l.DocumentID = Me.DocumentID Select l.Keyword).ToArray()
        Return kws
    End Function

    Public Overloads Function KeywordLinks() As DrawingAndDocumentLinkInfo()
        Dim kws = (From link As DrawingAndDocumentLinkInfo In ParentSpec.CacheAccessor.Read(Of DrawingAndDocumentLinkInfo)() _
                   Where link.DocumentID = Me.DocumentID Select link).ToArray()
        Return kws
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean

        ' Must be an object of the same class.
        If obj Is Nothing Then
            Return False
        End If
        If Not obj.GetType() Is Me.GetType Then
            Return MyBase.Equals(obj)
        End If

        Dim other As DrawingAndDocument = DirectCast(obj, DrawingAndDocument)

        ' Return true if the ID matches. 
        ' ID is the primary key therefore is unique.
        Return Object.Equals(DocumentID, other.DocumentID)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return Me.DocumentID.GetHashCode()
    End Function

    Protected Friend Overrides ReadOnly Property EntityKey As Integer
        Get
            Dim strToHash As String = Me.GetType.Name & "|" & Me.DocumentID.ToString
            Return strToHash.GetHashCode
        End Get
    End Property

    Public Overrides Sub Update(Optional objEditorIDs As List(Of Guid) = Nothing, Optional saveQueueItemType As SaveListItemType = SaveListItemType.Editor)
        ' The base update runs before the view model hears of it. The same order holds in Add.
        MyBase.Update(objEditorIDs, saveQueueItemType)
        ParentSpec.DrawingsAndDocumentsViewModel.Update(objEditorIDs, saveQueueItemType)
    End Sub
    Public Overrides Sub Add(Optional ByVal suppressNotification As Boolean = False, Optional ByVal objEditorIDs As List(Of Guid) = Nothing, Optional saveQueueItemType As SaveListItemType = SaveListItemType.Editor)
        MyBase.Add(suppressNotification, objEditorIDs, saveQueueItemType)
        ParentSpec.DrawingsAndDocumentsViewModel.Add(suppressNotification, objEditorIDs, saveQueueItemType)
    End Sub
    Public Overrides Sub Remove(objEditorIDs As List(Of Guid), isStructural As Boolean, Optional hardRemove As Boolean = False, Optional removeFromCache As Boolean = False)

        'Remove all KeywordLinks first to delete itself from the keyword's KeywordValue 
        For Each link In KeywordLinks()
            ' Each link gets the caller's flags unchanged, including hardRemove and
            ' removeFromCache.
            link.Remove(objEditorIDs, isStructural, hardRemove, removeFromCache)
        Next

        ' The order is: link objects, then the keyword values that name this document, then the
        ' document itself through the base class.
        RemoveLinksFromKeywords(isStructural)
        MyBase.Remove(objEditorIDs, isStructural, hardRemove, removeFromCache)

    End Sub

    Private Function RemoveLinksFromKeywords(isStructural As Boolean) As Boolean
        ' Primes this document's links, collects their keyword IDs, loads those keywords from the
        ' database at the specification URL, and then removes the document from each keyword's
        ' value and saves the keyword.
        ParentSpec.CacheAccessor.PrimeDrawingAndDocumentLinks(Me.DocumentID)

        Dim keywordIds = (From l In ParentSpec.CacheAccessor.Read(Of DrawingAndDocumentLinkInfo)()
                          Where l.DocumentID = Me.DocumentID).Select(Function(x) x.KeywordID).ToList

        Dim keywords As List(Of Keyword)

        Using cn = Factories.ConnectionFactory.GetIDBConnection(Me.ParentSpec.URL)
            cn.Open()

            Using keywordRepo As New KeywordRepository(Me.ParentSpec, cn)

                ' ToList fills the list while the repository and connection are still open, so the
                ' loop below does not depend on them.
                keywords = keywordRepo.GetKeywordsForKeywordIdList(keywordIds).ToList()
            End Using

            cn.Close()
        End Using

        For Each keyword In keywords
            ' The helper returns the edited value, which replaces the keyword's whole
            ' KeywordValue.
            keyword.KeywordValue = KeywordXmlHelper.RemoveDocumentFromKeywordValue(keyword.KeywordValue, DocumentID)

            ' A structural removal saves the keyword as Structural, and any other removal saves it
            ' as Editor. In both cases the editor list holds only the specification's
            ' SpaceEditorId.
            Dim st As SaveListItemType = If(isStructural, SaveListItemType.Structural, SaveListItemType.Editor)
            keyword.Update(True, False, False, New List(Of Guid) From {ParentSpec.SpaceEditorId}, st)

        Next
    End Function
End Class
