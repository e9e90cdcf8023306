''' <summary>
''' Specialises Entity with the Type Preliminary and adds creation, cloning and removal routines.
''' Cloning copies this entity's fields into a new PreliminaryEntity with a new ID. It either reuses
''' the primary classification item or clones that item under a new clause number. It then recreates
''' the top-level keywords and the source-document links, and finally adds the clone. Removal works
''' on the cached entity with the same EntityKey. It deletes dependent objects in a fixed order:
''' external documents, keywords, source-document links, classification-item links and outstanding
''' validate actions. After that it removes the entity and, optionally, its primary classification
''' item.
''' </summary>
Public Class PreliminaryEntity

    Inherits Entity

#Region "New 'Default' PreliminaryEntity"
    Public Shared Function CreateNewEntity(objParent As QUAVOVEXSpecObject) As PreliminaryEntity
        ' CreatedDate is local time from DateTime.Now.
        Dim objEntity As New PreliminaryEntity(objParent) With {.EntityID = System.Guid.NewGuid, .CreatedDate = DateTime.Now}
        Return objEntity
    End Function
#End Region

#Region "Constructors"
    Public Sub New(ByVal objParent As QUAVOVEXSpecObject)
        MyBase.New(objParent)
    End Sub
    Public Sub New()
        MyBase.New()
    End Sub
#End Region

#Region "Overridden Properties"
    Public Overrides ReadOnly Property Type As enumEntityType
        Get
            Return enumEntityType.Preliminary
        End Get
    End Property
#End Region

#Region "Clone PreliminaryEntity"
    Public Function ClonePrelimEntity(ByVal strNewClauseNumber As String, ByVal strSuffix As String, strNewTitle As String, ByVal bCheckOut As Boolean, ByVal saveType As SaveListItemType, Optional ByVal sortOrder As Integer? = Nothing) As PreliminaryEntity
        ' The public signature puts saveType before the optional sortOrder, and the private Clone
        ' takes them in the opposite order.
        Return Clone(strNewClauseNumber, strSuffix, strNewTitle, bCheckOut, sortOrder, saveType)
    End Function

    Private Function Clone(ByVal strNewClauseNumber As String, ByVal strSuffix As String, strNewTitle As String, ByVal bCheckOut As Boolean, ByVal sortOrder As Integer?, saveType As SaveListItemType) As Entity
        Try
            Dim editorIDs As List(Of Guid) = Nothing

            ' Only an Editor save carries an editor list. That list holds the ID of the primary
            ' classification item's parent, and every other save type passes Nothing.
            If saveType = SaveListItemType.Editor Then
                ' The primary classification item must have a ParentClassificationItemID for
                ' Editor saves, because .Value on an empty Nullable throws.
                editorIDs = New List(Of Guid)({PrimaryClassificationItem.ParentClassificationItemID.Value})
            End If

            Dim objEntity As New PreliminaryEntity With {.EntityID = System.Guid.NewGuid}
            With objEntity
                .AnnotationText = Me.AnnotationText
                .BodyXml = Me.BodyXml
                ' Check-out state is copied only on request, so by default the clone starts
                ' checked in.
                If bCheckOut Then
                    .CheckedOutTime = Me.CheckedOutTime
                    .CheckedOutUserId = Me.CheckedOutUserId
                End If

                .CreatedDate = Me.CreatedDate
                .CreatedUserID = Me.CreatedUserID
                .GuidanceID = Me.GuidanceID
                .IdentifierTextValue = Me.IdentifierTextValue
                .IfcEntityID = Me.IfcEntityID
                .IfcGUID = Me.IfcGUID
                .IfcIdentifierName = Me.IfcIdentifierName
                .IfcIdentifierValue = Me.IfcIdentifierValue
                .IsClassificationVisible = Me.IsClassificationVisible
                ' The clone is marked as a user clause whatever the source is.
                .IsUserClause = True
                .IsHeading = Me.IsHeading
                .LastModifiedQUAVOVEXAuthorID = Me.LastModifiedQUAVOVEXAuthorID
                .LastModifiedQUAVOVEXEditorID = Me.LastModifiedQUAVOVEXEditorID
                .LinkedClauseID = Me.LinkedClauseID
                .QUAVOVEXPlusID = Me.QUAVOVEXPlusID
                .QUAVOVEXPublicationLabel = Me.QUAVOVEXPublicationLabel
                .ParentSpec = Me.ParentSpec
                .PreviousClauseID = Me.PreviousClauseID
                .SourceEntityID = Me.SourceEntityID

                .OfficeMasterID = Me.OfficeMasterID
                ' An empty or missing suffix is stored as Nothing, and an empty title keeps the
                ' source's title.
                .Suffix = If(Not String.IsNullOrEmpty(strSuffix), strSuffix, Nothing)
                .Title = If(Not String.IsNullOrEmpty(strNewTitle), strNewTitle, Me.Title)

                ' With no new clause number, the clone shares the source's classification item.
                ' Otherwise a copy numbered with strNewClauseNumber is added, linked to the clone,
                ' and set as the clone's primary item.
                If String.IsNullOrEmpty(strNewClauseNumber) Then
                    .PrimaryClassificationItemID = Me.PrimaryClassificationItem.ClassificationItemID
                Else
                    Dim objNewClassificationItem As ClassificationItem = Me.PrimaryClassificationItem.Clone(strNewClauseNumber)

                    'The Classification Item is an object that will have a graphical representation (i.e. in the margins) therefore it may be appropriate in this circumstance NOT to suppress


                    'Add the new Classification Item copy

                    objNewClassificationItem.Add(False, editorIDs, saveType)

                    ' The link is added before the clone itself is added. It only needs the
                    ' clone's new EntityID.
                    ClassificationItemEntityLinkInfo.CreateClassificationItemEntityLinkInfo(objNewClassificationItem, objEntity).Add(False, editorIDs, saveType)

                    .PrimaryClassificationItemID = objNewClassificationItem.ClassificationItemID
                End If


                ' A sortOrder of 5 gives 5. Nothing gives the next sort order for this guidance ID
                ' in the specification.
                .SortOrder = If(sortOrder.HasValue, sortOrder.Value, Entity.GetNextSortOrder(ParentSpec, GuidanceID))
            End With

            'Keyword links
            For Each objKeyword As Keyword In Me.GetAllKeywords()
                ' Only keywords with no ParentKeyword are passed to Clone here.
                If objKeyword.ParentKeyword Is Nothing Then
                    objKeyword.Clone(objEntity, Nothing, editorIDs)
                End If
            Next

            'Document links
            For Each objSourceDocumentLink As SourceDocumentEntityLinkInfo In Me.GetSourceDocumentLinks
                ' The new link points at the same source document as the original link.
                SourceDocumentEntityLinkInfo.CreateSourceDocumentEntityLinkInfo(objEntity, objSourceDocumentLink.SourceDocumentLink).Add(False, editorIDs, saveType)
            Next

            ' The clone's Add suppresses notification except for Editor saves.
            Dim suppress As Boolean = True


            If saveType = SaveListItemType.Editor Then
                suppress = False
            End If

            objEntity.Add(suppress, editorIDs, saveType)

            Return objEntity

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.[Error], ex.Message)
            ' The error is logged, and a new exception with the original as its inner exception is
            ' thrown, so callers must look at the inner exception for the cause.
            Throw New Exception("Error getting object map for project scope document", ex)
        End Try
    End Function
