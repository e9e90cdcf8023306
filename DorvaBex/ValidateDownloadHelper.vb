Imports DorvaBex.Factories
Imports QUAVOVEXSpecificationUtil

Public Class ValidateDownloadHelper

    ''' <summary>
    ''' This value is used to look up the polling ID for every result that is not from Office
    ''' Master.
    ''' </summary>
    Public Const QUAVOVEX_SERVER_ID As String = "QUAVOVEX"
    Private m_lstCurrentVG As List(Of ValidateGuidance)
    Private m_lstLinkEntityToParentSystem As List(Of EntityParentSystemLinkInfo)
    Private m_lstEntities As List(Of Entity)
    Private m_lstClassficationItems As List(Of ClassificationItem)
    Private m_lstKeywords As List(Of Keyword)
    Private m_specification As Specification
    Private m_dteEarliestQUAVOVEXGuidanceSinceLastPoll As Date
    Private m_dteEarliestOMGuidanceSinceLastPoll As Date
    Private m_keywordIdsWithMissingParents As List(Of Guid)
    Private m_parentKeywordLookup As Dictionary(Of String, Guid)
    Private m_primaryOfficeMasterEntity As Entity

    Public Enum ValidateSourceItemType
        NotSet
        ClassificationItem
        System
        PrelimWorksection
        Entity
        PrelimEntity
        Keyword
    End Enum


    ''' <summary>
    ''' The data is read once here and reused by every later call. The Office Master editor reads
    ''' from the cache; other specifications read through repositories sharing one connection.
    ''' Excluded keywords are dropped in both paths, and any failure is logged and rethrown.
    ''' </summary>
    Public Sub New(ByVal specification As Specification)

        Try
            m_specification = specification

            ' Office Master documents do not have any 'System' Entities so in this scenario, use the SpecCacheAccessor to get the data.
            If m_specification.IsOfficeMasterEditor Then

                m_lstCurrentVG = m_specification.CacheAccessor.Read(Of ValidateGuidance).ToList()
                m_lstLinkEntityToParentSystem = m_specification.CacheAccessor.Read(Of EntityParentSystemLinkInfo).ToList()
                m_lstEntities = m_specification.CacheAccessor.Read(Of Entity).ToList()
                m_lstClassficationItems = m_specification.CacheAccessor.Read(Of ClassificationItem).ToList()
                m_lstKeywords = m_specification.CacheAccessor.Read(Of Keyword).Where(Function(k) Not k.Excluded).ToList()

                ' Find the primary Office Master entity. If there is only one Office Master Entity then use that, otherwise base this on the 
                ' one without a parent.
                If m_lstEntities.Count = 1 AndAlso m_lstEntities.First.Type = Entity.enumEntityType.Preliminary Then
                    ' A single Preliminary entity is taken as primary; otherwise the first entity
                    ' with no parent entities is used.
                    m_primaryOfficeMasterEntity = m_lstEntities.First
                Else
                    m_primaryOfficeMasterEntity = m_lstEntities.Where(Function(e) Not e.GetParentEntities.Any).FirstOrDefault
                End If

                If m_primaryOfficeMasterEntity Is Nothing Then
                    Throw New Exception("Unable to find primary Office Master clause.")
                End If

            Else

                ' This is an editable specification, so this will need the user's cache changes overlaid to be up to date.

                Using objIdbConnection As IDbConnection = ConnectionFactory.GetIDBConnection(specification.URL)
                    ' One open connection is shared by all repositories, and each repository is
                    ' disposed before the next is created.
                    objIdbConnection.Open()


                    Using objValidateGuidanceRepository As New ValidateGuidanceRepository(specification, objIdbConnection)
                        m_lstCurrentVG = objValidateGuidanceRepository.GetAll()
                    End Using

                    Using objEntityParentSystemRepository As New EntityParentSystemLinkInfoRepository(specification, objIdbConnection)
                        m_lstLinkEntityToParentSystem = objEntityParentSystemRepository.GetAll()
                    End Using

                    Using objEntityRepository As New EntityRepository(specification, objIdbConnection)
                        m_lstEntities = objEntityRepository.GetAll()
                    End Using

                    Using objClassficationItemRepository As New ClassificationItemRepository(specification, objIdbConnection)
                        m_lstClassficationItems = objClassficationItemRepository.GetAll()
                    End Using

                    Using objKeywordRepository As New KeywordRepository(specification, objIdbConnection)
                        m_lstKeywords = objKeywordRepository.GetAll(Function(kw) Not kw.Excluded)
                    End Using

                    objIdbConnection.Close()
                End Using

            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            Throw
        End Try

    End Sub


    ''' <summary>
    ''' This function will build a list of items in this specification that need to be validated
    ''' because of changes in guidance from QUAVOVEX or OfficeMaster
    ''' </summary>
    ''' <returns></returns>
    Public Function BuildListOfItemsToValidate(ByVal specification As Specification, dteEarliestQUAVOVEXGuidanceSinceLastPoll As Date, dteEarliestOMGuidanceSinceLastPoll As Date) As List(Of ValidateItemWrapper)

        ' Results are concatenated in this order without removing duplicates; one item can appear
        ' several times, once per parent system.
        Dim lstValidateItems As New List(Of ValidateItemWrapper)

        ' Both poll dates are kept in fields because the wrapper builders read them from there, so
        ' they must be set before those calls.
        m_dteEarliestQUAVOVEXGuidanceSinceLastPoll = dteEarliestQUAVOVEXGuidanceSinceLastPoll
        m_dteEarliestOMGuidanceSinceLastPoll = dteEarliestOMGuidanceSinceLastPoll

        lstValidateItems.AddRange(GetValidateItemWrappersForClassificationItems())

        lstValidateItems.AddRange(GetValidateItemWrappersForEntities())

        lstValidateItems.AddRange(GetValidateItemWrappersForKeywords())

        Return lstValidateItems

    End Function

    Private Function GetValidateItemWrappersForClassificationItems() As List(Of ValidateItemWrapper)
        Dim result As New List(Of ValidateItemWrapper)

        Dim dtePreviousValidateGuidance As Date

        ' Only items with notations shorter than 9 characters that are not excluded are checked;
        ' 8-character notations take the worksection branch below.
        For Each objClassificationItem In m_lstClassficationItems.Where(Function(ci) ci.Notation.Length < 9 AndAlso Not ci.Excluded).ToList

            Dim lstClassificationItemsToLookAt As List(Of ClassificationItem)

            'The below scenario is to handle the use case where AllYNodes get added later in a PP.  In this case they would
            'not have the validate guidance that is required to allow the validate process to find the latest guidance for
            'a parent node so instead we must obtain the parent workSection whose guidance we will use instead.

            'Obtain the latest ValidateGuidance Date for either the CLassificationItem OR it's sibling WorkSection on which it
            'is based.

            If objClassificationItem.Notation.Length = 8 AndAlso objClassificationItem.IsPrelimOrEditableWorksection = True Then
                ' The worksection's direct children are checked with it, so a child added later
                ' without its own guidance falls back to the worksection's date. An item with no
                ' guidance and no created date gets Date.MinValue and is always included.
                lstClassificationItemsToLookAt = m_lstClassficationItems.Where(Function(ci) ci.ParentClassificationItemID.Equals(objClassificationItem.ClassificationItemID)).Select(Function(ci) ci).ToList
                lstClassificationItemsToLookAt.Add(objClassificationItem)

                dtePreviousValidateGuidance = GetLastValidateGuidanceDate(lstClassificationItemsToLookAt)

                If dtePreviousValidateGuidance = Date.MinValue Then
                    dtePreviousValidateGuidance = objClassificationItem.CreatedDate.GetValueOrDefault
                End If

                ' The item is included if its last guidance is older than either poll date. For
                ' example, last guidance on 1 March, earliest publisher guidance on 5 March and
                ' Office Master guidance on 1 February gives 1 March < 5 March, so it is included.
                ' This wrapper has source type NotSet, so derived-item matching by source type in
                ' UpdateSpecWithValidateFlagsUsingNewDataLayers never picks it. Only the
                ' UPDATE_SYSTEM lookup by SourceItemID can reach it.
                If dtePreviousValidateGuidance < m_dteEarliestQUAVOVEXGuidanceSinceLastPoll _
                    Or dtePreviousValidateGuidance < m_dteEarliestOMGuidanceSinceLastPoll Then

                    ' Need to find the prelim contract number so it can be used to find prelim specific
                    ' guidance and updates.
                    Dim strPrelimContractNumber As String = ""
                    ' The contract number is set only for contract-specific prelims.
                    If objClassificationItem.Type = ClassificationItem.ClassificationItemType.PrelimContractSpecific Then
                        strPrelimContractNumber = m_specification.ContractNumber
                    End If

                    ' Only add validate items that have changed after the user's last poll.
                    result.Add(New ValidateItemWrapper() With _
                                                {.ItemID = objClassificationItem.ClassificationItemID,
                                                .SourceItemID = objClassificationItem.SourceClassificationItemID.GetValueOrDefault,
                                                .ItemType = ValidateItemWrapper.ItemWrapperType.PrelimWorksection,
                                                .ItemSourceType = ValidateItemWrapper.SourceType.NotSet,
                                                .LastValidatedDate = dtePreviousValidateGuidance,
                                                .ContractCode = strPrelimContractNumber
                                                })
                End If

            Else
                ' Guidance is matched on the item's own ClassificationItemID, not its
                ' SourceClassificationItemID.
                dtePreviousValidateGuidance = GetLastValidateGuidanceDate(objClassificationItem.ClassificationItemID)

                If dtePreviousValidateGuidance = Date.MinValue Then
                    dtePreviousValidateGuidance = objClassificationItem.CreatedDate.GetValueOrDefault
                End If

                If dtePreviousValidateGuidance < m_dteEarliestQUAVOVEXGuidanceSinceLastPoll _
                    Or dtePreviousValidateGuidance < m_dteEarliestOMGuidanceSinceLastPoll Then


                    ' Only add validate items that have changed after the user's last poll.
                    result.Add(New ValidateItemWrapper() With _
                                                {.ItemID = objClassificationItem.ClassificationItemID,
                                                .SourceItemID = objClassificationItem.SourceClassificationItemID.GetValueOrDefault,
                                                .ItemType = ValidateItemWrapper.ItemWrapperType.ClassificationItem,
                                                .ItemSourceType = ValidateItemWrapper.SourceType.QUAVOVEX,
                                                .LastValidatedDate = dtePreviousValidateGuidance
                                                })
                End If

            End If

        Next

        Return result

    End Function

    Private Function GetValidateItemWrappersForEntities() As List(Of ValidateItemWrapper)
        Dim result As New List(Of ValidateItemWrapper)
        Dim dtePreviousValidateGuidance As Date

        ' Preliminary entities are taken whether excluded or not; other entities only when not
        ' excluded.
        For Each objEntity As Entity In m_lstEntities.Where(Function(f) Not f.Excluded Or (f.Type = Entity.enumEntityType.Preliminary AndAlso f.Excluded))
            ' Skip entities that were created since the user's last poll, comparing against the QUAVOVEX poll date
            ' for entities not based on Office Master and against the Office Master poll date for the others.

            If (Not (objEntity.CreatedDate.GetValueOrDefault > m_dteEarliestQUAVOVEXGuidanceSinceLastPoll And Not objEntity.IsBasedOnOfficeMaster) _
                And Not (objEntity.CreatedDate.GetValueOrDefault > m_dteEarliestOMGuidanceSinceLastPoll And objEntity.IsBasedOnOfficeMaster)) Then


                ' A non-empty OfficeMasterID takes priority over the entity ID when looking up
                ' guidance.
                dtePreviousValidateGuidance = GetLastValidateGuidanceDate(objEntity.EntityID, objEntity.OfficeMasterID)

                If dtePreviousValidateGuidance = Date.MinValue Then
                    dtePreviousValidateGuidance = objEntity.CreatedDate.GetValueOrDefault
                End If

                ' Only add validate items that have changed after the user's last poll.

                Dim objSourceItemType As ValidateItemWrapper.SourceType
                ' This decides which poll date the entity is compared with below.
                objSourceItemType = GetUpdateSourceForEntity(objEntity)

                ' A flagged entity later gets no ADD_ADVANCED_KEYWORD actions.
                Dim booEntityIsQUAVOVEXPlusItem As Boolean = (From k As Keyword In m_lstKeywords
                                                         Where k.ParentEntityID = objEntity.EntityID AndAlso
                                                             k.KeywordType = Keyword.KeywordTypes.QUAVOVEXPlus AndAlso
                                                             Not k.Excluded
                                                         Select k).Any()


                ' Each entity is compared only with the poll date of its own source, unlike
                ' classification items, which are tested against both dates.
                If (dtePreviousValidateGuidance < m_dteEarliestQUAVOVEXGuidanceSinceLastPoll And objSourceItemType = ValidateItemWrapper.SourceType.QUAVOVEX) _
                    Or (dtePreviousValidateGuidance < m_dteEarliestOMGuidanceSinceLastPoll And objSourceItemType = ValidateItemWrapper.SourceType.OfficeMaster) Then


                    If Not objEntity.ParentSpec.IsOfficeMasterEditor Then

                        ' Check if the entity is based on a System. Cannot guarantee a system is a A1Child so whether the entity
                        ' is for a prelim or not, need to check the link table to get the parent system. Then check if it's a A1Child
                        ' or not for determining parent AlyNode to use for the validate.
                        Dim objSystemAndNotationLink As Tuple(Of Guid, String)
                        Dim lstSystemAndNotationParentKeypair As List(Of Tuple(Of Guid, String))
                        ' One wrapper is added per parent system or prelim, so an entity linked to
                        ' three systems yields three wrappers with the same ItemID.
                        lstSystemAndNotationParentKeypair = GetParentSystemAndNotationForEntity(objEntity.EntityID)

                        For Each objSystemAndNotationLink In lstSystemAndNotationParentKeypair

                            'We have direct reference to the entity or office master entity so just use that to build the validate item.
                            Dim objValidateItemWrapper As New ValidateItemWrapper
                            With objValidateItemWrapper
                                .ItemID = objEntity.EntityID
                                .SourceItemID = objEntity.SourceEntityID.GetValueOrDefault
                                .OfficeMasterItemID = objEntity.OfficeMasterID.GetValueOrDefault
                                .ParentSystemOrPrelimID = objSystemAndNotationLink.Item1
                                .ParentSystemOrPrelimNotation = objSystemAndNotationLink.Item2
                                .ItemType = ValidateItemWrapper.ItemWrapperType.Entity
                                .ItemSourceType = objSourceItemType
                                .LastValidatedDate = dtePreviousValidateGuidance
                                .IsParked = objEntity.IsParked
                                .IsExcluded = objEntity.Excluded
                                .IsEntitySetAsQUAVOVEXPlus = booEntityIsQUAVOVEXPlusItem
                            End With

                            result.Add(objValidateItemWrapper)

                        Next

                    Else
                        If m_primaryOfficeMasterEntity Is Nothing Then
                            Throw New Exception("No primary Office Master entity has been set.")
                        End If

                        ' The Office Master specifications do not refer to any System and therefore we can just use the primary Office Master
                        ' entity for all child entities. It doesn't matter as part of the UpdateSpecWithValidateFlags function what the parent system
                        ' GUID is set to as the Bulk Update does not use this when associated array of validate items.
                        Dim objValidateItemWrapper As New ValidateItemWrapper
                        With objValidateItemWrapper
                            .ItemID = objEntity.EntityID
                            .SourceItemID = objEntity.SourceEntityID.GetValueOrDefault
                            .OfficeMasterItemID = objEntity.OfficeMasterID.GetValueOrDefault
                            .ParentSystemOrPrelimID = m_primaryOfficeMasterEntity.EntityID
                            .ParentSystemOrPrelimNotation = m_primaryOfficeMasterEntity.Notation
                            .ItemType = ValidateItemWrapper.ItemWrapperType.Entity
                            .ItemSourceType = objSourceItemType
                            .LastValidatedDate = dtePreviousValidateGuidance
                            .IsParked = objEntity.IsParked
                            .IsExcluded = objEntity.Excluded
                            .IsEntitySetAsQUAVOVEXPlus = booEntityIsQUAVOVEXPlusItem
                        End With

                        result.Add(objValidateItemWrapper)
                    End If


                End If
            End If
        Next

        Return result

    End Function

    Private Function GetValidateItemWrappersForKeywords() As List(Of ValidateItemWrapper)
        Dim result As New List(Of ValidateItemWrapper)
        Dim dtePreviousValidateGuidance As Date

        For Each objKeyword As Keyword In m_lstKeywords

            ' Comparing a Guid with Nothing means comparing with Guid.Empty. Keywords with neither
            ' a source ID nor an Office Master ID are never validated.
            If (objKeyword.SourceKeywordID.GetValueOrDefault <> Nothing Or _
                objKeyword.OfficeMasterID.GetValueOrDefault <> Nothing) Then

                ' A keyword without a created date skips the newly-created test and is always
                ' compared on its guidance date.
                If objKeyword.CreatedDate.GetValueOrDefault > Nothing Then
                    ' Keywords created after the relevant poll are skipped, since they were added
                    ' from guidance at least that new.
                    If (objKeyword.CreatedDate.GetValueOrDefault > m_dteEarliestQUAVOVEXGuidanceSinceLastPoll And Not objKeyword.IsBasedOnOfficeMaster()) _
                        Or (objKeyword.CreatedDate.GetValueOrDefault > m_dteEarliestOMGuidanceSinceLastPoll And objKeyword.IsBasedOnOfficeMaster()) Then
                        Continue For
                    End If
                End If

                ' A non-empty OfficeMasterID is used instead of the keyword ID to find guidance.
                dtePreviousValidateGuidance = GetLastValidateGuidanceDate(objKeyword.KeywordID, objKeyword.OfficeMasterID)

                If dtePreviousValidateGuidance = Date.MinValue Then
                    dtePreviousValidateGuidance = objKeyword.CreatedDate.GetValueOrDefault
                End If

                ' Only add validate items that have changed after the user's last poll.

                Dim objSourceItemType As ValidateItemWrapper.SourceType
                objSourceItemType = GetUpdateSourceForKeyword(objKeyword)

                If (dtePreviousValidateGuidance < m_dteEarliestQUAVOVEXGuidanceSinceLastPoll And objSourceItemType = ValidateItemWrapper.SourceType.QUAVOVEX) _
                    Or (dtePreviousValidateGuidance < m_dteEarliestOMGuidanceSinceLastPoll And objSourceItemType = ValidateItemWrapper.SourceType.OfficeMaster) Then

                    If Not objKeyword.ParentSpec.IsOfficeMasterEditor Then

                        ' Use value of ParentEntityID of keyword as this will always be parent regardless if keyword was created by user or by OM
                        ' updates.
                        Dim lstSystemAndNotationParentKeypair As List(Of Tuple(Of Guid, String))
                        ' The parent entity must be in m_lstEntities, or this throws and stops the
                        ' whole build.
                        lstSystemAndNotationParentKeypair = GetParentSystemAndNotationForEntity(objKeyword.ParentEntityID)

                        For Each objSystemAndNotationLink In lstSystemAndNotationParentKeypair

                            'We have direct reference to the entity or office master entity so just use that to build the validate item.
                            Dim objValidateItemWrapper As New ValidateItemWrapper
                            With objValidateItemWrapper
                                .ItemID = objKeyword.KeywordID
                                .SourceItemID = objKeyword.SourceKeywordID.GetValueOrDefault
                                .OfficeMasterItemID = objKeyword.OfficeMasterID.GetValueOrDefault
                                .ParentSystemOrPrelimID = objSystemAndNotationLink.Item1
                                .ParentSystemOrPrelimNotation = objSystemAndNotationLink.Item2
                                .ParentEntityID = objKeyword.ParentEntityID
                                .ItemType = ValidateItemWrapper.ItemWrapperType.Keyword
                                .ItemSourceType = objSourceItemType
                                .LastValidatedDate = dtePreviousValidateGuidance
                                .IsParked = objKeyword.IsParked
                                .IsExcluded = objKeyword.Excluded
                            End With

                            result.Add(objValidateItemWrapper)

                        Next

                    Else
                        If m_primaryOfficeMasterEntity Is Nothing Then
                            Throw New Exception("No primary Office Master entity has been set.")
                        End If

                        ' The Office Master specifications do not refer to any System and therefore we can just use the primary Office Master
                        ' entity for all child entities. It doesn't matter as part of the UpdateSpecWithValidateFlags function what the parent system
                        ' GUID is set to as the Bulk Update does not use this when associated array of validate items.
                        Dim objValidateItemWrapper As New ValidateItemWrapper
                        With objValidateItemWrapper
                            .ItemID = objKeyword.KeywordID
                            .SourceItemID = objKeyword.SourceKeywordID.GetValueOrDefault
                            .OfficeMasterItemID = objKeyword.OfficeMasterID.GetValueOrDefault
                            .ParentSystemOrPrelimID = m_primaryOfficeMasterEntity.EntityID
                            .ParentSystemOrPrelimNotation = m_primaryOfficeMasterEntity.Notation
                            .ParentEntityID = objKeyword.ParentEntityID
                            .ItemType = ValidateItemWrapper.ItemWrapperType.Keyword
                            .ItemSourceType = objSourceItemType
                            .LastValidatedDate = dtePreviousValidateGuidance
                            .IsParked = objKeyword.IsParked
                            .IsExcluded = objKeyword.Excluded
                        End With

                        result.Add(objValidateItemWrapper)
                    End If

                End If
            End If
        Next

        Return result

    End Function

    ''' <summary>
    ''' Returns the newest guidance date across all given items, or Date.MinValue if none has
    ''' guidance.
    ''' </summary>
    Private Function GetLastValidateGuidanceDate(ByVal classificationItemsToCheck As List(Of ClassificationItem)) As Date
        Dim result As Date = Date.MinValue

        For Each objClassificationItem As ClassificationItem In classificationItemsToCheck
            ' If the guidance item is a ValidateGuidance item, check list is populated at startup of process.
            Dim objLastValidateGuidanceDate As Date = GetLastValidateGuidanceDate(objClassificationItem.ClassificationItemID)

            ' If the latest validate guidance date for the classification item is later than the others, take this as the 
            ' last validate guidance.
            If objLastValidateGuidanceDate > result Then result = objLastValidateGuidanceDate
        Next

        Return result

    End Function

    ''' <summary>
    ''' A non-empty omID replaces sourceID. The newest guidance by LastModifiedDate is returned, and
    ''' entries without a date sort last. Date.MinValue means no guidance was found.
    ''' </summary>
    Private Function GetLastValidateGuidanceDate(ByVal sourceID As Guid, Optional omID As Guid? = Nothing) As Date
        Dim objLastValidateGuidance As ValidateGuidance
        Dim dteValidateGuidanceDate As Date

        If omID.HasValue AndAlso omID <> Guid.Empty Then
            sourceID = omID.Value
        End If

        objLastValidateGuidance = m_lstCurrentVG.Where(Function(vg) vg.SourceItemID = sourceID).OrderByDescending(Function(vg) vg.LastModifiedDate).FirstOrDefault

        If Not objLastValidateGuidance Is Nothing Then
            dteValidateGuidanceDate = objLastValidateGuidance.LastModifiedDate.GetValueOrDefault
        Else
            dteValidateGuidanceDate = Date.MinValue
        End If

        Return dteValidateGuidanceDate

    End Function

    ''' <summary>
    ''' This function will find the parent information for entities/keywords
    ''' - For entities and keywords based on an Office Master specification (base or SV), 
    '''   there is only one parent entity/section/title/prelim and so a single tuple is returned.
    ''' - For keywords based on an Office Master optioneer i.e., based on an entity, this
    '''   function will return the parent of the entity the keyword is based on.
    ''' - For entities, base specs and SVs do not reference A1Childs and therefore no parent system
    '''   can be identified. However, if a validate guidance (either update or add system) happens then
    '''   it will simply add the entity to every system/entity.
    ''' </summary>
    ''' <param name="childID"></param>
    ''' <returns></returns>
    Private Function GetParentSystemAndNotationForEntity(childID As Guid) As List(Of Tuple(Of Guid, String))
        ' A Preliminary entity gives one tuple for the parent of its classification item. A
        ' Worksection gives itself with its own notation. Any other type gives one tuple per
        ' parent system link. An unknown child ID throws.
        Dim strParentNotation As String
        Dim objGuidanceSystem As Entity
        Dim result As New List(Of Tuple(Of Guid, String))

        objGuidanceSystem = m_lstEntities.Where(Function(en) en.EntityID = childID).FirstOrDefault

        If objGuidanceSystem Is Nothing Then
            Throw New DorvaBexException("Unable to find Parent details for validate")
        End If

        If objGuidanceSystem.Type = Entity.enumEntityType.Preliminary Then
            'Need to determine it the prelims are A1Childs are not.
            'If the prelim's CI matches the exclude list or the prelim is A1Child then we should use the 
            'parent workSection of the entity for validate purposes.

            'Work out whether the Preliminary is directly linked to a A1Parent (I.e linked to WS or AlyNode) or
            'whether it is a child of a A1Parent (E.g. linked to a SubSection whose parent is a WS/AlyNode)

            Dim guidPrelimCID As Guid
            ' This re-reads the same entity, so the value equals
            ' objGuidanceSystem.PrimaryClassificationItemID.
            guidPrelimCID = m_lstEntities.Where(Function(f) f.EntityID = objGuidanceSystem.EntityID) _
                                   .Select(Function(f) f.PrimaryClassificationItemID).FirstOrDefault

            If guidPrelimCID <> Nothing Then

                Dim objPrelimA1ParentCI As ClassificationItem = m_lstClassficationItems _
                                            .Where(Function(ci) ci.ClassificationItemID = guidPrelimCID) _
                                            .Select(Function(ci) ci) _
                                            .FirstOrDefault


                strParentNotation = m_lstClassficationItems _
                                            .Where(Function(ci) ci.ClassificationItemID = objPrelimA1ParentCI.ParentClassificationItemID) _
                                            .Select(Function(ci) ci.Notation) _
                                            .FirstOrDefault

                ' This assumes the prelim's primary classification item is loaded and has a
                ' parent. Otherwise this throws instead of returning an empty list.
                result.Add(New Tuple(Of Guid, String)(objPrelimA1ParentCI.ParentClassificationItemID.Value, strParentNotation))
            Else
                Throw New DorvaBexException("Unable to find Parent details for validate")
            End If

        ElseIf objGuidanceSystem.Type = Entity.enumEntityType.Worksection Then
            ' For leaf worksections, use itself as the tuple item with the notation of its classification item.
            strParentNotation = m_lstClassficationItems _
                .Where(Function(ci) ci.ClassificationItemID = objGuidanceSystem.PrimaryClassificationItemID) _
                .Select(Function(ci) ci.Notation).FirstOrDefault

            result.Add(New Tuple(Of Guid, String)(objGuidanceSystem.EntityID, strParentNotation))
        Else

            Dim lnkEntityToSystem As EntityParentSystemLinkInfo
            ' One tuple is returned per non-excluded link. An entity with no links yields an empty
            ' list, and callers then add no wrapper for it.
            For Each lnkEntityToSystem In m_lstLinkEntityToParentSystem.Where(Function(ln) ln.EntityID = objGuidanceSystem.EntityID And Not ln.IsExcluded)

                ' Get the notation of the parent system for the found entity based on the link record.
                ' It may or may not be the same notation as the original entity.
                Dim objGuidanceEntitySystem As Entity

                ' The linked system must be in m_lstEntities, or reading its classification item
                ' throws.
                objGuidanceEntitySystem = m_lstEntities.Where(Function(sys) sys.EntityID = lnkEntityToSystem.SystemID).Select(Function(sys) sys).FirstOrDefault

                strParentNotation = m_lstClassficationItems _
                    .Where(Function(ci) ci.ClassificationItemID = objGuidanceEntitySystem.PrimaryClassificationItemID) _
                    .Select(Function(ci) ci.Notation).FirstOrDefault

                ' Only interested in non prelim worksections, these are just a notation. Unlike split worksections, the system ID will never change.
                result.Add(New Tuple(Of Guid, String)(objGuidanceEntitySystem.EntityID, strParentNotation))

            Next

        End If

        Return result

    End Function

    ''' <summary>
    ''' Returns renamed and added keywords and actions first, with the new guidance records appended
    ''' last. When there is no specification an empty list is returned.
    ''' </summary>
    Public Function UpdateSpecWithValidateFlagsUsingNewDataLayers(ByVal lstSpecItems As List(Of ValidateItemWrapper),
                                                                  ByVal lstValidateResults As List(Of ValidateResultWrapper),
                                                                  ByVal dicPollingIDs As Dictionary(Of Guid, String),
                                                                  ByVal strServerID As String) As List(Of QUAVOVEXSpecObject)
        Dim objNewValidateGuidance As ValidateGuidance
        Dim lstValidateFlagActions As List(Of ValidateUtil.ActionType) = New List(Of ValidateUtil.ActionType)
        Dim guidCurrentPollingId As Guid
        Dim lstItemsToSave As List(Of QUAVOVEXSpecObject) = New List(Of QUAVOVEXSpecObject)
        Dim lstValidateGuidance As List(Of ValidateGuidance)

        If Not m_specification Is Nothing Then
            lstValidateFlagActions.Add(ValidateUtil.ActionType.UPDATE_GUID_CHANGE)
            lstValidateGuidance = New List(Of ValidateGuidance)
            ' Both structures are rebuilt on every call, so missing parents are resolved only
            ' within a single call.
            m_keywordIdsWithMissingParents = New List(Of Guid)
            ' Keeps track of the last processed parent keyword for entity which should be the parent keyword for the
            ' current advanced keyword record. This is to be used for situations where the addedKeywords information
            ' is malformed and contain incorrect CID keys. Functions will use the keyword name, value and entity ID from
            ' advanced keywords to instanciate a new keyword object so it is not an exact copy of the advanced keyword.
            m_parentKeywordLookup = New Dictionary(Of String, Guid)

            ' Loop through the validate results list as this will be ordered by QUAVOVEXVersionID.
            ' This prevents multiple coming stomping on each other for users who has not logged in
            ' by making sure that all validate guidance items though the last validate
            ' result are added to history for the current validate record along with
            ' the validateflag setting.
            For Each objValidateResult As ValidateResultWrapper In lstValidateResults

                ' Office Master results take the polling ID keyed by strServerID and all others
                ' the one keyed by QUAVOVEX_SERVER_ID. The first matching dictionary entry is
                ' used.
                If objValidateResult.ItemSourceType = ValidateResultWrapper.SourceType.OfficeMaster Then
                    guidCurrentPollingId = (From p As KeyValuePair(Of Guid, String) In dicPollingIDs
                                            Where p.Value = strServerID
                                            Select p.Key).FirstOrDefault
                Else
                    guidCurrentPollingId = (From p As KeyValuePair(Of Guid, String) In dicPollingIDs
                                           Where p.Value = QUAVOVEX_SERVER_ID
                                           Select p.Key).FirstOrDefault
                End If

                Dim lstSpecGuidanceWrapper = (From g In objValidateResult.ValidateGuidanceHistory
                                             Select g)

                For Each objValidateGuidanceWrapper As ValidateGuidanceWrapper In lstSpecGuidanceWrapper

                    ' Guidance already stored or already seen in this call is skipped. Without
                    ' this, an ID repeated across results would create duplicate actions.
                    Dim currentGuidanceID As Guid = objValidateGuidanceWrapper.ValidateGuidanceID

                    ' Only add validate guidance if it has not previously been added to the document.
                    ' It may already be added if an earlier result in the history has processed and 
                    ' added this same validate guidance ID.
                    If Not (From g In m_lstCurrentVG
                            Where g.ValidateGuidanceID = currentGuidanceID).Any _
                       AndAlso Not (From g In lstValidateGuidance
                                    Where g.ValidateGuidanceID = currentGuidanceID).Any Then
                        ' Items from the publisher match on SourceItemID and Office Master items
                        ' on OfficeMasterItemID. Items whose source type is neither are never
                        ' derived items.
                        Dim lstDerivedItems As List(Of ValidateItemWrapper) = (From i As ValidateItemWrapper In lstSpecItems
                          Where (i.SourceItemID = objValidateGuidanceWrapper.ItemID And i.ItemSourceType = ValidateItemWrapper.SourceType.QUAVOVEX) _
                                Or (i.OfficeMasterItemID = objValidateGuidanceWrapper.ItemID And i.ItemSourceType = ValidateItemWrapper.SourceType.OfficeMaster)).ToList

                        If objValidateGuidanceWrapper.ValidateFlagType = ValidateUtil.ActionType.ADD_SYSTEM Then
                            ' The descendant axis finds an NBSID element at any depth. A missing
                            ' element gives Nothing and skips the rename. AdditionalInfo must hold
                            ' well-formed XML for ADD_SYSTEM guidance, or XElement.Parse throws
                            ' and aborts the whole call.
                            Dim prelimQuavovexId As String = XElement.Parse(objValidateGuidanceWrapper.AdditionalInfo)...<NBSID>?.Value

                            If Not String.IsNullOrEmpty(prelimQuavovexId) Then
                                ' The rename runs before the bulk-add check and whatever the flag
                                ' list holds, so derived items are updated even when no actions
                                ' are created for this guidance.
                                Dim derivedItemsOfSameGuidance As IEnumerable(Of Guid) = lstDerivedItems.Select(Function(vw) vw.ItemID)

                                ' Find and update these derived entities regardless.
                                ReAllocateRenamedClauseItemIds(derivedItemsOfSameGuidance, prelimQuavovexId, lstItemsToSave)

                            End If
                        End If

                        ' SourceItemID is set to the guidance wrapper's ItemID.
                        ' GetLastValidateGuidanceDate matches on this value on later runs, so
                        ' changing it alters which items are selected for validation next time.
                        objNewValidateGuidance = New ValidateGuidance With {
                            .AuthorID = objValidateGuidanceWrapper.AuthorID,
                            .LastModifiedDate = objValidateGuidanceWrapper.LastModifiedDate,
                            .DocumentItemID = objValidateGuidanceWrapper.DocumentItemID,
                            .EditorID = objValidateGuidanceWrapper.EditorID,
                            .GuidanceXML = objValidateGuidanceWrapper.GuidanceXML,
                            .ParentSpec = m_specification,
                            .SourceItemID = objValidateGuidanceWrapper.ItemID,
                            .SourceType = objValidateResult.ItemSourceType,
                            .TechnicalChangeType = objValidateGuidanceWrapper.TechnicalChangeType,
                            .Title = objValidateGuidanceWrapper.Title,
                            .UpdateID = objValidateGuidanceWrapper.UpdateID,
                            .ValidateFlagType = objValidateGuidanceWrapper.ValidateFlagType,
                            .ValidateGuidanceID = objValidateGuidanceWrapper.ValidateGuidanceID,
                            .ValidatePollingID = guidCurrentPollingId
                            }

                        ' Do not create validate flags for Office Master guidance when the single item affected
                        ' is the Office Master entity itself.
                        Dim blnBulkAddGuidance As Boolean = True
                        ' The guidance is still recorded below; only its actions are suppressed.
                        ' An Office Master item whose ItemID equals its OfficeMasterItemID is the
                        ' Office Master entity itself.
                        If objValidateGuidanceWrapper.ValidateFlagType = ValidateUtil.ActionType.UPDATE_SYSTEM _
                            AndAlso objValidateResult.ItemSourceType = ValidateResultWrapper.SourceType.OfficeMaster _
                            AndAlso lstDerivedItems.Count = 1 Then
                            ' Prevent validate flags from being set if the single item affected is the Office Master entity
                            If lstDerivedItems(0).ItemID.Equals(lstDerivedItems(0).OfficeMasterItemID) Then
                                blnBulkAddGuidance = False
                            End If
                        End If

                        ' Flag types listed in lstValidateFlagActions, currently only
                        ' UPDATE_GUID_CHANGE, are recorded as guidance but never produce actions
                        ' or keywords.
                        If Not lstValidateFlagActions.Contains(objValidateGuidanceWrapper.ValidateFlagType) Then
                            If blnBulkAddGuidance Then
                                lstItemsToSave.AddRange(AddValidateActionsToGuidanceUsingNewDataLayers(objNewValidateGuidance, objValidateGuidanceWrapper, lstSpecItems, lstDerivedItems, guidCurrentPollingId))
                            End If
                        End If

                        ' Add the validate guidance item so we know if we see it again, we do not need to move forward with it.
                        lstValidateGuidance.Add(objNewValidateGuidance)

                    End If

                Next

            Next

            ' Some Add Keyword validate guidance references a parent keyword whose ID cannot be guaranteed
            ' to exist any more. As a result, if a keyword is missing a parent keyword ID then the parent
            ' is looked up from the keywords added during this process with the same parent keyword and entity.

            If m_keywordIdsWithMissingParents.Any Then

                ' Loops through the keywords that contain missing parents
                For Each objKeyword As Keyword In lstItemsToSave.Where(Function(i) TypeOf i Is Keyword)

                    ' If a matching parent keyword was recorded during this process, it is reassigned.
                    ' Otherwise the parent keyword ID is cleared.
                    Dim tmpLookup As String

                    If m_keywordIdsWithMissingParents.Contains(objKeyword.KeywordID) Then
                        ' This key pairs the unresolved parent keyword ID from the guidance with
                        ' the entity ID. It only matches a keyword added in this call whose
                        ' OfficeMasterID or SourceKeywordID equals that parent ID on the same
                        ' entity. The lookup runs only after every result has been processed, so a
                        ' parent added by a later guidance item still resolves.
                        tmpLookup = objKeyword.ParentKeywordID.ToString & objKeyword.ParentEntityID.ToString

                        If m_parentKeywordLookup.ContainsKey(tmpLookup) Then
                            objKeyword.ParentKeywordID = m_parentKeywordLookup(tmpLookup)
                        Else
                            ' The keyword then has no parent keyword and sits at top level under
                            ' its entity.
                            objKeyword.ParentKeywordID = Nothing
                        End If

                    End If

                Next

            End If


            lstItemsToSave.AddRange(lstValidateGuidance)

        End If

        Return lstItemsToSave

    End Function

    ''' <summary>
    ''' AuthEnvID is the text after the last underscore, or the whole ID when there is none; for
    ''' example, "ab_cd_12" gives "12". The list is changed in place.
    ''' </summary>
    Private Sub ReAllocateRenamedClauseItemIds(keywordIds As IEnumerable(Of Guid), newQuavovexKeywordId As String, ByRef itemsToSave As List(Of DorvaBex.QUAVOVEXSpecObject))
        Dim keywordsToUpdate = m_specification.GetKeywordsById( keywordIds.ToArray() )

        For Each objKeyword In keywordsToUpdate
            objKeyword.GuidanceID = newQuavovexKeywordId
            objKeyword.QUAVOVEXKeywordID = newQuavovexKeywordId
            objKeyword.AuthEnvID = newQuavovexKeywordId.Split("_"c).Last()
            itemsToSave.Add( objKeyword )
        Next
    End Sub

    ''' <summary>
    ''' This function will create and add validation actions to a new validate guidance object instance
    ''' </summary>
    ''' <param name="objValidateGuidance">Current, new validate guidance object which will have the validate actions added to it.</param>
    ''' <param name="objGuidanceWrapper">Current guidance wrapper object which will be used to built data structure for main validate item. </param>
    ''' <param name="lstSpecItems">List of all specification wrapper</param>
    ''' <param name="lstDerivedItems">List of all specification wrapper affected by the validate guidance item.</param>
    ''' <param name="objCurrentPollingID">Current Polling ID for OM validate, else last poll date for QUAVOVEX Guidance.</param>
    ''' <returns></returns>
    Private Function AddValidateActionsToGuidanceUsingNewDataLayers(ByRef objValidateGuidance As ValidateGuidance,
                     ByVal objGuidanceWrapper As ValidateGuidanceWrapper,
                     ByVal lstSpecItems As List(Of ValidateItemWrapper),
                     ByVal lstDerivedItems As List(Of ValidateItemWrapper),
                                                                   ByVal objCurrentPollingID As Guid) As List(Of QUAVOVEXSpecObject)
        ' With derived items, one action is created per item. Without them, only ADD_KEYWORD
        ' creates keywords and actions, and UPDATE_SYSTEM creates a single root action; other flag
        ' types add nothing.
        Dim objNewValidateAction As ValidateAction
        Dim result As List(Of QUAVOVEXSpecObject) = New List(Of QUAVOVEXSpecObject)

        If lstDerivedItems.Count > 0 Then
            For Each objDerivedItem As ValidateItemWrapper In lstDerivedItems

                ' Bulk add advanced keyword cannot be deleted if the entity has been set as QUAVOVEXPlus.
                ' All other validate actions are allowed.
                If objDerivedItem.IsEntitySetAsQUAVOVEXPlus AndAlso objValidateGuidance.ValidateFlagType = ValidateUtil.ActionType.ADD_ADVANCED_KEYWORD Then
                    Continue For
                End If

                objNewValidateAction = New ValidateAction With {
                        .ActionStatus = ValidateAction.ValidateActionStatus.Pending,
                        .DateCreated = Date.Now,
                        .DateLastModified = Date.Now,
                        .ItemID = objDerivedItem.ItemID,
                        .ValidateActionID = Guid.NewGuid,
                        .ValidateGuidanceID = objValidateGuidance.ValidateGuidanceID,
                        .ParentEntityID = objDerivedItem.ParentEntityID.GetValueOrDefault,
                        .ParentSystemOrPrelimID = objDerivedItem.ParentSystemOrPrelimID.GetValueOrDefault,
                        .ParentSystemOrPrelimNotation = objDerivedItem.ParentSystemOrPrelimNotation,
                        .AdditionalInfo = objGuidanceWrapper.AdditionalInfo,
                        .IsParked = GetDerivedItemIsParkedOrDeleted(objDerivedItem)
                    }

                result.Add(objNewValidateAction)

            Next

        Else

            ' This is a generic guidance item which only contains additional information so add a secondary
            ' element into the business objects.

            ' The list of derived items CAN contain only one validate item wrapper if the validate actions are for
            ' Entities/Keywords based on an Office Master document. Therefore this does NOT need to create an
            ' additional instance of validate actions that are not linked to any item.

            ' To make the bulk updates simpler. it would be better to have only one validate action for bulk add advanced keyword. 

            If objGuidanceWrapper.ValidateFlagType = ValidateUtil.ActionType.ADD_KEYWORD Then

                Dim objKeyword As Keyword

                If Not objGuidanceWrapper.AddedKeyword Is Nothing Then

                    Dim objAddedKeyword As ValidateAddedKeywordWrapper = objGuidanceWrapper.AddedKeyword

                    'Currently we are calling this a 'General requirements' in Bulk Add Keywords
                    If objAddedKeyword.IsAppearsWith Then
                        ' This overwrites the name on the shared AddedKeyword object itself, not a
                        ' copy.
                        objAddedKeyword.KeywordName = "General requirements"
                    End If

                    ' Case 1 : Add keyword into system action, find the parent entity and add this keyword into to that entity and any parent entities.

                    ' When processing bulk add advanced keywords, the guidance contains the parent entity's QUAVOVEXOriginalID. The QUAVOVEXOriginalID is
                    ' used to find the SourceEntityID (or the Office Master ID for Office Master items) in the ValidateItemWrappers.
                    ' This approach ensures that every instance of a base book specification's item and any SVs will all be updated to use the same linked
                    ' parent entity ID.
                    Dim lstSpecItemsMatchingItems As List(Of ValidateItemWrapper)
                    lstSpecItemsMatchingItems = lstSpecItems.Where(Function(c) (c.SourceItemID = objGuidanceWrapper.ParentEntityID.GetValueOrDefault _
                          And c.ItemSourceType = ValidateItemWrapper.SourceType.QUAVOVEX) _
                                                                                    Or (c.OfficeMasterItemID = objGuidanceWrapper.ParentEntityID.GetValueOrDefault _
                          And c.ItemSourceType = ValidateItemWrapper.SourceType.OfficeMaster)).ToList


                    'Add Office Master derived items as references.
                    'This allows the processing during validate to not process an add keyword multiple times when the guidance
                    'is processed on a separate Specification.


                    Dim objHashForDuplicateSearch As Hashtable = New Hashtable
                    ' Hashtable.Add throws on a duplicate ItemID. The catch keeps the first
                    ' wrapper, so each entity gets one keyword even when it has several parent
                    ' systems.
                    For Each objValidateItem As ValidateItemWrapper In lstSpecItemsMatchingItems
                        Try
                            Dim itemKey As Guid = objValidateItem.ItemID
                            objHashForDuplicateSearch.Add(itemKey, objValidateItem)
                        Catch ex As Exception
                            'Item already exists in the hash, so just keep it.
                        End Try
                    Next

                    ' Hashtable enumeration does not follow insertion order, so keywords for
                    ' several entities are created in no fixed order. That order decides which
                    ' keyword first claims a key in m_parentKeywordLookup.
                    For Each objValidateItem In objHashForDuplicateSearch.Values


                        ' Only wrappers whose ItemID is an entity produce a keyword; the others
                        ' are passed over.
                        Dim objEntity As Entity = m_lstEntities.Where(Function(en) en.EntityID = CType(objValidateItem.ItemID, Guid)).Select(Function(en) en).FirstOrDefault

                        If Not objEntity Is Nothing Then

                            objEntity.ParentSpec = m_specification

                            objKeyword = Keyword.CreateKeyword(m_specification)
                            With objKeyword
                                .Constraint = objAddedKeyword.Constraint
                                .GuidanceID = objAddedKeyword.GuidanceID
                                .HasSVals = objAddedKeyword.HasSVals
                                .IsEditableByDefault = objAddedKeyword.IsEditableByDefault
                                .KeywordName = objAddedKeyword.KeywordName
                                .KeywordValue = objAddedKeyword.KeywordValue
                                .SelectionMode = objAddedKeyword.SelectionMode
                                .SortOrder = objAddedKeyword.SortOrder
                                .LastModifiedQUAVOVEXAuthorID = objAddedKeyword.LastModifiedQUAVOVEXAuthorID
                                .LastModifiedQUAVOVEXEditorID = objAddedKeyword.LastModifiedQUAVOVEXEditorID
                                .IsComponent = objAddedKeyword.IsComponent
                                .SourceKeywordID = objAddedKeyword.KeywordID
                                .OfficeMasterID = objAddedKeyword.OfficeMasterID.GetValueOrDefault
                                .AuthEnvID = objAddedKeyword.AuthEnvID
                                .QUAVOVEXKeywordID = objAddedKeyword.QUAVOVEXKeywordID
                                ' The type is parsed by name. A name not in Keyword.KeywordTypes
                                ' makes Enum.Parse throw, and a missing type defaults to
                                ' QUAVOVEXAuthored.
                                If Not objAddedKeyword.KeywordType Is Nothing Then
                                    .KeywordType = [Enum].Parse(GetType(Keyword.KeywordTypes), objAddedKeyword.KeywordType.ToString())
                                Else
                                    .KeywordType = Keyword.KeywordTypes.QUAVOVEXAuthored
                                End If
                                .ParentEntityID = objEntity.EntityID
                                .IsTemporaryValidate = True
                                .ValidatePollingID = objCurrentPollingID

                                ' Add new parent keyword lookup entry so it can be used if it is found that another keyword after has
                                ' missing parent keyword ID that it gets corrected.
                                Dim tmpLookup As String = GetParentKeywordLookupKey(objKeyword)
                                If Not m_parentKeywordLookup.ContainsKey(tmpLookup) Then m_parentKeywordLookup.Add(tmpLookup, objKeyword.KeywordID)


                                ' The parent is resolved only when the guidance names one;
                                ' otherwise the keyword stays top-level.
                                If objGuidanceWrapper.ParentKeywordID.GetValueOrDefault <> Guid.Empty Then
                                    ' Try to get parent keyword using guidance wrapper information
                                    Dim tmpParentKeyword As Keyword = GetInstanceOfKeywordFromSourceIDUsingNewDataLayers(objEntity, objGuidanceWrapper.ParentKeywordID.GetValueOrDefault)

                                    If Not tmpParentKeyword Is Nothing Then
                                        ' Set the derived item ParentKeywordID if parent keyword was found
                                        .ParentKeywordID = tmpParentKeyword.KeywordID

                                    Else
                                        ' Set the derived item ParentKeywordID to the information from validate guidance,
                                        ' as a fallback.
                                        .ParentKeywordID = objGuidanceWrapper.ParentKeywordID.Value

                                        ' Flag the derived item as missing parent keyword.
                                        m_keywordIdsWithMissingParents.Add(objKeyword.KeywordID)

                                    End If
                                End If
                                ' This runs after the copy from the added keyword, so every
                                ' bulk-added keyword ends up with sort order 999.
                                .SortOrder = 999
                            End With

                            'Added Office Master Keyword reference into list of items to be saved.
                            result.AddRange(New Keyword() {objKeyword})

                            'For enity/system references, need to work out if the SettingID1 is pointing to a prelim or a system

                            Dim lstDerivedMatchAction = lstSpecItemsMatchingItems.Where(Function(c) c.ItemID = CType(objValidateItem.ItemID, Guid)).ToList()

                            ' One action is created per wrapper of this entity, that is, one per
                            ' parent system or prelim. All of them point at the single keyword
                            ' created above.
                            For Each objDerivedItem As ValidateItemWrapper In lstDerivedMatchAction

                                ' Create, build and add the new validate action
                                objNewValidateAction = New ValidateAction With {
                                    .ActionStatus = ValidateAction.ValidateActionStatus.Pending,
                                    .DateCreated = Date.Now,
                                    .DateLastModified = Date.Now,
                                    .ItemID = objKeyword.KeywordID,
                                    .ValidateActionID = Guid.NewGuid,
                                    .ValidateGuidanceID = objValidateGuidance.ValidateGuidanceID,
                                    .ParentEntityID = objDerivedItem.ItemID,
                                    .ParentSystemOrPrelimID = objDerivedItem.ParentSystemOrPrelimID.GetValueOrDefault,
                                    .ParentSystemOrPrelimNotation = objDerivedItem.ParentSystemOrPrelimNotation,
                                    .AdditionalInfo = objGuidanceWrapper.AdditionalInfo,
                                    .IsParked = GetParentEntityIsParkedOrDeleted(objDerivedItem.ItemID)
                                }

                                ' Add validate action to list of dependents.
                                result.Add(objNewValidateAction)

                            Next

                        End If
                        
                    Next

                End If


            ElseIf objGuidanceWrapper.ValidateFlagType = ValidateUtil.ActionType.UPDATE_SYSTEM Then

                ' Without additional info there is no parent system to link to, so no action is
                ' created.
                Dim strParentSystemAdditionalInfoXML As String = objGuidanceWrapper.AdditionalInfo
                If String.IsNullOrEmpty(strParentSystemAdditionalInfoXML) Then
                    Return result
                End If

                ' Case 2 : Remove info -> use latest updated content and apply to any remaining entities that have individually overridden
                ' the updated system information.

                ' Step 1, get the divison/worksection that owns the latest guidance and its numerical notation as defined
                ' in the settingId1AtGuidanceTime
                Dim lstInformation As XElement = XElement.Parse(strParentSystemAdditionalInfoXML)

                ' ParentWorksectionCID must be a direct child of the root element holding a valid
                ' Guid. A missing element or bad text throws.
                Dim parentGuidanceSystemID As Guid = Guid.Parse(lstInformation.<ParentWorksectionCID>.Value)

                ' Since this is an update function, the system will not have been moved, so we can simply use the source system
                ' item ID instead of the item ID (which may change).
                Dim objGuidanceSystem As ValidateItemWrapper =
                        (From i As ValidateItemWrapper In lstSpecItems
                         Where i.SourceItemID = parentGuidanceSystemID).FirstOrDefault
                If Not objGuidanceSystem Is Nothing Then

                    ' Step 2 : Applies the remove info action to any derived classification item or entity or keyword.
                    ' Add the derived item validate action for the update system action.
                    Dim strSysNotation As String = ""
                    Dim objSystemCI As ClassificationItem
                    ' The notation is filled only when the matched wrapper's ItemID is a
                    ' classification item; otherwise it stays empty.
                    objSystemCI = m_lstClassficationItems.Where(Function(ci) ci.ClassificationItemID = objGuidanceSystem.ItemID).FirstOrDefault
                    If Not objSystemCI Is Nothing Then
                        strSysNotation = objSystemCI.Notation
                    End If

                    ' Add root action item for the system update.
                    ' Do not use the item ID as this could change; the action is linked to the parent system instead.
                    objNewValidateAction = New ValidateAction With {
                        .ActionStatus = ValidateAction.ValidateActionStatus.Pending,
                        .DateCreated = Date.Now,
                        .DateLastModified = Date.Now,
                        .ItemID = Guid.Empty,
                        .ValidateActionID = Guid.NewGuid,
                        .ValidateGuidanceID = objValidateGuidance.ValidateGuidanceID,
                        .ParentEntityID = Nothing,
                        .ParentSystemOrPrelimID = objGuidanceSystem.ItemID,
                        .ParentSystemOrPrelimNotation = strSysNotation,
                        .AdditionalInfo = objGuidanceWrapper.AdditionalInfo,
                        .IsParked = False
                        }

                    'Added to list of items to be saved.
                    result.Add(objNewValidateAction)

                End If


            End If

        End If

        Return result

    End Function

    ''' <summary>
    ''' The key is the OfficeMasterID text when set and non-empty, otherwise the SourceKeywordID
    ''' text, followed directly by ParentEntityID with no separator. With default Guid formatting
    ''' that is 36 + 36 = 72 characters. It must stay in the same form as the key built when
    ''' resolving missing parents.
    ''' </summary>
    Private Function GetParentKeywordLookupKey(kw As Keyword) As Object
        Dim tmpLookup As Object

        If kw.OfficeMasterID.HasValue AndAlso kw.OfficeMasterID.Value <> Guid.Empty Then
            tmpLookup = kw.OfficeMasterID.ToString() & kw.ParentEntityID.ToString()
        Else
            tmpLookup = kw.SourceKeywordID.ToString() & kw.ParentEntityID.ToString()
        End If

        Return tmpLookup
    End Function

    ''' <summary>
    ''' True when the wrapper itself is parked or excluded; otherwise its parent entity decides.
    ''' </summary>
    Private Function GetDerivedItemIsParkedOrDeleted(objDerivedItem As ValidateItemWrapper) As Boolean
        If objDerivedItem.IsParked.GetValueOrDefault Or objDerivedItem.IsExcluded.GetValueOrDefault Then
            Return True
        End If
        Return GetParentEntityIsParkedOrDeleted(objDerivedItem.ParentEntityID.GetValueOrDefault)
    End Function

    ''' <summary>
    ''' Falls through to return False when the entity is not in m_lstEntities; both flags are always
    ''' evaluated.
    ''' </summary>
    Private Function GetParentEntityIsParkedOrDeleted(objParentEntityID As Guid) As Boolean
        Dim objEntity As Entity = m_lstEntities.Where(Function(en) en.EntityID = objParentEntityID).FirstOrDefault

        If Not objEntity Is Nothing Then
            ' Set the parent spec so we can access all the info.
            objEntity.ParentSpec = m_specification
            Return objEntity.IsParked Or objEntity.IsExcluded
        End If
    End Function

    ''' <summary>
    ''' Only two levels are searched: top-level keywords of the entity and their direct children. A
    ''' parent deeper in the tree is not found, and the method then returns Nothing.
    ''' </summary>
    Private Function GetInstanceOfKeywordFromSourceIDUsingNewDataLayers(ByVal objEntity As Entity, ByVal objGuidanceParentKeywordID As Guid) As Keyword

        Dim objParentKeyword As Keyword = Nothing
        Dim booUseOfficeMasterID As Boolean
        Dim lstMatchingKeywords As List(Of Keyword)

        ' When the entity is based on Office Master (and this is not the Office Master editor), the source keyword ID
        ' can differ from the items in the specification, e.g. when it is based on an Assessed Value document with an
        ' older Office Master guidance item. In that case the Office Master ID is used for matching instead.
        booUseOfficeMasterID = objEntity.OfficeMasterID.HasValue _
                And objEntity.OfficeMasterID.GetValueOrDefault <> Guid.Empty _
                And Not objEntity.ParentSpec.IsOfficeMasterEditor

        lstMatchingKeywords = m_lstKeywords.Where(Function(kw) kw.ParentEntityID = objEntity.EntityID) _
                        .Select(Function(kw) kw).ToList

        'get top level parent keywords
        Dim objParentKeywords() As Keyword
        objParentKeywords = lstMatchingKeywords.Where(Function(k) Not k.ParentKeywordID.HasValue).ToArray

        'For each top level keyword see if we can find our keyword any where in the tree.
        For Each objCurrentKeyword As Keyword In objParentKeywords

            If booUseOfficeMasterID Then
                If objCurrentKeyword.OfficeMasterID.GetValueOrDefault = objGuidanceParentKeywordID Then
                    objParentKeyword = objCurrentKeyword
                    Exit For
                End If
            ElseIf objCurrentKeyword.SourceKeywordID = objGuidanceParentKeywordID Then
                objParentKeyword = objCurrentKeyword
                Exit For
            End If

            ' Check the keywords which are children of the top level keyword.
            For Each objChildKeyword As Keyword In lstMatchingKeywords.Where(Function(k) k.ParentKeywordID.Equals(objCurrentKeyword.KeywordID))

                If booUseOfficeMasterID Then
                    If objChildKeyword.OfficeMasterID.GetValueOrDefault = objGuidanceParentKeywordID Then
                        objParentKeyword = objChildKeyword
                        Exit For
                    End If
                ElseIf objChildKeyword.SourceKeywordID = objGuidanceParentKeywordID Then
                    objParentKeyword = objChildKeyword
                    Exit For
                End If

            Next

            ' Exit For inside the child loop only leaves that loop, so this line stops the outer
            ' loop once a match is found.
            If objParentKeyword IsNot Nothing Then Exit For

        Next

        Return objParentKeyword

    End Function

    ''' <summary>
    ''' This uses IsBasedOnOfficeMaster(True), while the creation-date checks in the wrapper
    ''' builders call it without that argument. The two tests are separate and need not agree for a
    ''' given item.
    ''' </summary>
    Private Function GetUpdateSourceForEntity(objEntity As Entity) As ValidateItemWrapper.SourceType
        ' Work out if the entity was added by the enduser (QUAVOVEX) (including any covering option sets
        ' and options added with OM entities) or by an Office Master update.

        Dim objSourceItemType As ValidateItemWrapper.SourceType

        If objEntity.IsBasedOnOfficeMaster(True) Then
            objSourceItemType = ValidateItemWrapper.SourceType.OfficeMaster
        Else
            objSourceItemType = ValidateItemWrapper.SourceType.QUAVOVEX
        End If

        Return objSourceItemType

    End Function

    Private Function GetUpdateSourceForKeyword(objKeyword As Keyword) As ValidateItemWrapper.SourceType
        ' Work out if the keyword was added by the enduser (QUAVOVEX) (including any covering option sets
        ' and options added with OM entities) or by an Office Master update.

        Dim objSourceItemType As ValidateItemWrapper.SourceType

        ' The same rule applies as for entities, so a keyword is compared only with the poll date
        ' of its own source.
        If objKeyword.IsBasedOnOfficeMaster(True) Then
            objSourceItemType = ValidateItemWrapper.SourceType.OfficeMaster
        Else
            objSourceItemType = ValidateItemWrapper.SourceType.QUAVOVEX
        End If

        Return objSourceItemType

    End Function

End Class
