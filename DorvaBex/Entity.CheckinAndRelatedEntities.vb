Partial Public MustInherit Class Entity
    Inherits QUAVOVEXSpecObject
    Implements ICheckOutable, IHasUserGuidance

#Region "Class Level Variables"
#End Region

#Region "Functions"
    ''' <summary>
    ''' Checks in all entities of the list in a single DoCheckin call, then copies the returned
    ''' checkout details back onto each entity. An empty list returns at once.
    ''' </summary>
    Public Shared Sub CheckinEntities(ByRef lstEntities As List(Of Entity),
                                      specification As Specification)
        Try
            If lstEntities.Count = 0 Then
                Return
            End If

            ' With no logged-in user nothing is checked in and no error is raised.
            If String.IsNullOrEmpty(UserUtility.LoggedInUserID) Then
                Return
            Else
                If UserUtility.LoggedInServiceLevel <> Reports.CheckoutErrorCodes.SERVICE_LEVEL_QUAVOVEX_CREATE Then

                End If
            End If

            Dim binarycheckedout As New List(Of SelmeLia.ICheckoutItem)

            Dim multiplayerManager As SelmeLia.IMultiplayerManager = specification.MultiplayerManager

            For Each item As Entity In lstEntities
                binarycheckedout.Add(multiplayerManager.CreateCheckoutItem(item.EntityID, item.Notation))
            Next

            If binarycheckedout.Count < 1 Then Return

            ' The result replaces the request list. The loop below matches by EntityId, so the
            ' order of the result does not matter.
            binarycheckedout = multiplayerManager.DoCheckin(binarycheckedout, False).ToList()

            ' update linked items with checked out info saved in binary
            Dim i As Integer = 0
            ' i follows the loop position, so lstEntities(i) is the current item. Entities missing
            ' from the result keep their previous checkout details.
            For Each item As Entity In lstEntities
                ' load binary item to sync checkout information
                Dim itm = binarycheckedout.Where(Function(c) c.ID = item.EntityID).FirstOrDefault()
                If itm IsNot Nothing Then
                    ' set checkout information to current item
                    lstEntities(i).CheckedOutTime = itm.LastModified
                    lstEntities(i).CheckedOutUserId = itm.User
                    lstEntities(i).CheckedOutMachine = itm.MachineName
                    lstEntities(i).CheckedOutLockCount = itm.LockCount
                End If
                i += 1
            Next

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Checkin the entity and it's children from the binary
    ''' </summary>
    Public Sub Checkin()
        ' Checks in this entity and its children in a single DoCheckin call, then copies the
        ' returned checkout details back, this entity first.
        Try
            If String.IsNullOrEmpty(UserUtility.LoggedInUserID) Then
                Return
            End If

            Dim linkedItemsAll As List(Of Entity) = Nothing

            ' Fabrication children come from the link table. Other types use only first-level
            ' children, so deeper descendants are not checked in.
            If Me.Type = enumEntityType.Fabrication Then
                linkedItemsAll = GetChildEntitiesViaLinkTable().ToList()
            Else
                linkedItemsAll = GetChildEntities().ToList()
            End If

            Dim mainEntityID As Guid = EntityID

            ' make sure parent Clause is appended to the list
            If Not linkedItemsAll.Where(Function(a) a.EntityID = mainEntityID).Any() Then
                linkedItemsAll.Insert(0, Me)
            End If

            Dim binarycheckedout As New List(Of SelmeLia.ICheckoutItem)

            For Each entity As Entity In linkedItemsAll
                binarycheckedout.Add(ParentSpec.MultiplayerManager.CreateCheckoutItem(entity.EntityID, entity.Notation))
            Next

            binarycheckedout = ParentSpec.MultiplayerManager.DoCheckin(binarycheckedout, False).ToList()

            ' update linked items with checked out info save in binary
            If linkedItemsAll.Any() Then
                Dim i As Integer = 0
                ' First throws when the checkin result has no item for an entity, so DoCheckin
                ' must answer every entity sent. The exception reaches the caller through the
                ' rethrow below.
                For Each linkedItem As Entity In linkedItemsAll.ToArray
                    ' load binary item to sync checkout information
                    Dim checkedoutLinkedItem = binarycheckedout.First(Function(c) c.ID = linkedItem.EntityID)
                    ' The entry with this entity's ID has its checkout details set on Me directly
                    ' rather than through the list.
                    If linkedItem.EntityID = mainEntityID Then
                        ' set checkout information to current item (parent clause)
                        CheckedOutTime = checkedoutLinkedItem.LastModified
                        CheckedOutUserId = checkedoutLinkedItem.User
                        CheckedOutMachine = checkedoutLinkedItem.MachineName
                        CheckedOutLockCount = checkedoutLinkedItem.LockCount
                    Else
                        linkedItemsAll(i).CheckedOutTime = checkedoutLinkedItem.LastModified
                        linkedItemsAll(i).CheckedOutUserId = checkedoutLinkedItem.User
                        linkedItemsAll(i).CheckedOutMachine = checkedoutLinkedItem.MachineName
                        linkedItemsAll(i).CheckedOutLockCount = checkedoutLinkedItem.LockCount
                    End If
                    i += 1
                Next
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' A Guid compared with Nothing is compared with Guid.Empty, so an empty ID is ignored. Keys
    ''' are the Guid's ToString form, so entries must be added in that same form to be found.
    ''' </summary>
    Public Sub RemoveReclassifiedRelatedEntity(objEntityID As Guid)
        ''If the related entities object exists and 
        ''if it contains this Entity then remove it.
        If objEntityID <> Nothing And m_objRelatedEntities IsNot Nothing Then
            If m_objRelatedEntities.ContainsKey(objEntityID.ToString) = True Then
                m_objRelatedEntities.Remove(objEntityID.ToString)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Retrieves a keyword by its ID.
    ''' </summary>
    ''' <param name="objKeywordID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetKeywordByID(objKeywordID As Guid) As Keyword
        Dim intKey As Integer
        intKey = QUAVOVEXSpecObject.GetEntityKey(Of Keyword)(objKeywordID)
        ' Unlike GetEntityByID, lookup errors reach the caller.
        Return ParentSpec.CacheAccessor.Read(Of Keyword)(intKey)
    End Function

    Public Function GetEntityByID(objEntityID As Guid) As Entity
        Dim intKey As Integer
        Try
            intKey = QUAVOVEXSpecObject.GetEntityKey(Of Entity)(objEntityID)
            Return ParentSpec.CacheAccessor.Read(Of Entity)(intKey)
        Catch ex As Exception
            ' Any failure in the key lookup or the cache read returns Nothing, so callers must
            ' test for Nothing.
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Note: The 6th revision CSI databases have no direct link between parts.
    ''' As such, the links must be modeled with the source and destination part.
    ''' The InputDocuments hold the Part relationships from the UNIFORMAT pdf. Parts and folder are represented as A104-01-01-02.
    '''  As an example: A104-01-01-02 could have the InputDocument of A104-03-01-01.00040. This translates to list item #40
    ''' in the A104-03-01-01,
    ''' where the link is the first number then the list number.
    ''' 
    ''' We look at the child entities of this entity. If any of them is a system outline,
    ''' we know we are at the super level.
    ''' </summary>
    ''' <returns></returns>
    Public Function IsSuperSystem() As Boolean
        ' A SystemOutline is super when a direct child is a SystemOutline, or when a Fabrication
        ' child has a SystemOutline child. A Fabrication looks only at its direct children, and
        ' other types are never super. Errors are logged and reported as False.
        Try
            Select Case Me.Type
                Case enumEntityType.SystemOutline
                    Dim lstEntities = GetChildEntities(False)
                    If lstEntities.Where(Function(f) f.Type = enumEntityType.SystemOutline).Any() Then
                        Return True
                    End If
                    ' go one level deeper to verify combined part
                    For Each entity In (From g In GetChildEntities(False) Where g.Type = enumEntityType.Fabrication Select g).ToList()
                        If entity.GetChildEntities(False).Where(Function(f) f.Type = enumEntityType.SystemOutline).Any() Then
                            Return True
                        End If
                    Next
                Case enumEntityType.Fabrication
                    Dim lstEntities = GetChildEntities(False)
                    If lstEntities.Where(Function(f) f.Type = enumEntityType.SystemOutline).Any() Then
                        Return True
                    End If
            End Select
            Return False
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds this entity to Binary.
    ''' </summary>
    ''' <returns>Returns just the tag of the added items to Binary</returns>
    ''' <remarks></remarks>
    Public Function AddToBinary(parentEntity As Guid, checkout As Boolean, Optional suffix As String = Nothing) As IQueryable(Of SelmeLia.ICheckoutItem)
        Return ParentSpec.MultiplayerManager.AddClause(EntityID, parentEntity, Notation, suffix, checkout)
    End Function

    Public ReadOnly Property IsCheckedOutToCurrentUser As Boolean
        Get
            ' Refreshed on every read, so each access pays for an update.
            UpdateCheckedOutInformation()
            ' VB string equality treats Nothing and "" alike, so an empty machine or user name
            ' counts as unset. The result is True when no machine is recorded, when this machine
            ' holds the item with no user, or when the logged-in user holds it.
            If (CheckedOutMachine = Nothing OrElse (CheckedOutMachine = Environment.MachineName AndAlso CheckedOutUserId = Nothing) OrElse CheckedOutUserId = UserUtility.LoggedInUserID) Then
                Return True
            End If

            Return False
        End Get
    End Property

    ''' <summary>
    ''' Retrieves all linked items, both in links on this entity as well links on all child entities.
    ''' </summary>
    ''' <returns></returns>
    Public Function GetLinkedItemsSpidered(Optional getChildEntitiesViaLinkTable As Boolean = True) As List(Of QUAVOVEXSpecObject)
        Try
            Dim lstLinkedItems As List(Of QUAVOVEXSpecObject) = New List(Of QUAVOVEXSpecObject)
            Dim lstTmpLinkedItems As List(Of QUAVOVEXSpecObject) = Nothing
            Dim lstEntities As List(Of Entity) = Nothing

            '' Get Child Entities.
            If getChildEntitiesViaLinkTable Then
                lstEntities = Me.GetChildEntitiesViaLinkTable().ToList()
            Else
                lstEntities = GetChildEntities(True).ToList
            End If
            ' Inserted without a duplicate check. The Distinct at the end removes any repeat.
            lstEntities.Insert(0, Me)

            '' Loop through the entities (convenience method GetLinkedItems() does most of the work).
            For Each objEntity As Entity In lstEntities

                ' This entity skips keyword links as well as parent system links. Children skip
                ' only parent system links.
                If objEntity.EntityID = EntityID Then
                    lstTmpLinkedItems = objEntity.GetLinkedItems(True, True)
                Else
                    lstTmpLinkedItems = objEntity.GetLinkedItems(False, True)
                End If

                lstLinkedItems.AddRange(lstTmpLinkedItems)

            Next

            '' Make sure there are no duplicate items.
            Return lstLinkedItems.Distinct.ToList

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function GetLinkedItems(Optional ignoreKeywordLinks As Boolean = False, Optional ignoreParentSystemLinks As Boolean = False) As List(Of QUAVOVEXSpecObject)
        Dim lstLinkedItems As List(Of QUAVOVEXSpecObject) = New List(Of QUAVOVEXSpecObject)
        lstLinkedItems.Add(Me)

        '' Get classification item information (including items that were merged).
        lstLinkedItems.AddRange(GetClassificationItemsTraversed())

        '' Get classification item links.
        lstLinkedItems.AddRange(GetClassificationItemLinks)

        '' Get keywords.
        lstLinkedItems.AddRange(GetAllKeywords())

        '' Get keyword links.
        If Not ignoreKeywordLinks Then lstLinkedItems.AddRange(Me.GetParentKeywordLinks)

        '' Get parentsystemlinks.
        If Not ignoreParentSystemLinks Then lstLinkedItems.AddRange(Me.GetParentSystemLinks)

        '' External Documents
        lstLinkedItems.AddRange(GetExternalDocuments)

        '' Source Document Links
        lstLinkedItems.AddRange(GetSourceDocumentLinks)

        '' Source documents
        lstLinkedItems.AddRange(GetSourceDocuments)

        '' Document links.
        lstLinkedItems.AddRange(GetDrawingsAndDocumentLinks())

        '' Spaces
        lstLinkedItems.AddRange(GetSpaces)

        '' Make sure there are no duplicate items.
        Return lstLinkedItems.Distinct.ToList
    End Function

    Public Function GetDrawingsAndDocumentLinks() As List(Of DrawingAndDocumentLinkInfo)
        Dim lstCheckedOutKeywords As Keyword() = GetAllKeywords()
        Dim lstLinks As List(Of DrawingAndDocumentLinkInfo) = New List(Of DrawingAndDocumentLinkInfo)

        For Each objKeyword As Keyword In lstCheckedOutKeywords
            ' The whole DrawingAndDocumentLinkInfo cache is read once per keyword.
            lstLinks.AddRange((From i In ParentSpec.CacheAccessor.Read(Of DrawingAndDocumentLinkInfo)() Where i.KeywordID = objKeyword.KeywordID Select i).ToList())
        Next

        Return lstLinks

    End Function

    ''' <summary>
    ''' Returns all parent classification entities, though there could only be one.
    ''' If there is only one this will be returned as an array with one element.
    ''' </summary>
    ''' <returns></returns>
    Public Function GetParentEntities() As Entity()

        '' Get links.
        Dim lstLinks = From l In ParentSpec.CacheAccessor.Read(Of KeywordLinkInfo)() Where l.ChildEntityID = EntityID AndAlso Not l.IsExcluded

        ' One entry per non-excluded link with no duplicate removal, so a parent reached through
        ' two links appears twice.
        Return (From l In lstLinks Select l.ParentKeyword.ParentEntity).ToList().ToArray()

    End Function

    ''' <summary>
    ''' The first parent clause, which is the first EntityParentSystemLinkInfo record
    ''' for the clause.
    ''' Not all clauses have a parent clause, and will therefore return nothing.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetFirstParentClause() As Entity

        Dim lstLinks = From l In ParentSpec.CacheAccessor.Read(Of EntityParentSystemLinkInfo)() Where l.EntityID = EntityID AndAlso Not l.IsExcluded

        ' Returns Nothing when no non-excluded link exists. Which link counts as first follows the
        ' cache's read order.
        Return (From l In lstLinks Select l.SystemLink).FirstOrDefault()

    End Function

    ''' <summary>
    ''' With the error flag set, any call to this method fails to compile.
    ''' </summary>
    <Obsolete("verify this not being used", True)>
    Public Function GetParentSystemsFromDB(ByVal parentEntityToIgnore As Guid) As Entity()
        Dim lstEntities As List(Of Entity)

        Using objDBConnection As IDbConnection = DorvaBex.Factories.ConnectionFactory.GetIDBConnection(ParentSpec.URL)

            objDBConnection.Open()

            Using objEntityRepository As EntityRepository = New EntityRepository(ParentSpec, objDBConnection)

                lstEntities = objEntityRepository.GetParentSystems(EntityID)

            End Using

            objDBConnection.Close()
        End Using

        Return lstEntities.ToArray

    End Function

    ''' <summary>
    ''' We would like to try to eliminate this function and have a singular
    ''' GetChildEntities() method dealing with the single From clause only?
    ''' However, due to everothing working off of the link table we
    ''' still see it used commonly throughout.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetParentAndChildEntites() As List(Of Entity)
        Dim lstEntites = GetChildEntitiesViaLinkTable().ToList()
        ' This entity is always first and is not removed if the link table also returns it.
        lstEntites.Insert(0, Me)
        Return lstEntites
    End Function

    ''' <summary>
    ''' Depending on the bSpiderChildren flag, this returns either
    ''' immediate children entities, or multi-level (spider) children.
    ''' We do so by following the links that exist on this entity for
    ''' its child entities.
    ''' We do this from memory in order to deal with objects that 
    ''' may not be saved to the database yet.
    ''' </summary>
    ''' <param name="bSpiderChildren">If True, we get children down multiple levels. Otherwise, only the first level is returned.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetChildEntities(Optional bSpiderChildren As Boolean = False) As Entity()
        Dim lstChildEntities As List(Of Entity)
        Dim dicSpideredEntityIDs As Dictionary(Of Guid, Entity)

        If bSpiderChildren Then
            lstChildEntities = New List(Of Entity)
            dicSpideredEntityIDs = New Dictionary(Of Guid, Entity)
            ' A fresh list and dictionary are passed on each call, so results never carry over
            ' between calls.
            SpiderEntity(Me, lstChildEntities, dicSpideredEntityIDs, 0, 0, True)

            Return lstChildEntities.ToArray
        Else
            ' If(..., False) treats a comparison that yields Nothing as no match, so such links
            ' are left out instead of failing.
            Dim q = From l In ParentSpec.CacheAccessor.Read(Of KeywordLinkInfo)() Where
                    l.Excluded = False AndAlso If(l.ParentKeyword.ParentEntityID = Me.EntityID, False)

            Return (From l In q Select l.ChildEntity).ToArray
        End If
    End Function

    ''' <summary>
    ''' This depends upon the primary keyword links being established so beware.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDescendantEntities() As List(Of Entity)
        Dim lstEntities As List(Of Entity)

        Using objDBConnection As IDbConnection = DorvaBex.Factories.ConnectionFactory.GetIDBConnection(ParentSpec.URL)

            objDBConnection.Open()

            Using objEntityRepository As EntityRepository = New EntityRepository(ParentSpec, objDBConnection)

                lstEntities = objEntityRepository.GetAllDescendentEntities(Me.EntityID)

            End Using

            objDBConnection.Close()
        End Using

        ' In-memory descendants come first, and Union drops duplicates by the items' own equality.
        ' The connection above is opened on each call and disposed by the Using blocks.
        Return GetCheckedOutDescendantEntityIds().Union(lstEntities).ToList
    End Function

    ''' <summary>
    ''' There are instances where we add children to the current level.
    ''' Even though we add a new CI record, at the single image of the
    ''' checkout process these CIs are not stored in the binary data because
    ''' they have not yet been saved. We are currently doing this
    ''' at the end for all newly created entities, but this is not working 
    ''' well for all application tasks, such as ValidateCodesAndTitles. As a result, 
    ''' we must search the in-memory cache for any Child Items of this
    ''' entity that are NOT checked-in. We append these entities to those
    ''' returned within GetDescendantEntities.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function GetCheckedOutDescendantEntityIds() As List(Of Entity)

        ' these are the entities that we will dig into and look for children
        Dim parentsToLookFor As List(Of Guid) = New List(Of Guid) From {Me.EntityID}
        ' Every child ID seen is recorded here so each is expanded only once. This keeps the walk
        ' finite when links form a cycle. List.Contains is linear, so cost grows with the square
        ' of the number of descendants found.
        Dim classificationItemIdsUsedAsParents As New List(Of Guid)
        ' Walks one generation at a time and stops when a generation adds no new IDs.
        While parentsToLookFor.Any()
            ' the parents to search for once we begin the iteration
            Dim nextGenerationParents As List(Of Guid) = New List(Of Guid)
            ' loop over all current parents and find children
            For Each parentEntityId In parentsToLookFor
                Dim childrenOfParent = GetChildEntityIds(parentEntityId)
                For Each child In childrenOfParent
                    ' ensure we're not yet checking on this child
                    If Not classificationItemIdsUsedAsParents.Contains(child) Then
                        ' ensure they don't get seen as parents again
                        classificationItemIdsUsedAsParents.Add(child)
                        ' add them as a possible parent
                        nextGenerationParents.Add(child)
                    End If
                Next
            Next
            parentsToLookFor = nextGenerationParents
        End While
        ' IDs with no matching entity in the in-memory cache are dropped here.
        Dim cisReallyUsedAsParents = (From c As Entity In ParentSpec.CacheAccessor.Read(Of Entity)
                                      Where classificationItemIdsUsedAsParents.Contains(c.EntityID) Select c).ToList()
        ' now a classification item is used as a parent CI, but not all have children
        ' as such, finally make sure it has children
        Dim cisWithChildren = (From c As SelmeLia.ICheckoutItem In ParentSpec.MultiplayerManager.GetItems()
                               Where c.ActionType = SelmeLia.CheckoutAction.CheckedOut).ToList()
        ' now, get entities from cache
        Dim lstEntities = (From c As Entity In cisReallyUsedAsParents
                           Where cisWithChildren.FirstOrDefault(Function(ci)
                                                                    ' Keeps only entities whose EntityID matches the
                                                                    ' ItemId of a multiplayer item with ActionType 2.
                                                                    ' IDs reached by the walk without such an item are
                                                                    ' not returned.
                                                                    Return ci.ID = c.EntityID
                                                                End Function) IsNot Nothing).Distinct.ToList()

        Return lstEntities

    End Function

#End Region


End Class
