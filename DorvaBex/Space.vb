' Models one space within a specification: a sortable, titled item with an IFC GUID and body XML.
' Entities link to a space through SpaceEntityLinkInfo records read from the specification's
' cache. CreateSpace sets the parent first, then a new ID, then a sort order one past the highest
' existing one. Update and Add run the base logic and then pass the same arguments to the
' specification's spaces view model. Remove tears down in a fixed order: every entity link, then
' every location keyword that mentions the space's ID, and only then the space itself.
Imports DorvaBex.Specification

Public Class Space
    Inherits QUAVOVEXSpecObject

#Region "properties"

    Public Shared Function CreateSpace(objParentSpec As Specification) As Space

        Dim objSpace As New Space() With {.ParentSpec = objParentSpec, .SpaceID = Guid.NewGuid}
        ' GetSpaceSortOrder reads ParentSpec.GetSpaces, which is why ParentSpec must be set in the
        ' initializer before this call.
        objSpace.SortOrder = objSpace.GetSpaceSortOrder
        Return objSpace

    End Function

    Private m_objSpaceID As Guid

    ''' <summary>
    ''' Unique ID for this Space. Use where needed instead of the RowId (which has a different purpose)
    ''' </summary>
    ''' <returns>The Guid. This is immutable.</returns>
    Public Property SpaceID As Guid
        Get
            Return m_objSpaceID
        End Get
        Set
            ' Equals, GetHashCode and EntityKey all rest on this value. Changing it after the
            ' space is stored in a hashed collection means the space is no longer found there.
            If Value <> m_objSpaceID Then
                Dim objOldValue As Guid = m_objSpaceID
                m_objSpaceID = Value
                OnPropertyChanged("SpaceID", objOldValue)
            End If
        End Set
    End Property

    Private m_EditorID As Guid

    ''' <summary>
    ''' The ID of the editor that owns this Space
    ''' </summary>
    ''' <returns>The Editor ID as a guid. This is mutable.</returns>
    Public Property EditorID As Guid
        Get
            Return m_EditorID
        End Get
        Set
            ' Unlike the other setters, this one raises no OnPropertyChanged, so a changed
            ' EditorID is not reported as a change.
            If Value <> m_EditorID Then
                m_EditorID = Value
            End If
        End Set
    End Property

    Private m_intSortOrder As Integer?

    Public Property SortOrder As Integer?
        Get
            Return m_intSortOrder
        End Get
        Set
            ' Equals treats a change from Nothing to 1, or back, as a real change, which the =
            ' operator on Integer? would not report.
            If Not m_intSortOrder.Equals(Value) Then
                Dim objOldValue As Integer? = m_intSortOrder
                m_intSortOrder = Value
                OnPropertyChanged("SortOrder", objOldValue)
            End If
        End Set
    End Property

    Private m_strTitle As String

    Public Property Title As String
        Get
            Return m_strTitle
        End Get
        Set
            ' The <> operator treats Nothing and an empty string as equal, so switching between
            ' them raises no notification.
            If Value <> m_strTitle Then
                Dim strOldValue As String = m_strTitle
                m_strTitle = Value
                OnPropertyChanged("Title", strOldValue)
            End If
        End Set
    End Property

    Private m_strIfcGUID As String

    Public Property IfcGUID As String
        Get
            Return m_strIfcGUID
        End Get
        Set
            If Value <> m_strIfcGUID Then
                Dim strOldValue As String = m_strIfcGUID
                m_strIfcGUID = Value
                OnPropertyChanged("IfcGUID", strOldValue)
            End If
        End Set
    End Property

    Private m_strBodyXML As String
    Public Property BodyXML As String
        Get
            Return m_strBodyXML
        End Get
        Set
            If Value <> m_strBodyXML Then
                Dim strOldValue As String = m_strBodyXML
                m_strBodyXML = Value
                OnPropertyChanged("BodyXML", strOldValue)
            End If
        End Set
    End Property
#End Region

