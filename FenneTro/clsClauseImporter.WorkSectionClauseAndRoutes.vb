' Imports one service clause into the user specification by building its local entity, keywords,
' universal keywords, external document links and contract links. It also decides whether an
' incoming clause becomes a new entity, a new entity with a suffix, or a link to an existing one.
' The route chooser works only from its arguments, except that it may swap the ByRef existing
' clause for a better office-master match. The create path first builds or reuses the group,
' subgroup, work section and clause classification items, then imports the body through
' ImportClauseBody. The link path adds no entity and instead reattaches the existing one and
' updates lookups and save-list editor IDs.
Imports System.ComponentModel
Imports System.ServiceModel
Imports QUAVOVEXSpecificationMisc.clsStringUtils
Imports DorvaBex
Imports QUAVOVEXSpecificationMisc.Statistics
Imports DorvaBex.UserUtility
Imports ElteNex.clsStringUtil
Imports ElteNex
Imports DorvaBex.Entity
Imports DorvaBex.Keyword


Partial Public Class clsClauseImporter

    ''' <summary>
    ''' Builds and persists one clause entity under objNewCI, then its keywords, universal keywords,
    ''' external documents and contract links. If cancellation is seen during the keyword pass, the
    ''' entity and its classification link are already added but nothing after the first pass is
    ''' added. The entity is returned either way.
    ''' </summary>
    Private Function ImportWorkSectionClauseBody(objClause As QUAVOVEXOnlineService.EntityInfo, objNewCI As ClassificationItem) As Entity

        Dim objDictNewKeywords As New Dictionary(Of String, Keyword)

        Dim objEntity As Entity
        ' The type code picks the entity subclass. Code 7 and anything outside 0–8 throws, so an
        ' unknown type fails before anything is added.
        Select Case objClause.Type

            Case 0
                objEntity = SystemEntity.CreateNewEntity(m_objUserSpecification)
            Case 1
                objEntity = SystemPerformanceEntity.CreateNewEntity(m_objUserSpecification)
            Case 2
                objEntity = ManufacturerProductEntity.CreateNewEntity(m_objUserSpecification)
                ' Only manufacturer products in a master-stage specification start as
                ' OfficeMaster. The status reset further down is skipped for exactly this case, so
                ' the status survives.
                If m_objUserSpecification.Stage = Specification.enumStages.Master Then
                    objEntity.Status = Entity.EntityStatus.OfficeMaster
                End If
            Case 3
                objEntity = FabricationEntity.CreateNewEntity(m_objUserSpecification)
            Case 4
                objEntity = ExecutionEntity.CreateNewEntity(m_objUserSpecification)
            Case 5
                objEntity = SystemCompletionEntity.CreateNewEntity(m_objUserSpecification)
            Case 6
                objEntity = FacilitiesManagementEntity.CreateNewEntity(m_objUserSpecification)
            Case 8
                objEntity = PreliminaryEntity.CreateNewEntity(m_objUserSpecification)
            Case Else
                Throw New ArgumentException("Invalid clause type")

        End Select

        With objEntity
            .SourceEntityID = objClause.EntityID
            If objClause.OfficeMasterID.HasValue Then
                .OfficeMasterID = objClause.OfficeMasterID
                ' An office-master editor reuses the office master ID as the local EntityID. The
                ' classification link and every keyword parent below then refer to that ID.
                If m_objUserSpecification.IsOfficeMasterEditor Then
                    .EntityID = .OfficeMasterID.Value
                End If
            End If
            .AnnotationText = objClause.AnnotationText
            .BodyLastModifiedDate = objClause.BodyLastModifiedDate
            .BodyXml = objClause.BodyXml
            ' CreatedDate is the server time of this import, while the service's creation date
            ' is kept in CreatedDateQUAVOVEX.
            .CreatedDate = objClause.CurrentServerTime
            .CreatedDateQUAVOVEX = objClause.CreatedDate
            .CreatedUserID = LoggedInUserID
            .GuidanceID = objClause.GuidanceID
            .IdentifierTextValue = objClause.IdentifierTextValue
            .IfcEntityID = objClause.IfcEntityID
            .IfcGUID = objClause.IfcGUID
            .IfcIdentifierName = objClause.IfcIdentifierName
            .IfcIdentifierValue = objClause.IfcIdentifierValue
            .IsClassificationVisible = objClause.IsClassificationVisible
            .LastModifiedDate = objClause.LastModifiedDate
            .LastModifiedQUAVOVEXAuthorID = objClause.LastModifiedQUAVOVEXAuthorID
            .LastModifiedQUAVOVEXEditorID = objClause.LastModifiedQUAVOVEXEditorID
            .LastModifiedUserID = objClause.LastModifiedUserID
            .QUAVOVEXPlusID = objClause.QUAVOVEXPlusID
            .QUAVOVEXPublicationLabel = objClause.QUAVOVEXPublicationLabel
            .SortOrder = objClause.SortOrder
            ' Each other entity type, and manufacturer products outside the master stage, are
            ' stored with status None.
            If Not (TypeOf objEntity Is ManufacturerProductEntity AndAlso m_objUserSpecification.Stage = Specification.enumStages.Master) Then
                .Status = Entity.EntityStatus.None
            End If
            .IsHeading = objClause.IsHeading
            .PrimaryClassificationItemID = objNewCI.ClassificationItemID
            .Suffix = objClause.Suffix
            .Title = objClause.Title
            ' The classification link is built from the entity's EntityID after the entity is
            ' added. It ties the entity to the new clause classification item.
            objEntity.Add()
            Dim objCILink As New ClassificationItemEntityLinkInfo() With { _
                            .ClassificationItemID = objNewCI.ClassificationItemID, _
                            .EntityID = objEntity.EntityID}
            objCILink.ParentSpec = m_objUserSpecification
            objCILink.Add()

        End With


        ' The first pass only builds keywords and indexes them by QUAVOVEXKeywordID, so in the
        ' second pass a child finds its parent whatever their order.
        For Each objKeyword In objClause.Keywords
            ' Stops building keywords when the background worker is asked to cancel. The check
            ' before the second pass then skips all remaining additions.
            If m_objListener.Worker.CancellationPending Then
                Exit For
            End If

            ' The first pass only fills in keyword objects in memory. None is added until the
            ' second pass.
            Dim objNewKeyword = CreateKeyword(m_objUserSpecification)
            With objNewKeyword
                .SourceKeywordID = objKeyword.KeywordID
                .Constraint = objKeyword.Constraint
                .GuidanceID = objKeyword.GuidanceID
                .HasSVals = objKeyword.HasSVals
                .IsEditableByDefault = objKeyword.IsEditableByDefault
                .KeywordName = objKeyword.KeywordName
                .KeywordValue = objKeyword.KeywordValue
                .QUAVOVEXKeywordID = objKeyword.QUAVOVEXKeywordID
                .SelectionMode = objKeyword.SelectionMode
                .SortOrder = objKeyword.SortOrder
                .LastModifiedQUAVOVEXAuthorID = objKeyword.LastModifiedQUAVOVEXAuthorID
                .LastModifiedQUAVOVEXEditorID = objKeyword.LastModifiedQUAVOVEXEditorID
                .IsComponent = objKeyword.IsComponent
                .AuthEnvID = objKeyword.AuthEnvID

                .SourceKeywordID = objKeyword.KeywordID
                .CreatedDate = objKeyword.CurrentServerTime

                ' = "" is also true for Nothing, so a missing guidance ID falls back to the
                ' keyword's QUAVOVEX ID.
                If .GuidanceID = "" Then .GuidanceID = .QUAVOVEXKeywordID
                ' The status is copied only when an office master ID is present and the status is
                ' set to something other than None.
                If objKeyword.OfficeMasterID.HasValue Then
                    .OfficeMasterID = objKeyword.OfficeMasterID
                    If objKeyword.Status.HasValue Then
                        If objKeyword.Status.Value <> Entity.EntityStatus.None Then
                            .KeywordStatus = objKeyword.Status
                        End If
                    End If
                End If

                If objKeyword.KeywordType Is Nothing Then
                    .KeywordType = Keyword.KeywordTypes.ManualKeyword
                Else
                    ' The service value is converted through its string form. A name or number
                    ' that is not a KeywordTypes member makes Enum.Parse throw.
                    .KeywordType = CType([Enum].Parse(GetType(Keyword.KeywordTypes), objKeyword.KeywordType.ToString), Keyword.KeywordTypes)
                End If

                .ParentEntityID = objEntity.EntityID

            End With

            ' A duplicate QUAVOVEXKeywordID within one clause makes Add throw
            ' ArgumentException, and a Nothing ID throws ArgumentNullException.
            objDictNewKeywords.Add(objNewKeyword.QUAVOVEXKeywordID, objNewKeyword)


        Next

        ' Runs only if no cancellation was requested, so a cancelled import leaves the entity
        ' without keywords, documents or contracts.
        If Not m_objListener.Worker.CancellationPending Then
            '2. Add children
            For Each objKeyword In objClause.Keywords
                ' Every ID was added in the first pass, so this lookup finds the keyword built for
                ' the same service keyword.
                Dim objNewKeyword = objDictNewKeywords.Item(objKeyword.QUAVOVEXKeywordID)

                'handle parent kw
                Dim objParentKeyword As Keyword
                ' The `<> ""` test is false for Nothing as well, so keywords with no parent ID
                ' stay top-level. A parent ID that matches no keyword in this clause makes Item
                ' throw KeyNotFoundException.
                If objKeyword.ParentQUAVOVEXKeywordID <> "" Then
                    objParentKeyword = objDictNewKeywords.Item(objKeyword.ParentQUAVOVEXKeywordID)
                    objNewKeyword.ParentKeywordID = objParentKeyword.KeywordID
                End If

                ' Keywords are added in the service's order, with parent IDs already resolved.
                objNewKeyword.Add()
            Next
            'does clause have notation
            Dim strNotation = objClause.Notation

            'now add universal keywords for the type
            For Each objUniversalKeyword In UniversalKeyword.DefaultUniversalKeywordList(objEntity.Type)
                ' Not binds tighter than AndAlso, and AndAlso tighter than OrElse. So U_EC and
                ' U_Des are added only to system entities, and every other universal keyword
                ' passes this test.
                If TypeOf objEntity Is SystemEntity OrElse Not objUniversalKeyword.QUAVOVEXKeywordID = "U_EC" AndAlso Not objUniversalKeyword.QUAVOVEXKeywordID = "U_Des" Then
                    ' U_Quant is added only to manufacturer product and system performance
                    ' entities.
                    If TypeOf objEntity Is ManufacturerProductEntity OrElse TypeOf objEntity Is SystemPerformanceEntity OrElse Not objUniversalKeyword.QUAVOVEXKeywordID = "U_Quant" Then
                        Dim objNewKeyword = CreateKeyword(m_objUserSpecification)
                        With objNewKeyword
                            .KeywordName = objUniversalKeyword.KeywordName
                            .KeywordValue = objUniversalKeyword.KeywordValue
                            .SortOrder = objUniversalKeyword.SortOrder
                            ' The universal keyword's ID is prefixed with the clause notation so
                            ' it is unique per clause. For example, notation 10_20_30_40 and
                            ' U_Quant give 10_20_30_40_U_Quant. The bare universal ID is kept as
                            ' the guidance ID.
                            .QUAVOVEXKeywordID = strNotation & "_" & objUniversalKeyword.QUAVOVEXKeywordID
                            .KeywordType = Keyword.KeywordTypes.UniversalKeyword
                            .NumericValue = objUniversalKeyword.NumericValue
                            .GuidanceID = objUniversalKeyword.QUAVOVEXKeywordID
                            .AuthEnvID = objUniversalKeyword.AuthEntID
                            If objUniversalKeyword.IsHidden Then .KeywordStatus = Keyword.KeywordStatuses.Hidden
                            .ParentEntityID = objEntity.EntityID
                        End With
                        objNewKeyword.Add()
                    End If
                End If
            Next
            'next, import ext doc links
            If objClause.ExternalDocuments IsNot Nothing Then
                For Each objExternalDocumentInfo In objClause.ExternalDocuments
                    Dim objExternalDocument = ExternalDocument.CreateNewExternalDocument(m_objUserSpecification)
                    With objExternalDocument
                        .ClauseKey = objExternalDocumentInfo.ClauseKey
                        .GroupKey = objExternalDocumentInfo.GroupKey
                        .LinkID = objExternalDocumentInfo.LinkID
                        .ReferenceID = objExternalDocumentInfo.ReferenceID
                        .SourceDB = objExternalDocumentInfo.SourceDB
                        .SubGroupKey = objExternalDocumentInfo.SubGroupKey
                        .Tpe = objExternalDocumentInfo.Tpe
                        .Tpe2 = objExternalDocumentInfo.Tpe2
                        .VisibleText = objExternalDocumentInfo.VisibleText
                        .WorkSectionKey = objExternalDocumentInfo.WorksectionKey
                    End With
                    objExternalDocument.Add()
                Next
            End If


            'next, import contract associations

            If objClause.ContractInfo IsNot Nothing AndAlso objClause.ContractInfo.Length > 0 Then
                ' All contract links go to one contract, identified by the first entry's contract
                ' number. It is created and added only when the specification has no contract with
                ' that number.
                Dim objContract As Contract = Nothing

                'create contract (if it doesnt exist yet) 
                objContract = m_objUserSpecification.GetContractByNumber(objClause.ContractInfo(0).ContractNumber)
                If objContract Is Nothing Then
                    objContract = Contract.CreateContract(m_objUserSpecification, objClause.ContractInfo(0).ContractNumber, objClause.ContractInfo(0).ContractName)
                    objContract.Add()
                End If

                For Each ContractClauseGuidance In objClause.ContractInfo
                    Dim objContractLinkInfo As ContractLinkInfo
                    objContractLinkInfo = ContractLinkInfo.CreateContractLinkInfo(objEntity, objContract)
                    objContractLinkInfo.AlternativeNum = ContractClauseGuidance.AlternativeNumber
                    ' Any alternative number above 1 marks the entity as a possible duplicate. For
                    ' example, entries with alternatives 1 and 2 set the status on the second
                    ' entry.
                    If objContractLinkInfo.AlternativeNum > 1 Then
                        objEntity.Status = EntityStatus.PossibleDuplicate
                    End If
                    objContractLinkInfo.Add()
                Next
            End If
        End If
        Return objEntity
    End Function


    ''' <summary>
    ''' Chooses how an incoming clause is imported relative to objExistingClause. When an office
    ''' master ID is in play, the routine may replace objExistingClause, through ByRef, with the
    ''' last existing clause carrying the same office master ID.
    ''' </summary>
    Private Function DeterminImportClauseRoute(objClause As QUAVOVEXOnlineService.EntityInfo, _
                                               objUserStateWrapper As UserStateWrapper, _
                                               objExistingClauses As List(Of Entity), _
                                               ByRef objExistingClause As Entity) As enumImportClauseRoute

        ' With no existing clause there is nothing to link to, so the clause is always created.
        If objExistingClause Is Nothing Then
            Return enumImportClauseRoute.CreateNew
        End If

        ' GetValueOrDefault turns a missing ID into Guid.Empty, so the empty check below treats a
        ' missing ID and an empty ID alike.
        Dim objOfficeMasterID As Guid? = objExistingClause.OfficeMasterID.GetValueOrDefault
        Dim objClauseOfficeMasterID As Guid? = objClause.OfficeMasterID.GetValueOrDefault
        ' This branch handles clauses where neither side has an office master ID. The result then
        ' depends only on the existing-clause list, the prelim flag, the editor role and
        ' IfExistsDontCreate.
        If (objOfficeMasterID Is Nothing Or objOfficeMasterID.Equals(Guid.Empty)) AndAlso (objClauseOfficeMasterID Is Nothing Or objClauseOfficeMasterID.Equals(Guid.Empty)) Then

            If (objExistingClauses.Count = 0 AndAlso objExistingClause Is Nothing) Or objUserStateWrapper.IsNewPrelimClause Then
                Return enumImportClauseRoute.CreateNew
            ElseIf objExistingClause IsNot Nothing Then
                If m_objUserSpecification.IsOfficeMasterEditor OrElse objUserStateWrapper.IfExistsDontCreate Then
                    Return enumImportClauseRoute.LinkExisting
                End If
                Return enumImportClauseRoute.CreateNewWithSuffix
            Else
                Return enumImportClauseRoute.CreateNewWithSuffix
            End If

        End If


        ' Matches on the incoming clause's office master ID. LastOrDefault means the last match in
        ' list order wins when several clauses share it.
        Dim objGroupClause = objExistingClauses.Where(Function(x) x.OfficeMasterID = objClauseOfficeMasterID).LastOrDefault

        ' An office-master editor links whenever a matching clause exists and creates a plain new
        ' clause otherwise, never one with a suffix.
        If m_objUserSpecification.IsOfficeMasterEditor Then
            If objGroupClause IsNot Nothing Then
                objExistingClause = objGroupClause
                Return enumImportClauseRoute.LinkExisting
            Else
                Return enumImportClauseRoute.CreateNew
            End If
        Else
            ' Other users link only when a match exists and IfExistsDontCreate is set. A new
            ' prelim clause is created plainly, and every other case gets a suffixed copy.
            If objGroupClause IsNot Nothing AndAlso objUserStateWrapper.IfExistsDontCreate Then
                objExistingClause = objGroupClause
                Return enumImportClauseRoute.LinkExisting
            ElseIf objUserStateWrapper.IsNewPrelimClause Then
                Return enumImportClauseRoute.CreateNew
            Else
                Return enumImportClauseRoute.CreateNewWithSuffix
            End If
        End If

    End Function

    ''' <summary>
    ''' Ensures the classification path exists down to the clause, then imports the clause body
    ''' under it. The clause item's notation is returned through strCawsNotation.
    ''' </summary>
    Private Function ImportClauseCreateNewClause( _
               objClause As QUAVOVEXOnlineService.EntityInfo, _
               objNodeTagInfo As QUAVOVEXNavigatorNodeTag, _
               ByRef objClauseLookup As ClauseImportLookup, _
               bSuppressFeedback As Boolean, _
               bCheckOut As Boolean, _
               objUserStateWrapper As UserStateWrapper, _
               objExistingClause As Entity, _
               objExistingClauses As List(Of Entity), _
               ByRef strCawsNotation As String, _
               isStructural As Boolean, _
               Optional bFromOfficeMasters As Boolean = False, _
               Optional editorIds As List(Of Guid) = Nothing, _
               Optional bChildEntity As Boolean = False) As Entity


        '1. Create classification items 
        'Step 1: Add Group/SubGroup/WorkSection/Clause objects that don't exist

        Dim saveListType As SaveListItemType = If(isStructural, SaveListItemType.Structural, SaveListItemType.NonStructural)
        ' Type 0, which becomes a SystemEntity in the body import, is always saved as structural,
        ' and no editor IDs are attached.
        If objClause.Type = 0 Then
            saveListType = SaveListItemType.Structural
            editorIds = Nothing
        End If
        Dim objClassification = Classification.GetCAWSClassification(m_objUserSpecification)

        Dim classificationItems = New List(Of ClassificationItem)

        Dim objGroupCI As ClassificationItem
        ' Each level is looked up under its parent and created only if missing. Only items that
        ' already existed are collected in classificationItems, so newly created items never go
        ' through the exclusion reset below.
        objGroupCI = m_objUserSpecification.GetClassificationItemByNotation(objNodeTagInfo.Group)
        If objGroupCI Is Nothing Then
            objGroupCI = ClassificationItem.CreateCAWSGroup(m_objUserSpecification, objNodeTagInfo.Group, objNodeTagInfo.GroupName, objNodeTagInfo.GroupClassificationItemID)
            objGroupCI.GuidanceID = objNodeTagInfo.GroupGuidanceID
            objGroupCI.SourceClassificationItemID = Guid.Empty
            objGroupCI.ClassificationID = objClassification.ClassificationID
            objGroupCI.Type = objNodeTagInfo.ClassificationItemType
            objGroupCI.Add(, editorIds, saveListType)
        Else
            classificationItems.Add(objGroupCI)
        End If

        Dim objSubGroupCI As ClassificationItem
        objSubGroupCI = objGroupCI.GetSubGroup(objNodeTagInfo.SubGroup)
        If objSubGroupCI Is Nothing Then
            objSubGroupCI = ClassificationItem.CreateCAWSSubGroup(m_objUserSpecification, objNodeTagInfo.Group, objNodeTagInfo.SubGroup, objNodeTagInfo.SubGroupName, objNodeTagInfo.SubGroupClassificationItemID)
            objSubGroupCI.GuidanceID = objNodeTagInfo.SubGroupGuidanceID
            objSubGroupCI.SourceClassificationItemID = Guid.Empty
            objSubGroupCI.ClassificationID = objClassification.ClassificationID
            objSubGroupCI.Type = objNodeTagInfo.ClassificationItemType
            objSubGroupCI.ParentClassificationItemID = objGroupCI.ClassificationItemID
            objSubGroupCI.Add(, editorIds, saveListType)
        Else
            classificationItems.Add(objSubGroupCI)
        End If

        Dim objWorkSectionCI = objSubGroupCI.GetWorkSection(objNodeTagInfo.WorkSection)
        If objWorkSectionCI Is Nothing Then
            objWorkSectionCI = ClassificationItem.CreateCAWSWorkSection(m_objUserSpecification, objNodeTagInfo.Group, objNodeTagInfo.SubGroup, objNodeTagInfo.WorkSection, objNodeTagInfo.WorkSectionName, objNodeTagInfo.WorkSectionClassificationItemID)
            objWorkSectionCI.GuidanceID = objNodeTagInfo.WorkSectionGuidanceID
            objWorkSectionCI.SourceClassificationItemID = Guid.Empty
            objWorkSectionCI.ClassificationID = objClassification.ClassificationID
            objWorkSectionCI.Type = objNodeTagInfo.ClassificationItemType
            objWorkSectionCI.ParentClassificationItemID = objSubGroupCI.ClassificationItemID
            objWorkSectionCI.Add(, editorIds, saveListType)
        Else
            classificationItems.Add(objWorkSectionCI)
        End If

        'search for an existing CI at this location
        Dim objClauseNumber As String = objNodeTagInfo.ClauseNumber

        ' For group 00 nodes that carry clause types, the incoming clause is rewritten before
        ' import. The types string becomes its body XML and the node's clause name becomes its
        ' title.
        If objNodeTagInfo.Group.Equals("00") Then
            If objNodeTagInfo.ClauseTypes IsNot Nothing Then
                objClause.BodyXml = objNodeTagInfo.ClauseTypes.ToString
                objClause.Title = objNodeTagInfo.ClauseName
                ' When the node's guidance ID differs from the clause's, the clause number becomes
                ' the last underscore-separated part of the node's guidance ID (for example,
                ' A_B_12 gives 12). The node then takes the clause's guidance ID, which the new
                ' clause item receives further down.
                If objNodeTagInfo.ClauseGuidanceID IsNot Nothing AndAlso Not (objNodeTagInfo.ClauseGuidanceID.Equals(objClause.GuidanceID)) Then
                    Dim strSplit As String() = objNodeTagInfo.ClauseGuidanceID.Split("_"c)
                    objClauseNumber = strSplit(strSplit.Length - 1) 'last item in list
                    objNodeTagInfo.ClauseGuidanceID = objClause.GuidanceID

                End If
            End If
        End If

        Dim objWorkSectionClauseCI As ClassificationItem
        If objNodeTagInfo.Group.Equals("00") AndAlso Not objNodeTagInfo.ClauseTypes Is Nothing Then
            ' Looks up the clause item by a notation assembled from the node parts, for example
            ' 00_10_20_12. Other clauses are looked up by their own notation.
            objWorkSectionClauseCI = m_objUserSpecification.GetClassificationItemByCawsNotation(objNodeTagInfo.Group & "_" & objNodeTagInfo.SubGroup & "_" & objNodeTagInfo.WorkSection & "_" & objClauseNumber)
        Else
            objWorkSectionClauseCI = m_objUserSpecification.GetClassificationItemByCawsNotation(objClause.Notation)
        End If
        If objWorkSectionClauseCI Is Nothing Then
            If Not objUserStateWrapper.IsNewPrelimClause Then
                ' For non-prelim clauses with an office master ID, the new item takes the clause's
                ' primary classification item ID, or a fresh GUID if that is empty. This
                ' overwrites the ID stored on the node tag.
                If objClause.OfficeMasterID IsNot Nothing AndAlso objClause.OfficeMasterID <> Guid.Empty Then
                    If Not objClause.EntityPrimaryClassificationItemID = Guid.Empty Then
                        objNodeTagInfo.ClausePrimaryClassificationItemID = objClause.EntityPrimaryClassificationItemID
                    Else
                        objNodeTagInfo.ClausePrimaryClassificationItemID = Guid.NewGuid
                    End If

                End If
            End If

            objWorkSectionClauseCI = ClassificationItem.CreateCAWSClause(m_objUserSpecification, objNodeTagInfo.Group, objNodeTagInfo.SubGroup, objNodeTagInfo.WorkSection, objClauseNumber, objNodeTagInfo.ClausePrimaryClassificationItemID)

            objWorkSectionClauseCI.GuidanceID = objNodeTagInfo.ClauseGuidanceID
            ' The source ID is recorded only when the primary ID is non-empty.
            If Not objNodeTagInfo.ClausePrimaryClassificationItemID.Equals(Guid.Empty) Then
                objWorkSectionClauseCI.SourceClassificationItemID = objNodeTagInfo.ClausePrimaryClassificationItemID
            End If
            objWorkSectionClauseCI.ClassificationID = objClassification.ClassificationID
            objWorkSectionClauseCI.Type = objNodeTagInfo.ClassificationItemType
            objWorkSectionClauseCI.ParentClassificationItemID = objWorkSectionCI.ClassificationItemID
            objWorkSectionClauseCI.Add(, editorIds, saveListType)

        Else
            classificationItems.Add(objWorkSectionClauseCI)
        End If

        ' Reusing an existing group, subgroup, work section or clause item re-includes it. Its
        ' excluded flag is refreshed, and if set it is cleared and saved with the same editor IDs
        ' and save-list type.
        If classificationItems.Any Then
            ClassificationItem.RefreshExcludedFlags(classificationItems, m_objUserSpecification)
            For Each objClassificationItem In classificationItems

                If objClassificationItem.Excluded Then
                    objClassificationItem.Excluded = False
                    objClassificationItem.Update(editorIds, saveListType)
                End If

            Next
        End If

        '2. Import clause
        Dim objNewEntity = ImportClauseBody(objClause, objWorkSectionClauseCI, _
                                            bSuppressFeedback, False, objClauseLookup, _
                                            bCheckOut, objUserStateWrapper, _
                                            isStructural, editorIds, objExistingClause, objExistingClauses, bFromOfficeMasters, False)

        ' The notation is taken from the clause item actually used, which may have been found
        ' rather than created.
        strCawsNotation = objWorkSectionClauseCI.Notation
        Return objNewEntity

    End Function

    ''' <summary>
    ''' Reuses an existing clause instead of importing one. It may attach the clause under a parent
    ''' keyword, points the lookup entry at it, and propagates editor IDs. The existing entity and
    ''' its primary item's notation are returned.
    ''' </summary>
    Private Function ImportClauseLinkToExistingClause(objUserStateWrapper As UserStateWrapper, _
                                                      ByRef objClauseLookup As ClauseImportLookup, _
                                                      objExistingClause As Entity, _
                                                      ByRef strCawsNotation As String, _
                                                      isStructural As Boolean, _
                                                      editorIds As List(Of Guid)) As Entity

        Dim primaryCI_Existing = objExistingClause.PrimaryClassificationItem
        Dim saveListType = If(isStructural, SaveListItemType.Structural, SaveListItemType.NonStructural)
        'this is an existing CI and entity
        'lets check to which place we add the new entity
        If TypeOf objExistingClause Is SystemEntity = False Then
            If objUserStateWrapper.ParentKeyword IsNot Nothing Then
                objUserStateWrapper.LinkTitleOverride = objExistingClause.ClauseTitleFull
                ' The new link's sort order is one past the parent keyword's current child count.
                ' For example, 3 existing child links give 4, so the link goes last.
                Dim intCount = objUserStateWrapper.ParentKeyword.GetChildEntityLinks.Length
                Dim objChildEntityLink As KeywordLinkInfo = KeywordLinkInfo.CreateKeywordLinkInfo(objUserStateWrapper.ParentKeyword, objExistingClause, objUserStateWrapper.LinkTitleOverride)
                intCount += 1
                objChildEntityLink.SortOrder = intCount
                objChildEntityLink.Add(, editorIds, saveListType)
            End If
        End If

        If objExistingClause.OfficeMasterID.HasValue Then
            objExistingClause.OfficeMasterID.ToString()
            ' Only a lookup entry registered under the clause's office master ID is redirected to
            ' the existing entity and its full title. If none is found, the lookup is left
            ' unchanged.
            Dim objLookupEntry = objClauseLookup.GetByID(objExistingClause.OfficeMasterID.Value)
            If objLookupEntry IsNot Nothing Then
                objLookupEntry.EntityID = objExistingClause.EntityID
                objLookupEntry.TitleOveride = objExistingClause.ClauseTitleFull
                objClauseLookup.AddOrUpdateEntity(objLookupEntry)
            End If
        End If

        'Update editor ids if needed
        If editorIds IsNot Nothing Then
            ' Editor IDs are propagated only for an unpersisted clause already in the save list.
            ' Each linked item that is in the save list gets the IDs added, and any other linked
            ' item is updated with them.
            If m_objUserSpecification.SaveListManager.IsInSaveList(objExistingClause) AndAlso Not objExistingClause.IsPersisted Then
                m_objUserSpecification.SaveListManager.AddEditorIdToExistingSaveListItems(objExistingClause.GetEntityKey, editorIds)
                Dim objListOfItem = objExistingClause.GetLinkedItemsSpidered
                For Each item In objListOfItem
                    If m_objUserSpecification.SaveListManager.IsInSaveList(item) Then
                        m_objUserSpecification.SaveListManager.AddEditorIdToExistingSaveListItems(item.GetEntityKey, editorIds)
                    Else
                        item.Update(editorIds, saveListType)
                    End If

                Next
            End If
        End If
        'no need to import data
        strCawsNotation = primaryCI_Existing.Notation
        Return objExistingClause

    End Function


End Class
