Imports System.Text.RegularExpressions
Imports ElteNex
Imports DorvaBex
Imports JalriVik.Search
Imports JalriVik.Insights

Partial Public Class clsClauseImporter

#Region "Import Clauses Methods"
    Private Sub ImportWorksection(objWorkSection As QUAVOVEXNavigatorNodeTag, objClauses As ElteNex.QUAVOVEXOnlineService.EntityInfo())

        ' If either argument is null, the method throws before anything in the specification
        ' changes.
        If objWorkSection Is Nothing Or objClauses Is Nothing Then
            Throw New ArgumentNullException("Worksection information must be passed in to import a clause")
        End If

        'Create the group, subgroup, worksection anc clause entities and populate their data using
        'relationship information from the different object graphs passed in.

        Dim objCurrentGroup As ClassificationItem
        Dim objCurrentSubGroup As ClassificationItem
        Dim objCurrentWorkSection As ClassificationItem
        Dim objCurrentClause As ClassificationItem
        Dim objClause As Entity
        Dim objCAWSClassification As Classification
        Dim objExcludedWorksection As ClassificationItem

        'See if we are replacing an existing worksection that has been deleted
        objExcludedWorksection = m_objUserSpecification.GetClassificationItemByCawsNotation(objWorkSection.WorkSectionGuidanceID)

        ' Any item found by this notation is removed with its children, whether or not it is
        ' excluded. The structure is saved before the hierarchy is looked up again, so the
        ' worksection is rebuilt as a new item.
        If objExcludedWorksection IsNot Nothing Then
            'Permanently delete the existing excluded worksection from the users spec
            objExcludedWorksection.CascadeRemoveClassificationItem(True, Nothing)
            m_objUserSpecification.SaveListManager.SaveStructure() 'Make sure the removals are saved
        End If

        'Get a reference to the cAWS classification
        objCAWSClassification = Classification.GetCAWSClassification(m_objUserSpecification)

        objCurrentGroup = m_objUserSpecification.GetClassificationItemByNotation(objWorkSection.Group)

        If objCurrentGroup Is Nothing Then
            'Create the Group ( level 1 )
            objCurrentGroup = ClassificationItem.CreateCAWSGroup(m_objUserSpecification, objWorkSection.Group,
                                                                 objWorkSection.GroupName)

            objCurrentGroup.GuidanceID = objWorkSection.GroupGuidanceID
            objCurrentGroup.ClassificationID = objCAWSClassification.ClassificationID
            objCurrentGroup.Type = objWorkSection.ClassificationItemType

            'Set the online link
            objCurrentGroup.SourceClassificationItemID = objWorkSection.GroupClassificationItemID

            objCurrentGroup.Add()
        Else
            ' An existing group the user excluded is re-included and updated rather than created
            ' again. Guidance and source links are only set on new items.
            If objCurrentGroup.Excluded Then
                objCurrentGroup.Excluded = False
                objCurrentGroup.Update()
            End If
        End If

        'Create the SubGroup  (level 2)
        objCurrentSubGroup = objCurrentGroup.GetSubGroup(objWorkSection.SubGroup)

        If objCurrentSubGroup Is Nothing Then
            objCurrentSubGroup = ClassificationItem.CreateCAWSSubGroup(m_objUserSpecification, objWorkSection.Group,
                                                                       objWorkSection.SubGroup, objWorkSection.SubGroupName)
            objCurrentSubGroup.GuidanceID = objWorkSection.SubGroupGuidanceID
            objCurrentSubGroup.ClassificationID = objCAWSClassification.ClassificationID
            objCurrentSubGroup.Type = objWorkSection.ClassificationItemType
            objCurrentSubGroup.ParentClassificationItemID = objCurrentGroup.ClassificationItemID

            'Set the link to the online guidance
            objCurrentSubGroup.SourceClassificationItemID = objWorkSection.SubGroupClassificationItemID

            objCurrentSubGroup.Add()
        Else
            If objCurrentSubGroup.Excluded Then
                objCurrentSubGroup.Excluded = False
                objCurrentSubGroup.Update()
            End If
        End If


        'Create the worksection (level 3)
        objCurrentWorkSection = objCurrentSubGroup.GetWorkSection(objWorkSection.WorkSection)

        If objCurrentWorkSection Is Nothing Then
            objCurrentWorkSection = ClassificationItem.CreateCAWSWorkSection(m_objUserSpecification,
                                                                             objWorkSection.Group, objWorkSection.SubGroup,
                                                                             objWorkSection.WorkSection, objWorkSection.WorkSectionName)
            objCurrentWorkSection.GuidanceID = objWorkSection.WorkSectionGuidanceID
            objCurrentWorkSection.ClassificationID = objCAWSClassification.ClassificationID
            objCurrentWorkSection.Type = objWorkSection.ClassificationItemType

            objCurrentWorkSection.ParentClassificationItemID = objCurrentSubGroup.ClassificationItemID

            'Set the link to the online guidance
            objCurrentWorkSection.SourceClassificationItemID = objWorkSection.WorkSectionClassificationItemID

            ' Set the ItemCreatedDate property using current server time
            Dim objService As ElteNex.QUAVOVEXOnlineService.ValidateClient = Nothing
            Try
                ' Any failure, including a failed Close, falls back to local time. Close is only
                ' reached after a successful call.
                objService = New ElteNex.QUAVOVEXOnlineService.ValidateClient(Settings.OnlineResourceSettings.WebServiceEndpointName_Validate)
                objCurrentWorkSection.CreatedDate = objService.GetCurrentServerTime()
                objService.Close()
            Catch ex As Exception
                If objService IsNot Nothing Then objService.Abort()
                ' Could not connect to server, so use local time instead
                objCurrentWorkSection.CreatedDate = DateTime.Now
            End Try

            ' The links below use this item's ClassificationItemID, so they are created after Add.
            objCurrentWorkSection.Add()

            'Set the link to Source Documents
            Dim arrWorksectionSourceDocuments = objWorkSection.WorksectionSourceDocuments
            ' Source documents are linked only when the worksection is newly created. A reused
            ' worksection gets no new links here.
            If arrWorksectionSourceDocuments IsNot Nothing AndAlso arrWorksectionSourceDocuments.Any Then
                Dim arrEntitySourcesDocuments As New List(Of SourceDocument)
                Dim arrLinks As New List(Of SourceDocumentCILinkInfo)

                'Get the source document table from the user's specification into a local array
                Dim arrSourceDocuments() As SourceDocument = m_objUserSpecification.CacheAccessor.Read(Of SourceDocument).ToArray()

                For Each objDoc In arrWorksectionSourceDocuments
                    If Not arrSourceDocuments.Any(Function(d) d.SourceID = objDoc.SourceID) Then
                        'The source document was not found in the user's specification, add it
                        Dim objNewSourceDoc = New SourceDocument With {.SourceID = objDoc.SourceID, .Title = objDoc.Title, .ServiceLevel = objDoc.ServiceLevel}
                        objNewSourceDoc.ParentSpec = m_objUserSpecification
                        objNewSourceDoc.Add()
                    End If

                    'Add the link between the worksection and the source document
                    Dim objLink As New SourceDocumentCILinkInfo With {.ClassificationItemID = objCurrentWorkSection.ClassificationItemID}
                    objLink.ParentSpec = m_objUserSpecification
                    objLink.SourceID = objDoc.SourceID
                    objLink.DateModified = DateTime.Now
                    objLink.Add()

                Next
            End If 'Worksection has link to source documents

        Else
            If objCurrentWorkSection.Excluded Then
                'The worksection was previously deleted by the user, so they've chosen to add it again.
                objCurrentWorkSection.Excluded = False
                objCurrentWorkSection.Update()
            End If
        End If

        'Iterate through the clauses. For each clause we will create a cAWS classification item entity. 
        'Step 1: create classification item
        'Step 2: then add the guidance info for that clause to that entity.
        'NOTE : We do NOT add the guidance info for the group, subgroup and worksection right now, since 
        'those are copied down to the user's specification from the group template on the server the first time
        'the user logs onto the solution.

        Dim isOfficeMasterImported = False
        For Each objEntity In objClauses
            'Stop if the import has been cancelled
            If m_objListener.Worker.CancellationPending Then
                Exit For
            End If

            'Increment counters
            _progressMessageItemIndex += 1

            Dim node = QUAVOVEXNavigatorNodeTag.CreateEntityTagFromWorkSectionTag(objWorkSection, objEntity)

            ' Any clause with an OfficeMasterID turns on the sort-order rebuild after the loop.
            If objEntity.OfficeMasterID.HasValue Then
                ' Entity is Office Master
                isOfficeMasterImported = True
                node.IsOfficeMaster = True
                node.IsPublishedOfficeMaster = True
            End If

            ' Add classification item
            objCurrentClause = ClassificationItem.CreateCAWSClause(m_objUserSpecification, node.Group,
                                                                   node.SubGroup, node.WorkSection, node.ClauseNumber)
            objCurrentClause.GuidanceID = node.ClauseGuidanceID
            objCurrentClause.ClassificationID = objCAWSClassification.ClassificationID
            objCurrentClause.Type = node.ClassificationItemType
            objCurrentClause.ParentClassificationItemID = objCurrentWorkSection.ClassificationItemID

            ' The clause item is added before its body is imported, because the body import takes
            ' this item.
            objCurrentClause.Add()

            ' Add entity
            objClause = ImportWorkSectionClauseBody(objEntity, objCurrentClause)

            ' Update overall progress
            Dim clausePercentComplete As Decimal
            ' The 80 is shared equally between title items, then between clauses. With 4 title
            ' items and 10 clauses, each clause adds 80 / 4 / 10 = 2. A zero title count makes the
            ' Decimal conversion throw, and a zero clause count throws DivideByZeroException.
            clausePercentComplete = New Decimal(80 / _progressTitleItemsCount) / New Decimal(_progressMessageItemsCount)
            Me._overallProgress += clausePercentComplete

            ' Report progress
            Dim progMsg As String = String.Format("Adding clauses: {0} of {1} ({2} {3})", _progressMessageItemIndex, _progressMessageItemsCount, NotationUtils.GetUINotation(objClause.Notation), objClause.Title)
            ' Convert.ToInt32 rounds the Decimal to the nearest integer, with halves going to the
            ' even value.
            m_objListener.Worker.ReportProgress(Convert.ToInt32(Me._overallProgress), New String() {_progTitle, progMsg})

            'Set the link to Source Documents
            Dim arrResourceSourceDocuments = objWorkSection.WorksectionSourceDocuments
            ' Each clause is linked to every source document of the worksection, including when
            ' the worksection already existed. The link is at level 0 and its parent entity is the
            ' clause itself.
            If arrResourceSourceDocuments IsNot Nothing AndAlso arrResourceSourceDocuments.Any Then
                For Each objDoc In arrResourceSourceDocuments
                    'Add the link between the clause and the source document
                    Dim objLink As New SourceDocumentEntityLinkInfo With {.EntityID = objClause.EntityID}
                    objLink.ParentSpec = m_objUserSpecification
                    objLink.SourceID = objDoc.SourceID
                    objLink.Level = 0
                    objLink.ParentEntityID = objClause.EntityID
                    objLink.Add()
                Next
            End If 'Resource has link to source documents

        Next 'Each clause

        ' Adjust sort order for clauses after import
        Dim objClauseEntities As List(Of Entity) = m_objUserSpecification.CacheAccessor.Read(Of Entity).Select(Function(e) e).OrderBy(Function(e) e.SortOrder).ToList

        ' Check work section type
        If objCurrentWorkSection.Type = ClassificationItem.ClassificationItemType.ArchitectsSpecs Then

            ' objClauseEntities holds every cached entity of the specification, ordered by
            ' SortOrder, not only the clauses just added. This duplicate check runs only for
            ' ArchitectsSpecs worksections.
            For Each objClauseEntity In objClauseEntities

                ' Filter for entities with same guidance ID, excluding _USR ending and 'A'
                ' Note this is for sorting undefined master and project clauses by GuidanceUID.
                ' OOTB they are undefined and sorted alphabetically. This is a workaround, 
                ' until those are fully defined in the templates.
                Dim guidanceID = String.Empty
                If Not objClauseEntity.GuidanceID Is Nothing Then
                    ' A null GuidanceID leaves guidanceID empty. Otherwise one trailing letter is
                    ' removed, for example "1234A" becomes "1234".
                    guidanceID = Regex.Replace(objClauseEntity.GuidanceID, "[A-Za-z]{1}$", "")
                End If

                ' Get entities for overwriting statuses
                ' NOTE:
                ' We only ever want to have one entity of any guidance ID and overwrite all 
                ' other as deleted when we reimport an entity using the OOTB definition.
                ' This will ensure, that any future working sections can only be imported 
                ' to create either update or delete entities, but not "add" entities.
                ' When a project did exist already, and was ported some time ago, it may 
                ' still have undefined entities. We want to make sure, that we do not have 
                ' duplicates with the same guidance ID as an OOTB defined section.
                Dim guidanceEntities = objClauseEntities.Where(Function(e)
                                                                   ' Filter for guidance ID, excluding _USR ending and 'A'
                                                                   Return e.GuidanceID IsNot Nothing AndAlso Regex.Replace(e.GuidanceID.Replace("_USR", ""), "[A-Za-z]{1}$", "").Equals(guidanceID)
                                                               End Function).ToArray
                ' Within a group sharing a guidance ID, the entity with the lowest SortOrder keeps
                ' its status and every other one gets -1. The outer loop meets the same group once
                ' per member, giving the same result each time.
                If guidanceEntities.Count > 1 Then
                    ' More than one entity for guidance ID
                    For x As Integer = 1 To guidanceEntities.Count - 1
                        ' Set the same entity status for all except the first
                        guidanceEntities(x).Status = Entity.EntityStatus.Excluded
                    Next
                End If
            Next
        End If

        ' Set the sort order for entities, starting with 0
        If isOfficeMasterImported Then

            ' Sort order of entities
            objClauseEntities = objClauseEntities.OrderBy(Function(e) e.GuidanceID).ToList

            Dim sortorder As Integer = 0

            For level As Integer = 0 To objClauseEntities.Count - 1

                ' This loop changes no values, but First throws InvalidOperationException unless
                ' every SortOrder from 0 to Count - 1 is present, so it requires the cached sort
                ' orders to be contiguous from 0.
                objClauseEntities.First(Function(e) e.SortOrder = sortorder).SortOrder = sortorder

                sortorder += 1
            Next

            ' Set the sort order for the rest
            sortorder = 0

            ' Set the project sort order
            For level As Integer = 0 To objClauseEntities.Count - 1

                ' Note: We are using this temporary sort order, so that we can
                ' have the sort order of imported latent clauses (OM) first.
                Dim projectclause = objClauseEntities.First(Function(e) e.SortOrder = sortorder)
                ' For an office-master clause, the status is reset and the clause is swapped with
                ' the first entity whose GuidanceID, cut at "_USR", equals its own with one
                ' trailing letter removed. For example, a clause at 2 matching an entity at 7
                ' moves to 7, and that entity moves to 2. If the match is the clause itself, the
                ' orders are equal and nothing moves.
                If projectclause.OfficeMasterID.HasValue Then
                    ' Entity with OOTB template definitions
                    ' set status to default to 0
                    ' Note: We are overwriting some existing statuses in the cache.
                    projectclause.Status = Entity.EntityStatus.Default
                    Dim guidanceID = Regex.Replace(projectclause.GuidanceID.Replace("_USR", ""), "[A-Za-z]{1}$", "")

                    ' Filter for existing entity with same guidance ID
                    If objClauseEntities.Exists(Function(e) e.GuidanceID.Split({"_USR"}, StringSplitOptions.None).First = guidanceID) Then

                        ' Get the entity
                        Dim existingEntity = objClauseEntities.First(Function(e) e.GuidanceID.Split({"_USR"}, StringSplitOptions.None).First = guidanceID)

                        ' Only a later match triggers the swap. The clause moved forward is met
                        ' again when the loop reaches its new position, and by then its match sits
                        ' earlier, so it is not swapped twice.
                        If existingEntity.SortOrder > projectclause.SortOrder Then

                            ' Set new sort order for entity
                            projectclause.SortOrder = existingEntity.SortOrder
                            ' Set temporary sort order for project clause
                            existingEntity.SortOrder = sortorder
                        End If
                    End If
                End If

                sortorder += 1

            Next

        End If

        ' The event is sent even after a cancelled import.
        JalriVik.Insights.Client.Telemetry.AddEvent("Add Section", New Dictionary(Of String, String) From {
                                                                            {"Section", objWorkSection.ToString()}
                                                                                                           })
    End Sub

#End Region

End Class