#Region "methods"
    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        End If

        If obj.GetType() IsNot [GetType]() Then
            Return MyBase.Equals(obj)
        End If

        Dim objSpace As Space = DirectCast(obj, Space)

        Return Object.Equals(SpaceID, objSpace.SpaceID)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return SpaceID.GetHashCode()
    End Function

    Protected Friend Overrides ReadOnly Property EntityKey As Integer
        Get
            Return (Me.GetType().Name & "|" & SpaceID.ToString()).GetHashCode()
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' Returns Title as it is, which can be Nothing for a space that has no title.
        Return Title
    End Function

    Public Overrides Sub Update(Optional objEditorIDs As List(Of Guid) = Nothing, Optional saveQueueItemType As SaveListItemType = SaveListItemType.Editor)
        ' The view model is called after the base update and receives the same editor IDs and save
        ' type.
        MyBase.Update(objEditorIDs, saveQueueItemType)
        ParentSpec.SpacesViewModel.Update(objEditorIDs, saveQueueItemType)
    End Sub

    Public Overrides Sub Add(Optional suppressNotification As Boolean = False, Optional objEditorIDs As List(Of Guid) = Nothing, Optional saveQueueItemType As SaveListItemType = SaveListItemType.Editor)
        MyBase.Add(suppressNotification, objEditorIDs, saveQueueItemType)
        ParentSpec.SpacesViewModel.Add(suppressNotification, objEditorIDs, saveQueueItemType)
    End Sub

    Public Overrides Sub Remove(objEditorIDs As List(Of Guid), isStructural As Boolean, Optional hardRemove As Boolean = False, Optional removeFromCache As Boolean = False)
        ' GetEntityLinks() returns only links that are not excluded, and GetEntityLinks(True)
        ' returns only excluded ones, so the concatenation covers every link of this space. ToList
        ' takes a fixed snapshot before the removals start, so the loop does not iterate over a
        ' collection that is changing.
        For Each objSpaceLink As SpaceEntityLinkInfo In GetEntityLinks().Concat(GetEntityLinks(True)).ToList()
            objSpaceLink.Remove(objEditorIDs, isStructural, hardRemove, removeFromCache)
        Next

        ' Keywords are cleaned before MyBase.Remove runs, while the space and its ParentSpec are
        ' still in place.
        RemoveSpaceLinkFromKeywords(isStructural)

        MyBase.Remove(objEditorIDs, isStructural, hardRemove, removeFromCache)
    End Sub

    Public Function GetEntityLinks(Optional includeExcluded As Boolean = False) As List(Of SpaceEntityLinkInfo)
        ' The filter is an equality test on IsExcluded, so includeExcluded = True returns only
        ' excluded links, not excluded and included links together.
        Dim res As List(Of SpaceEntityLinkInfo) = ParentSpec.CacheAccessor.Read(Of SpaceEntityLinkInfo)().Where(
                Function(spaceLinks As SpaceEntityLinkInfo) spaceLinks.SpaceID = Me.SpaceID AndAlso
                                                                spaceLinks.IsExcluded = includeExcluded).ToList()
        Return res
    End Function

    Public Function GetParentEntityIds() As List(Of Guid)
        ' Uses only links that are not excluded. An entity linked twice appears twice in the
        ' result.
        Return GetEntityLinks().Select(Function(sel) sel.EntityID).ToList()
    End Function

    Private Function RemoveSpaceLinkFromKeywords(isStructural As Boolean) As Boolean
        Dim results As Boolean
        Dim objKeywordList As List(Of Keyword)
        ' Opens a connection to the specification's URL only long enough to read the location
        ' keywords. The Using blocks dispose the repository and the connection even if the read
        ' throws.
        Using cnn As IDbConnection = Factories.ConnectionFactory.GetIDBConnection(ParentSpec.URL)
            cnn.Open()
            Using keywordRep As New KeywordRepository(Me.ParentSpec, cnn)
                objKeywordList = keywordRep.GetLocationKeywords()
            End Using
            cnn.Close()
        End Using

        ' Matches by a case-sensitive substring search on the Guid's default text form and skips
        ' keywords whose value is Nothing. Any keyword whose value contains that text is
        ' rewritten, whatever element holds it.
        Dim objKeywords As List(Of Keyword) = (From keywords In objKeywordList
                                            Where keywords.KeywordValue IsNot Nothing AndAlso keywords.KeywordValue.Contains(Me.SpaceID.ToString)
                                            Select keywords).ToList
        For Each objKeyword As Keyword In objKeywords
            objKeyword.KeywordValue = KeywordXmlHelper.RemoveSpaceFromKeywordValue(objKeyword.KeywordValue, Me.SpaceID)

            ' Maps isStructural to SaveListItemType value 1, and otherwise to 0. The change is
            ' saved under the specification's SpaceEditorId, not under the editor IDs passed to
            ' Remove.
            Dim enumSaveListItemTypeValue As SaveListItemType = CType(If(isStructural, 1, 0), SaveListItemType)
            objKeyword.Update(True, False, False, New List(Of Guid) From {ParentSpec.SpaceEditorId}, enumSaveListItemTypeValue)
        Next

        Return results
    End Function

    Public Function GetEntitiesUsingThisSpace() As List(Of Guid)
        ' The cache is primed for this SpaceID first, because GetParentEntityIds reads links only
        ' from that cache.
        Me.ParentSpec.CacheAccessor.PrimeCacheForKeywordsBySpaceID(Me.SpaceID)
        Return GetParentEntityIds()
    End Function

    Private Function GetSpaceSortOrder() As Integer
        ' Sorting Integer? values in descending order puts Nothing last, so FirstOrDefault gives
        ' the highest set order. For example, orders 1, 4 and Nothing give 4, so the new order is
        ' 5. No spaces at all, or only Nothing orders, give Nothing, so the new order is 1.
        Dim maxSortOrder As Integer? = (From so As Space In ParentSpec.GetSpaces Order By so.SortOrder Descending Select so.SortOrder).FirstOrDefault

        If maxSortOrder.HasValue Then
            Return maxSortOrder + 1
        Else
            Return 1
        End If
    End Function


#End Region

End Class
