Imports DorvaBex.Factories.ConnectionFactory

Partial Public MustInherit Class Entity
    Inherits QUAVOVEXSpecObject
    Implements ICheckOutable, IHasUserGuidance


    Private Function GetChildEntityIds(parentEntityId As Guid) As List(Of Guid)
        Return (From e As Entity In
                    (From ent As Entity In ParentSpec.CacheAccessor.Read(Of Entity)
                     Join keyword In ParentSpec.CacheAccessor.Read(Of Keyword)
                       On ent.EntityID Equals keyword.ParentEntityID
                     Join link In ParentSpec.CacheAccessor.Read(Of KeywordLinkInfo)
                       On keyword.KeywordID Equals link.ParentKeywordID
                     Join childEnt In ParentSpec.CacheAccessor.Read(Of Entity)
                       On link.ChildEntityID Equals childEnt.EntityID
                     Where ent.EntityID = parentEntityId
                     Select childEnt).ToList
                Select e.EntityID).ToList
    End Function

    ''' <summary>
    ''' Returns entities whose parent-system link names this entity as the system. Excluded links
    ''' are skipped.
    ''' </summary>
    Public Function GetChildEntitiesViaLinkTable() As Entity()
        Return (From l In ParentSpec.CacheAccessor.Read(Of EntityParentSystemLinkInfo)
                Where l.SystemID = Me.EntityID AndAlso Not l.IsExcluded
                Select l.EntityLink).ToArray
    End Function

    Public Function GetParentSystemIDs() As Guid()
        Return (From l In ParentSpec.CacheAccessor.Read(Of EntityParentSystemLinkInfo)
                Where l.EntityID = Me.EntityID AndAlso Not l.IsExcluded
                Select l.SystemID).ToArray
    End Function


    ''' <summary>
    ''' Returns only systems reached through GetParentEntities, walking up through non-system
    ''' parents. On an entity with no parents it returns an empty array.
    ''' </summary>
    Public Function GetParentSystemIDsSpidered() As Guid()
        Dim parsedEntities As New Dictionary(Of Guid, Entity)
        Dim foundSystems As New Dictionary(Of Guid, Entity)
        SpiderParentSystemIDs(Me, foundSystems, parsedEntities)
        Return foundSystems.Keys.ToArray
    End Function

    ''' <summary>
    ''' The two dictionaries are shared by every recursive call. The parsed set stops cycles and
    ''' repeat visits, and the systems set gathers results across all branches. The starting entity
    ''' is never added to the parsed set, so it is only tested itself if a cycle leads back to it.
    ''' </summary>
    Private Shared Sub SpiderParentSystemIDs(objEntity As Entity,
                                             ByRef objParentSystems As Dictionary(Of Guid, Entity),
                                             ByRef objEntitiesParsed As Dictionary(Of Guid, Entity))

        Dim parentEntities As Entity() = objEntity.GetParentEntities

        For Each ent As Entity In parentEntities

            If Not objEntitiesParsed.ContainsKey(ent.EntityID) Then
                'this prevents us from adding the same entity to the list 4ever
                'and it also prevents us from accidentally inf. looping
                objEntitiesParsed.Add(ent.EntityID, ent)
                ' Because the parsed check above runs first, an entity reaches this test only
                ' once. A System ends its branch, and any other type recurses upward.
                If ent.Type = enumEntityType.SystemOutline AndAlso objParentSystems.ContainsKey(ent.EntityID) = False Then
                    'is this a system entity type? add it and spider no further
                    objParentSystems.Add(ent.EntityID, ent)
                Else
                    'the parent is not a system entity type so continue to spider up
                    'navitating up the chain of keywords from this entity up
                    'until hopefully we find a system ID
                    SpiderParentSystemIDs(ent, objParentSystems, objEntitiesParsed)
                End If
            End If

        Next


    End Sub

    Public Function GetParentSystemLinks() As EntityParentSystemLinkInfo()
        Return (From l In ParentSpec.CacheAccessor.Read(Of EntityParentSystemLinkInfo)
                Where l.EntityID = Me.EntityID AndAlso Not l.IsExcluded
                Select l).ToArray
    End Function

    Public Shared Function GetEntityTitles(spec As Specification, entities As List(Of Entity)) As Dictionary(Of Guid, Tuple(Of String, String))
        Dim result As New Dictionary(Of Guid, Tuple(Of String, String))
        Dim entityIDs As List(Of Guid) = (From e As Entity In entities Select e.EntityID).ToList
        ' The Using blocks dispose the repository and connection even if the lookup throws. The
        ' explicit Close runs only on success.
        Using conn As IDbConnection = GetIDBConnection(spec.URL)
            conn.Open()
            Using repo As New EntityRepository(spec, conn)
                result = repo.GetEntityTitles(entityIDs)
            End Using
            conn.Close()
        End Using
        Return result
    End Function

    Public Shared Function GetEntityTitle(spec As Specification, entityId As Guid) As Tuple(Of String, String)
        Dim result As Tuple(Of String, String) = Nothing
        Using conn As IDbConnection = GetIDBConnection(spec.URL)
            conn.Open()
            Using repo As New EntityRepository(spec, conn)
                result = repo.GetEntityTitle(entityId)
            End Using
            conn.Close()
        End Using
        Return result
    End Function

    ''' <summary>
    ''' An excluded entity returns False without touching the cache. Otherwise the result is True
    ''' when the cache refresh reports at least one changed ID.
    ''' </summary>
    Public Function RefreshExcludedFlag() As Boolean 'true indicates new child excluded values were found
        'Note - you can only UNCHECK excluded values which involves refreshing the exclusion flags
        'once we set one entity to EXLUDED = True then all of its children
        'must be set to excluded=True

        'we do NOT allow you to change the EXCLUDED flag of an asset that is already EXCLUDED
        'the assets EXCLUDED flag is inherited from its parent so we allow you to change it ONCE and then it uer needs to change it at the new parent
        'we don't have to change the excluded flag of any children bc they inherit it from us and are already set to True
        'we prevent excluded-check-with-excluded-parent cases earlier in the update. Entity form
        If Not Me.IsExcluded Then
            Return ParentSpec.CacheAccessor.RefreshEntityExcludedFlags(New List(Of Entity)({Me})).Any
        End If
        Return False

    End Function
    ''' <summary>
    ''' Returns an empty list when the input is empty or every entity is already excluded, because
    ''' the cache refresh only runs if at least one entity is not excluded.
    ''' </summary>
    Public Shared Function RefreshExcludedFlags(entities As List(Of Entity), spec As Specification) As List(Of Guid)  'reurns entities whose exluded flags were changed due to this process
        Dim changedEntities As New List(Of Guid)

        If (From e In entities Where Not e.IsExcluded).Any Then
            'there is at least one uncheck exclusion in the list
            'meaning the user wants to uncheck exclusions of certain elements
            'and there aren't ALL checked which means we don't have to update the excluded flags because we'l update from the
            'excluded paradigm indicator which will pick them all up and make them excluded = True
            changedEntities = spec.CacheAccessor.RefreshEntityExcludedFlags(entities)
        End If
        Return changedEntities
    End Function


    Public Overridable Function GetClassificationItems() As ClassificationItem()
        Return (From l In ParentSpec.CacheAccessor.Read(Of ClassificationItemEntityLinkInfo)
                Where l.EntityID = Me.EntityID AndAlso Not l.IsExcluded
                Select l.ClassificationItemLink).ToArray
    End Function

    ''' <summary>
    ''' PrimaryClassificationItem must not be Nothing, or the loop condition throws. The primary
    ''' item is added twice (before the loop and on its first pass) and the root is added after the
    ''' loop, so Distinct is what removes the repeats.
    ''' </summary>
    Public Function GetClassificationItemsTraversed() As List(Of ClassificationItem)
        Dim result As New List(Of ClassificationItem)
        result.Add(Me.PrimaryClassificationItem)
        Dim item As ClassificationItem = Me.PrimaryClassificationItem
        Do Until item.ParentClassificationItemID Is Nothing
            'Loop through the notation hierarchy until there are no parent notations
            'These will be added as they have an HQ in the Classification_Item_Entity_Link table,
            'but we also want to add their parents so that the Entity will show in the tree
            result.Add(item)
            'set the next item in the hierarchy to the the first parent
            item = item.ParentClassificationItem
        Loop
        result.Add(item)


        Return (From c In result
                Order By c.Notation).Distinct.ToList
    End Function


    ''' <summary>
    ''' Unlike GetClassificationItems, excluded links are kept here.
    ''' </summary>
    Public Overridable Function GetClassificationItemLinks() As ClassificationItemEntityLinkInfo()
        Return (From l In ParentSpec.CacheAccessor.Read(Of ClassificationItemEntityLinkInfo)
                Where l.EntityID = Me.EntityID
                Select l).ToArray
    End Function

    ''' <summary>
    ''' Selects links where this entity is the child, so these are incoming links from other
    ''' entities' keywords. Excluded links are included.
    ''' </summary>
    Public Function GetAllKeywordLinks() As KeywordLinkInfo()
        Return (From keywordLinks In ParentSpec.CacheAccessor.Read(Of KeywordLinkInfo)
                Where keywordLinks.ChildEntityID = Me.EntityID
                Select keywordLinks).ToList.ToArray()
    End Function

    Public Function GetKeywordLinks() As KeywordLinkInfo()
        Return (From keywordLink In GetAllKeywordLinks()
                Where Not keywordLink.IsExcluded).ToArray()
    End Function

    ''' <summary>
    ''' Reads from the database through its own connection rather than the cache, so the result can
    ''' differ from GetAllKeywords.
    ''' </summary>
    Public Function GetClauseItemsFromDb() As List(Of Keyword)
        Dim results As List(Of Keyword)
        Using conn As IDbConnection = GetIDBConnection(Me.ParentSpec.URL)
            conn.Open()
            Using repo As New KeywordRepository(Me.ParentSpec, conn)
                results = repo.GetByParentEntityID(Me.EntityID).ToList
            End Using
        End Using
        Return results
    End Function

    ''' <summary>
    ''' parentLinks must not be Nothing, since matches are added to it. entityIdsSpidered is shared
    ''' by reference across the recursion so each entity is searched once. A match does not stop the
    ''' loop, so parentLinks can receive several keywords, including the same one more than once.
    ''' </summary>
    Public Sub HasKeywordLinksForTargetEntitySpidered(targetEntityID As Guid,
                                                       ByRef parentLinks As List(Of Keyword),
                                                       Optional ByRef entityIdsSpidered As List(Of Guid) = Nothing)
        'Called to look up the keyword tree in attempting to find parent keywords linked
        'to a child  click on child window81
        'Essentially - to reach into keywords and see if they are linked to an entity which in turn may be linked to a parent keyword

        If entityIdsSpidered Is Nothing Then entityIdsSpidered = New List(Of Guid)

        entityIdsSpidered.Add(Me.EntityID)

        ' Excluded keywords are dropped here, but the links read below are not filtered on
        ' IsExcluded.
        Dim keywordIDs As List(Of Guid) = (From k As Keyword In GetKeywords() Select k.KeywordID).ToList
        Dim linkList As List(Of KeywordLinkInfo) = (From kwl In ParentSpec.CacheAccessor.Read(Of KeywordLinkInfo)
                                                    Join keywordId In keywordIDs On kwl.ParentKeywordID Equals keywordId
                                                    Select kwl).ToList

        For Each lnk As KeywordLinkInfo In linkList
            'For every linked keyword
            If lnk.ChildEntityID = targetEntityID Then
                'If the keyword links to the parent entity, we are done
                parentLinks.Add(lnk.ParentKeyword)
            Else
                ' The target entity is never recursed into, because a link to it is handled as a
                ' match above.
                If Not (entityIdsSpidered.Contains(lnk.ChildEntityID)) Then
                    lnk.ChildEntity.HasKeywordLinksForTargetEntitySpidered(targetEntityID, parentLinks, entityIdsSpidered)
                End If
            End If
        Next
    End Sub

    Public Overridable Function GetAllKeywords() As Keyword()
        Return (From k In Me.ParentSpec.CacheAccessor.Read(Of Keyword)
                Where k.ParentEntityID = Me.EntityID
                Order By k.SortOrder).ToArray
    End Function
    Public Overridable Function GetFirstLevelKeywords() As Keyword()
        Return (From k In Me.ParentSpec.CacheAccessor.Read(Of Keyword)
                Where k.ParentEntityID = Me.EntityID And
                k.ParentKeywordID Is Nothing AndAlso Not k.Excluded
                Order By k.SortOrder).ToArray
    End Function
    Public Overridable Function GetKeywords() As Keyword()
        Return (From k In Me.ParentSpec.CacheAccessor.Read(Of Keyword)
                Where k.ParentEntityID = Me.EntityID And
               Not k.Excluded
                Order By k.SortOrder).ToArray
    End Function

    ''' <summary>
    ''' Only top-level keywords are returned, and unlike GetFirstLevelKeywords, excluded ones are
    ''' kept.
    ''' </summary>
    Public Overridable Function GetUniversalKeywords() As Keyword()

        Return (From k In Me.ParentSpec.CacheAccessor.Read(Of Keyword)
                Where
                k.ParentEntityID = Me.EntityID And
                k.ParentKeywordID Is Nothing AndAlso
                k.KeywordType = Keyword.KeywordTypes.Universal
                Order By k.SortOrder).ToArray
    End Function

    ''' <summary>
    ''' Only top-level keywords are returned, and excluded ones are kept as in GetUniversalKeywords.
    ''' </summary>
    Public Overridable Function GetRelationalKeywords() As Keyword()

        Return (From k In Me.ParentSpec.CacheAccessor.Read(Of Keyword)
                Where
                k.ParentEntityID = Me.EntityID And
                k.ParentKeywordID Is Nothing AndAlso
                k.KeywordType = Keyword.KeywordTypes.Relational
                Order By k.SortOrder).ToArray
    End Function


    ''' <summary>The job stage the item's Status is read at (Status01 at Performance, Status02 at Full); 014 collects the items of a stage by it.</summary>
    Public ReadOnly Property Stage As Specification.enumStages
        Get
            Return ParentSpec.Stage
        End Get
    End Property

    ''' <summary>Whether the entity holds clause items (keyword links that are not excluded).</summary>
    Public ReadOnly Property HasKeywords As Boolean
        Get
            Return GetKeywordLinks().Any()
        End Get
    End Property

End Class