#End Region

#Region "Delete PreliminaryEntity"
    Public Overloads Sub Remove(objEditorIDs As List(Of Guid), isStructural As Boolean, Optional hardRemove As Boolean = False, Optional removeFromCache As Boolean = False, Optional removePrimaryCI As Boolean = True)
        'Get out purely local/fast stuff here
        Dim preEntity As Entity = ParentSpec.CacheAccessor.Read(Of Entity).FirstOrDefault(Function(ent) ent.EntityKey = Me.EntityKey)

        If preEntity IsNot Nothing Then
            ' Each dependent list is copied with ToList before its loop, so the loop does not run
            ' the cache query while items are being removed.
            Dim extDocs As List(Of ExternalDocument) = preEntity.GetExternalDocuments().ToList()

            For Each doc As ExternalDocument In extDocs
                ' External documents, source-document links, classification-item links and
                ' validate actions are hard-removed and taken out of the cache. Keywords and the
                ' entity itself use the caller's flags.
                doc.Remove(objEditorIDs, isStructural, True, True)
            Next

            Dim allKeywords As List(Of Keyword) = preEntity.GetAllKeywords().ToList()

            For Each objKeyword In allKeywords
                objKeyword.Remove(objEditorIDs, isStructural, hardRemove, removeFromCache)
            Next

            Dim sourceDocumentLinks As List(Of SourceDocumentEntityLinkInfo) = preEntity.GetSourceDocumentLinks().ToList()

            For Each sourceDoc As SourceDocumentEntityLinkInfo In sourceDocumentLinks
                sourceDoc.Remove(objEditorIDs, isStructural, True, True)
            Next

            Dim classificationItemLinks As List(Of ClassificationItemEntityLinkInfo) = preEntity.PrimaryClassificationItem.GetEntityLinks.ToList()

            For Each ci As ClassificationItemEntityLinkInfo In classificationItemLinks
                ci.Remove(objEditorIDs, isStructural, True, True)
            Next


            ' Child validate actions are excluded. The lookup uses this object's IDs, not those of
            ' preEntity.
            Dim validateActions As List(Of ValidateAction) = GetOutstandingValidateActions(False)

            For Each valAct As ValidateAction In validateActions
                valAct.Remove(objEditorIDs, isStructural, True, True)
            Next

            preEntity.Remove(objEditorIDs, isStructural, hardRemove, removeFromCache)

            ' The primary classification item is removed without hard removal, and the delete
            ' notification is raised only in this branch.
            If removePrimaryCI Then
                preEntity.PrimaryClassificationItem.Remove(objEditorIDs, isStructural, False, False)
                RaiseDeleteNotification(New Guid() {preEntity.EntityID}.ToArray())
            End If
        End If
    End Sub

#End Region

    Private Function GetOutstandingValidateActions(ByVal includeChildValidateActions As Boolean) As List(Of ValidateAction)

        ' For an office master the lookup uses OfficeMasterID, which must then have a value. Any
        ' other entity uses its EntityID.
        Dim entityId = If(Me.IsOfficeMaster, Me.OfficeMasterID, Me.EntityID)
        Return ParentSpec.GetOutstandingValidateActions(entityId.Value, includeChildValidateActions, Me.IsBasedOnOfficeMaster(True))
    End Function
End Class
