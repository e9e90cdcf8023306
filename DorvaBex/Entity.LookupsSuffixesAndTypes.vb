' Looks up entities by notation, gathers an entity together with the entities linked beneath it,
' and manages the type suffix held by an entity's type keyword. Lookups merge up to three sources:
' the spec's cache accessor, a repository over a database connection opened from the spec URL, and
' the multiplayer manager's checkout items. The suffix methods edit the latest type keyword's
' value, status and identifier flag, set the entity's Suffix to "type X", and then call Update on
' the keyword with editor IDs and a save-list type. Letter suffixes are compared as base-26
' numbers with A=1, so "Z" sorts before "AA". ChangeEntityType replaces an entity with a new
' subclass instance chosen by type number and commits it to the cache.
Imports System.Web.UI.WebControls
Imports System.Data.SqlClient
Imports DorvaBex.Factories
Imports SelmeLia.ICheckoutItemExtensions
Imports QUAVOVEXSpecificationUtil


Partial Public MustInherit Class Entity
    Inherits QUAVOVEXSpecObject

#Region "Variables"

#End Region

#Region "Constructors"

#Region "Interface Implementations"

#End Region

#Region "Properties"

#End Region

#End Region

#Region "Private Methods"


#End Region


#Region "Shared/Static Methods"

    ''' <summary>
    ''' Copies this object's IncludeValidateInfo onto every entity of the requested type. It then
    ''' returns their XML, in revision form when bIsRevision is set, ordered by Notation and then
    ''' SortOrder.
    ''' </summary>
    Private Function GetEntitiesXMLInGroup(objEntities As List(Of Entity), enmType As Entity.enumEntityType, bIsRevision As Boolean) As Object
        For Each aEntity As Entity In objEntities.Where(Function(x) x.Type = enmType)
            ' The flag is set before the query below is enumerated; the returned sequence is
            ' deferred, so the XML is built only when the caller enumerates it.
            aEntity.IncludeValidateInfo = Me.IncludeValidateInfo
        Next

        Return objEntities.Where(Function(x) x.Type = enmType).OrderBy(Function(x) x.Notation).ThenBy(Function(y) y.SortOrder).Select(Function(x) If(bIsRevision, x.GetXMLForRevision, x.GetXML))
    End Function

    ''' <summary>
    ''' Spiders the keyword referenced by the spec into this entity
    ''' </summary>
    ''' <param name="objEntity"></param>
    ''' <param name="objEntities"></param>
    ''' <param name="objAllEntities">Full list of entities already by ID for quick exist checking</param>
    ''' <remarks></remarks>
    Public Sub SpiderEntity(ByVal objEntity As Entity, ByRef objEntities As List(Of Entity), ByRef objAllEntities As Dictionary(Of Guid, Entity), Optional ByVal intRecursionNumber As Integer = 0, Optional ByVal intLLevel As Integer = 0, Optional bSpiderChildren As Boolean = True)
        ' The dictionary is the visited set shared by every recursive call. An entity already in
        ' it is skipped with its whole subtree, which stops cycles and repeats in the link graph.
        If Not objAllEntities.ContainsKey(objEntity.EntityID) Then
            ' The root is called with 0 and each child call adds 1, so entities reached at depth
            ' 10 or deeper are neither added nor expanded.
            If intRecursionNumber > 9 Then
                Return
            End If

            ' Outside office master editor mode, the entity is reloaded into the cache unless this
            ' user on this machine holds its checkout. A local checkout keeps its in-memory state.
            If Not ParentSpec.IsOfficeMasterEditor Then
                Dim checkoutitem As SelmeLia.ICheckoutItem = ParentSpec.MultiplayerManager.GetItem(objEntity.EntityID)
                If checkoutitem Is Nothing Then
                    ParentSpec.CacheAccessor.LoadEntityIntoCache(objEntity, False, False, False)
                ElseIf checkoutitem.MachineName <> Environment.MachineName OrElse checkoutitem.User <> UserUtility.LoggedInUserID Then
                    ParentSpec.CacheAccessor.LoadEntityIntoCache(objEntity, False, False, False)
                End If
            End If

            ' Dictionary.Add throws on a duplicate key, so the key is tested first. The list and
            ' the dictionary gain the same entity together.
            If Not objAllEntities.ContainsKey(objEntity.EntityID) Then
                objAllEntities.Add(objEntity.EntityID, objEntity)
                objEntities.Add(objEntity)
            End If
            ' Children are visited by keyword SortOrder and then by link SortOrder, so objEntities
            ' ends up in depth-first pre-order: each parent appears before its descendants.
            If bSpiderChildren = True Then
                Dim objKeywords As Keyword()
                objKeywords = objEntity.GetAllKeywords
                For Each aKeyword In objKeywords.OrderBy(Function(k) k.SortOrder)
                    Dim objChildLinks As KeywordLinkInfo()
                    objChildLinks = aKeyword.GetChildEntityLinks
                    Dim objSortedChildLinks = objChildLinks.OrderBy(Function(l) l.SortOrder)

                    If objSortedChildLinks.Any Then
                        For Each aLink In objSortedChildLinks
                            SpiderEntity(aLink.ChildEntity, objEntities, objAllEntities, intRecursionNumber + 1, intLLevel + 1, bSpiderChildren)
                        Next
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Scans only the cache of spec.ParentSpec. It returns Nothing when no cached entity has the
    ''' ID.
    ''' </summary>
    Shared Function GetEntityByID(spec As Specification, entityId As Guid) As Entity
        Return spec.ParentSpec.CacheAccessor.Read(Of Entity)().Where(Function(x) x.EntityID = entityId).Select(Function(entities) entities).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Gets the entity based on the passed in notation from the dbfile
    ''' </summary>
    ''' <param name="notation"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function GetEntitiesByNotations(objSpec As Specification, notationCollection As List(Of String)) As List(Of Entity)

        Try
            Dim entsFromCache As New List(Of Entity)
            Dim entsFromBin As New List(Of Entity)
            'first check cache layer
            entsFromCache = objSpec.CacheAccessor.Read(Of Entity)().SelectMany(Function(entities) notationCollection, Function(entities, notations) New With {.entities = entities, .notations = notations}).
                Where(Function(a) a.entities.Notation = a.notations AndAlso (a.entities.IsDirty OrElse a.entities.IsPersisted = False)).Select(Function(a) a.entities).ToList()
            Using objConnection As IDbConnection = ConnectionFactory.GetIDBConnection(objSpec.URL)
                objConnection.Open()
                Using objEntityRepository As New EntityRepository(objSpec, objConnection)
                    entsFromBin = objEntityRepository.GetByNotations(notationCollection.ToArray())
                End Using
                objConnection.Close()
            End Using

            ' Union drops duplicates using Entity's equality and keeps the cache items first.
            ' Excluded entities are then filtered out.
            Dim unionList = entsFromCache.Union(entsFromBin)

            Dim TotalCheckedOutEntities As List(Of Entity) = unionList.Where(Function(ent) ent.IsExcluded = False).ToList()

            If TotalCheckedOutEntities.Any Then
                ' Sorts by suffix length before suffix text, so "type B" (6 chars) comes before
                ' "type AA" (7 chars). A Nothing suffix counts as length 0 and sorts first.
                TotalCheckedOutEntities = TotalCheckedOutEntities.OrderBy(Function(e) e.Notation).ThenBy(Function(f) If(f.Suffix IsNot Nothing, f.Suffix.Length, 0)).ThenBy(Function(f) f.Suffix).ToList
            End If

            Return TotalCheckedOutEntities

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' A supplied connection is used as it is and left to the caller. Otherwise a connection is
    ''' opened from the spec URL and disposed here.
    ''' </summary>
    Public Overloads Shared Function GetEntityIdsByNotation(ByVal spec As Specification, ByVal notation As String, Optional objConnection As IDbConnection = Nothing) As List(Of Guid)

        Dim cachedEntities As New List(Of EntityParentSystemLinkInfo)
        ' Cached parent-system link records whose linked entity has this notation. Their flags
        ' decide which database IDs survive below.
        cachedEntities = spec.CacheAccessor.Read(Of EntityParentSystemLinkInfo)().Where(Function(ent) ent.EntityLink.Notation = notation).Select(Function(ents) ents).ToList()
        Dim binaryEntIds As List(Of Guid)
        Dim checkedOutEntityIDs As List(Of Guid)
        Dim totalCheckedOutEntityIDs As List(Of Guid)
        Dim allEntityIDs As List(Of Guid)

        If objConnection IsNot Nothing Then
            Using objEntityRepository As New EntityRepository(spec, objConnection)
                binaryEntIds = objEntityRepository.GetEntityIdsByNotation(notation).ToList()
            End Using
        Else
            Using biConnection As IDbConnection = ConnectionFactory.GetIDBConnection(spec.URL)
                biConnection.Open()
                Using objEntityRepository As New EntityRepository(spec, biConnection)
                    binaryEntIds = objEntityRepository.GetEntityIdsByNotation(notation).ToList()
                End Using
                biConnection.Close()
            End Using
        End If

        Dim cacheList As List(Of Guid) = binaryEntIds.Except(cachedEntities.Select(Function(f) f.EntityID)).ToList()

        ' Keeps database IDs unless the cache marks them both excluded and dirty. Example:
        ' database {a,b}, cache has b excluded and dirty and c not excluded; this gives {a}, the
        ' next line gives {c,a}, and IDs checked out in the multiplayer manager are added to that.
        Dim deletedEntityIds As List(Of Guid) = binaryEntIds.Except(cachedEntities.Where(Function(ent) ent.IsExcluded = True AndAlso ent.IsDirty = True).Select(Function(f) f.EntityID)).ToList()
        checkedOutEntityIDs = cachedEntities.Where(Function(f) f.IsExcluded = False).Select(Function(f) f.EntityID).Union(deletedEntityIds).ToList()
        'now we take all the checkedOutID from the Cacheaccessor and bin
        'go to the Multiplayermanager and get all the checkedout ID's
        totalCheckedOutEntityIDs = spec.MultiplayerManager.GetItemsByNotation(notation, SelmeLia.CheckoutAction.None).Select(Function(checkoutItem) checkoutItem.ID).ToList()
        'union this with cache and remove excluded
        allEntityIDs = checkedOutEntityIDs.Union(totalCheckedOutEntityIDs).ToList()

        Return allEntityIDs
    End Function

    ''' <summary>
    ''' Acts only when the latest type keyword is not already Excluded. In that case it resets the
    ''' keyword's value to A, excludes it, clears its identifier flag, and saves both the keyword
    ''' and the entity.
    ''' </summary>
    Public Sub ResetSuffix(ByVal editorIds As List(Of Guid), saveType As SaveListItemType)
        Dim typeKeyword As Keyword = GetLatestTypeKeyword()
        ' Read before IsIdentifier is cleared. If the type keyword is itself the identifier, this
        ' is not Nothing and Suffix is left unchanged.
        Dim identifierKeyword As Keyword = GetIdentifierKeyword()

        If typeKeyword.KeywordStatus <> Keyword.KeywordStatuses.Excluded Then
            typeKeyword.KeywordValue = "<Txt>A</Txt>"
            typeKeyword.KeywordStatus = Keyword.KeywordStatuses.Excluded
            typeKeyword.IsIdentifier = False

            If identifierKeyword Is Nothing Then
                Suffix = "type A"
            End If

            typeKeyword.Update(False, False, False, editorIds, saveType)
            Update(editorIds, saveType)
        End If

    End Sub

    ''' <summary>
    ''' The existing clause is made visible first. The suffix is stored wrapped in a Txt element on
    ''' the keyword and prefixed with "type " on the entity; for example, "B" becomes
    ''' "&lt;Txt&gt;B&lt;/Txt&gt;" and "type B".
    ''' </summary>
    Public Sub SetSuffix(existingClause As Entity, suffix As String, exisingInBinaryFile As Boolean, Optional saveQueueItemType As SaveListItemType = SaveListItemType.Editor, Optional ByVal editorIds As List(Of Guid) = Nothing)
        Dim typeKeyword As Keyword = GetLatestTypeKeyword()
        If typeKeyword IsNot Nothing Then
            If existingClause IsNot Nothing Then
                MakeSuffixVisible(existingClause, saveQueueItemType, editorIds)
            End If
            typeKeyword.KeywordValue = $"<Txt>{suffix}</Txt>"
            Me.Suffix = $"type {suffix}"
            If GetIdentifierKeyword() Is Nothing Then
                typeKeyword.IsIdentifier = True
            End If


            ' The short Update overload is chosen only when an existing clause was given and is
            ' not in the binary file. Every other case uses the overload that takes three flags.
            If existingClause IsNot Nothing AndAlso exisingInBinaryFile = False Then
                typeKeyword.Update(editorIds, saveQueueItemType)
            Else
                typeKeyword.Update(False, False, False, editorIds, saveQueueItemType)
            End If
        End If
    End Sub

    ''' <summary>
    ''' When no editor IDs are passed, they default to the entity's spidered parent system IDs.
    ''' Nothing happens if the type keyword is already Visible.
    ''' </summary>
    Public Shared Sub MakeSuffixVisible(entity As Entity, Optional ByVal saveQueueItemType As SaveListItemType = SaveListItemType.Editor, Optional ByVal editorIds As List(Of Guid) = Nothing, Optional supressNotification As Boolean = False)

        If editorIds Is Nothing Then
            editorIds = entity.GetParentSystemIDsSpidered().ToList
        End If

        Dim identifierKeyword As Keyword
        Benchmarker.BenchMark.Create("MakeSuffixVisible-GetIdentifierDBKeyword", String.Empty)
        identifierKeyword = entity.GetLatestTypeKeyword()
        Benchmarker.BenchMark.End("MakeSuffixVisible-GetIdentifierDBKeyword", String.Empty)

        If identifierKeyword.KeywordStatus <> Keyword.KeywordStatuses.Visible Then
            identifierKeyword.KeywordStatus = Keyword.KeywordStatuses.Visible

            ' A keyword missing from the cache under its key is marked provisional and added
            ' before Update runs, so the cache holds it during the update.
            If entity.ParentSpec.CacheAccessor.Read(Of Keyword)(identifierKeyword.EntityKey) Is Nothing Then
                identifierKeyword.MarkAsProvisional()
                entity.ParentSpec.CacheAccessor.Add(Of Keyword)(identifierKeyword.EntityKey, identifierKeyword, True)
            End If

            Benchmarker.BenchMark.Create("MakeSuffixVisible-RaiseNotification", String.Empty)
            identifierKeyword.Update(supressNotification, False, True, editorIds, saveQueueItemType)
            Benchmarker.BenchMark.End("MakeSuffixVisible-RaiseNotification", String.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Finds the first first-level keyword flagged as identifier. A Nothing flag counts as False.
    ''' </summary>
    Public Function GetIdentifierKeyword() As Keyword
        Return GetFirstLevelKeywords().FirstOrDefault(Function(f) f.IsIdentifier.GetValueOrDefault)
    End Function

    ''' <summary>
    ''' Suggested next the new identifier value
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Obsolete("Deprecated in v1.5.0")>
    Public Function SuggestNextTypeIdentifierValue(Optional strLastSuffixOverride As String = "") As String

        ' Starts from the highest known suffix. If AddToBinary returns a checkout item, that
        ' item's TypeIdentifier replaces it.
        Dim strLastSuffix As String = GetLastSuffix()
        Dim objCheckoutItem As SelmeLia.ICheckoutItem = AddToBinary(Nothing, strLastSuffix, Nothing)
        If objCheckoutItem IsNot Nothing Then
            strLastSuffix = objCheckoutItem.TypeIdentifier
        End If

        Return strLastSuffix
    End Function

    <Obsolete("Deprecated in v1.5.0")>
    Public Function GetLastSuffix() As String

        ' Takes the highest suffix across three sources: database universal type keywords, the
        ' multiplayer manager, and cached keywords. The result stays empty when none has one, and
        ' becomes "A" when the database keyword has no value.
        Dim newIdentifier As String = ""
        Dim lastTypeKeyword As Keyword

        Using objConnection As IDbConnection = ConnectionFactory.GetIDBConnection(ParentSpec.URL)
            objConnection.Open()
            Using objKeywordRepository As New KeywordRepository(Me.ParentSpec, objConnection)
                ' Check current DB: get the last suffix.
                lastTypeKeyword = objKeywordRepository.GetUniversalTypeKeywordsForNotation(Me.Notation).Where(Function(f) f.KeywordType = Keyword.KeywordTypes.Universal).OrderBy(Function(f) If(f.KeywordValue IsNot Nothing, f.KeywordValue.Length, 0)).ThenBy(Function(f) f.KeywordValue).LastOrDefault
            End Using
            objConnection.Close()
        End Using

        If lastTypeKeyword IsNot Nothing Then
            If lastTypeKeyword.KeywordValue IsNot Nothing Then
                newIdentifier = lastTypeKeyword.KeywordValueInnerText
            Else
                newIdentifier = "A"
            End If
        End If

        ' Checked the multiplayer file.
        Dim objCheckoutItem As SelmeLia.ICheckoutItem = ParentSpec.MultiplayerManager.CreateCheckoutItem(Me.EntityID, Me.Notation)
        Dim identifier As String = ParentSpec.MultiplayerManager.GetLastTypeIndentifier(objCheckoutItem)
        ' A negative result means the multiplayer identifier is higher. An empty identifier makes
        ' CompareSuffix return 1, so the current value is kept.
        If Entity.CompareSuffix(newIdentifier, identifier) < 0 Then
            newIdentifier = identifier
        End If

        ' Checked the cache.
        Dim queryableTypeKeywords = ParentSpec.CacheAccessor.Read(Of Keyword)().Where(Function(k) k.QUAVOVEXKeywordID = Me.Notation & "_U_Tpe").OrderBy(Function(k) k.KeywordValue.Length).ThenBy(Function(k) k.KeywordValue)
        Dim lastKeywordInCache As Keyword = queryableTypeKeywords.LastOrDefault

        ' If the cache contains higher identifiers, return that.
        If lastKeywordInCache IsNot Nothing Then
            Dim typeInCache As String = lastKeywordInCache.KeywordValueInnerText
            If typeInCache IsNot Nothing AndAlso Entity.CompareSuffix(newIdentifier, typeInCache) < 0 Then
                newIdentifier = typeInCache
            End If
        End If

        Return newIdentifier
    End Function

    <Obsolete("Deprecated in v1.5.0")>
    Public Shared Function CompareSuffix(suffixA As String, suffixB As String) As Integer
        If String.IsNullOrEmpty(suffixB) Then
            Return 1
        Else
            Dim lettersA As Char() = suffixA.ToUpperInvariant().ToCharArray()
            Dim ta As Integer = 0
            For i As Integer = 0 To lettersA.Length - 1

                ta *= 26

                ' Should check for invalid chars.
                ta += (Convert.ToInt32(lettersA(i)) - Convert.ToInt32("A"c) + 1)

            Next

            Dim lettersB As Char() = suffixB.ToUpperInvariant().ToCharArray()
            Dim tb As Integer = 0
            For i As Integer = 0 To lettersB.Length - 1

                tb *= 26

                ' Should check for invalid chars.
                tb += (Convert.ToInt32(lettersB(i)) - Convert.ToInt32("A"c) + 1)

            Next

            Return ta.CompareTo(tb)
        End If
    End Function

    ''' <summary>
    ''' Opens its own connection and asks only whether the database holds any universal type keyword
    ''' for the notation. Cached keywords are not consulted.
    ''' </summary>
    Public Shared Function HasExistingTypes(spec As Specification, notation As String) As String
        Dim existingTypes As Boolean = False

        Using objConnection As IDbConnection = ConnectionFactory.GetIDBConnection(spec.URL)
            objConnection.Open()


            Using objRepository As New KeywordRepository(spec, objConnection)
                existingTypes = objRepository.GetUniversalTypeKeywordsForNotation(notation).Any()
            End Using

            objConnection.Close()
        End Using

        Return existingTypes
    End Function

    ''' <summary>
    ''' Strips a leading "type " only from suffixes longer than five characters, so "type AB" gives
    ''' "AB". A suffix of five or fewer characters is only trimmed, so "type " gives "type".
    ''' </summary>
    Public ReadOnly Property TypeIdentifierFromSuffix As String
        Get
            Dim typeSuffix As String = Suffix

            If String.IsNullOrWhiteSpace(typeSuffix) Then
                Return String.Empty
            ElseIf typeSuffix.Length > 5 Then
                If typeSuffix.Substring(0, 5).Contains("type ") Then
                    typeSuffix = typeSuffix.Remove(0, 5)
                End If

                Return typeSuffix
            Else
                typeSuffix = typeSuffix.Trim()

                Return typeSuffix
            End If
        End Get
    End Property

    ''' <summary>
    ''' Makes the latest type keyword visible again and marks it as identifier when the entity has
    ''' no identifier yet, then saves it with the short Update overload.
    ''' </summary>
    Public Sub RetypeEntity(editorIds As List(Of Guid), Optional ByVal saveQueueItemType As SaveListItemType = SaveListItemType.Editor)
        Dim existingClause As Entity = Me
        Dim latestKeyword As Keyword = existingClause.GetLatestTypeKeyword()

        latestKeyword.KeywordStatus = Keyword.KeywordStatuses.Visible
        If existingClause.GetIdentifierKeyword Is Nothing Then
            latestKeyword.IsIdentifier = True
        End If
        latestKeyword.Update(editorIds, saveQueueItemType)
    End Sub

    ''' <summary>
    ''' Parses each related identifier keyword's value as XML and compares its text exactly, so the
    ''' match is case-sensitive. Keywords with no value are skipped, and a parse failure is rethrown
    ''' with the original as inner exception.
    ''' </summary>
    Public Function IdentifierIsInUse(strNotation As String, strIdentifierText As String, bTestTypeOnly As Boolean) As Boolean
        Try
            Dim lstTypes As List(Of Keyword) = GetRelatedIdentifierKeywords()

            For Each typeKeyword In lstTypes
                If typeKeyword.KeywordValue IsNot Nothing Then
                    If XElement.Parse(typeKeyword.KeywordValue).Value = strIdentifierText Then
                        Return True
                    End If
                End If
            Next
            Return False
        Catch ex As Exception

            Throw New Exception("Error checking whether identifier is in use", ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns False without changing anything when the last underscore-separated part of the new
    ''' notation matches the existing one (for example, "X_3" against "X_3"), when the derived type
    ''' number equals the current type, or when the entity is Preliminary.
    ''' </summary>
    Public Shared Function ChangeEntityType(specification As Specification, existingEntity As Entity, notation As String) As Boolean

        Dim result As Boolean = False

        If notation.Split("_"c).Last() = existingEntity.Notation.Split("_"c).Last() Then
            Return result
        End If

        Dim typeNumber As Integer = UpdateTypeBasedOnNewNumber(notation)

        If CInt(existingEntity.Type) = typeNumber Then
            Return result
        End If

        '  Return False, will skip the change type process
        If existingEntity.Type = enumEntityType.Preliminary Then
            Return result
        End If

        Dim newEntity As Entity = Nothing

        ' Type numbers 0 to 6 map to the entity subclasses. Any other number leaves newEntity as
        ' Nothing.
        Select Case typeNumber

            Case 0
                newEntity = New SystemEntity()
            Case 1
                newEntity = New SystemPerformanceEntity()
            Case 2
                newEntity = New ManufacturerProductEntity()
            Case 3
                newEntity = New FabricationEntity()
            Case 4
                newEntity = New ExecutionEntity()
            Case 5
                newEntity = New SystemCompletionEntity()
            Case 6
                newEntity = New FacilitiesManagementEntity()
        End Select

        CloneEntity(existingEntity, newEntity)

        If newEntity Is Nothing Then
            Return result
        End If


        ' A dirty original is cleaned and its pending save discarded, so queued changes to the
        ' replaced entity are not written later.
        If existingEntity.IsDirty Then
            existingEntity.Clean()
            existingEntity.IsDirty = False
            specification.SaveListManager.Discard(existingEntity.GetEntityKey())
        End If

        ' The new entity is committed to the cache and read back by key. The result is True only
        ' if the cached entity has the new entity's Type.
        specification.CacheAccessor.Add(Of Entity)(newEntity.GetEntityKey(), newEntity, True)
        specification.CacheAccessor.Commit()

        Dim cachedEntity = specification.CacheAccessor.Read(Of Entity)(newEntity.GetEntityKey())

        If cachedEntity IsNot Nothing AndAlso cachedEntity.Type = newEntity.Type Then
            result = True
        End If
        Return result
    End Function

#End Region

End Class
