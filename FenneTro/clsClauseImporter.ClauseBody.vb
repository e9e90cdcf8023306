' Builds one new clause entity and everything that hangs off it from a service EntityInfo, and
' passes each created object to Add with the same editor list and save-list type. It runs in
' stages. First it creates the entity and copies its fields, then adds it with its classification
' link, tag reports and source documents. It then checks the entity in or out through AddToBinary.
' Keywords are created in a first pass and nested under their parents in a second pass that uses
' the QUAVOVEXKeywordID dictionaries. Universal keywords, suffix, parent link, external documents
' and contracts follow, and a last pass recursively imports the appears-with clauses and rewrites
' their RlEnt references.
Imports SelmeLia
Imports ElteNex
Imports DorvaBex

Partial Public Class clsClauseImporter
    ''' <summary>
    ''' Returns the new entity, or Nothing if the background worker asks to cancel during the first
    ''' keyword pass. Throws ArgumentException for a clause type with no case below. objClauseLookup
    ''' is ByRef because the appears-with pass may create it, and the created lookup then reaches
    ''' the caller.
    ''' </summary>
    Private Function ImportClauseBody(objClause As QUAVOVEXOnlineService.EntityInfo, objNewCI As ClassificationItem,
                                      bSuppressFeedback As Boolean, bSetTypeKeywordAsIdentifier As Boolean, ByRef objClauseLookup As ClauseImportLookup,
                                      bCheckOut As Boolean, objUserStateWrapper As UserStateWrapper, isStructural As Boolean, editorIds As List(Of Guid),
                                      existingClause As Entity, existingClauses As List(Of Entity), Optional bFromOfficeMasters As Boolean = False,
                                      Optional bChildEntity As Boolean = False) As Entity

        ' Maps each new keyword's final QUAVOVEXKeywordID to the Keyword created for it, so the
        ' nesting pass and the appears-with pass can find keywords and their parents by ID.
        Dim dictNewKeywords As New Dictionary(Of String, Keyword)
        ' Maps an incoming QUAVOVEXKeywordID to the one it was rewritten to when universal
        ' keywords are overridden, so parent references that use the old ID can be translated in
        ' the nesting pass.
        Dim dictRewrittenKeywordIDs As New Dictionary(Of String, String)
        Dim objNoParent As New List(Of Keyword)
        Dim objFirstLevel As New List(Of Keyword)
        Dim objSecondLevel As New List(Of Keyword)
        Dim objlstNewReports As New List(Of Report)
        ' Stays empty except for type 8 clauses in the office master editor (see below), where it
        ' becomes "_USR" and is appended to the clause's and every keyword's GuidanceID.
        Dim suffx As String = ""
        ' The save-list type passed to every Add below.
        Dim objSaveListItemType As SaveListItemType = If(isStructural, SaveListItemType.Structural, SaveListItemType.NonStructural)

        Dim objNewEntity As Entity
        ' The numeric service type picks the entity class, e.g. 2 gives a manufacturer product and
        ' 8 a preliminary. Type 7 and any other value throw.
        Select Case objClause.Type
            Case 0
                ' Type 0 is always saved as structural and gets no editor list, so every later Add
                ' receives Nothing for editors and assignedEditorId stays Guid.Empty.
                objSaveListItemType = SaveListItemType.Structural
                editorIds = Nothing
                objNewEntity = SystemEntity.CreateNewEntity(m_objUserSpecification)
            Case 1
                objNewEntity = SystemPerformanceEntity.CreateNewEntity(m_objUserSpecification)
            Case 2
                objNewEntity = ManufacturerProductEntity.CreateNewEntity(m_objUserSpecification)
                'Assign checked out status if a new manufacturer clause
                If m_objUserSpecification.Stage = Specification.enumStages.PartX Then
                    ' At stage PartX a new manufacturer product starts in the CommandNew status
                    ' instead of the default from CreateNewEntity.
                    objNewEntity.Status = Entity.EntityStatus.CommandNew
                End If
            Case 3
                objNewEntity = FabricationEntity.CreateNewEntity(m_objUserSpecification)
            Case 4
                objNewEntity = ExecutionEntity.CreateNewEntity(m_objUserSpecification)
            Case 5
                objNewEntity = SystemCompletionEntity.CreateNewEntity(m_objUserSpecification)
            Case 6
                objNewEntity = FacilitiesManagementEntity.CreateNewEntity(m_objUserSpecification)
            Case 8
                objNewEntity = PreliminaryEntity.CreateNewEntity(m_objUserSpecification)
            Case Else
                Throw New ArgumentException("Invalid clause type")
        End Select
        With objNewEntity
            ' Records the service entity ID so the new entity can be traced back to its source.
            .SourceEntityID = objClause.EntityID
            'OM Mananager
            If objClause.CurrentServerTime IsNot Nothing Then
                .CreatedDate = objClause.CurrentServerTime
            End If
            If objClause.OfficeMasterID IsNot Nothing Then
                .OfficeMasterID = objClause.OfficeMasterID
                .SourceEntityID = objClause.EntityID
                ' Hands back the ID generated by CreateNewEntity before the office master editor
                ' branch may replace it with the office master ID.
                objUserStateWrapper.ReturnedEnityID = .EntityID
                If m_objUserSpecification.IsOfficeMasterEditor Then
                    If Not objUserStateWrapper.OMSuppressGUIDCorrection Then
                        ' In the office master editor the entity reuses the office master's ID and
                        ' copies its checkout details, so it lines up with the stored master
                        ' record.
                        .EntityID = .OfficeMasterID.Value
                        .CheckedOutMachine = objClause.OfficeMasterCheckedOutMachineName
                        .CheckedOutTime = objClause.OfficeMasterCheckedOutTime
                        .CheckedOutUserId = objClause.OfficeMasterCheckedOutUserId

                        ' A checkout is only registered with the multiplayer manager when the
                        ' master has a checked-out user. An empty user ID leaves the entity not
                        ' checked out.
                        If Not String.IsNullOrEmpty(.CheckedOutUserId) Then
                            Dim objCheckoutItem = objNewEntity.ParentSpec.MultiplayerManager.CreateCheckoutItem(objNewEntity.EntityID, objNewEntity.Notation)
                            objCheckoutItem.ActionType = CheckoutAction.CheckedOut
                            objCheckoutItem.User = .CheckedOutUserId
                            objCheckoutItem.MachineName = .CheckedOutMachine
                            objCheckoutItem.LastModified = .CheckedOutTime
                            objNewEntity.ParentSpec.MultiplayerManager.DoCheckout({objCheckoutItem}.ToList())
                        End If

                    Else
                        'need to set the checkout for the parent and clause as objClause will have the existing editors info
                        .OfficeMasterID = .EntityID
                        ' With GUID correction suppressed, the generated ID is kept, recorded as
                        ' the office master ID, and checked out to the current user and machine at
                        ' the current time.
                        .CheckedOutMachine = Environment.MachineName
                        .CheckedOutTime = DateTime.Now
                        .CheckedOutUserId = UserUtility.LoggedInUserID

                        Dim objCheckoutItem = objNewEntity.ParentSpec.MultiplayerManager.CreateCheckoutItem(objNewEntity.EntityID, objNewEntity.Notation)
                        objCheckoutItem.ActionType = CheckoutAction.CheckedOut
                        objCheckoutItem.User = UserUtility.LoggedInUserID
                        objCheckoutItem.MachineName = Environment.MachineName
                        objCheckoutItem.LastModified = DateTime.Now
                        objNewEntity.ParentSpec.MultiplayerManager.DoCheckout({objCheckoutItem}.ToList())
                    End If

                    .LastQUAVOVEXValidatedDate = objClause.OfficeMasterLastQUAVOVEXValidatedDate
                    .CreatedDate = objClause.CreatedDate
                End If
            Else
                ' Only a type 8 clause that is not from an office master gets the suffix, and only
                ' when its GuidanceID does not already end in "_USR". For example "P10" becomes
                ' "P10_USR", and "P10_USR" is left as it is.
                If m_objUserSpecification.IsOfficeMasterEditor AndAlso
                   (objClause.Type = 8 And
                   Not objClause.GuidanceID.EndsWith("_USR")) Then
                    suffx = "_USR"
                End If
            End If
            .AnnotationText = objClause.AnnotationText
            .BodyLastModifiedDate = objClause.BodyLastModifiedDate
            .BodyXml = objClause.BodyXml
            .CreatedDateQUAVOVEX = objClause.CreatedDate
            .CreatedUserID = UserUtility.LoggedInUserID
            .GuidanceID = objClause.GuidanceID & suffx
            .IdentifierTextValue = objClause.IdentifierTextValue
            .IfcEntityID = objClause.IfcEntityID
            .IfcGUID = objClause.IfcGUID
            .IfcIdentifierName = objClause.IfcIdentifierName
            .IfcIdentifierValue = objClause.IfcIdentifierValue
            .IsClassificationVisible = objClause.IsClassificationVisible
            ' The modified date is carried over only for office master clauses. Other clauses
            ' start with none, though a suffix below sets it to now.
            .LastModifiedDate = If(objClause.OfficeMasterID Is Nothing,
                                   Nothing,
                                   objClause.LastModifiedDate)
            .LastModifiedQUAVOVEXAuthorID = objClause.LastModifiedQUAVOVEXAuthorID
            .LastModifiedQUAVOVEXEditorID = objClause.LastModifiedQUAVOVEXEditorID
            .LastModifiedUserID = objClause.LastModifiedUserID
            .QUAVOVEXPlusID = objClause.QUAVOVEXPlusID
            .QUAVOVEXPublicationLabel = objClause.QUAVOVEXPublicationLabel

            If objClause.Type <> 8 Then
                'Clause from office master can reset the sort order if this code is executed and can mess up the ordering on the import
                'This happens when importing a clause sort order as the sort order is saved in office masters and may not be the next sort order in the system spec
                .SortOrder = Entity.GetNextSortOrder(m_objUserSpecification, objClause.Notation)
            Else
                ' Type 8 keeps the sort order stored with the clause. A missing classification
                ' visibility flag defaults to visible.
                .SortOrder = objClause.SortOrder
                If objClause.IsClassificationVisible Is Nothing Then
                    .IsClassificationVisible = True
                End If
            End If

            ' A non-empty suffix from the service marks the entity as modified now by the
            ' logged-in user alias, replacing the dates copied above.
            If Not String.IsNullOrEmpty(objClause.Suffix) Then
                .Suffix = objClause.Suffix
                .LastModifiedDate = DateTime.Now
                .LastModifiedUserID = UserUtility.LoggedInUserAlias
            End If

            .Title = objClause.Title
            .IsHeading = objClause.IsHeading

            If m_objUserSpecification.IsOfficeMasterEditor Then
                If objUserStateWrapper.ClauseInfo IsNot Nothing Then
                    ' An office master clause that is not a user clause and has a clause object
                    ' gets one OfficeMasterTag report per tag. The reports are collected so they
                    ' can be linked once the entity exists.
                    If Not objUserStateWrapper.IsUserClause AndAlso objUserStateWrapper.ClauseInfo.ClauseObject IsNot Nothing Then
                        If objUserStateWrapper.ClauseInfo.ClauseObject.OfficeMasterTags IsNot Nothing Then
                            For Each Tag As String In objUserStateWrapper.ClauseInfo.ClauseObject.OfficeMasterTags
                                Dim report = DorvaBex.Report.CreateReport(m_objUserSpecification)
                                report.ReportID = Guid.NewGuid
                                report.ReportEnum = DorvaBex.Report.enumReportTypes.OfficeMasterTag
                                report.ReportName = Tag
                                report.Add(True, editorIds, objSaveListItemType)
                                objlstNewReports.Add(report)
                            Next
                        End If
                    Else
                        'If clause lookup has values for clause number and title from a worddoc import then set them.
                        If objUserStateWrapper.ClauseInfo.ClauseName IsNot Nothing Then
                            ' This branch is taken for user clauses, or when there is no clause
                            ' object. A clause name found during a Word document import replaces
                            ' the service title.
                            .Title = objUserStateWrapper.ClauseInfo.ClauseName
                        End If
                    End If
                End If
            End If

            If objUserStateWrapper.IsUserClause Then
                .IsUserClause = True
            End If
            .PrimaryClassificationItemID = objNewCI.ClassificationItemID
            ' The entity is added before any link that carries its EntityID, and its EntityID is
            ' final by this point.
            objNewEntity.Add(True, editorIds, objSaveListItemType)
            Dim objClassItemEntityLink As New ClassificationItemEntityLinkInfo With {
                    .ClassificationItemID = objNewCI.ClassificationItemID,
                    .EntityID = objNewEntity.EntityID}
            objClassItemEntityLink.ParentSpec = m_objUserSpecification
            objClassItemEntityLink.Add(True, editorIds, objSaveListItemType)
            ' Links each tag report created above to the new entity. The list is empty unless the
            ' office master tag branch ran.
            For Each objItemReport In objlstNewReports
                Dim objEntityReportLink As New EntityReportLinkInfo With {
                        .EntityID = objNewEntity.EntityID,
                        .ReportID = objItemReport.ReportID}
                objEntityReportLink.ParentSpec = m_objUserSpecification
                objEntityReportLink.Add(True, editorIds, objSaveListItemType)
            Next objItemReport
        End With

        If objClause.SourceDocuments IsNot Nothing AndAlso objClause.SourceDocuments.Any Then
            ' Existing source documents are read once before the loop. A SourceDocument is created
            ' only if no document in that list has the same SourceID, but every entry still gets
            ' its own entity link at level 0 with the entity as its own parent.
            Dim lstNewDocs As List(Of SourceDocument) = SourceDocument.GetSourceDocuments(m_objUserSpecification)
            For Each objDoc In objClause.SourceDocuments
                If Not lstNewDocs.Any(Function(x) x.SourceID = objDoc.SourceID) Then
                    Dim newDoc As New SourceDocument With {
                        .SourceID = objDoc.SourceID,
                        .Title = objDoc.Title,
                        .ServiceLevel = objDoc.ServiceLevel}
                    newDoc.ParentSpec = m_objUserSpecification
                    newDoc.Add(True, editorIds, objSaveListItemType)

                End If
                Dim objSourceDocEntityLink As New SourceDocumentEntityLinkInfo With {
                         .EntityID = objNewEntity.EntityID,
                        .Level = 0, .ParentEntityID = objNewEntity.EntityID}
                objSourceDocEntityLink.ParentSpec = m_objUserSpecification
                objSourceDocEntityLink.SourceID = objDoc.SourceID
                objSourceDocEntityLink.Add(True, editorIds, objSaveListItemType)
            Next
        End If

        'IMPORTANT: Do not change this to not(=0). As the IsStructural and hence the entity status variable is now used to
        'check for a checkin. 0= Checkin 1 = Check out. No other means was found as this is the only way that the commandNew
        'or New entity status is set so it was decided that this 1 should be kept and checked against
        Dim bCheckoutClause As Boolean? = If(bCheckOut, objClause.Type <> 0, False) AndAlso objClause.Type <> 8
        ' The suffix requested for the new clause; "A" is used when there are no existing
        ' clauses or the type is 8.
        Dim strRequestedSuffix As String = "A"
        'If part of a user import and clauses exist in an OM import get the sort value
        If existingClauses.Any AndAlso objClause.Type <> 8 Then
            ' Picks the highest existing type suffix by ordering on length first and then on text
            ' descending. From "A", "Z" and "AA" it picks "AA", because the longer suffix wins
            ' over "Z".
            Dim strLastSuffix As String = existingClauses.
                Select(Function(d) d.GetLatestTypeKeyword().KeywordValueInnerText).
                OrderByDescending(Function(i) i.Length).
                ThenByDescending(Function(i) i).FirstOrDefault

            strRequestedSuffix = m_objUserSpecification.MultiplayerManager.
                                GetNextSuffix(strLastSuffix)
        End If
        Dim assignedEditorId As Guid = Guid.Empty
        If editorIds IsNot Nothing AndAlso editorIds.Count > 0 Then
            ' Only the first editor is used for the binary add; an empty or Nothing list leaves
            ' Guid.Empty.
            assignedEditorId = editorIds.FirstOrDefault
        End If
        ' AddToBinary returns the checkout items it produced. The Add item carries the suffix
        ' actually assigned, and the CheckedOut item, present when checkout was requested, carries
        ' the lock details.
        Dim listBinaryItems As IQueryable(Of ICheckoutItem) = objNewEntity.AddToBinary(assignedEditorId, bCheckoutClause, strRequestedSuffix)
        Dim objAddItem = listBinaryItems.Where(Function(x) x.ActionType = CheckoutAction.Add).FirstOrDefault

        With objNewEntity
            If bCheckoutClause Then
                Dim objCheckedOutItem = listBinaryItems.Where(Function(x) x.ActionType = CheckoutAction.CheckedOut).FirstOrDefault
                ' Copies the checkout time, user, machine and lock count from the CheckedOut item
                ' returned by AddToBinary onto the entity.
                .CheckedOutTime = objCheckedOutItem.LastModified
                .CheckedOutUserId = objCheckedOutItem.User
                .CheckedOutMachine = objCheckedOutItem.MachineName
                .CheckedOutLockCount = objCheckedOutItem.LockCount
            End If
        End With

        Dim bCreatesFullPath As Boolean = False
        ' If the suffix assigned differs from the one requested, e.g. "C" was given when "B" was
        ' asked for, the clause is treated as needing the full path. The U_Tpe keyword status and
        ' SetSuffix below depend on this.
        If objAddItem.TypeIdentifier <> strRequestedSuffix Then
            bCreatesFullPath = True
        End If

        Dim iBasePerc As Integer = 80
        If _progressMessageItemsCount > 0 Then
            ' Splits an 80% progress band across the items. Under implicit Double-to-Integer
            ' rounding, 4 items give 20 and 3 items give 27 (from 26.67).
            iBasePerc = 80 / _progressMessageItemsCount
        End If
        ' Each keyword advances overall progress by an equal share of this item's band, e.g. 20
        ' over 5 keywords adds 4.0 per keyword.
        Dim dblProgressKeywordChunk As Double = iBasePerc / objClause.Keywords.Count
        _progressMessageItemIndex += 1
        _progressEntitesIndex += 1
        For Each objKeyword In objClause.Keywords
            _overallProgress += dblProgressKeywordChunk
            ' The progress text depends on the entity type. Preliminaries always report a fixed 90
            ' instead of the running total, and any other entity type throws.
            Select Case objNewEntity.Type
                Case Entity.enumEntityType.QUAVOVEXClauseData
                    If m_objUserSpecification.IsOfficeMasterEditor Then
                        m_objListener.Worker.ReportProgress(_overallProgress, New String() {_progTitle, $"Getting clauses: {_progressEntitesIndex} of {_progressEntitiesCount} ({objNewEntity.CAWSNotation} {objNewEntity.ClauseTitleFull})"})
                    Else
                        ' Outside the office master editor, a single-clause import shows a plain
                        ' "Adding clause to job" message instead of a counter.
                        If _progressEntitiesCount > 1 Then
                            m_objListener.Worker.ReportProgress(_overallProgress, New String() {_progTitle, $"Getting clauses: {_progressEntitesIndex} of {_progressEntitiesCount} ({objNewEntity.CAWSNotation} {objNewEntity.ClauseTitleFull})"})
                        Else
                            m_objListener.Worker.ReportProgress(_overallProgress, New String() {_progTitle, "Adding clause to job…"})
                        End If

                    End If

                Case Entity.enumEntityType.SystemData,
                     Entity.enumEntityType.SystemPerformanceData,
                     Entity.enumEntityType.ManufacturerProductData,
                     Entity.enumEntityType.FabricationData,
                     Entity.enumEntityType.ExecutionData,
                     Entity.enumEntityType.SystemCompletionData,
                     Entity.enumEntityType.FacilitiesManagementData
                    m_objListener.Worker.ReportProgress(_overallProgress, New String() {_progTitle, $"Getting clauses: {_progressEntitesIndex} of {_progressEntitiesCount} ({objNewEntity.CAWSNotation} {objNewEntity.ClauseTitleFull})"})
                Case Entity.enumEntityType.PreliminariesData
                    m_objListener.Worker.ReportProgress(90, New String() {_progTitle, "Adding clause to section…"})
                Case Else
                    Throw New ArgumentException("Invalid clause type")
            End Select
            Dim newKeyword = Keyword.CreateKeyword(m_objUserSpecification)
            With newKeyword
                .Constraint = objKeyword.Constraint
                ' The suffix is appended here, so the U_Tpe and U_Loc checks below only match when
                ' suffx is empty. The value is reassigned after the ID rewrite further down.
                .GuidanceID = objKeyword.GuidanceID & suffx
                .HasSVals = objKeyword.HasSVals
                .IsEditableByDefault = objKeyword.IsEditableByDefault
                .KeywordName = objKeyword.KeywordName
                .KeywordValue = objKeyword.KeywordValue
                If objKeyword.CurrentServerTime IsNot Nothing Then
                    .CreatedDate = objKeyword.CurrentServerTime
                End If
                .SelectionMode = objKeyword.SelectionMode
                .SortOrder = objKeyword.SortOrder
                .LastModifiedQUAVOVEXAuthorID = objKeyword.LastModifiedQUAVOVEXAuthorID
                .LastModifiedQUAVOVEXEditorID = objKeyword.LastModifiedQUAVOVEXEditorID
                .IsComponent = objKeyword.IsComponent
                .SourceKeywordID = objKeyword.KeywordID
                .AuthEnvID = objKeyword.AuthEnvID
                ' The imported SelectionMode is discarded whenever there is a value. Bit 1 is set
                ' for a type 1 Spc tag and bit 2 for a type 2 tag, so a value holding both yields
                ' 3 and a value holding neither yields 0.
                If .KeywordValue IsNot Nothing Then
                    'Need to inspect the value field and set the selective doc flags depending on having or not having an Spc tag
                    .SelectionMode = 0
                    If .KeywordValue.Contains("<Spc type=""1""") Then
                        .SelectionMode = .SelectionMode Or 1
                    End If
                    If .KeywordValue.Contains("<Spc type=""2""") Then
                        .SelectionMode = .SelectionMode Or 2
                    End If

                End If

                If objKeyword.OfficeMasterID IsNot Nothing Then
                    .OfficeMasterID = objKeyword.OfficeMasterID
                    .SourceKeywordID = objKeyword.KeywordID
                    If objKeyword.Status IsNot Nothing Then
                        ' A zero or missing office master status leaves the keyword's default
                        ' status untouched.
                        If objKeyword.Status.Value <> 0 Then
                            .KeywordStatus = objKeyword.Status.Value
                        End If
                    End If
                    'OM Managment
                    If m_objUserSpecification.IsOfficeMasterEditor Then
                        If Not objUserStateWrapper.OMSuppressGUIDCorrection Then
                            ' KeywordID is swapped for the office master ID before the keyword is
                            ' added and before the ID is built into QUAVOVEXKeywordID or used as a
                            ' ParentKeywordID.
                            .KeywordID = .OfficeMasterID.Value
                        Else
                            ' With GUID correction suppressed, the generated KeywordID is kept and
                            ' becomes the office master ID instead.
                            .OfficeMasterID = .KeywordID
                        End If

                        .CreatedDate = objKeyword.OfficeMasterCreatedDate
                        .LastModifiedDate = objKeyword.LastModifiedDate
                        .LastModifiedUserID = objKeyword.LastModifiedUserID
                        .LastQUAVOVEXValidatedDate = objKeyword.OfficeMasterLastQUAVOVEXValidatedDate
                    End If
                End If

                ' The type keyword becomes the identifier with an empty value. It is marked as
                ' existing only outside the office master editor, and only for an existing clause
                ' or a full-path suffix. Otherwise it is excluded.
                If .GuidanceID = "U_Tpe" Then
                    .IsIdentifier = True
                    .KeywordValue = String.Empty

                    'Checks the user keyword is set as existing.
                    'The existing code only appears to consider existing in the context of a system spec and not using existing user clauses
                    If Not m_objUserSpecification.IsOfficeMasterEditor Then 'OMD don't want the browse comboboxes on Type Keyword
                        If existingClause IsNot Nothing OrElse bCreatesFullPath Then
                            'this is an existing keyword
                            .KeywordStatus = Keyword.KeywordStatuses.KeywordExists
                        Else
                            .KeywordStatus = Keyword.KeywordStatuses.Excluded
                        End If
                    Else
                        .KeywordStatus = Keyword.KeywordStatuses.Excluded
                    End If
                ElseIf .GuidanceID = "U_Loc" Then
                    .HasSVals = True
                End If
                If objUserStateWrapper.UniversalKeywordsOverriden Then
                    ' Example: notation "X10" and ID "_KWDID_Foo" give "X10_" followed by the
                    ' KeywordID and then "_Foo". The old ID is recorded, and the incoming keyword
                    ' is updated too, so the nesting pass looks it up under the new ID.
                    .QUAVOVEXKeywordID = objClause.Notation & objKeyword.QUAVOVEXKeywordID.Replace("_KWDID_", "_" & newKeyword.KeywordID.ToString & "_")
                    dictRewrittenKeywordIDs(objKeyword.QUAVOVEXKeywordID) = .QUAVOVEXKeywordID
                    objKeyword.QUAVOVEXKeywordID = .QUAVOVEXKeywordID
                Else
                    .QUAVOVEXKeywordID = objKeyword.QUAVOVEXKeywordID
                End If

                ' An empty guidance ID falls back to the QUAVOVEXKeywordID.
                If objKeyword.GuidanceID = "" Then
                    .GuidanceID = .QUAVOVEXKeywordID & suffx
                Else
                    .GuidanceID = objKeyword.GuidanceID & suffx
                End If

                If objKeyword.KeywordType Is Nothing Then
                    .KeywordType = Keyword.KeywordTypes.Standard
                Else
                    ' The service value is parsed by its text, so it must match a KeywordTypes
                    ' member name or number, or Enum.Parse throws.
                    .KeywordType = [Enum].Parse(GetType(Keyword.KeywordTypes), objKeyword.KeywordType.ToString)
                End If

                ' Hidden keywords are excluded whatever status was set above, including the type
                ' keyword's.
                If objKeyword.IsHidden Then
                    .KeywordStatus = Keyword.KeywordStatuses.Excluded
                End If

                .ParentEntityID = objNewEntity.EntityID
                If objKeyword.IsAppearsWith Then
                    ' Appears-with keywords get a value rebuilt by BuildKeywordValueXML. Outside
                    ' office masters they are always named "General requirements", and in office
                    ' masters only the "[[AppearsWith]]" placeholder name is replaced.
                    newKeyword.KeywordValue = BuildKeywordValueXML(objKeyword)
                    If objUserStateWrapper.IsOfficeMaster = False Then
                        newKeyword.KeywordName = "General requirements"
                    Else
                        If newKeyword.KeywordName = "[[AppearsWith]]" Then
                            newKeyword.KeywordName = "General requirements"
                        End If
                    End If
                End If
            End With
            'this must be done after the setting of .ParentEntityID
            If Not String.IsNullOrEmpty(newKeyword.QUAVOVEXKeywordID) Then
                ' Dictionary.Add throws ArgumentException if two keywords share a
                ' QUAVOVEXKeywordID, so these IDs must be unique within a clause.
                dictNewKeywords.Add(newKeyword.QUAVOVEXKeywordID, newKeyword)
            Else
                ' A keyword without a QUAVOVEXKeywordID cannot be looked up, so it is only
                ' recorded as having no parent and gets no nesting.
                objNoParent.Add(newKeyword)
            End If
            ' The first Add happens before any parent is known. Keywords that are nested get a
            ' second Add after their ParentKeywordID is set.
            newKeyword.Add(True, editorIds, objSaveListItemType)
            If m_objListener.Worker.CancellationPending Then
                ' Cancelling returns immediately. The entity and any keywords already passed to
                ' Add are not undone here.
                Return Nothing
            End If


        Next objKeyword
        ' The nesting pass runs over the incoming keywords again, now that every keyword with an
        ' ID can be found in the dictionary.
        If dictNewKeywords.Count > 0 Then
            For Each objKeyword In objClause.Keywords
                If m_objUserSpecification.IsOfficeMasterEditor Then
                    ' In the office master editor, keywords with no type or of Universal type are
                    ' neither nested nor added a second time.
                    If objKeyword.KeywordType Is Nothing OrElse objKeyword.KeywordType = Keyword.KeywordTypes.Universal Then
                        Continue For
                    End If
                End If
                ' Every keyword reaching this lookup must have a QUAVOVEXKeywordID that was added
                ' in the first pass; a missing or empty key makes the indexer throw
                ' KeyNotFoundException.
                If String.IsNullOrEmpty(objKeyword.QUAVOVEXKeywordID) Then
                    Continue For
                End If
                Dim newKWD As Keyword = dictNewKeywords(objKeyword.QUAVOVEXKeywordID)
                If objKeyword.ParentQUAVOVEXKeywordID <> "" Then
                    ' A parent reference still using a pre-rewrite ID is translated first, so it
                    ' matches the dictionary keys. The lookup below throws if the parent was never
                    ' added.
                    If dictRewrittenKeywordIDs.ContainsKey(objKeyword.ParentQUAVOVEXKeywordID) Then
                        objKeyword.ParentQUAVOVEXKeywordID = dictRewrittenKeywordIDs(objKeyword.ParentQUAVOVEXKeywordID)
                    End If
                    Dim parentKeyword As Keyword = dictNewKeywords(objKeyword.ParentQUAVOVEXKeywordID)
                    newKWD.ParentKeywordID = parentKeyword.KeywordID
                    If newKWD.KeywordType = Keyword.KeywordTypes.UserAuthored Then
                        'If the keyword type is 5 then the current keyword is a non standard child
                        Dim objParkeywordInfo As QUAVOVEXOnlineService.KeywordInfo =
                            objClause.Keywords.Where(Function(x) x.QUAVOVEXKeywordID = objKeyword.ParentQUAVOVEXKeywordID).FirstOrDefault
                        If objParkeywordInfo IsNot Nothing Then
                            ' A user-authored child goes to the first level when its parent has no
                            ' parent of its own, and to the second level otherwise.
                            If objParkeywordInfo.ParentQUAVOVEXKeywordID = "" Then
                                'If the parent of the non standard is at the highest level add the non standard child of the keyword to the first level collection
                                objFirstLevel.Add(newKWD)
                            Else
                                'If the parent of the non standard is not at the highest level add the non standard child of the keyword to the second level collection
                                objSecondLevel.Add(newKWD)
                            End If
                        Else
                            objNoParent.Add(newKWD)
                            ' When no incoming keyword has the parent's ID, the keyword is kept as
                            ' unparented and a critical entry with its source keyword ID is
                            ' logged.
                            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Critical, "Problem Nesting the keywords on import keyword  source ID is:" & newKWD.SourceKeywordID.ToString)
                        End If
                    Else
                        'Support for Level 3 Associated Keywords
                        If newKWD.KeywordType = Keyword.KeywordTypes.AppearsWith Then
                            ' Appears-with keywords are placed one level below the parent's
                            ' KeywordLevel. A parent level other than 1 or 2 leaves the keyword
                            ' unparented.
                            Select Case parentKeyword.KeywordLevel
                                Case 1 : objFirstLevel.Add(newKWD)
                                Case 2 : objSecondLevel.Add(newKWD)

                                Case Else : objNoParent.Add(newKWD)
                            End Select
                        Else
                            ' The level of other keywords comes from the number of non-empty "_"
                            ' separated parts in the ID. For example "A_B_C_D_E_F" has 6 parts and
                            ' goes to the first level, and 7 parts go to the second. Any other
                            ' count is placed in no list but still gets its parent ID.
                            Dim intIDPartCount As Integer = newKWD.QUAVOVEXKeywordID.
                                        Split(New Char() {"_"c}, StringSplitOptions.RemoveEmptyEntries).Length
                            Select Case intIDPartCount
                                Case 6
                                    objFirstLevel.Add(newKWD)
                                Case 7
                                    objSecondLevel.Add(newKWD)
                            End Select
                        End If
                    End If
                Else
                    objNoParent.Add(newKWD)
                End If

                newKWD.Add(True, editorIds, objSaveListItemType)
            Next objKeyword

        End If

        ' Default universal keywords for the entity type are added only when the clause did not
        ' bring its own overridden set.
        If Not objUserStateWrapper.UniversalKeywordsOverriden Then
            'Assign the U_kwd fields 
            Dim universalKeywordList = UniversalKeyword.DefaultUniversalKeywordList(objNewEntity.Type)
            For Each universalKeyword In universalKeywordList

                'Union_kwd fields that the entity already holds are not added again when importing from masters.
                If objNewEntity.IsOfficeMaster Then
                    ' For office master entities, a universal keyword is skipped when the entity
                    ' already has a keyword whose GuidanceID is that universal ID.
                    If objNewEntity.GetAllKeywords.Where(Function(k) k.GuidanceID = universalKeyword.QUAVOVEXKeywordID).Any Then
                        Continue For
                    End If

                End If
                If TypeOf objNewEntity IsNot SystemEntity Then
                    ' U_EC and U_Des are kept only for system entities, and U_Quant below only for
                    ' manufacturer products and system performance entities.
                    If universalKeyword.QUAVOVEXKeywordID = "U_EC" OrElse universalKeyword.QUAVOVEXKeywordID = "U_Des" Then
                        'Union_kwd U_EC and U_Des are only added to systems.
                        Continue For
                    End If
                End If
                'carry over U_Quant only for manufacturer products and system performance
                If TypeOf objNewEntity IsNot ManufacturerProductEntity AndAlso TypeOf objNewEntity IsNot SystemPerformanceEntity Then
                    If universalKeyword.QUAVOVEXKeywordID = "U_Quant" Then
                        Continue For
                    End If
                End If
                Dim newKeyword As Keyword = Keyword.CreateKeyword(m_objUserSpecification)
                With newKeyword
                    .KeywordName = universalKeyword.KeywordName
                    .KeywordValue = universalKeyword.KeywordValue
                    .SortOrder = universalKeyword.SortOrder
                    ' The notation prefix ties the ID to this clause, e.g. "X10" and "U_Tpe" give
                    ' "X10_U_Tpe". GuidanceID keeps the bare ID, which the office master check
                    ' above and the U_Tpe check below match.
                    .QUAVOVEXKeywordID = objClause.Notation & "_" & universalKeyword.QUAVOVEXKeywordID
                    .KeywordType = Keyword.KeywordTypes.NamedUniversal
                    .NumericValue = universalKeyword.NumericValue
                    .GuidanceID = universalKeyword.QUAVOVEXKeywordID

                    'If OM just use the flag value, its independent to the system one
                    .HasSVals = universalKeyword.HasSVals.GetValueOrDefault
                    .AuthEnvID = universalKeyword.AuthEntID

                    If universalKeyword.IsHidden Then
                        .KeywordStatus = Keyword.KeywordStatuses.Excluded
                    End If

                    If .GuidanceID = "U_Tpe" Then
                        .IsIdentifier = True
                        .LastModifiedDate = DateTime.Now
                        .LastModifiedUserID = UserUtility.LoggedInUserAlias

                        ' The added U_Tpe is excluded unless the clause already exists or the
                        ' suffix needed a full path, and even then it is excluded in the office
                        ' master editor.
                        If existingClause IsNot Nothing OrElse bCreatesFullPath Then
                            If Not m_objUserSpecification.IsOfficeMasterEditor Then 'OMD don't want the browse comboboxes on Type Keyword
                                .KeywordStatus = Keyword.KeywordStatuses.KeywordExists
                            Else
                                .KeywordStatus = Keyword.KeywordStatuses.Excluded
                            End If
                        Else
                            .KeywordStatus = Keyword.KeywordStatuses.Excluded
                        End If
                    End If

                    .ParentEntityID = objNewEntity.EntityID
                End With
                newKeyword.Add(True, editorIds, objSaveListItemType)
            Next universalKeyword


        End If

        If objUserStateWrapper.OMSuppressGUIDCorrection Then
            ' Clearing the flag here confines it to this one clause. Later imports that use the
            ' same wrapper get normal GUID correction.
            objUserStateWrapper.OMSuppressGUIDCorrection = False
        End If
        'set the suffix in the system specification via the multiplayer
        If m_objUserSpecification.IsOfficeMasterEditor = False AndAlso objNewEntity.Type <> Entity.enumEntityType.PreliminariesData Then
            ' The suffix is set through the multiplayer manager only in a normal specification and
            ' never for preliminaries. It uses the suffix AddToBinary actually assigned.
            objNewEntity.SetSuffix(existingClause,
                                   objAddItem.TypeIdentifier,
                                   bCreatesFullPath,
                                   objSaveListItemType,
                                   editorIds)

        End If

        ' A parent keyword on the wrapper means this clause was imported as an appears-with
        ' target. It is linked under that keyword, titled with the clause's full title.
        If objUserStateWrapper.ParentKeyword IsNot Nothing Then

            'has come from the appears with so lets have the link title from the clause details to override is anything but alphabetical
            objUserStateWrapper.LinkTitleOverride = objNewEntity.ClauseTitleFull


            'Keyword Sort order not working properly. Adding link to this keyword
            'Currently, the new link takes the sort order of the last one found, which doesn't
            'ensure unique sort order. Change to get count of children to increment sort order

            Dim intNewEntitySortOrder As Integer = objUserStateWrapper.ParentKeyword.GetChildEntityLinks().Length

            Dim newLink As KeywordLinkInfo = KeywordLinkInfo.CreateKeywordLinkInfo(objUserStateWrapper.ParentKeyword, objNewEntity, objUserStateWrapper.LinkTitleOverride)
            intNewEntitySortOrder += 1
            newLink.SortOrder = intNewEntitySortOrder
            newLink.Add(True, editorIds, objSaveListItemType)

        End If

        If objClause.ExternalDocuments IsNot Nothing Then
            Dim externaldocs As New List(Of ExternalDocument)
            ' Each external document is copied field by field into a new ExternalDocument and
            ' added.
            For Each doc In objClause.ExternalDocuments
                Dim exdoc As ExternalDocument = ExternalDocument.CreateNewExternalDocument(m_objUserSpecification)
                exdoc.ClauseKey = doc.ClauseKey
                exdoc.GroupKey = doc.GroupKey
                exdoc.LinkID = doc.LinkID
                exdoc.ReferenceID = doc.ReferenceID
                exdoc.SourceDB = doc.SourceDB
                exdoc.SubGroupKey = doc.SubGroupKey
                exdoc.Tpe = doc.Tpe
                exdoc.Tpe2 = doc.Tpe2
                exdoc.VisibleText = doc.VisibleText
                exdoc.WorkSectionKey = doc.WorksectionKey
                exdoc.Add(True, editorIds, objSaveListItemType)
            Next doc

        End If

        'Contract info
        If objClause.ContractInfo IsNot Nothing AndAlso objClause.ContractInfo.Length > 0 Then
            Dim objContract As Contract = Nothing
            Dim lstImportContracts As New List(Of ContractLinkInfo)

            'If the contract of this number hasn't been imported yet, add it
            objContract = m_objUserSpecification.GetContractByNumber(objClause.ContractInfo(0).ContractNumber)
            If objContract Is Nothing Then
                objContract = Contract.CreateContract(
                            m_objUserSpecification,
                            objClause.ContractInfo(0).ContractNumber,
                            objClause.ContractInfo(0).ContractName)
                objContract.Add(True, editorIds, objSaveListItemType)
            End If

            For Each contractInfoItem In objClause.ContractInfo
                Dim newContractLink = ContractLinkInfo.CreateContractLinkInfo(objNewEntity, objContract)
                newContractLink.AlternativeNum = contractInfoItem.AlternativeNumber
                newContractLink.Add(True, editorIds, objSaveListItemType)
            Next
        End If
        For Each objKeyword In objClause.Keywords
            Try
                If objKeyword.IsAppearsWith Then
                    ' Appears-with keywords must have been added to the dictionary in the first
                    ' pass, or this lookup throws and the error is logged and rethrown by the
                    ' handler below.
                    Dim newKeyword As Keyword = dictNewKeywords(objKeyword.QUAVOVEXKeywordID)
                    ' A missing list of appears-with entities is treated as empty.
                    For Each objAppearsWith In If(objKeyword.AppearsWithEntities, New QUAVOVEXOnlineService.EntityInfo() {})
                        'For a parent keyword ensure that the entity is saved before creating the link to it
                        'The entity is only saved if it has not been saved already
                        If newKeyword IsNot Nothing Then

                            Dim objClassItemInfo = GetClassificationItemInfo(objAppearsWith.ClassificationItem)
                            ' Each linked clause is imported recursively with its own wrapper that
                            ' carries this keyword, the link title and its classification item,
                            ' and is told not to recreate a clause that already exists.
                            Dim objAppUserStateWrapper As New UserStateWrapper(newKeyword, objAppearsWith.ClassificationItem.LinkTitle, objClassItemInfo)
                            objAppUserStateWrapper.IfExistsDontCreate = True
                            If objUserStateWrapper.IsOfficeMaster Then
                                objAppUserStateWrapper.IsOfficeMaster = True
                                If TypeOf (objNewEntity) Is SystemEntity Then
                                    ' In an office master import a system clause becomes the
                                    ' parent system for the clauses it links to, and that ID is
                                    ' handed to each child wrapper.
                                    objUserStateWrapper.ParentSystemID = objNewEntity.EntityID
                                End If
                            End If
                            objAppUserStateWrapper.ParentSystemID = objUserStateWrapper.ParentSystemID
                            ' The lookup is created lazily so the recursive import can record
                            ' imported clauses in it. Being ByRef, the new lookup also reaches the
                            ' caller.
                            If objClauseLookup Is Nothing Then
                                objClauseLookup = New ClauseImportLookup
                            End If
                            ImportClause(objAppearsWith, objClassItemInfo, objClauseLookup, bSuppressFeedback, bCheckOut, objAppUserStateWrapper, isStructural, False, editorIds, True)
                        End If

                    Next
                    If Not String.IsNullOrEmpty(newKeyword.KeywordValue) Then
                        Dim keyWordValue As XElement = XElement.Parse(newKeyword.KeywordValue)
                        For Each itmRLE In keyWordValue.Descendants(XName.Get("RlEnt", "")).ToList
                            ' The id attribute is read with the XML axis property. A missing
                            ' attribute gives Nothing, which compares equal to "" and is skipped.
                            Dim strRLE As String = itmRLE.@id
                            If strRLE <> "" Then
                                Dim RLEID As Guid
                                If Guid.TryParse(strRLE, RLEID) Then
                                    ' Each RlEnt that names an imported clause is pointed at that
                                    ' clause's new EntityID, and its Txt child takes the title
                                    ' override when one exists.
                                    Dim clause = objClauseLookup.GetByID(RLEID)
                                    If clause IsNot Nothing Then
                                        itmRLE.@id = clause.EntityID.ToString
                                        If clause.TitleOveride IsNot Nothing Then
                                            itmRLE.Elements(XName.Get("Txt", "")).Value = clause.TitleOveride
                                        End If
                                    End If
                                Else
                                    ' A non-GUID id is left unchanged and only logged.
                                    QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, "Unable to parse RlEnt ID @id in ImportClauseBody id is: " & strRLE)
                                End If
                            End If
                        Next
                        ' The rewritten XML replaces the keyword value so the references use the
                        ' new entity IDs.
                        newKeyword.KeywordValue = keyWordValue.ToString()
                    End If

                End If

            Catch ex As Exception
                ' Any failure in this pass is logged with its message and then rethrown, so the
                ' import stops there.
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
                Throw ex
            End Try

        Next

        Return objNewEntity
    End Function
End Class
