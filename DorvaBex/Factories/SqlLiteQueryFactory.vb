Imports DorvaBex.QUAVOVEXSpecObject

Namespace Factories
    ''' <summary>
    ''' One instance serves one object type at a time. Every public GetSqlFor_ method reads the
    ''' shared m_objType, so FactoryType must be set before the first request and set again before
    ''' asking for another type's SQL. The private builders below never read m_objType. Each one
    ''' pairs a fixed SQL text, holding {0} and sometimes {1} slots, with a parameter dictionary
    ''' from its matching mapper, and hands both to a QueryObject factory method.
    ''' </summary>
    Public Class SqlLiteQueryFactory
        Implements Interfaces.IQueryFactory

        ''' <summary>
        ''' This is the type every GetSqlFor_ method switches on. It stays Nothing until FactoryType
        ''' is set, so the property must be set before any query is requested.
        ''' </summary>
        Private m_objType As Type

        ''' <summary>
        ''' Must be set to the type of the objects later passed in. The dispatchers narrow
        ''' specObject to the builder's parameter type for this value.
        ''' </summary>
        Public Property FactoryType As Type Implements Interfaces.IQueryFactory.FactoryType
            Get
                ' The getter returns the stored type after any folding. If FactoryType is set to a
                ' direct subclass of Entity, reading it back gives GetType(Entity), not the type
                ' that was assigned.
                Return m_objType
            End Get
            Set(value As Type)
                ' The value is stored before the BaseType test runs. If value is Nothing, the
                ' field already holds Nothing when the test throws, so later GetSqlFor_ calls
                ' still see Nothing and fail on m_objType.Name in their Case Else.
                m_objType = value
                ' Any type whose direct base class is Entity is replaced by Entity here, even a
                ' type that has its own Case in the dispatchers. From then on it gets the Entity
                ' queries and the Entity table. Only the direct base is checked, so a type two
                ' levels below Entity keeps its own identity. A Nothing value throws
                ' NullReferenceException at the BaseType read.
                If m_objType.BaseType Is GetType(Entity) Then m_objType = GetType(Entity)
            End Set
        End Property

        ''' <summary>
        ''' Builds the INSERT for the current FactoryType. Every column value of specObject goes
        ''' into the parameter list, because the builders call their mapper with idFieldsOnly False.
        ''' A Nothing specObject throws NullReferenceException inside the mapper, which is logged
        ''' and rethrown below.
        ''' </summary>
        Public Function GetSqlFor_Insert(specObject As QUAVOVEXSpecObject) As QueryObject Implements Interfaces.IQueryFactory.GetSqlFor_Insert
            ' query is declared outside the Try so that the Return after End Try can read it.
            Dim query As QueryObject

            ' The Try covers the run-time narrowing of specObject, the builder, its mapper and the
            ' QueryObject factory call. An InvalidCastException, a NullReferenceException from a
            ' property read, or an ArgumentException from a repeated dictionary key all reach the
            ' one Catch below.
            Try
                ' Select Case on a Type compares with the Type equality operator, so only an exact
                ' type match picks a Case. A subclass does not fall into its parent's Case unless
                ' FactoryType already folded it into Entity.
                Select Case m_objType
                    Case GetType(Classification)
                        ' specObject is declared QUAVOVEXSpecObject but the builder takes a
                        ' Classification, so VB narrows it at run time. An object of any other
                        ' type throws InvalidCastException here, which the Catch logs and
                        ' rethrows. The same holds for every Case in the four dispatchers that
                        ' take specObject.
                        query = AddClassification_SqlLite(specObject)
                    ' A UserGuidance row stores EntityID, KeywordID and ClassificationItemID as
                    ' plain data columns. Its mapper keys the row by UserGuidanceID alone, so
                    ' those three ids are written on insert but never used to find the row later.
                    Case GetType(UserGuidance)
                        query = AddUserGuidance_SqlLite(specObject)
                    Case GetType(ClassificationItem)
                        query = AddClassificationItem_SqlLite(specObject)
                    ' For this link type the mapper has no idFieldsOnly flag and always adds both
                    ' ids. The insert list and the lookup key are therefore the same two entries.
                    Case GetType(ClassificationItemEntityLinkInfo)
                        query = AddClassificationItemEntityLinkInfo_SqlLite(specObject)
                    Case GetType(Contract)
                        query = AddContract_SqlLite(specObject)
                    Case GetType(ContractLinkInfo)
                        query = AddContractLinkInfo_SqlLite(specObject)
                    ' The DrawingAndDocument builders are Public, but this Case is where
                    ' specObject gets narrowed for them. A caller that invokes them directly must
                    ' already hold a DrawingAndDocument.
                    Case GetType(DrawingAndDocument)
                        query = AddDrawingAndDocument_SqlLite(specObject)
                    Case GetType(DrawingAndDocumentLinkInfo)
                        query = AddDrawingAndDocumentLinkInfo_SqlLite(specObject)
                    ' Every direct subclass of Entity also arrives here, because FactoryType
                    ' replaced m_objType with GetType(Entity). Narrowing to Entity then succeeds
                    ' for such an object, since it is an Entity, and its row goes into the Entity
                    ' table with Entity's 43 columns.
                    Case GetType(Entity)
                        query = AddEntity_SqlLite(specObject)
                    Case GetType(EntityParentSystemLinkInfo)
                        query = AddEntityParentSystemLinkInfo_SqlLite(specObject)
                    Case GetType(ExternalDocument)
                        query = AddExternalDocument_SqlLite(specObject)
                    Case GetType(Keyword)
                        query = AddKeyword_SqlLite(specObject)
                    Case GetType(KeywordLinkInfo)
                        query = AddKeywordLinkInfo_SqlLite(specObject)
                    Case GetType(Label)
                        query = AddLabel_SqlLite(specObject)
                    Case GetType(LabelLinkInfo)
                        query = AddLabelLinkInfo_SqlLite(specObject)
                    Case GetType(Report)
                        query = AddReport_SqlLite(specObject)
                    Case GetType(EntityReportLinkInfo)
                        query = AddEntityReportLinkInfo_SqlLite(specObject)
                    ' The ObjectStore insert puts Content into the parameter list along with the
                    ' four other fields. Whatever Content holds is passed as one value.
                    Case GetType(ObjectStore)
                        query = AddObjectStore_SqlLite(specObject)
                    Case GetType(Options)
                        query = AddOptions_SqlLite(specObject)
                    Case GetType(Schedule)
                        query = AddSchedule_SqlLite(specObject)
                    Case GetType(ScheduleLinkInfo)
                        query = AddScheduleLinkInfo_SqlLite(specObject)
                    Case GetType(SourceDocument)
                        query = AddSourceDocument_SqlLite(specObject)
                    Case GetType(SourceDocumentCILinkInfo)
                        query = AddSourceDocumentCILinkInfo_SqlLite(specObject)
                    Case GetType(SourceDocumentEntityLinkInfo)
                        query = AddSourceDocumentEntityLinkInfo_SqlLite(specObject)
                    Case GetType(Space)
                        query = AddSpace_SqlLite(specObject)
                    Case GetType(SpaceEntityLinkInfo)
                        query = AddSpaceEntityLinkInfo_SqlLite(specObject)
                    ' Specification rows live in the Document table. In this class the only INSERT
                    ' into Document is the Specification one, because JobDetails, which reads and
                    ' updates Document, has no insert Case.
                    Case GetType(Specification)
                        query = AddSpecification_SqlLite(specObject)
                    Case GetType(ValidateAction)
                        query = AddValidateAction_SqlLite(specObject)
                    Case GetType(ValidatePolling)
                        query = AddValidatePolling_SqlLite(specObject)
                    Case GetType(ValidateGuidance)
                        query = AddValidateGuidance_SqlLite(specObject)
                    ' Manufacturer and ManufacturerLinkInfo appear in different orders across the
                    ' dispatchers. Each Case is an exact Type match, so their order has no effect
                    ' on which builder runs.
                    Case GetType(ManufacturerLinkInfo)
                        query = AddManufacturerLinkInfo_SqlLite(specObject)
                    Case GetType(Manufacturer)
                        query = AddManufacturer_SqlLite(specObject)
                    ' LocalSuggestedValue has Cases for insert, select-all and select-by-id, but
                    ' none in GetSqlFor_Update or GetSqlFor_Delete. Update or delete requests for
                    ' it therefore end in those methods' Case Else.
                    Case GetType(LocalSuggestedValue)
                        query = AddLocalSuggestedValue_SqlLite(specObject)
                    ' PrintReport has Cases here, in select-all, update and delete, but not in
                    ' GetSqlFor_SelectById. A by-id lookup of a PrintReport ends in that method's
                    ' Case Else.
                    Case GetType(PrintReport)
                        query = AddPrintReport_SqlLite(specObject)
                    ' JobDetails has no Case here, so an insert for that type lands in Case Else
                    ' and throws.
                    Case Else
                        ' If FactoryType was never set, m_objType is Nothing. No Case matches it,
                        ' and reading m_objType.Name then throws NullReferenceException instead of
                        ' this ArgumentException.
                        Throw New ArgumentException(String.Format("SqlLiteQueryFactory - Cannot retrieve the 'Add' SQL string for object type: '{0}'", m_objType.Name))
                End Select

            Catch ex As Exception
                ' Only ex.Message is written to the log. The same exception object is then thrown
                ' on to the caller, so callers still see the failure.
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("An error occured in SqlLiteQueryFactory.GetSqlFor_Insert: {0}", ex.Message))
                ' If Logging.WriteLogEntry itself throws, that new exception leaves the Catch in
                ' place of ex, and the original failure is lost.
                Throw ex
            End Try
            ' Reached only after a Case assigned query. Every other path leaves by a Throw.
            Return query
        End Function

        ''' <summary>
        ''' Takes no object, because the SELECT has no WHERE slot and no parameters. FactoryType
        ''' alone picks the table.
        ''' </summary>
        Public Function GetSqlFor_SelectAll() As QueryObject Implements Interfaces.IQueryFactory.GetSqlFor_SelectAll
            ' The dispatch follows GetSqlFor_Insert, but there is no object to narrow, so
            ' m_objType alone decides the result. Two calls with the same FactoryType get the same
            ' literal SQL text.
            Dim query As QueryObject

            ' No argument is converted here, so no InvalidCastException can arise. Failures come
            ' from Case Else or from QueryObject.CreateQueryObject_WithoutWhereClause inside a
            ' builder.
            Try
                Select Case m_objType
                    Case GetType(Classification)
                        query = GetAllClassifications_SqlLite()
                    Case GetType(UserGuidance)
                        query = GetAllUserGuidances_SqlLite()
                    Case GetType(ClassificationItem)
                        query = GetAllClassificationItems_SqlLite()
                    Case GetType(ClassificationItemEntityLinkInfo)
                        query = GetAllClassificationItemEntityLinkInfo_SqlLite()
                    Case GetType(Contract)
                        query = GetAllContracts_SqlLite()
                    Case GetType(ContractLinkInfo)
                        query = GetAllContractLinkInfo_SqlLite()
                    Case GetType(DrawingAndDocument)
                        query = GetAllDrawingAndDocument_SqlLite()
                    Case GetType(DrawingAndDocumentLinkInfo)
                        query = GetAllDrawingAndDocumentLinkInfos_SqlLite()
                    ' The Entity SELECT has no filter on Type. A FactoryType that was a direct
                    ' subclass and got folded therefore still receives every row of the Entity
                    ' table, not only rows of that subclass.
                    Case GetType(Entity)
                        query = GetAllEntities_SqlLite()
                    Case GetType(EntityParentSystemLinkInfo)
                        query = GetAllEntityParentSystemLinkInfo_SqlLite()
                    Case GetType(ExternalDocument)
                        query = GetAllExternalDocuments_SqlLite()
                    Case GetType(Keyword)
                        query = GetAllKeywords_SqlLite()
                    Case GetType(KeywordLinkInfo)
                        query = GetAllKeywordLinkInfo_SqlLite()
                    Case GetType(Label)
                        query = GetAllLabels_SqlLite()
                    Case GetType(LabelLinkInfo)
                        query = GetAllLabelLinkInfos_SqlLite()
                    Case GetType(Report)
                        query = GetAllReports_SqlLite()
                    Case GetType(EntityReportLinkInfo)
                        query = GetAllEntityReportLinkInfos_SqlLite()
                    Case GetType(ObjectStore)
                        query = GetAllObjectStores_SqlLite()
                    Case GetType(Options)
                        query = GetAllOptions_SqlLite()
                    Case GetType(Schedule)
                        query = GetAllSchedules_SqlLite()
                    Case GetType(ScheduleLinkInfo)
                        query = GetAllScheduleLinkInfo_SqlLite()
                    Case GetType(SourceDocumentCILinkInfo)
                        query = GetAllSourceDocumentCILinkInfo_SqlLite()
                    Case GetType(SourceDocumentEntityLinkInfo)
                        query = GetAllSourceDocumentEntityInfoLink_SqlLite()
                    Case GetType(SourceDocument)
                        query = GetAllSourceDocument_SqlLite()
                    Case GetType(Space)
                        query = GetAllSpace_SqlLite()
                    Case GetType(SpaceEntityLinkInfo)
                        query = GetAllSpaceEntityLinkInfos_SqlLite()
                    ' Specification and JobDetails both read the Document table, each with its own
                    ' column list. Which columns come back depends only on which type FactoryType
                    ' holds.
                    Case GetType(Specification)
                        query = GetAllSpecifications_SqlLite()
                    Case GetType(ValidateAction)
                        query = GetAllValidateActions_SqlLite()
                    Case GetType(ValidatePolling)
                        query = GetAllValidatePollings_SqlLite()
                    Case GetType(ValidateGuidance)
                        query = GetAllValidateGuidances_SqlLite()
                    ' JobDetails has a Case here even though it has no insert builder. Selecting
                    ' all JobDetails reads every Document row through its own column list.
                    Case GetType(JobDetails)
                        query = GetAllJobDetails_SqlLite()
                    Case GetType(ManufacturerLinkInfo)
                        query = GetAllManufacturerLinkInfo_SqlLite()
                    Case GetType(Manufacturer)
                        query = GetAllManufacturers_SqlLite()
                    ' LocalSuggestedValue rows are listed here with their three columns. The
                    ' table's two-part key is KeywordID with Type.
                    Case GetType(LocalSuggestedValue)
                        query = GetAllLocalSuggestedValue_SqlLite()
                    ' PrintReport rows can be listed in full through this Case. No single-row
                    ' lookup for them exists in GetSqlFor_SelectById.
                    Case GetType(PrintReport)
                        query = GetAllPrintReport_SqlLite()
                    ' A type reaches this Case Else when it has no Case here, for example a type
                    ' two levels below Entity that FactoryType did not fold.
                    Case Else
                        Throw New ArgumentException(String.Format("SqlLiteQueryFactory - Cannot retrieve the 'GetAll' SQL string for object type: '{0}'", m_objType.Name))
                End Select

            Catch ex As Exception
                ' For a Case Else failure the type name reaches the log through ex.Message. For
                ' other failures only their own message is written, with no type name.
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("An error occured in SqlLiteQueryFactory.GetSqlFor_SelectAll: {0}", ex.Message))
                Throw ex
            End Try
            Return query
        End Function

        ''' <summary>
        ''' Builds a SELECT whose WHERE is given only the key parameters of specObject. For link
        ''' types that key is the pair of ids, and for LocalSuggestedValue it is KeywordID with
        ''' Type.
        ''' </summary>
        Public Function GetSqlFor_SelectById(specObject As QUAVOVEXSpecObject) As QueryObject Implements Interfaces.IQueryFactory.GetSqlFor_SelectById
            ' Each builder here keeps its full column list in the SELECT and asks its mapper for
            ' keys only. The parameter list therefore holds one entry for most types, and two for
            ' the link types and LocalSuggestedValue.
            Dim query As QueryObject

            ' specObject is narrowed per Case as in GetSqlFor_Insert. An object of a different
            ' type than FactoryType fails with InvalidCastException, which is logged and rethrown.
            Try
                Select Case m_objType
                    Case GetType(Classification)
                        ' For a Classification only @ClassificationID is mapped, so the other five
                        ' fields of specObject play no part in the lookup.
                        query = GetClassificationByID_SqlLite(specObject)
                    Case GetType(UserGuidance)
                        query = GetUserGuidanceById_SqlLite(specObject)
                    Case GetType(ClassificationItem)
                        query = GetClassificationItemByID_SqlLite(specObject)
                    Case GetType(ClassificationItemEntityLinkInfo)
                        query = GetClassificationItemEntityLinkInfoById_SqlLite(specObject)
                    Case GetType(Contract)
                        query = GetContractById_SqlLite(specObject)
                    Case GetType(ContractLinkInfo)
                        query = GetContractLinkInfoById_SqlLite(specObject)
                    Case GetType(DrawingAndDocument)
                        query = GetDrawingAndDocumentById_SqlLite(specObject)
                    Case GetType(DrawingAndDocumentLinkInfo)
                        query = GetDrawingAndDocumentLinkInfoById_SqlLite(specObject)
                    Case GetType(Entity)
                        ' A direct Entity subclass object is looked up in the Entity table by
                        ' @EntityID alone, exactly as a plain Entity would be.
                        query = GetEntityById_SqlLite(specObject)
                    Case GetType(EntityParentSystemLinkInfo)
                        query = GetEntityParentSystemLinkInfoById_SqlLite(specObject)
                    Case GetType(ExternalDocument)
                        query = GetExternalDocumentById_SqlLite(specObject)
                    Case GetType(Keyword)
                        query = GetKeywordById_SqlLite(specObject)
                    Case GetType(KeywordLinkInfo)
                        ' A KeywordLinkInfo is found by ParentKeywordID together with
                        ' ChildEntityID. Two links that share one of those ids are still distinct
                        ' rows.
                        query = GetKeywordLinkInfoById_SqlLite(specObject)
                    Case GetType(Label)
                        query = GetLabelById_SqlLite(specObject)
                    Case GetType(LabelLinkInfo)
                        query = GetLabelLinkInfoById_SqlLite(specObject)
                    Case GetType(Report)
                        query = GetReportById_SqlLite(specObject)
                    Case GetType(EntityReportLinkInfo)
                        query = GetEntityReportLinkInfoById_SqlLite(specObject)
                    Case GetType(ObjectStore)
                        query = GetObjectStoreByID_SqlLite(specObject)
                    Case GetType(Options)
                        ' Options rows are found by @OptionKey. OptionValue in the argument is
                        ' ignored for the lookup.
                        query = GetOptionsByID_SqlLite(specObject)
                    Case GetType(Schedule)
                        query = GetScheduleByID_SqlLite(specObject)
                    Case GetType(ScheduleLinkInfo)
                        query = GetScheduleLinkInfoByID_SqlLite(specObject)
                    Case GetType(SourceDocumentCILinkInfo)
                        query = GetSourceDocumentCILinkInfoById_SqlLite(specObject)
                    Case GetType(SourceDocumentEntityLinkInfo)
                        query = GetSourceDocumentEntityLinkInfoById_SqlLite(specObject)
                    Case GetType(SourceDocument)
                        ' SourceDocument is looked up by @SourceID, the same key name its link
                        ' tables use for their SourceID column.
                        query = GetSourceDocumentById_SqlLite(specObject)
                    Case GetType(Space)
                        query = GetSpaceById_SqlLite(specObject)
                    Case GetType(SpaceEntityLinkInfo)
                        query = GetSpaceEntityLinkInfoById_SqlLite(specObject)
                    Case GetType(Specification)
                        ' Specification is found by @ID in the Document table. JobDetails below
                        ' uses the same key on the same table.
                        query = GetSpecificationByID_SqlLite(specObject)
                    Case GetType(ValidateAction)
                        query = GetValidateActionById_SqlLite(specObject)
                    Case GetType(ValidatePolling)
                        query = GetValidatePollingById_SqlLite(specObject)
                    Case GetType(ValidateGuidance)
                        query = GetValidateGuidanceById_SqlLite(specObject)
                    ' The JobDetails lookup uses the @ID key on the Document table, the same key
                    ' as the Specification case above.
                    Case GetType(JobDetails)
                        query = GetJobDetailsByID_SqlLite(specObject)
                    Case GetType(ManufacturerLinkInfo)
                        query = GetManufacturerLinkInfoById_SqlLite(specObject)
                    Case GetType(Manufacturer)
                        query = GetManufacturerByID_SqlLite(specObject)
                    Case GetType(LocalSuggestedValue)
                        ' The lookup uses both @KeywordID and @Type. A single KeywordID can
                        ' therefore have one suggested value per Type.
                        query = GetLocalSuggestedValueById_SqlLite(specObject)
                    Case Else
                        ' PrintReport also lands here, because this Select has no PrintReport
                        ' Case.
                        Throw New ArgumentException(String.Format("SqlLiteQueryFactory - Cannot retrieve the 'GetByID' SQL string for object type: '{0}'", m_objType.Name))
                End Select

            Catch ex As Exception
                ' The log text names GetSqlFor_SelectById, telling this failure apart from the
                ' other four dispatchers' entries.
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("An error occured in SqlLiteQueryFactory.GetSqlFor_SelectById: {0}", ex.Message))
                Throw ex
            End Try
            Return query
        End Function

        ''' <summary>
        ''' Every update builder maps only the key parameters and also passes the whole object. Both
        ''' the SET slot {0} and the WHERE slot {1} are left for CreateQueryObject_WithUpdateClause
        ''' to fill.
        ''' </summary>
        Public Function GetSqlFor_Update(specObject As QUAVOVEXSpecObject) As QueryObject Implements Interfaces.IQueryFactory.GetSqlFor_Update
            Dim query As QueryObject

            ' CreateQueryObject_WithUpdateClause receives the whole object as well as the key map.
            ' Anything it raises while building the SET part also ends up in this Catch.
            Try
                Select Case m_objType
                    Case GetType(Classification)
                        query = UpdateClassification_SqlLite(specObject)
                    Case GetType(UserGuidance)
                        query = UpdateUserGuidance_SqlLite(specObject)
                    Case GetType(ClassificationItem)
                        query = UpdateClassificationItem_SqlLite(specObject)
                    Case GetType(ClassificationItemEntityLinkInfo)
                        ' This link mapper returns the same two ids whatever it is asked for. The
                        ' update offers those two values to both slots, as its summary below
                        ' explains.
                        query = UpdateClassificationItemEntityLinkInfo_SqlLite(specObject)
                    Case GetType(Contract)
                        query = UpdateContract_SqlLite(specObject)
                    Case GetType(ContractLinkInfo)
                        query = UpdateContractLinkInfo_SqlLite(specObject)
                    Case GetType(DrawingAndDocument)
                        query = UpdateDrawingAndDocument_SqlLite(specObject)
                    Case GetType(DrawingAndDocumentLinkInfo)
                        query = UpdateDrawingAndDocumentLinkInfo_SqlLite(specObject)
                    Case GetType(Entity)
                        ' For a folded subclass, the update finds the Entity row by @EntityID and
                        ' passes the subclass object itself as the source of the new values.
                        query = UpdateEntity_SqlLite(specObject)
                    Case GetType(EntityParentSystemLinkInfo)
                        query = UpdateEntityParentSystemLinkInfo_SqlLite(specObject)
                    Case GetType(ExternalDocument)
                        query = UpdateExternalDocument_SqlLite(specObject)
                    Case GetType(Keyword)
                        query = UpdateKeyword_SqlLite(specObject)
                    Case GetType(KeywordLinkInfo)
                        query = UpdateKeywordLinkInfo_SqlLite(specObject)
                    Case GetType(Label)
                        query = UpdateLabel_SqlLite(specObject)
                    Case GetType(LabelLinkInfo)
                        query = UpdateLabelLinkInfo_SqlLite(specObject)
                    Case GetType(Report)
                        query = UpdateReport_SqlLite(specObject)
                    Case GetType(EntityReportLinkInfo)
                        query = UpdateEntityReportLinkInfo_SqlLite(specObject)
                    Case GetType(ObjectStore)
                        query = UpdateObjectStore_SqlLite(specObject)
                    Case GetType(Options)
                        ' The update finds the Options row by @OptionKey. The new OptionValue can
                        ' come only from the object passed whole.
                        query = UpdateOptions_SqlLite(specObject)
                    Case GetType(Schedule)
                        query = UpdateSchedule_SqlLite(specObject)
                    Case GetType(ScheduleLinkInfo)
                        query = UpdateScheduleLinkInfo_SqlLite(specObject)
                    Case GetType(SourceDocumentCILinkInfo)
                        query = UpdateSourceDocumentCILinkInfo_SqlLite(specObject)
                    Case GetType(SourceDocumentEntityLinkInfo)
                        query = UpdateSourceDocumentEntityLinkInfo_SqlLite(specObject)
                    Case GetType(SourceDocument)
                        query = UpdateSourceDocument_SqlLite(specObject)
                    Case GetType(Space)
                        query = UpdateSpace_SqlLite(specObject)
                    Case GetType(SpaceEntityLinkInfo)
                        query = UpdateSpaceEntityLinkInfo_SqlLite(specObject)
                    Case GetType(Specification)
                        ' Specification and JobDetails both update Document rows by @ID. The two
                        ' Cases differ only in which object type is narrowed and handed on.
                        query = UpdateSpecification_SqlLite(specObject)
                    Case GetType(ValidateAction)
                        query = UpdateValidateAction_SqlLite(specObject)
                    Case GetType(ValidatePolling)
                        query = UpdateValidatePolling_SqlLite(specObject)
                    Case GetType(ValidateGuidance)
                        query = UpdateValidateGuidance_SqlLite(specObject)
                    ' Updating JobDetails updates the Document table keyed by @ID, the same row a
                    ' Specification update targets.
                    Case GetType(JobDetails)
                        query = UpdateJobDetails_SqlLite(specObject)
                    ' Manufacturer precedes ManufacturerLinkInfo here, the reverse of the insert
                    ' dispatcher. With exact type matches, the order changes nothing.
                    Case GetType(Manufacturer)
                        query = UpdateManufacturer_SqlLite(specObject)
                    Case GetType(ManufacturerLinkInfo)
                        query = UpdateManufacturerLinkInfo_SqlLite(specObject)
                    ' PrintReport updates are keyed by @ReportID in the PrintReport table. Report
                    ' uses the same key name on its own table.
                    Case GetType(PrintReport)
                        query = UpdatePrintReport_SqlLite(specObject)
                    ' LocalSuggestedValue also ends here, because this Select has no Case for it.
                    Case Else
                        Throw New ArgumentException(String.Format("SqlLiteQueryFactory - Cannot retrieve the 'Update' SQL string for object type: '{0}'", m_objType.Name))
                End Select

            Catch ex As Exception
                ' Only the message is logged. The caller receives the same exception object and
                ' must handle it.
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("An error occured in SqlLiteQueryFactory.GetSqlFor_Update: {0}", ex.Message))
                Throw ex
            End Try
            Return query
        End Function

        ''' <summary>
        ''' Builds a DELETE keyed on the id parameters of specObject. An object whose key properties
        ''' are unset still produces a statement, with whatever those properties hold as the key
        ''' values.
        ''' </summary>
        Public Function GetSqlFor_Delete(specObject As QUAVOVEXSpecObject) As QueryObject Implements Interfaces.IQueryFactory.GetSqlFor_Delete
            ' A delete needs only the key. Each builder maps with idFieldsOnly True, or uses a
            ' link mapper that returns its two ids regardless of the flag.
            Dim query As QueryObject

            ' As in the other object-taking dispatchers, narrowing failures, property reads on
            ' Nothing and mapper errors all pass through this Try.
            Try
                Select Case m_objType
                    Case GetType(Classification)
                        ' DeleteClassification_SqlLite takes a QUAVOVEXSpecObject, so specObject
                        ' passes through this call unconverted. The conversion happens later, at
                        ' the mapper call.
                        query = DeleteClassification_SqlLite(specObject)
                    Case GetType(UserGuidance)
                        query = DeleteUserGuidance_SqlLite(specObject)
                    Case GetType(ClassificationItem)
                        query = DeleteClassificationItem_SqlLite(specObject)
                    Case GetType(ClassificationItemEntityLinkInfo)
                        query = DeleteClassificationItemEntityLinkInfo_SqlLite(specObject)
                    Case GetType(Contract)
                        query = DeleteContract_SqlLite(specObject)
                    Case GetType(ContractLinkInfo)
                        query = DeleteContractLinkInfo_SqlLite(specObject)
                    Case GetType(DrawingAndDocument)
                        query = DeleteDrawingAndDocument_SqlLite(specObject)
                    Case GetType(DrawingAndDocumentLinkInfo)
                        query = DeleteDrawingAndDocumentLinkInfo_SqlLite(specObject)
                    Case GetType(Entity)
                        ' A folded subclass is deleted from the Entity table by @EntityID, like
                        ' any Entity.
                        query = DeleteEntity_SqlLite(specObject)
                    Case GetType(ExternalDocument)
                        ' ExternalDocument precedes EntityParentSystemLinkInfo here, swapped from
                        ' the other dispatchers. Exact type matching makes the order irrelevant.
                        query = DeleteExternalDocument_SqlLite(specObject)
                    Case GetType(EntityParentSystemLinkInfo)
                        query = DeleteEntityParentSystemLinkInfo_SqlLite(specObject)
                    Case GetType(Keyword)
                        query = DeleteKeyword_SqlLite(specObject)
                    Case GetType(KeywordLinkInfo)
                        query = DeleteKeywordLinkInfo_SqlLite(specObject)
                    Case GetType(Label)
                        query = DeleteLabel_SqlLite(specObject)
                    Case GetType(LabelLinkInfo)
                        query = DeleteLabelLinkInfo_SqlLite(specObject)
                    Case GetType(Report)
                        query = DeleteReport_SqlLite(specObject)
                    Case GetType(EntityReportLinkInfo)
                        query = DeleteEntityReportLinkInfo_SqlLite(specObject)
                    Case GetType(ObjectStore)
                        query = DeleteObjectStore_SqlLite(specObject)
                    Case GetType(Options)
                        query = DeleteOptions_SqlLite(specObject)
                    Case GetType(Schedule)
                        query = DeleteSchedule_SqlLite(specObject)
                    Case GetType(ScheduleLinkInfo)
                        query = DeleteScheduleLinkInfo_SqlLite(specObject)
                    Case GetType(SourceDocumentCILinkInfo)
                        query = DeleteSourceDocumentCILinkInfo_SqlLite(specObject)
                    Case GetType(SourceDocumentEntityLinkInfo)
                        query = DeleteSourceDocumentEntityLinkinfo_SqlLite(specObject)
                    Case GetType(SourceDocument)
                        query = DeleteSourceDocument_SqlLite(specObject)
                    Case GetType(Space)
                        query = DeleteSpace_SqlLite(specObject)
                    Case GetType(SpaceEntityLinkInfo)
                        query = DeleteSpaceEntityLinkInfo_SqlLite(specObject)
                    Case GetType(Specification)
                        ' The Specification delete removes a Document row by @ID. JobDetails
                        ' shares that table but has no delete Case.
                        query = DeleteSpecification_SqlLite(specObject)
                    Case GetType(ValidateAction)
                        query = DeleteValidateAction_SqlLite(specObject)
                    Case GetType(ValidatePolling)
                        query = DeleteValidatePolling_SqlLite(specObject)
                    Case GetType(ValidateGuidance)
                        query = DeleteValidateGuidance_SqlLite(specObject)
                    Case GetType(Manufacturer)
                        ' DeleteManufacturer_SqlLite also takes a QUAVOVEXSpecObject. No
                        ' conversion happens at this call, only at its mapper call.
                        query = DeleteManufacturer_SqlLite(specObject)
                    Case GetType(ManufacturerLinkInfo)
                        query = DeleteManufacturerLinkInfo_SqlLite(specObject)
                    Case GetType(PrintReport)
                        query = DeletePrintReport_SqlLite(specObject)
                    ' JobDetails and LocalSuggestedValue both land here, since this Select has no
                    ' Case for either.
                    Case Else
                        Throw New ArgumentException(String.Format("SqlLiteQueryFactory - Cannot retrieve the 'Delete' SQL string for object type: '{0}'", m_objType.Name))
                End Select
            Catch ex As Exception
                ' The log entry names GetSqlFor_Delete. For a Case Else failure the message also
                ' carries the type name.
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("An error occured in SqlLiteQueryFactory.GetSqlFor_Delete: {0}", ex.Message))
                Throw ex
            End Try
            Return query
        End Function

#Region " Manufacturer "

        ''' <summary>
        ''' GetSqlFor_Insert converts specObject to Manufacturer at this call. A Nothing object
        ''' converts to Nothing and then fails at the first property read inside
        ''' GetMappedManufacturerParams.
        ''' </summary>
        Private Function AddManufacturer_SqlLite(objManufacturer As Manufacturer) As QueryObject
            ' There are sixteen columns. GetMappedManufacturerParams adds sixteen keys in this
            ' same order, @ManufacturerID first. The {0} slot is left in the text and handed with
            ' paramList to CreateQueryObject_WithInsertClause.
            Dim sql As String = "INSERT INTO Manufacturer(""ManufacturerID"", ""QUAVOVEXPlusID"", ""RPSID"", ""ManufacturerName"", ""AddressLine01"", " _
                & """AddressLine02"", ""AddressLine03"", ""AddressLine04"", ""AddressLine05"", ""AddressLine06"", ""PostCode"", " _
                & """Telephone"", ""Fax"", ""Url"", ""Email"", ""ManufacturerType"") VALUES ({0})"
            ' False asks the mapper for every field, which the column list above needs. With True
            ' only @ManufacturerID would be supplied.
            Dim paramList As Dictionary(Of String, Object) = GetMappedManufacturerParams(objManufacturer, False)
            ' The insert factory gets the text with {0} still unfilled, together with the map.
            ' When a column is added, the mapper's Add order must stay matched to this column
            ' list, as every insert builder in this class keeps it.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Reached from GetSqlFor_SelectById. All sixteen columns are read back, but only the key
        ''' value is offered for the WHERE slot.
        ''' </summary>
        Private Function GetManufacturerByID_SqlLite(objManufacturer As Manufacturer) As QueryObject
            Dim sql As String = "SELECT ""ManufacturerID"", ""QUAVOVEXPlusID"", ""RPSID"", ""ManufacturerName"", ""AddressLine01"", ""AddressLine02"", " _
                & """AddressLine03"", ""AddressLine04"", ""AddressLine05"", ""AddressLine06"", ""PostCode"", ""Telephone"", ""Fax"", ""Url"", " _
                & """Email"", ""ManufacturerType"" FROM Manufacturer WHERE {0}"
            ' True limits the parameters to @ManufacturerID, so the lookup matches on the key
            ' column only.
            Dim paramList As Dictionary(Of String, Object) = GetMappedManufacturerParams(objManufacturer, True)
            ' The WHERE factory receives a one-entry map, @ManufacturerID. Whatever ManufacturerID
            ' holds on the argument, set or not, becomes the match value.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' No parameters and no WHERE slot, so every Manufacturer row is returned.
        ''' </summary>
        Private Function GetAllManufacturers_SqlLite() As QueryObject
            ' The column list matches the by-id SELECT above column for column, so rows from
            ' either query come back in the same shape.
            Dim sql As String = "SELECT ""ManufacturerID"", ""QUAVOVEXPlusID"", ""RPSID"", ""ManufacturerName"", ""AddressLine01"", ""AddressLine02"", " _
                & """AddressLine03"", ""AddressLine04"", ""AddressLine05"", ""AddressLine06"", ""PostCode"", ""Telephone"", ""Fax"", ""Url"", " _
                & """Email"", ""ManufacturerType"" FROM Manufacturer"
            Dim returnQObject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQObject
        End Function

        Private Function UpdateManufacturer_SqlLite(specObject As Manufacturer) As QueryObject
            Dim sql As String = "UPDATE Manufacturer SET {0} WHERE {1}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedManufacturerParams(specObject, True)
            ' The object goes in whole beside the key map. With paramList holding no non-key
            ' entries, the SET slot {0} can only be built from the object.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, specObject, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Unlike the other builders in this region, this one takes a QUAVOVEXSpecObject. The
        ''' narrowing to Manufacturer happens at the GetMappedManufacturerParams call, where a
        ''' non-Manufacturer throws InvalidCastException.
        ''' </summary>
        Private Function DeleteManufacturer_SqlLite(objManufacturer As QUAVOVEXSpecObject) As QueryObject
            ' A delete has a single {0} slot. It is filled from the key map, so the whole row with
            ' that ManufacturerID is removed.
            Dim sql As String = "DELETE FROM Manufacturer WHERE {0}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedManufacturerParams(objManufacturer, True)
            Dim returnQObject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQObject
        End Function

#End Region

#Region "Classification"
        ''' <summary>
        ''' There are six columns, keyed by ClassificationID. GetMappedClassificationParams adds its
        ''' six keys in this order.
        ''' </summary>
        Private Function AddClassification_SqlLite(objClassification As Classification) As QueryObject
            ' The string is broken inside the quoted name "Source". The closing quotes of one
            ' piece and the opening quotes of the next join into one quoted identifier, so both
            ' halves of the break must keep their quote characters.
            Dim sql As String = "INSERT INTO Classification(""ClassificationID"", ""ClassificationName"", """ &
                            "Source"", ""Edition"", ""EditionDate"", ""GuidanceID"") VALUES ({0})"
            ' False gives all six entries. With True only @ClassificationID would be supplied to
            ' an INSERT that names six columns.
            Dim paramList As Dictionary(Of String, Object) = GetMappedClassificationParams(objClassification, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject
        End Function

        Private Function GetClassificationByID_SqlLite(objClassification As Classification) As QueryObject
            Dim sql As String = "SELECT ""ClassificationID"", ""ClassificationName"", """ &
                            "Source"", ""Edition"", ""EditionDate"", ""GuidanceID"" FROM Classification WHERE {0}"
            ' True yields the one-entry key map for the WHERE slot.
            Dim paramList As Dictionary(Of String, Object) = GetMappedClassificationParams(objClassification, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Same six columns as the INSERT, with no WHERE slot, so every classification is returned.
        ''' </summary>
        Private Function GetAllClassifications_SqlLite() As QueryObject
            Dim sql As String = "SELECT ""ClassificationID"", ""ClassificationName"", """ &
                            "Source"", ""Edition"", ""EditionDate"", ""GuidanceID"" FROM Classification"
            ' The SQL has no slot, so the factory is given only the text and no parameters.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject
        End Function

        Private Function UpdateClassification_SqlLite(specObject As Classification) As QueryObject
            Dim sql As String = "UPDATE Classification SET {0} WHERE {1}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedClassificationParams(specObject, True)
            ' specObject is passed whole, and the new name, source, edition, edition date and
            ' guidance id can come only from it.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, specObject, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' This takes a QUAVOVEXSpecObject, so the narrowing to Classification happens at the
        ''' mapper call. A mismatched object throws InvalidCastException there.
        ''' </summary>
        Private Function DeleteClassification_SqlLite(objClassification As QUAVOVEXSpecObject) As QueryObject
            Dim sql As String = "DELETE FROM Classification WHERE {0}"
            ' objClassification is converted to Classification at this argument. A Nothing
            ' argument then fails at the ClassificationID read in the mapper.
            Dim paramList As Dictionary(Of String, Object) = GetMappedClassificationParams(objClassification, True)
            Dim returnQObject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQObject
        End Function

#End Region

#Region "ClassificationItem"

        ''' <summary>
        ''' There are fourteen columns. GetMappedClassificationItemParams adds fourteen keys in the
        ''' same order, and the ParentID key holds ParentClassificationItemID.
        ''' </summary>
        Private Function AddClassificationItem_SqlLite(classificationItem As ClassificationItem) As QueryObject
            ' These fourteen names must stay in step with GetMappedClassificationItemParams.
            ' There, the value for ParentID comes from a property with a different name.
            Dim sql As String = "INSERT INTO ClassificationItem(""ClassificationItemID"", ""SourceClassificationItemID"", " &
                    """Title"", ""Notation"", ""GuidanceID"", ""ClassificationID"", ""ParentID"", ""Description"", " &
                    """DescriptionStatus"", ""Type"", ""Excluded"", ""CreatedDate"", ""LastQUAVOVEXValidatedDate"", ""LastOMValidatedDate"") " &
                    "VALUES ({0})"
            ' False supplies all fourteen entries in column order.
            Dim paramList As Dictionary(Of String, Object) = GetMappedClassificationItemParams(classificationItem, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Reached from GetSqlFor_SelectById. The table name is quoted in this SELECT and bare in
        ''' the INSERT, UPDATE and DELETE texts.
        ''' </summary>
        Private Function GetClassificationItemByID_SqlLite(classificationItem As ClassificationItem) As QueryObject
            Dim sql As String = "SELECT ""ClassificationItemID"", ""SourceClassificationItemID"", " &
                    """Title"", ""Notation"", ""GuidanceID"", ""ClassificationID"", ""ParentID"", ""Description"", " &
                    """DescriptionStatus"", ""Type"", ""Excluded"", ""CreatedDate"", ""LastQUAVOVEXValidatedDate"", ""LastOMValidatedDate"" " &
                    "FROM ""ClassificationItem"" WHERE {0}"
            ' True limits the map to @ClassificationItemID, so the lookup matches the key column
            ' only.
            Dim paramList As Dictionary(Of String, Object) = GetMappedClassificationItemParams(classificationItem, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' The text ends with a semicolon, which SQLite accepts as the end of the single statement.
        ''' </summary>
        Private Function GetAllClassificationItems_SqlLite() As QueryObject
            Dim sql As String = "SELECT ""ClassificationItemID"", ""SourceClassificationItemID"", " &
                    """Title"", ""Notation"", ""GuidanceID"", ""ClassificationID"", ""ParentID"", ""Description"", " &
                    """DescriptionStatus"", ""Type"", ""Excluded"", ""CreatedDate"", ""LastQUAVOVEXValidatedDate"", ""LastOMValidatedDate"" " &
                    "FROM ""ClassificationItem"";"
            ' Without a WHERE slot, every ClassificationItem row is returned.
            Dim returnQObject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQObject
        End Function

        Private Function UpdateClassificationItem_SqlLite(classificationItem As ClassificationItem) As QueryObject
            Dim sql As String = "UPDATE ClassificationItem SET {0} WHERE {1}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedClassificationItemParams(classificationItem, True)
            ' The whole classificationItem object goes to the update factory alongside the
            ' one-entry key map.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, classificationItem, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' This delete takes a ClassificationItem, unlike the Classification delete, so the
        ''' dispatcher's conversion happens at the call into this method.
        ''' </summary>
        Private Function DeleteClassificationItem_SqlLite(classificationItem As ClassificationItem) As QueryObject
            Dim sql As String = "DELETE FROM ClassificationItem WHERE {0}"
            ' Only @ClassificationItemID is mapped, so one item row is removed per call.
            Dim paramList As Dictionary(Of String, Object) = GetMappedClassificationItemParams(classificationItem, True)
            Dim returnQObject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQObject
        End Function


#End Region

#Region "ClassificationItemEntityLinkInfo"

        ''' <summary>
        ''' This link row has only two columns, EntityID and ClassificationItemID. Both are always
        ''' mapped, because this mapper has no idFieldsOnly flag.
        ''' </summary>
        Private Function AddClassificationItemEntityLinkInfo_SqlLite(objClassificationItemELI As ClassificationItemEntityLinkInfo) As QueryObject
            ' The link table holds only the pair, so one row records that one entity is linked to
            ' one classification item.
            Dim sql As String = "INSERT INTO LinkEntityToClassificationItem(""EntityID"", ""ClassificationItemID"") VALUES ({0})"
            ' No flag is passed, because this mapper always returns @EntityID and
            ' @ClassificationItemID.
            Dim paramList As Dictionary(Of String, Object) = GetMappedClassificationItemEntityLinkInfoParams(objClassificationItemELI)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject
        End Function


        ''' <summary>
        ''' Both ids form the lookup key, so the query tests whether this one entity/item pair
        ''' exists.
        ''' </summary>
        Private Function GetClassificationItemEntityLinkInfoById_SqlLite(objClassificationItemELI As ClassificationItemEntityLinkInfo) As QueryObject
            Dim sql As String = "SELECT ""EntityID"", ""ClassificationItemID"" FROM ""LinkEntityToClassificationItem"" WHERE {0}"
            ' The same two-entry map used by the insert serves as the WHERE key here.
            Dim paramList As Dictionary(Of String, Object) = GetMappedClassificationItemEntityLinkInfoParams(objClassificationItemELI)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Returns every entity-to-classification-item pair.
        ''' </summary>
        Private Function GetAllClassificationItemEntityLinkInfo_SqlLite() As QueryObject
            Dim sql As String = "SELECT ""EntityID"", ""ClassificationItemID"" FROM ""LinkEntityToClassificationItem"""
            ' With no WHERE slot, every pair in the link table comes back.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' The mapper gives the same two-key list the insert uses. There is no other column to
        ''' change, so SET and WHERE are offered the same two values.
        ''' </summary>
        Private Function UpdateClassificationItemEntityLinkInfo_SqlLite(objClassificationItemELI As ClassificationItemEntityLinkInfo) As QueryObject
            Dim sql As String = "UPDATE LinkEntityToClassificationItem SET {0} WHERE {1}"
            ' The update gets the same two entries as the insert. No other column exists to
            ' change.
            Dim paramList As Dictionary(Of String, Object) = GetMappedClassificationItemEntityLinkInfoParams(objClassificationItemELI)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, objClassificationItemELI, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' The delete is keyed on the EntityID and ClassificationItemID pair.
        ''' </summary>
        Private Function DeleteClassificationItemEntityLinkInfo_SqlLite(objClassificationItemELI As ClassificationItemEntityLinkInfo) As QueryObject
            Dim sql As String = "DELETE FROM LinkEntityToClassificationItem WHERE {0}"
            ' Both ids go to the WHERE slot, so only the exact pair is removed. Other links of the
            ' same entity or item stay.
            Dim paramList As Dictionary(Of String, Object) = GetMappedClassificationItemEntityLinkInfoParams(objClassificationItemELI)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

#End Region

#Region "Contract"

        ''' <summary>
        ''' Called by GetSqlFor_Insert with a converted Contract. The three columns match the
        ''' mapper's three entries in order.
        ''' </summary>
        Private Function AddContract_SqlLite(contract As Contract) As QueryObject
            Dim sql As String = "INSERT INTO Contract(""ContractID"", ""ContractNumber"", ""ContractName"") VALUES ({0})"
            ' False adds ContractNumber and ContractName after the key.
            Dim paramList As Dictionary(Of String, Object) = GetMappedContractParams(contract, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject
        End Function

        Private Function GetContractById_SqlLite(contract As Contract) As QueryObject
            Dim sql As String = "SELECT ""ContractID"", ""ContractNumber"", ""ContractName"" FROM ""Contract"" WHERE {0}"
            ' True yields only @ContractID for the WHERE slot.
            Dim paramList As Dictionary(Of String, Object) = GetMappedContractParams(contract, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Returns every contract row.
        ''' </summary>
        Private Function GetAllContracts_SqlLite() As QueryObject
            Dim sql As String = "SELECT ""ContractID"", ""ContractNumber"", ""ContractName"" FROM ""Contract"""
            ' No slot and no parameters, so every Contract row is returned.
            Dim returnQObject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQObject
        End Function

        Private Function UpdateContract_SqlLite(contract As Contract) As QueryObject
            Dim sql As String = "UPDATE Contract SET {0} WHERE {1}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedContractParams(contract, True)
            ' The contract object is handed over entire, beside the one-entry key map.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, contract, paramList)
            Return returnQOBject
        End Function

        Private Function DeleteContract_SqlLite(contract As Contract) As QueryObject
            Dim sql As String = "DELETE FROM Contract WHERE {0}"
            ' True limits the map to the key.
            Dim paramList As Dictionary(Of String, Object) = GetMappedContractParams(contract, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

#End Region

#Region "ContractLinkInfo"

        ''' <summary>
        ''' A link from an entity to a contract, keyed by the EntityID and ContractID pair.
        ''' AlternativeNum is the only non-key column.
        ''' </summary>
        Private Function AddContractLinkInfo_SqlLite(contractLinkInfo As ContractLinkInfo) As QueryObject
            Dim sql As String = "INSERT INTO LinkEntityToContract(""EntityID"", ""ContractID"", ""AlternativeNum"") VALUES ({0})"
            ' False adds AlternativeNum as a third entry after the two ids, matching the third
            ' column.
            Dim paramList As Dictionary(Of String, Object) = GetMappedContractLinkInfoParams(contractLinkInfo, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Both ids are in the lookup key. AlternativeNum is read back but not matched on.
        ''' </summary>
        Private Function GetContractLinkInfoById_SqlLite(contractLinkInfo As ContractLinkInfo) As QueryObject
            Dim sql As String = "SELECT ""EntityID"", ""ContractID"", ""AlternativeNum"" FROM ""LinkEntityToContract"" WHERE {0}"
            ' True gives @EntityID and @ContractID for the WHERE slot.
            Dim paramList As Dictionary(Of String, Object) = GetMappedContractLinkInfoParams(contractLinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject

        End Function

        ''' <summary>
        ''' Returns every entity-to-contract link.
        ''' </summary>
        Private Function GetAllContractLinkInfo_SqlLite() As QueryObject
            Dim sql As String = "SELECT ""EntityID"", ""ContractID"", ""AlternativeNum"" FROM ""LinkEntityToContract"""
            ' No slot and no parameters, so every entity-to-contract link comes back.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject

        End Function

        ''' <summary>
        ''' Only EntityID and ContractID are mapped, so AlternativeNum is not in paramList. Only the
        ''' object passed in can carry the new value.
        ''' </summary>
        Private Function UpdateContractLinkInfo_SqlLite(contractLinkInfo As ContractLinkInfo) As QueryObject
            Dim sql As String = "UPDATE LinkEntityToContract SET {0} WHERE {1}"
            ' True leaves AlternativeNum out of the map. The two ids fill the WHERE slot {1}.
            Dim paramList As Dictionary(Of String, Object) = GetMappedContractLinkInfoParams(contractLinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, contractLinkInfo, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' The delete is keyed on the EntityID and ContractID pair.
        ''' </summary>
        Private Function DeleteContractLinkInfo_SqlLite(contractLinkInfo As ContractLinkInfo) As QueryObject
            Dim sql As String = "DELETE FROM LinkEntityToContract WHERE {0}"
            ' Both ids are offered for the WHERE slot, so only that one link is removed.
            Dim paramList As Dictionary(Of String, Object) = GetMappedContractLinkInfoParams(contractLinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

#End Region

#Region "DrawingAndDocument"

        ''' <summary>
        ''' These builders have no access modifier, so VB makes them Public, unlike the Private
        ''' builders around them.
        ''' </summary>
        Function AddDrawingAndDocument_SqlLite(drawingAndDocument As DrawingAndDocument) As QueryObject

            ' There are six columns, keyed by DocumentID. The Type and Purpose values come from
            ' TypeInternal and PurposeInternal in the mapper.
            Dim sql As String = "INSERT INTO DrawingAndDocument(""DocumentID"", ""Reference"", ""Title"", ""Type"", ""Location"", ""Purpose"") VALUES ({0})"
            ' False asks the mapper for all six entries, one per column.
            Dim paramList As Dictionary(Of String, Object) = GetMappedDrawingAndDocumentParams(drawingAndDocument, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject

        End Function

        Function GetDrawingAndDocumentById_SqlLite(drawingAndDocument As DrawingAndDocument) As QueryObject

            Dim sql As String = "SELECT ""DocumentID"", ""Reference"", ""Title"", ""Type"", ""Location"", ""Purpose"" " &
                                "FROM ""DrawingAndDocument"" WHERE {0}"
            ' True limits the map to @DocumentID.
            Dim paramList As Dictionary(Of String, Object) = GetMappedDrawingAndDocumentParams(drawingAndDocument, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject

        End Function

        ''' <summary>
        ''' Returns every drawing/document row.
        ''' </summary>
        Function GetAllDrawingAndDocument_SqlLite() As QueryObject

            Dim sql As String = "SELECT ""DocumentID"", ""Reference"", ""Title"", ""Type"", ""Location"", ""Purpose"" " &
                                "FROM ""DrawingAndDocument"""
            ' The SQL has no slot, so only the text is passed.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject

        End Function

        Function UpdateDrawingAndDocument_SqlLite(drawingAndDocument As DrawingAndDocument) As QueryObject
            Dim sql As String = "UPDATE DrawingAndDocument SET {0} WHERE {1}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedDrawingAndDocumentParams(drawingAndDocument, True)
            ' The object is handed over whole, and any new Type or Purpose values come from it.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, drawingAndDocument, paramList)
            Return returnQOBject
        End Function

        Function DeleteDrawingAndDocument_SqlLite(drawingAndDocument As DrawingAndDocument) As QueryObject
            Dim sql As String = "DELETE FROM DrawingAndDocument WHERE {0}"
            ' True yields the single key entry for the WHERE slot.
            Dim paramList As Dictionary(Of String, Object) = GetMappedDrawingAndDocumentParams(drawingAndDocument, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

#End Region


#Region "DrawingAndDocumentLinkInfo"


        ''' <summary>
        ''' The table LinkKeywordToDrawingAndDocument has just KeywordID and DocumentID. The mapper
        ''' ignores idFieldsOnly and always returns both.
        ''' </summary>
        Private Function AddDrawingAndDocumentLinkInfo_SqlLite(drawingAndDocumentLinkInfo As DrawingAndDocumentLinkInfo) As QueryObject

            ' No space sits between the closing parenthesis of the column list and VALUES. The SQL
            ' tokenizer still separates them at the parenthesis.
            Dim sql As String = "INSERT INTO ""LinkKeywordToDrawingAndDocument"" (""KeywordID"", ""DocumentID"")" &
                                "VALUES ({0})"
            ' False is passed, but this mapper returns the same two entries for either value.
            Dim paramList As Dictionary(Of String, Object) = GetMappedDrawingAndDocumentLinkInfoParameters(drawingAndDocumentLinkInfo, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject

        End Function


        ''' <summary>
        ''' The lookup key is the KeywordID and DocumentID pair.
        ''' </summary>
        Private Function GetDrawingAndDocumentLinkInfoById_SqlLite(drawingAndDocumentLinkInfo As DrawingAndDocumentLinkInfo) As QueryObject

            ' The closing quote of DocumentID runs straight into FROM. A quoted identifier ends at
            ' its closing quote, so SQLite still reads FROM as a keyword.
            Dim sql As String = "SELECT ""KeywordID"", ""DocumentID""" &
                                "FROM ""LinkKeywordToDrawingAndDocument"" WHERE {0}"
            ' The two-entry map fills the WHERE slot. True changes nothing for this mapper.
            Dim paramList As Dictionary(Of String, Object) = GetMappedDrawingAndDocumentLinkInfoParameters(drawingAndDocumentLinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject

        End Function

        ''' <summary>
        ''' Returns every keyword-to-document link.
        ''' </summary>
        Private Function GetAllDrawingAndDocumentLinkInfos_SqlLite() As QueryObject

            ' The same quote-then-FROM join as the lookup above, here with no WHERE slot.
            Dim sql As String = "SELECT ""KeywordID"", ""DocumentID""" &
                                "FROM ""LinkKeywordToDrawingAndDocument"""
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject

        End Function

        ''' <summary>
        ''' The table name is quoted here, unlike most UPDATE texts. It names the same table either
        ''' way.
        ''' </summary>
        Private Function UpdateDrawingAndDocumentLinkInfo_SqlLite(drawingAndDocumentLinkInfo As DrawingAndDocumentLinkInfo) As QueryObject

            Dim sql As String = "UPDATE ""LinkKeywordToDrawingAndDocument"" SET {0} WHERE {1}"
            ' The map holds both ids, the whole row, for both slots of the update.
            Dim paramList As Dictionary(Of String, Object) = GetMappedDrawingAndDocumentLinkInfoParameters(drawingAndDocumentLinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, drawingAndDocumentLinkInfo, paramList)
            Return returnQOBject

        End Function

        ''' <summary>
        ''' The delete is keyed on both ids.
        ''' </summary>
        Private Function DeleteDrawingAndDocumentLinkInfo_SqlLite(drawingAndDocumentLinkInfo As DrawingAndDocumentLinkInfo) As QueryObject

            Dim sql As String = "DELETE FROM ""LinkKeywordToDrawingAndDocument"" WHERE {0}"
            ' Both ids go to the WHERE slot, so only the one keyword-to-document link is removed.
            Dim paramList As Dictionary(Of String, Object) = GetMappedDrawingAndDocumentLinkInfoParameters(drawingAndDocumentLinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject

        End Function

#End Region


#Region "Entity"

        ''' <summary>
        ''' The Entity table holds clauses and headings, and FactoryType folds direct subclasses of
        ''' Entity into this type.
        ''' </summary>
        Private Function AddEntity_SqlLite(entity As Entity) As QueryObject
            ' This INSERT has 43 columns. GetMappedEntityParams adds its 43 keys in the same
            ' order, starting with @EntityID. The string breaks inside the quoted names
            ' QUAVOVEXPlusID, GuidanceID, BodyLastModifiedDate, Status02 and OfficeMasterID, and
            ' each half keeps its quotes so the pieces rejoin as one identifier.
            Dim sql As String = "INSERT INTO Entity(""EntityID"", ""PrimaryClassificationItemID"", ""Suffix"", ""IsClassificationVisible"", """ &
                    "QUAVOVEXPlusID"", ""Title"", ""Type"", ""BodyXml"", ""IdentifierTextValue"", ""IfcEntityID"", ""IfcGUID"", ""IfcIdentifierName"", ""IfcIdentifierValue"", """ &
                    "GuidanceID"", ""CostGuidanceID"", ""LastModifiedQUAVOVEXAuthorID"", ""LastModifiedQUAVOVEXEditorID"", ""CreatedUserID"", ""LastModifiedUserID"", ""LastModifiedDate"", """ &
                    "BodyLastModifiedDate"", ""CreatedDate"", ""QUAVOVEXPublicationLabel"", ""PreviousClauseID"", ""LinkedClauseID"", ""AnnotationText"", ""SortOrder"", ""Status01"", """ &
                    "Status02"", ""Status03"", ""Status04"", ""Status05"", ""Excluded"", ""PrimarySourceDocumentID"", ""SourceEntityID"", ""IsHeading"", ""IsUserClause"", """ &
                    "OfficeMasterID"", ""IsTemporaryValidate"", ""ValidatePollingID"", ""CreatedDateQUAVOVEX"", ""LastQUAVOVEXValidatedDate"", ""LastOMValidatedDate"") VALUES ({0})"
            ' False supplies all 43 keys, which the column list needs.
            Dim paramList As Dictionary(Of String, Object) = GetMappedEntityParams(entity, False)
            ' The insert factory gets the text with {0} still unfilled, together with all 43
            ' entries.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject
        End Function

        Private Function GetEntityById_SqlLite(entity As Entity) As QueryObject
            Dim sql As String = "SELECT ""EntityID"", ""PrimaryClassificationItemID"", ""Suffix"", ""IsClassificationVisible"", """ &
                    "QUAVOVEXPlusID"", ""Title"", ""Type"", ""BodyXml"", ""IdentifierTextValue"", ""IfcEntityID"", ""IfcGUID"", ""IfcIdentifierName"", ""IfcIdentifierValue"", """ &
                    "GuidanceID"", ""CostGuidanceID"", ""LastModifiedQUAVOVEXAuthorID"", ""LastModifiedQUAVOVEXEditorID"", ""CreatedUserID"", ""LastModifiedUserID"", ""LastModifiedDate"", """ &
                    "BodyLastModifiedDate"", ""CreatedDate"", ""QUAVOVEXPublicationLabel"", ""PreviousClauseID"", ""LinkedClauseID"", ""AnnotationText"", ""SortOrder"", ""Status01"", """ &
                    "Status02"", ""Status03"", ""Status04"", ""Status05"", ""Excluded"", ""PrimarySourceDocumentID"", ""SourceEntityID"", ""IsHeading"", ""IsUserClause"", """ &
                    "OfficeMasterID"", ""IsTemporaryValidate"", ""ValidatePollingID"", ""CreatedDateQUAVOVEX"", ""LastQUAVOVEXValidatedDate"", ""LastOMValidatedDate"" FROM ""Entity"" WHERE {0}"
            ' True yields just @EntityID, so the 42 other fields of the argument play no part in
            ' the lookup.
            Dim paramList As Dictionary(Of String, Object) = GetMappedEntityParams(entity, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Returns every Entity row with all 43 columns. BodyXml is included, so the result carries
        ''' every body.
        ''' </summary>
        Private Function GetAllEntities_SqlLite() As QueryObject
            Dim sql As String = "SELECT ""EntityID"", ""PrimaryClassificationItemID"", ""Suffix"", ""IsClassificationVisible"", """ &
                    "QUAVOVEXPlusID"", ""Title"", ""Type"", ""BodyXml"", ""IdentifierTextValue"", ""IfcEntityID"", ""IfcGUID"", ""IfcIdentifierName"", ""IfcIdentifierValue"", """ &
                    "GuidanceID"", ""CostGuidanceID"", ""LastModifiedQUAVOVEXAuthorID"", ""LastModifiedQUAVOVEXEditorID"", ""CreatedUserID"", ""LastModifiedUserID"", ""LastModifiedDate"", """ &
                    "BodyLastModifiedDate"", ""CreatedDate"", ""QUAVOVEXPublicationLabel"", ""PreviousClauseID"", ""LinkedClauseID"", ""AnnotationText"", ""SortOrder"", ""Status01"", """ &
                    "Status02"", ""Status03"", ""Status04"", ""Status05"", ""Excluded"", ""PrimarySourceDocumentID"", ""SourceEntityID"", ""IsHeading"", ""IsUserClause"", """ &
                    "OfficeMasterID"", ""IsTemporaryValidate"", ""ValidatePollingID"", ""CreatedDateQUAVOVEX"", ""LastQUAVOVEXValidatedDate"", ""LastOMValidatedDate"" FROM ""Entity"""
            ' No slot and no parameters are passed, so the query returns the whole Entity table.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject
        End Function

        Private Function UpdateEntity_SqlLite(entity As Entity) As QueryObject
            Dim sql As String = "UPDATE Entity SET {0} WHERE {1}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedEntityParams(entity, True)
            ' The entity object goes to the update factory beside the one-entry key map.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, entity, paramList)
            Return returnQOBject

        End Function

        Private Function DeleteEntity_SqlLite(entity As Entity) As QueryObject
            Dim sql As String = "DELETE FROM Entity WHERE {0}"
            ' True limits the map to the key.
            Dim paramList As Dictionary(Of String, Object) = GetMappedEntityParams(entity, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject

        End Function
#End Region


#Region "EntityParentSystemLinkInfo"

        ''' <summary>
        ''' A link from an entity to a parent system, keyed by the EntityID and SystemID pair.
        ''' </summary>
        Private Function AddEntityParentSystemLinkInfo_SqlLite(entityParentSLI As EntityParentSystemLinkInfo) As QueryObject
            ' The third column is IsExcluded, while the mapper stores its value under the key
            ' @Excluded, read from the IsExcluded property.
            Dim sql As String = "INSERT INTO LinkEntityToParentSystem(""EntityID"", ""SystemID"", ""IsExcluded"") VALUES ({0})"
            ' False adds that third entry after @EntityID and @SystemID.
            Dim paramList As Dictionary(Of String, Object) = GetMappedEntityParentSLIParameters(entityParentSLI, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Both ids are in the lookup key.
        ''' </summary>
        Private Function GetEntityParentSystemLinkInfoById_SqlLite(entityParentSLI As EntityParentSystemLinkInfo) As QueryObject
            Dim sql As String = "SELECT ""EntityID"", ""SystemID"", ""IsExcluded"" FROM ""LinkEntityToParentSystem"" WHERE {0}"
            ' True gives only the two ids for the WHERE slot.
            Dim paramList As Dictionary(Of String, Object) = GetMappedEntityParentSLIParameters(entityParentSLI, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Returns every entity-to-parent-system link.
        ''' </summary>
        Private Function GetAllEntityParentSystemLinkInfo_SqlLite() As QueryObject
            Dim sql As String = "SELECT ""EntityID"", ""SystemID"", ""IsExcluded"" FROM ""LinkEntityToParentSystem"""
            ' No slot and no parameters, so every entity-to-parent-system link comes back.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Only EntityID and SystemID are mapped for the update.
        ''' </summary>
        Private Function UpdateEntityParentSystemLinkInfo_SqlLite(entityParentSLI As EntityParentSystemLinkInfo) As QueryObject
            Dim sql As String = "UPDATE LinkEntityToParentSystem SET {0} WHERE {1}"
            ' IsExcluded is left out of the map. A new exclusion flag can come only from the
            ' object.
            Dim paramList As Dictionary(Of String, Object) = GetMappedEntityParentSLIParameters(entityParentSLI, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, entityParentSLI, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' The delete is keyed on the EntityID and SystemID pair.
        ''' </summary>
        Private Function DeleteEntityParentSystemLinkInfo_SqlLite(entityParentSLI As EntityParentSystemLinkInfo) As QueryObject
            Dim sql As String = "DELETE FROM LinkEntityToParentSystem WHERE {0}"
            ' Both ids go to the WHERE slot, so only that one link is removed.
            Dim paramList As Dictionary(Of String, Object) = GetMappedEntityParentSLIParameters(entityParentSLI, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

#End Region

#Region "ExternalDocument"

        ''' <summary>
        ''' There are twelve columns, keyed by ExternalDocumentId. GetMappedExternalDocumentParams
        ''' adds twelve keys in this order.
        ''' </summary>
        Private Function AddExternalDocument_SqlLite(externalDoc As ExternalDocument) As QueryObject
            ' The key column is written ExternalDocumentId with a lower-case d. The mapper keys it
            ' @ExternalDocumentId and reads the ExternalDocumentID property.
            Dim sql As String = "INSERT INTO ExternalDocument(""ExternalDocumentId"", ""ReferenceID"", ""LinkId"", ""VisibleText"", ""SourceDB"", ""Tpe"", ""Tpe2"", ""GroupKey"", ""SubGroupKey"", ""WorkSectionKey"", ""ClauseKey"", ""Location"") VALUES ({0})"
            ' False supplies all twelve entries.
            Dim paramList As Dictionary(Of String, Object) = GetMappedExternalDocumentParams(externalDoc, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject
        End Function

        Private Function GetExternalDocumentById_SqlLite(externalDoc As ExternalDocument) As QueryObject
            Dim sql As String = "SELECT ""ExternalDocumentId"", ""ReferenceID"", ""LinkId"", ""VisibleText"", ""SourceDB"", ""Tpe"", ""Tpe2"", ""GroupKey"", ""SubGroupKey"", ""WorkSectionKey"", ""ClauseKey"", ""Location"" FROM ""ExternalDocument"" WHERE {0}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedExternalDocumentParams(externalDoc, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Returns every external document row.
        ''' </summary>
        Private Function GetAllExternalDocuments_SqlLite() As QueryObject
            Dim sql As String = "SELECT ""ExternalDocumentId"", ""ReferenceID"", ""LinkId"", ""VisibleText"", ""SourceDB"", ""Tpe"", ""Tpe2"", ""GroupKey"", ""SubGroupKey"", ""WorkSectionKey"", ""ClauseKey"", ""Location"" FROM ""ExternalDocument"""
            ' No parameters are passed, matching the text's lack of a slot.
            Dim returnQObject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQObject
        End Function

        Private Function UpdateExternalDocument_SqlLite(externalDoc As ExternalDocument) As QueryObject
            Dim sql As String = "UPDATE ExternalDocument SET {0} WHERE {1}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedExternalDocumentParams(externalDoc, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, externalDoc, paramList)
            Return returnQOBject
        End Function

        Private Function DeleteExternalDocument_SqlLite(externalDoc As ExternalDocument) As QueryObject
            Dim sql As String = "DELETE FROM ExternalDocument WHERE {0}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedExternalDocumentParams(externalDoc, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

#End Region


#Region "UserGuidance"

        ''' <summary>
        ''' Eighteen columns, keyed by UserGuidanceID, and GetMappedUserGuidanceParams adds eighteen
        ''' entries in this order. No space separates the closing parenthesis from VALUES, which
        ''' SQLite still parses.
        ''' </summary>
        Private Function AddUserGuidance_SqlLite(userGuidance As UserGuidance) As QueryObject
            Dim sql As String = "INSERT INTO UserGuidance(""UserGuidanceID"", ""EntityID"", ""KeywordID"", ""ClassificationItemID"", ""Type"", ""ExternalURL"", ""BodyXml"", ""Priority"",""AddedBy"", ""DateAdded"", ""Title"", ""Private"", ""UpdatedBy"", ""DateUpdated"", ""Important"", ""AddedByDID"", ""UpdatedByDID"", ""Notation"")" &
                                "VALUES ({0})"
            ' False supplies all eighteen entries, including the three id columns that are data
            ' here.
            Dim paramList As Dictionary(Of String, Object) = GetMappedUserGuidanceParams(userGuidance, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject
        End Function

        Private Function GetUserGuidanceById_SqlLite(userGuidance As UserGuidance) As QueryObject
            Dim sql As String = "SELECT ""UserGuidanceID"", ""EntityID"", ""KeywordID"", ""ClassificationItemID"", ""Type"", ""ExternalURL"", ""BodyXml"", ""Priority"",""AddedBy"", ""DateAdded"", ""Title"", ""Private"", ""UpdatedBy"", ""DateUpdated"", ""Important"", ""AddedByDID"", ""UpdatedByDID"", ""Notation"" " &
                                "FROM ""UserGuidance"" WHERE {0}"
            ' True yields just @UserGuidanceID, so EntityID, KeywordID and ClassificationItemID on
            ' the argument do not narrow the lookup.
            Dim paramList As Dictionary(Of String, Object) = GetMappedUserGuidanceParams(userGuidance, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Returns every user guidance row.
        ''' </summary>
        Private Function GetAllUserGuidances_SqlLite() As QueryObject
            Dim sql As String = "SELECT ""UserGuidanceID"", ""EntityID"", ""KeywordID"", ""ClassificationItemID"", ""Type"", ""ExternalURL"", ""BodyXml"", ""Priority"",""AddedBy"", ""DateAdded"", ""Title"", ""Private"", ""UpdatedBy"", ""DateUpdated"", ""Important"", ""AddedByDID"", ""UpdatedByDID"", ""Notation"" " &
                                "FROM ""UserGuidance"""
            ' No slot and no parameters, so the whole UserGuidance table is returned.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject
        End Function

        Private Function UpdateUserGuidance_SqlLite(userGuidance As UserGuidance) As QueryObject
            Dim sql As String = "UPDATE UserGuidance SET {0} WHERE {1}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedUserGuidanceParams(userGuidance, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, userGuidance, paramList)
            Return returnQOBject
        End Function

        Private Function DeleteUserGuidance_SqlLite(userGuidance As UserGuidance) As QueryObject
            Dim sql As String = "DELETE FROM UserGuidance WHERE {0}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedUserGuidanceParams(userGuidance, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

#End Region


#Region "Keyword"

        ''' <summary>
        ''' Keywords are stored in their own table, keyed by KeywordID.
        ''' </summary>
        Private Function AddKeyword_SqlLite(keyword As Keyword) As QueryObject
            ' Constraint is a reserved word in SQLite, so it works as a column name only inside
            ' double quotes. The INSERT has 37 columns, and GetMappedKeywordParameters adds 37
            ' keys in this order, @KeywordID first.
            Dim sql As String = "INSERT INTO Keyword(""KeywordID"", ""QUAVOVEXKeywordID"", ""KeywordName"", ""KeywordValue"", ""SortOrder"", ""SelectionMode"", ""IsEditableByDefault"", ""GuidanceID"",""Constraint"", " &
                    """ParentEntityID"", ""ParentKeywordID"", ""HasSVals"", ""IsComponent"", ""KeywordType"", ""LastModifiedQUAVOVEXAuthorID"", ""LastModifiedQUAVOVEXEditorID"", ""LastModifiedUserID"", ""LastModifiedDate"", """ &
                    "NumericValue"", ""DateValue"", ""IsIdentifier"", ""Status01"", ""Status02"", ""Status03"", ""Status04"", ""Status05"", ""Excluded"", ""SourceKeywordID"", ""PrimarySourceDocumentID"", """ &
                    "AuthEnvID"", ""IsTemporaryValidate"", ""ValidatePollingID"", ""OfficeMasterID"", ""CreatedDate"", ""CompilerID"", ""LastQUAVOVEXValidatedDate"", ""LastOMValidatedDate"") VALUES ({0})"
            ' False yields all 37 entries for the 37 columns.
            Dim paramList As Dictionary(Of String, Object) = GetMappedKeywordParameters(keyword, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject
        End Function

        Private Function GetKeywordById_SqlLite(keyword As Keyword) As QueryObject
            ' Constraint is quoted here as well, so the reserved word is read as a column name.
            Dim sql As String = "SELECT ""KeywordID"", ""QUAVOVEXKeywordID"", ""KeywordName"", ""KeywordValue"", ""SortOrder"", ""SelectionMode"", ""IsEditableByDefault"", ""GuidanceID"", ""Constraint"", " &
                    """ParentEntityID"", ""ParentKeywordID"", ""HasSVals"", ""IsComponent"", ""KeywordType"", ""LastModifiedQUAVOVEXAuthorID"", ""LastModifiedQUAVOVEXEditorID"", ""LastModifiedUserID"", ""LastModifiedDate"", """ &
                    "NumericValue"", ""DateValue"", ""IsIdentifier"", ""Status01"", ""Status02"", ""Status03"", ""Status04"", ""Status05"", ""Excluded"", ""SourceKeywordID"", ""PrimarySourceDocumentID"", """ &
                    "AuthEnvID"", ""IsTemporaryValidate"", ""ValidatePollingID"", ""OfficeMasterID"", ""CreatedDate"", ""CompilerID"", ""LastQUAVOVEXValidatedDate"", ""LastOMValidatedDate"" FROM ""Keyword"" WHERE {0}"
            ' True limits the map to @KeywordID.
            Dim paramList As Dictionary(Of String, Object) = GetMappedKeywordParameters(keyword, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Returns every keyword with all 37 columns.
        ''' </summary>
        Private Function GetAllKeywords_SqlLite() As QueryObject
            Dim sql As String = "SELECT ""KeywordID"", ""QUAVOVEXKeywordID"", ""KeywordName"", ""KeywordValue"", ""SortOrder"", ""SelectionMode"", ""IsEditableByDefault"", ""GuidanceID"", ""Constraint"", " &
                    """ParentEntityID"", ""ParentKeywordID"", ""HasSVals"", ""IsComponent"", ""KeywordType"", ""LastModifiedQUAVOVEXAuthorID"", ""LastModifiedQUAVOVEXEditorID"", ""LastModifiedUserID"", ""LastModifiedDate"", """ &
                    "NumericValue"", ""DateValue"", ""IsIdentifier"", ""Status01"", ""Status02"", ""Status03"", ""Status04"", ""Status05"", ""Excluded"", ""SourceKeywordID"", ""PrimarySourceDocumentID"", """ &
                    "AuthEnvID"", ""IsTemporaryValidate"", ""ValidatePollingID"", ""OfficeMasterID"", ""CreatedDate"", ""CompilerID"", ""LastQUAVOVEXValidatedDate"", ""LastOMValidatedDate"" FROM ""Keyword"""
            ' No slot and no parameters are passed.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject
        End Function

        Private Function UpdateKeyword_SqlLite(keyword As Keyword) As QueryObject
            Dim sql As String = "UPDATE Keyword SET {0} WHERE {1}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedKeywordParameters(keyword, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, keyword, paramList)
            Return returnQOBject
        End Function

        Private Function DeleteKeyword_SqlLite(keyword As Keyword) As QueryObject
            Dim sql As String = "DELETE FROM Keyword WHERE {0}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedKeywordParameters(keyword, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

#End Region

#Region "KeywordLinkInfo"

        ''' <summary>
        ''' A link from a parent keyword to a child entity, keyed by the ParentKeywordID and
        ''' ChildEntityID pair. Excluded, LinkTitle and SortOrder are data.
        ''' </summary>
        Private Function AddKeywordLinkInfo_SqlLite(keywordLinkInfo As KeywordLinkInfo) As QueryObject
            Dim sql As String = "INSERT INTO LinkKeywordToEntity(""ParentKeywordID"", ""ChildEntityID"", ""Excluded"", ""LinkTitle"", ""SortOrder"") VALUES ({0})"
            ' False adds Excluded, LinkTitle and SortOrder after the two ids, in column order.
            Dim paramList As Dictionary(Of String, Object) = GetMappedKeywordLinkInfoParameters(keywordLinkInfo, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Both ids are in the lookup key.
        ''' </summary>
        Private Function GetKeywordLinkInfoById_SqlLite(keywordLinkInfo As KeywordLinkInfo) As QueryObject
            Dim sql As String = "SELECT ""ParentKeywordID"", ""ChildEntityID"", ""Excluded"", ""LinkTitle"", ""SortOrder"" FROM ""LinkKeywordToEntity"" WHERE {0}"
            ' True gives @ParentKeywordID and @ChildEntityID for the WHERE slot.
            Dim paramList As Dictionary(Of String, Object) = GetMappedKeywordLinkInfoParameters(keywordLinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Returns every keyword-to-entity link.
        ''' </summary>
        Private Function GetAllKeywordLinkInfo_SqlLite() As QueryObject
            Dim sql As String = "SELECT ""ParentKeywordID"", ""ChildEntityID"", ""Excluded"", ""LinkTitle"", ""SortOrder"" FROM ""LinkKeywordToEntity"""
            ' Without a slot, every link row is returned.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Only the two ids are mapped, so the new Excluded, LinkTitle and SortOrder values are not
        ''' in paramList.
        ''' </summary>
        Private Function UpdateKeywordLinkInfo_SqlLite(keywordLinkInfo As KeywordLinkInfo) As QueryObject
            Dim sql As String = "UPDATE LinkKeywordToEntity SET {0} WHERE {1}"
            ' The two ids fill the WHERE slot {1}. The object passed whole is the only source for
            ' the SET slot.
            Dim paramList As Dictionary(Of String, Object) = GetMappedKeywordLinkInfoParameters(keywordLinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, keywordLinkInfo, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' The delete is keyed on the ParentKeywordID and ChildEntityID pair.
        ''' </summary>
        Private Function DeleteKeywordLinkInfo_SqlLite(keywordLinkInfo As KeywordLinkInfo) As QueryObject
            Dim sql As String = "DELETE FROM LinkKeywordToEntity WHERE {0}"
            ' Both ids go to the WHERE slot, so only that one link is removed.
            Dim paramList As Dictionary(Of String, Object) = GetMappedKeywordLinkInfoParameters(keywordLinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

#End Region


#Region "Label"

        ''' <summary>
        ''' There are eleven columns, keyed by LabelID. One column is itself named Label.
        ''' GetMappedLabelParameters adds eleven keys in this order.
        ''' </summary>
        Private Function AddLabel_SqlLite(label As Label) As QueryObject
            ' Label names both the table and one of its columns. The quoted Label inside the
            ' column list is the column.
            Dim sql As String = "INSERT INTO Label(""LabelID"", ""Reason"", ""RIBAPlanOfWorkStage"", ""SnapshotLocation"", ""BodyXML"", ""Prefix"", ""ForDocument"", ""Label"", ""CreatedUserID"", ""DateCreated"", ""Size"") VALUES ({0})"
            ' False supplies all eleven entries in the INSERT's order.
            Dim paramList As Dictionary(Of String, Object) = GetMappedLabelParameters(label, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' CreatedUserID is fourth in this SELECT but ninth in the INSERT, so reading the two lists
        ''' by position does not line up.
        ''' </summary>
        Private Function GetLabelById_SqlLite(label As Label) As QueryObject
            Dim sql As String = "SELECT ""LabelID"", ""Reason"", ""RIBAPlanOfWorkStage"", ""CreatedUserID"", ""SnapshotLocation"", ""BodyXML"", ""Prefix"", ""ForDocument"", ""Label"", ""DateCreated"", ""Size"" FROM ""Label"" WHERE {0}"
            ' True limits the map to @LabelID, and the lookup matches that column only.
            Dim paramList As Dictionary(Of String, Object) = GetMappedLabelParameters(label, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Returns every label, with the same column order as the lookup above.
        ''' </summary>
        Private Function GetAllLabels_SqlLite() As QueryObject
            Dim sql As String = "SELECT ""LabelID"", ""Reason"", ""RIBAPlanOfWorkStage"", ""CreatedUserID"", ""SnapshotLocation"", ""BodyXML"", ""Prefix"", ""ForDocument"", ""Label"", ""DateCreated"", ""Size"" FROM ""Label"""
            ' No parameters are passed, matching the text's lack of a slot.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject
        End Function

        Private Function UpdateLabel_SqlLite(label As Label) As QueryObject
            Dim sql As String = "UPDATE Label SET {0} WHERE {1}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedLabelParameters(label, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, label, paramList)
            Return returnQOBject
        End Function

        Private Function DeleteLabel_SqlLite(label As Label) As QueryObject
            Dim sql As String = "DELETE FROM Label WHERE {0}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedLabelParameters(label, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

#End Region


#Region "LabelLinkInfo"

        ''' <summary>
        ''' A link from a label to an entity, keyed by the EntityID and LabelID pair. Eleven more
        ''' columns carry the linked text and state.
        ''' </summary>
        Private Function AddLabelLinkInfo_SqlLite(labelLinkInfo As LabelLinkInfo) As QueryObject
            ' SQLite matches column names without regard to case, even when they are quoted. So
            ' EntityId and lastModifiedDate here name the same columns as EntityID and
            ' LastModifiedDate in the mapped keys.
            Dim sql As String = "INSERT INTO LinkLabelToEntity(""EntityId"", ""LabelID"", ""Status"", ""lastModifiedDate"", ""BodyLastModifiedDate"", ""IsDeleted"", ""Number"", ""Suffix"", ""Title"", ""IsNumberVisible"", ""LastModifiedUserID"",""BodyXml"", ""IdentifierTextValue"") VALUES ({0})"
            ' False supplies all thirteen entries in the INSERT's order, the last one read from
            ' the Identifier property.
            Dim paramList As Dictionary(Of String, Object) = GetMappedLabelLinkInfoParameters(labelLinkInfo, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Both ids are in the lookup key.
        ''' </summary>
        Private Function GetLabelLinkInfoById_SqlLite(labelLinkInfo As LabelLinkInfo) As QueryObject
            ' The column list matches the INSERT's order, including the differently cased EntityId
            ' and lastModifiedDate.
            Dim sql As String = "SELECT ""EntityId"", ""LabelID"", ""Status"", ""lastModifiedDate"", ""BodyLastModifiedDate"", ""IsDeleted"", ""Number"", ""Suffix"", ""Title"", ""IsNumberVisible"", ""LastModifiedUserID"",""BodyXml"", ""IdentifierTextValue"" FROM ""LinkLabelToEntity"" WHERE {0}"
            ' True gives only @EntityID and @LabelID for the WHERE slot.
            Dim paramList As Dictionary(Of String, Object) = GetMappedLabelLinkInfoParameters(labelLinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Returns every label-to-entity link.
        ''' </summary>
        Private Function GetAllLabelLinkInfos_SqlLite() As QueryObject
            Dim sql As String = "SELECT ""EntityId"", ""LabelID"", ""Status"", ""lastModifiedDate"", ""BodyLastModifiedDate"", ""IsDeleted"", ""Number"", ""Suffix"", ""Title"", ""IsNumberVisible"", ""LastModifiedUserID"",""BodyXml"", ""IdentifierTextValue"" FROM ""LinkLabelToEntity"""
            ' No slot and no parameters, so every label-to-entity link is returned.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject
        End Function

        Private Function UpdateLabelLinkInfo_SqlLite(labelLinkInfo As LabelLinkInfo) As QueryObject
            Dim sql As String = "UPDATE LinkLabelToEntity SET {0} WHERE {1}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedLabelLinkInfoParameters(labelLinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, labelLinkInfo, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' The delete is keyed on the EntityID and LabelID pair.
        ''' </summary>
        Private Function DeleteLabelLinkInfo_SqlLite(labelLinkInfo As LabelLinkInfo) As QueryObject
            Dim sql As String = "DELETE FROM LinkLabelToEntity WHERE {0}"
            ' Both ids go to the WHERE slot, so only one label link is removed.
            Dim paramList As Dictionary(Of String, Object) = GetMappedLabelLinkInfoParameters(labelLinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

#End Region

#Region "Report"

        ''' <summary>
        ''' Keyed by ReportID. GetMappedReportParameters supplies the seven values with idFieldsOnly
        ''' False.
        ''' </summary>
        Private Function AddReport_SqlLite(report As Report) As QueryObject
            ' LastModifedDate is spelled that way in the column, in the mapper key and in the
            ' property, so the three stay matched. No space separates the closing parenthesis from
            ' VALUES.
            Dim sql As String = "INSERT INTO Report(""ReportID"", ""ReportName"", ""ReportEnum"", ""CreatedUserID"", ""LastModifiedUserID"", ""CreatedDate"", ""LastModifedDate"")" &
                                "VALUES ({0})"
            ' False supplies all seven entries.
            Dim paramList As Dictionary(Of String, Object) = GetMappedReportParameters(report, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject
        End Function

        Private Function GetReportById_SqlLite(report As Report) As QueryObject
            Dim sql As String = "SELECT ""ReportID"", ""ReportName"", ""ReportEnum"", ""CreatedUserID"", ""LastModifiedUserID"", ""CreatedDate"", ""LastModifedDate""" &
                                "FROM ""Report"" WHERE {0}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedReportParameters(report, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Returns every Report row. The SQL has no slot, so no parameters are passed.
        ''' </summary>
        Private Function GetAllReports_SqlLite() As QueryObject
            Dim sql As String = "SELECT ""ReportID"", ""ReportName"", ""ReportEnum"", ""CreatedUserID"", ""LastModifiedUserID"", ""CreatedDate"", ""LastModifedDate""" &
                                "FROM ""Report"""
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject
        End Function

        Private Function UpdateReport_SqlLite(report As Report) As QueryObject
            Dim sql As String = "UPDATE Report SET {0} WHERE {1}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedReportParameters(report, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, report, paramList)
            Return returnQOBject
        End Function

        Private Function DeleteReport_SqlLite(report As Report) As QueryObject
            Dim sql As String = "DELETE FROM Report WHERE {0}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedReportParameters(report, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

#End Region

#Region "EntityReportLinkInfo"

        ''' <summary>
        ''' The link has just ReportID and EntityID. The mapper ignores idFieldsOnly, so every call
        ''' gets both.
        ''' </summary>
        Private Function AddEntityReportLinkInfo_SqlLite(entityReportLinkInfo As EntityReportLinkInfo) As QueryObject

            ' ReportID comes first in both the column list and the mapper's entries. No space
            ' separates the closing parenthesis from VALUES.
            Dim sql As String = "INSERT INTO LinkEntityToReport(""ReportID"", ""EntityID"")" &
                                "VALUES ({0})"
            Dim paramList As Dictionary(Of String, Object) = GetMappedEntityReportLinkInfoParameters(entityReportLinkInfo, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject

        End Function

        ''' <summary>
        ''' The lookup key is the ReportID and EntityID pair.
        ''' </summary>
        Private Function GetEntityReportLinkInfoById_SqlLite(entityReportLinkInfo As EntityReportLinkInfo) As QueryObject

            ' The closing quote of EntityID runs into FROM without a space, which SQLite still
            ' parses.
            Dim sql As String = "SELECT ""ReportID"", ""EntityID""" &
                                "FROM ""LinkEntityToReport"" WHERE {0}"
            ' True is passed, but this mapper returns both ids either way.
            Dim paramList As Dictionary(Of String, Object) = GetMappedEntityReportLinkInfoParameters(entityReportLinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject

        End Function

        ''' <summary>
        ''' Returns every entity-to-report link.
        ''' </summary>
        Private Function GetAllEntityReportLinkInfos_SqlLite() As QueryObject

            Dim sql As String = "SELECT ""ReportID"", ""EntityID""" &
                                "FROM ""LinkEntityToReport"""
            ' No slot and no parameters, so every entity-to-report link is returned.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject

        End Function

        ''' <summary>
        ''' The same two ids serve as the whole parameter list for the update.
        ''' </summary>
        Private Function UpdateEntityReportLinkInfo_SqlLite(entityReportLinkInfo As EntityReportLinkInfo) As QueryObject

            Dim sql As String = "UPDATE LinkEntityToReport SET {0} WHERE {1}"
            ' The two ids are the whole row. SET and WHERE are offered the same pair.
            Dim paramList As Dictionary(Of String, Object) = GetMappedEntityReportLinkInfoParameters(entityReportLinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, entityReportLinkInfo, paramList)
            Return returnQOBject

        End Function

        ''' <summary>
        ''' The delete is keyed on the ReportID and EntityID pair.
        ''' </summary>
        Private Function DeleteEntityReportLinkInfo_SqlLite(entityReportLinkInfo As EntityReportLinkInfo) As QueryObject

            Dim sql As String = "DELETE FROM LinkEntityToReport WHERE {0}"
            ' Both ids go to the WHERE slot, so only that one link is removed.
            Dim paramList As Dictionary(Of String, Object) = GetMappedEntityReportLinkInfoParameters(entityReportLinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject

        End Function


#End Region

#Region "ObjectStore"

        ''' <summary>
        ''' There are five columns, keyed by ObjectID. Content is the last column, and the string
        ''' breaks inside its quoted name.
        ''' </summary>
        Private Function AddObjectStore_SqlLite(objectStore As ObjectStore) As QueryObject
            Dim sql As String = "INSERT INTO ObjectStore(""ObjectID"", ""Reference"", ""Title"", ""OriginalFilename"", """ &
                    "Content"") VALUES ({0})"
            ' False supplies all five entries, Content last, matching the column order.
            Dim paramList As Dictionary(Of String, Object) = GetMappedObjectStoreParameters(objectStore, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject
        End Function

        Private Function GetObjectStoreByID_SqlLite(objectStore As ObjectStore) As QueryObject
            ' ObjectStore is left unquoted here, as in the other ObjectStore statements.
            Dim sql As String = "SELECT ""ObjectID"", ""Reference"", ""Title"", ""OriginalFilename"", """ &
                    "Content"" FROM ObjectStore WHERE {0}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedObjectStoreParameters(objectStore, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Returns every stored object including Content, so the result holds every stored payload
        ''' at once.
        ''' </summary>
        Private Function GetAllObjectStores_SqlLite() As QueryObject
            Dim sql As String = "SELECT ""ObjectID"", ""Reference"", ""Title"", ""OriginalFilename"", """ &
                    "Content"" FROM ObjectStore"
            ' No parameters are passed, matching the text's lack of a slot.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject
        End Function

        Private Function UpdateObjectStore_SqlLite(objectStore As ObjectStore) As QueryObject
            Dim sql As String = "UPDATE ObjectStore SET {0} WHERE {1}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedObjectStoreParameters(objectStore, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, objectStore, paramList)
            Return returnQOBject
        End Function

        Private Function DeleteObjectStore_SqlLite(objectStore As ObjectStore) As QueryObject
            Dim sql As String = "DELETE FROM ObjectStore WHERE {0}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedObjectStoreParameters(objectStore, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

#End Region

#Region "Options"

        ''' <summary>
        ''' Options is a key/value table. OptionKey is the key and OptionValue the only other
        ''' column.
        ''' </summary>
        Private Function AddOptions_SqlLite(options As Options) As QueryObject
            ' Two columns. The mapper adds OptionKey first, then OptionValue.
            Dim sql As String = "INSERT INTO Options(""OptionKey"", ""OptionValue"") VALUES ({0})"
            ' False adds @OptionValue after the key.
            Dim paramList As Dictionary(Of String, Object) = GetMappedOptionsParameters(options, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject
        End Function

        Private Function GetOptionsByID_SqlLite(options As Options) As QueryObject
            Dim sql As String = "SELECT ""OptionKey"", ""OptionValue"" FROM Options WHERE {0}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedOptionsParameters(options, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Returns every option pair.
        ''' </summary>
        Private Function GetAllOptions_SqlLite() As QueryObject
            ' Options is quoted here but bare in the other Options statements. Either way it names
            ' the same table.
            Dim sql As String = "SELECT ""OptionKey"", ""OptionValue"" FROM ""Options"""
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject
        End Function

        Private Function UpdateOptions_SqlLite(options As Options) As QueryObject
            Dim sql As String = "UPDATE Options SET {0} WHERE {1}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedOptionsParameters(options, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, options, paramList)
            Return returnQOBject
        End Function

        Private Function DeleteOptions_SqlLite(options As Options) As QueryObject
            Dim sql As String = "DELETE FROM Options WHERE {0}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedOptionsParameters(options, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

#End Region


#Region "PrintReport"

        ''' <summary>
        ''' There are seven columns, keyed by ReportID in the PrintReport table, which is a separate
        ''' table from Report. GetMappedPrintReportParameters adds seven keys in this order.
        ''' </summary>
        Private Function AddPrintReport_SqlLite(printReport As PrintReport) As QueryObject
            ' Seven columns, written in the same order in the SELECT below.
            Dim sql As String = "INSERT INTO PrintReport(""ReportID"", ""Title"", ""XML"", ""CreatedUserID"", ""CreatedDate"", ""LastModifiedUserID"", ""LastModifiedDate"") VALUES ({0})"
            ' False supplies all seven entries.
            Dim paramList As Dictionary(Of String, Object) = GetMappedPrintReportParameters(printReport, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Returns every print report, including the XML column.
        ''' </summary>
        Private Function GetAllPrintReport_SqlLite() As QueryObject
            ' No slot and no parameters, so every print report is returned, XML included.
            Dim sql As String = "SELECT ""ReportID"", ""Title"", ""XML"", ""CreatedUserID"", ""CreatedDate"", ""LastModifiedUserID"", ""LastModifiedDate"" FROM ""PrintReport"""
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject
        End Function

        Private Function UpdatePrintReport_SqlLite(printReport As PrintReport) As QueryObject
            Dim sql As String = "UPDATE PrintReport SET {0} WHERE {1}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedPrintReportParameters(printReport, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, printReport, paramList)
            Return returnQOBject
        End Function

        Private Function DeletePrintReport_SqlLite(printReport As PrintReport) As QueryObject
            Dim sql As String = "DELETE FROM PrintReport WHERE {0}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedPrintReportParameters(printReport, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

#End Region


#Region " Schedule "


        ''' <summary>
        ''' Keyed by ScheduleID. The string breaks inside the quoted name ModifiedByDate, and both
        ''' halves keep their quotes.
        ''' </summary>
        Private Function AddSchedule_SqlLite(schedule As Schedule) As QueryObject
            ' Eleven columns. The mapper adds eleven entries in this order, but the last two are
            ' keyed @IsExcluded and @CAWSNot, not by the column names Excluded and CAWSNoation.
            Dim sql As String = "INSERT INTO Schedule(""ScheduleID"", ""Title"", ""IsVertical"", ""ScheduleType"", ""ReferenceID"", ""CreatedUserID"", ""CreatedDate"", ""ModifiedByUserID"", """ &
                        "ModifiedByDate"", ""Excluded"", ""CAWSNoation"") VALUES ({0})"
            ' False supplies all eleven entries.
            Dim paramList As Dictionary(Of String, Object) = GetMappedSchedule(schedule, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject
        End Function

        Private Function GetScheduleByID_SqlLite(schedule As Schedule) As QueryObject
            Dim sql As String = "SELECT ""ScheduleID"", ""Title"", ""IsVertical"", ""ScheduleType"", ""ReferenceID"", ""CreatedUserID"", ""CreatedDate"", ""ModifiedByUserID"", """ &
                        "ModifiedByDate"", ""Excluded"", ""CAWSNoation"" FROM ""Schedule"" WHERE {0}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedSchedule(schedule, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Returns every schedule row.
        ''' </summary>
        Private Function GetAllSchedules_SqlLite() As QueryObject
            ' The text ends with a space after the table name, which SQLite ignores.
            Dim sql As String = "SELECT ""ScheduleID"", ""Title"", ""IsVertical"", ""ScheduleType"", ""ReferenceID"", ""CreatedUserID"", ""CreatedDate"", ""ModifiedByUserID"", """ &
                        "ModifiedByDate"", ""Excluded"", ""CAWSNoation"" FROM ""Schedule"" "
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject
        End Function

        Private Function UpdateSchedule_SqlLite(schedule As Schedule) As QueryObject
            Dim sql As String = "UPDATE Schedule SET {0} WHERE {1}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedSchedule(schedule, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, schedule, paramList)
            Return returnQOBject
        End Function

        Private Function DeleteSchedule_SqlLite(schedule As Schedule) As QueryObject
            Dim sql As String = "DELETE FROM Schedule WHERE {0}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedSchedule(schedule, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

#End Region

#Region " ScheduleLinkInfo "

        ''' <summary>
        ''' A link from an entity to a schedule, keyed by the EntityID and ScheduleID pair. Excluded
        ''' is the only data column.
        ''' </summary>
        Private Function AddScheduleLinkInfo_SqlLite(scheduleLinkInfo As ScheduleLinkInfo) As QueryObject
            Dim sql As String = "INSERT INTO LinkEntityToSchedule(""EntityID"", ""ScheduleID"", ""Excluded"") VALUES ({0})"
            ' Assigning the Object result of GetMappedScheduleLinkInfo to a Dictionary converts it
            ' at run time. That function builds a Dictionary(Of String, Object), so the conversion
            ' succeeds.
            Dim paramList As Dictionary(Of String, Object) = GetMappedScheduleLinkInfo(scheduleLinkInfo, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Both ids are in the lookup key.
        ''' </summary>
        Private Function GetScheduleLinkInfoByID_SqlLite(scheduleLinkInfo As ScheduleLinkInfo) As QueryObject
            Dim sql As String = "SELECT ""EntityID"", ""ScheduleID"", ""Excluded"" FROM ""LinkEntityToSchedule"" WHERE {0}"
            ' True gives only @EntityID and @ScheduleID. The same run-time conversion from Object
            ' applies.
            Dim paramList As Dictionary(Of String, Object) = GetMappedScheduleLinkInfo(scheduleLinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Returns every entity-to-schedule link.
        ''' </summary>
        Private Function GetAllScheduleLinkInfo_SqlLite() As QueryObject
            Dim sql As String = "SELECT ""EntityID"", ""ScheduleID"", ""Excluded"" FROM ""LinkEntityToSchedule"""
            ' No parameters are passed, matching the text's lack of a slot.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Reached from GetSqlFor_Update and keyed by both ids. Excluded can change only through
        ''' the object.
        ''' </summary>
        Private Function UpdateScheduleLinkInfo_SqlLite(scheduleLinkInfo As ScheduleLinkInfo) As QueryObject
            Dim sql As String = "UPDATE LinkEntityToSchedule SET {0} WHERE {1}"
            ' paramList is Object because GetMappedScheduleLinkInfo is declared without a return
            ' type. The value is still the Dictionary built there.
            Dim paramList As Object = GetMappedScheduleLinkInfo(scheduleLinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, scheduleLinkInfo, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' The delete is keyed on the EntityID and ScheduleID pair.
        ''' </summary>
        Private Function DeleteScheduleLinkInfo_SqlLite(scheduleLinkInfo As ScheduleLinkInfo) As QueryObject
            Dim sql As String = "DELETE FROM LinkEntityToSchedule WHERE {0}"
            ' Both ids go to the WHERE slot, so only that one link is removed.
            Dim paramList As Dictionary(Of String, Object) = GetMappedScheduleLinkInfo(scheduleLinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function


#End Region


#Region "SourceDocumentCILinkInfo"

        ''' <summary>
        ''' A link from a source document to a classification item, keyed by SourceID and
        ''' ClassificationItemID. DateModified is data.
        ''' </summary>
        Private Function AddSourceDocumentCILinkInfo_SqlLite(sourceDocCILinkInfo As SourceDocumentCILinkInfo) As QueryObject

            Dim sql As String = "INSERT INTO LinkClassificationItemToSourceDocument(""SourceID"", ""ClassificationItemID"", ""DateModified"") VALUES ({0})"
            ' False adds DateModified after SourceID and ClassificationItemID, in column order.
            Dim paramList As Dictionary(Of String, Object) = GetMappedSourceDocumentCILinkInfoParameters(sourceDocCILinkInfo, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject

        End Function


        ''' <summary>
        ''' Both ids are in the lookup key.
        ''' </summary>
        Private Function GetSourceDocumentCILinkInfoById_SqlLite(sourceDocCILinkInfo As SourceDocumentCILinkInfo) As QueryObject

            Dim sql As String = "SELECT ""SourceID"", ""ClassificationItemID"", ""DateModified"" FROM ""LinkClassificationItemToSourceDocument"" WHERE {0}"
            ' True gives only the two ids for the WHERE slot.
            Dim paramList As Dictionary(Of String, Object) = GetMappedSourceDocumentCILinkInfoParameters(sourceDocCILinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject

        End Function

        ''' <summary>
        ''' Returns every classification-item-to-source-document link.
        ''' </summary>
        Private Function GetAllSourceDocumentCILinkInfo_SqlLite() As QueryObject

            Dim sql As String = "SELECT ""SourceID"", ""ClassificationItemID"", ""DateModified"" FROM ""LinkClassificationItemToSourceDocument"""
            ' No slot and no parameters, so every link row is returned.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject

        End Function

        ''' <summary>
        ''' Only SourceID and ClassificationItemID are mapped, so the new DateModified is not in
        ''' paramList.
        ''' </summary>
        Private Function UpdateSourceDocumentCILinkInfo_SqlLite(sourceDocCILinkInfo As SourceDocumentCILinkInfo) As QueryObject

            Dim sql As String = "UPDATE LinkClassificationItemToSourceDocument SET {0} WHERE {1}"
            ' DateModified is left out of the map, and the two ids fill the WHERE slot {1}.
            Dim paramList As Dictionary(Of String, Object) = GetMappedSourceDocumentCILinkInfoParameters(sourceDocCILinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, sourceDocCILinkInfo, paramList)
            Return returnQOBject

        End Function


        ''' <summary>
        ''' The delete is keyed on the SourceID and ClassificationItemID pair.
        ''' </summary>
        Private Function DeleteSourceDocumentCILinkInfo_SqlLite(sourceDocCILinkInfo As SourceDocumentCILinkInfo) As QueryObject

            Dim sql As String = "DELETE FROM LinkClassificationItemToSourceDocument WHERE {0}"
            ' Both ids go to the WHERE slot, so only the one link is removed.
            Dim paramList As Dictionary(Of String, Object) = GetMappedSourceDocumentCILinkInfoParameters(sourceDocCILinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject

        End Function


#End Region


#Region "SourceDocumentEntityLinkInfo"

        ''' <summary>
        ''' Keyed by EntityID and SourceID only. ParentEntityID and Level are data and play no part
        ''' in the key used by lookup, update and delete.
        ''' </summary>
        Private Function AddSourceDocumentEntityLinkInfo_SqlLite(sourceDocEntityLinkInfo As SourceDocumentEntityLinkInfo) As QueryObject

            Dim sql As String = "INSERT INTO LinkEntityToSourceDocument(""EntityID"", ""SourceID"", ""ParentEntityID"", ""Level"") VALUES ({0})"
            ' False adds ParentEntityID and Level after the two ids, in column order.
            Dim paramList As Dictionary(Of String, Object) = GetMappedSourceDocumentEntityLinkInfoParameters(sourceDocEntityLinkInfo, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject

        End Function


        ''' <summary>
        ''' Both ids are in the lookup key. ParentEntityID and Level are read back, not matched.
        ''' </summary>
        Private Function GetSourceDocumentEntityLinkInfoById_SqlLite(sourceDocEntityLinkInfo As SourceDocumentEntityLinkInfo) As QueryObject

            Dim sql As String = "SELECT ""EntityID"", ""SourceID"", ""ParentEntityID"", ""Level"" FROM ""LinkEntityToSourceDocument"" WHERE {0}"
            ' True gives only @EntityID and @SourceID for the WHERE slot.
            Dim paramList As Dictionary(Of String, Object) = GetMappedSourceDocumentEntityLinkInfoParameters(sourceDocEntityLinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject

        End Function

        ''' <summary>
        ''' Returns every entity-to-source-document link.
        ''' </summary>
        Private Function GetAllSourceDocumentEntityInfoLink_SqlLite() As QueryObject

            Dim sql As String = "SELECT ""EntityID"", ""SourceID"", ""ParentEntityID"", ""Level"" FROM ""LinkEntityToSourceDocument"""
            ' No parameters are passed, matching the text's lack of a slot.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject

        End Function

        ''' <summary>
        ''' Only EntityID and SourceID are mapped for the update.
        ''' </summary>
        Private Function UpdateSourceDocumentEntityLinkInfo_SqlLite(sourceDocEntityLinkInfo As SourceDocumentEntityLinkInfo) As QueryObject

            Dim sql As String = "UPDATE LinkEntityToSourceDocument SET {0} WHERE {1}"
            ' ParentEntityID and Level are left out of the map. Their new values can come only
            ' from the object.
            Dim paramList As Dictionary(Of String, Object) = GetMappedSourceDocumentEntityLinkInfoParameters(sourceDocEntityLinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, sourceDocEntityLinkInfo, paramList)
            Return returnQOBject

        End Function


        ''' <summary>
        ''' The delete is keyed on the EntityID and SourceID pair.
        ''' </summary>
        Private Function DeleteSourceDocumentEntityLinkinfo_SqlLite(sourceDocEntityLinkInfo As SourceDocumentEntityLinkInfo) As QueryObject

            Dim sql As String = "DELETE FROM LinkEntityToSourceDocument WHERE {0}"
            ' Both ids go to the WHERE slot, so only that one link is removed.
            Dim paramList As Dictionary(Of String, Object) = GetMappedSourceDocumentEntityLinkInfoParameters(sourceDocEntityLinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject

        End Function


#End Region


#Region "SourceDocument"


        ''' <summary>
        ''' There are six columns, keyed by SourceID. The mapper adds six keys in this order.
        ''' </summary>
        Private Function AddSourceDocument_SqlLite(sourceDocument As SourceDocument) As QueryObject

            ' SourceID is the key. The link tables refer to a source document by a column of the
            ' same name.
            Dim sql As String = "INSERT INTO SourceDocument(""SourceID"", ""ProjectNumber"", ""Title"", ""Path"", ""LastModifiedDate"", ""ServiceLevel"") VALUES ({0})"
            ' False supplies all six entries in column order.
            Dim paramList As Dictionary(Of String, Object) = GetMappedSourceDocumentParameters(sourceDocument, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject

        End Function

        Private Function GetSourceDocumentById_SqlLite(sourceDocument As SourceDocument) As QueryObject

            Dim sql As String = "SELECT ""SourceID"", ""ProjectNumber"", ""Title"", ""Path"", ""LastModifiedDate"", ""ServiceLevel"" FROM ""SourceDocument"" WHERE {0}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedSourceDocumentParameters(sourceDocument, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject

        End Function

        ''' <summary>
        ''' Returns every source document row.
        ''' </summary>
        Private Function GetAllSourceDocument_SqlLite() As QueryObject

            Dim sql As String = "SELECT ""SourceID"", ""ProjectNumber"", ""Title"", ""Path"", ""LastModifiedDate"", ""ServiceLevel"" FROM ""SourceDocument"""
            ' No slot and no parameters, so every source document row is returned.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject

        End Function

        Private Function UpdateSourceDocument_SqlLite(sourceDocument As SourceDocument) As QueryObject

            Dim sql As String = "UPDATE SourceDocument SET {0} WHERE {1}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedSourceDocumentParameters(sourceDocument, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, sourceDocument, paramList)
            Return returnQOBject

        End Function


        Private Function DeleteSourceDocument_SqlLite(sourceDocument As SourceDocument) As QueryObject

            Dim sql As String = "DELETE FROM SourceDocument WHERE {0}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedSourceDocumentParameters(sourceDocument, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject

        End Function


#End Region


#Region "Space"


        ''' <summary>
        ''' There are five columns, keyed by SpaceID. The mapper adds five keys in this order.
        ''' </summary>
        Private Function AddSpace_SqlLite(space As Space) As QueryObject

            Dim sql As String = "INSERT INTO Space(""SpaceID"", ""SortOrder"", ""Title"", ""IfcGUID"", ""BodyXML"") VALUES ({0})"
            ' False supplies all five entries in column order.
            Dim paramList As Dictionary(Of String, Object) = GetMappedSpaceParameters(space, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject

        End Function

        Private Function GetSpaceById_SqlLite(space As Space) As QueryObject

            Dim sql As String = "SELECT ""SpaceID"", ""SortOrder"", ""Title"", ""IfcGUID"", ""BodyXML"" FROM ""Space"" WHERE {0}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedSpaceParameters(space, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject

        End Function

        ''' <summary>
        ''' Returns every space row.
        ''' </summary>
        Private Function GetAllSpace_SqlLite() As QueryObject

            Dim sql As String = "SELECT ""SpaceID"", ""SortOrder"", ""Title"", ""IfcGUID"", ""BodyXML"" FROM ""Space"""
            ' No parameters are passed, so every Space row is returned.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject

        End Function

        Private Function UpdateSpace_SqlLite(space As Space) As QueryObject

            Dim sql As String = "UPDATE Space SET {0} WHERE {1}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedSpaceParameters(space, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, space, paramList)
            Return returnQOBject

        End Function


        Private Function DeleteSpace_SqlLite(space As Space) As QueryObject

            Dim sql As String = "DELETE FROM Space WHERE {0}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedSpaceParameters(space, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject

        End Function


#End Region


#Region "SpaceEntityLinkInfo"


        ''' <summary>
        ''' The link has just SpaceID and EntityID. The mapper ignores idFieldsOnly, so every call
        ''' gets both.
        ''' </summary>
        Private Function AddSpaceEntityLinkInfo_SqlLite(spaceEntityLinkInfo As SpaceEntityLinkInfo) As QueryObject

            ' No space separates the closing parenthesis from VALUES, which SQLite still parses.
            Dim sql As String = "INSERT INTO LinkSpaceToEntity(""SpaceID"", ""EntityID"")" &
                                "VALUES ({0})"
            ' False is passed, but the mapper returns the same two entries either way.
            Dim paramList As Dictionary(Of String, Object) = GetMappedSpaceEntityLinkInfoParameters(spaceEntityLinkInfo, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject

        End Function

        ''' <summary>
        ''' The lookup key is the SpaceID and EntityID pair.
        ''' </summary>
        Private Function GetSpaceEntityLinkInfoById_SqlLite(spaceEntityLinkInfo As SpaceEntityLinkInfo) As QueryObject

            ' The closing quote of EntityID runs into FROM without a space, which SQLite still
            ' reads as separate tokens.
            Dim sql As String = "SELECT ""SpaceID"", ""EntityID""" &
                                "FROM ""LinkSpaceToEntity"" WHERE {0}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedSpaceEntityLinkInfoParameters(spaceEntityLinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject

        End Function

        ''' <summary>
        ''' Returns every space-to-entity link.
        ''' </summary>
        Private Function GetAllSpaceEntityLinkInfos_SqlLite() As QueryObject

            Dim sql As String = "SELECT ""SpaceID"", ""EntityID""" &
                                "FROM ""LinkSpaceToEntity"""
            ' No slot and no parameters, so every space-to-entity link is returned.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject

        End Function

        ''' <summary>
        ''' The same two ids serve as the whole parameter list for the update.
        ''' </summary>
        Private Function UpdateSpaceEntityLinkInfo_SqlLite(spaceEntityLinkInfo As SpaceEntityLinkInfo) As QueryObject

            Dim sql As String = "UPDATE LinkSpaceToEntity SET {0} WHERE {1}"
            ' The two ids are the whole row, offered to both the SET and WHERE slots.
            Dim paramList As Dictionary(Of String, Object) = GetMappedSpaceEntityLinkInfoParameters(spaceEntityLinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, spaceEntityLinkInfo, paramList)
            Return returnQOBject

        End Function

        ''' <summary>
        ''' The delete is keyed on the SpaceID and EntityID pair.
        ''' </summary>
        Private Function DeleteSpaceEntityLinkInfo_SqlLite(spaceEntityLinkInfo As SpaceEntityLinkInfo) As QueryObject

            Dim sql As String = "DELETE FROM LinkSpaceToEntity WHERE {0}"
            ' Both ids go to the WHERE slot, so only that one link is removed.
            Dim paramList As Dictionary(Of String, Object) = GetMappedSpaceEntityLinkInfoParameters(spaceEntityLinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject

        End Function

#End Region

#Region " Specification "

        ''' <summary>
        ''' Specification is stored in the Document table, keyed by ID, with 24 columns. The string
        ''' breaks inside the quoted name RIBAPlanOfWorkStage.
        ''' </summary>
        Private Function AddSpecification_SqlLite(objSpecification As Specification) As QueryObject
            Dim sql As String = "INSERT INTO Document(""ID"", ""Suffix"", ""DatabaseVersion"", ""SoftwareVersionCreated"", ""SoftwareVersionLastModified"", ""HeaderLeft"", ""HeaderMiddle"", ""HeaderRight"", ""FooterLeft"", ""FooterMiddle"", ""FooterRight"", ""PrintSettings"", ""BuildingFunction"", """ &
                    "RIBAPlanOfWorkStage"", ""IsDocumentProtected"", ""Currency"", ""ProjectStartDate"", ""ProjectCompletionDate"", ""Stage"", ""ContractNumber"", ""ContractInfo"", ""DateCreated"", ""CreatedUserID"", ""IsNewBuild"") VALUES ({0})"
            ' False supplies all 24 entries. The DateCreated column's value is stored under the
            ' key @CreatedDate.
            Dim paramList As Dictionary(Of String, Object) = GetMappedSpecificationParams(objSpecification, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject
        End Function

        Private Function GetSpecificationByID_SqlLite(objSpecification As Specification) As QueryObject
            ' In this SELECT the string breaks before RIBAPlanOfWorkStage, not inside it, so the
            ' second piece opens with its quotes.
            Dim sql As String = "SELECT ""ID"", ""Suffix"", ""DatabaseVersion"", ""SoftwareVersionCreated"", ""SoftwareVersionLastModified"", ""HeaderLeft"", ""HeaderMiddle"", ""HeaderRight"", ""FooterLeft"", ""FooterMiddle"", ""FooterRight"", ""PrintSettings"", ""BuildingFunction"", " &
                    """RIBAPlanOfWorkStage"", ""IsDocumentProtected"", ""Currency"", ""ProjectStartDate"", ""ProjectCompletionDate"", ""Stage"", ""ContractNumber"", ""ContractInfo"", ""DateCreated"", ""CreatedUserID"", ""IsNewBuild"" FROM ""Document"" WHERE {0}"
            ' True limits the map to @ID.
            Dim paramList As Dictionary(Of String, Object) = GetMappedSpecificationParams(objSpecification, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Returns every Document row with the Specification columns.
        ''' </summary>
        Private Function GetAllSpecifications_SqlLite() As QueryObject
            Dim sql As String = "SELECT ""ID"", ""Suffix"", ""DatabaseVersion"", ""SoftwareVersionCreated"", ""SoftwareVersionLastModified"", ""HeaderLeft"", ""HeaderMiddle"", ""HeaderRight"", ""FooterLeft"", ""FooterMiddle"", ""FooterRight"", ""PrintSettings"", ""BuildingFunction"", " &
                    """RIBAPlanOfWorkStage"", ""IsDocumentProtected"", ""Currency"", ""ProjectStartDate"", ""ProjectCompletionDate"", ""Stage"", ""ContractNumber"", ""ContractInfo"", ""DateCreated"", ""CreatedUserID"", ""IsNewBuild"" FROM ""Document"""
            ' No slot and no parameters, so every Document row comes back with these 24 columns.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject
        End Function

        Private Function UpdateSpecification_SqlLite(objSpecification As Specification) As QueryObject
            Dim sql As String = "UPDATE Document SET {0} WHERE {1}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedSpecificationParams(objSpecification, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, objSpecification, paramList)
            Return returnQOBject
        End Function

        Private Function DeleteSpecification_SqlLite(objSpecification As Specification) As QueryObject
            Dim sql As String = "DELETE FROM Document WHERE {0}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedSpecificationParams(objSpecification, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

#End Region

#Region " ValidatePolling "

        ''' <summary>
        ''' There are five columns, keyed by ValidatePollingID. The mapper adds five keys in this
        ''' order.
        ''' </summary>
        Private Function AddValidatePolling_SqlLite(validatePolling As ValidatePolling) As QueryObject
            ' Five columns, with ValidatePollingID first as the key.
            Dim sql As String = "INSERT INTO ValidatePolling(""ValidatePollingID"", ""StartDate"", ""StartedByUserID"", ""Complete"", ""ServerID"") VALUES ({0})"
            ' False supplies all five entries.
            Dim paramList As Dictionary(Of String, Object) = GetMappedValidatePollingParamaters(validatePolling, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject
        End Function

        Private Function GetValidatePollingById_SqlLite(validatePolling As ValidatePolling) As QueryObject
            Dim sql As String = "SELECT ""ValidatePollingID"", ""StartDate"", ""StartedByUserID"", ""Complete"", ""ServerID"" FROM ""ValidatePolling"" WHERE {0}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedValidatePollingParamaters(validatePolling, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Returns every ValidatePolling row.
        ''' </summary>
        Private Function GetAllValidatePollings_SqlLite() As QueryObject
            Dim sql As String = "SELECT ""ValidatePollingID"", ""StartDate"", ""StartedByUserID"", ""Complete"", ""ServerID"" FROM ""ValidatePolling"""
            ' No parameters are passed, matching the text's lack of a slot.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject
        End Function

        Private Function UpdateValidatePolling_SqlLite(validatePolling As ValidatePolling) As QueryObject
            Dim sql As String = "UPDATE ValidatePolling SET {0} WHERE {1}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedValidatePollingParamaters(validatePolling, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, validatePolling, paramList)
            Return returnQOBject
        End Function

        Private Function DeleteValidatePolling_SqlLite(validatePolling As ValidatePolling) As QueryObject
            Dim sql As String = "DELETE FROM ValidatePolling WHERE {0}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedValidatePollingParamaters(validatePolling, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

#End Region

#Region " ValidateGuidance "

        ''' <summary>
        ''' There are thirteen columns, keyed by ValidateGuidanceID. The string breaks inside the
        ''' quoted name TechnicalChangeType, and the mapper adds thirteen keys in this order.
        ''' </summary>
        Private Function AddValidateGuidance_SqlLite(ValidateGuidance As ValidateGuidance) As QueryObject
            ' The parameter is named ValidateGuidance, the same as its type. Inside this method
            ' that name refers to the argument.
            Dim sql As String = "INSERT INTO ValidateGuidance(""ValidateGuidanceID"" , ""SourceItemID"" , ""DocumentItemID"" , ""ValidateFlagType"" , """ &
                    "TechnicalChangeType"" , ""Title"" , ""GuidanceXML"" , ""AuthorID"" , ""EditorID"" , ""LastModifiedDate"" , ""ValidatePollingID"" , ""UpdateID"" , ""SourceType"") VALUES ({0})"
            ' False supplies all thirteen entries in column order.
            Dim paramList As Dictionary(Of String, Object) = GetMappedValidateGuidanceParamaters(ValidateGuidance, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject
        End Function

        Private Function GetValidateGuidanceById_SqlLite(ValidateGuidance As ValidateGuidance) As QueryObject
            Dim sql As String = "SELECT ""ValidateGuidanceID"" , ""SourceItemID"" , ""DocumentItemID"" , ""ValidateFlagType"" , """ &
                    "TechnicalChangeType"" , ""Title"" , ""GuidanceXML"" , ""AuthorID"" , ""EditorID"" , ""LastModifiedDate"" , ""ValidatePollingID"" , ""UpdateID"" , ""SourceType"" FROM ""ValidateGuidance"" WHERE {0}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedValidateGuidanceParamaters(ValidateGuidance, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Returns every ValidateGuidance row.
        ''' </summary>
        Private Function GetAllValidateGuidances_SqlLite() As QueryObject
            Dim sql As String = "SELECT ""ValidateGuidanceID"" , ""SourceItemID"" , ""DocumentItemID"" , ""ValidateFlagType"" , """ &
                    "TechnicalChangeType"" , ""Title"" , ""GuidanceXML"" , ""AuthorID"" , ""EditorID"" , ""LastModifiedDate"" , ""ValidatePollingID"" , ""UpdateID"" , ""SourceType"" FROM ""ValidateGuidance"""
            ' No slot and no parameters, so every ValidateGuidance row is returned.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject
        End Function

        Private Function UpdateValidateGuidance_SqlLite(ValidateGuidance As ValidateGuidance) As QueryObject
            Dim sql As String = "UPDATE ValidateGuidance SET {0} WHERE {1}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedValidateGuidanceParamaters(ValidateGuidance, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, ValidateGuidance, paramList)
            Return returnQOBject
        End Function

        Private Function DeleteValidateGuidance_SqlLite(ValidateGuidance As ValidateGuidance) As QueryObject
            Dim sql As String = "DELETE FROM ValidateGuidance WHERE {0}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedValidateGuidanceParamaters(ValidateGuidance, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

#End Region

#Region " ManufacturerLinkInfo "

        ''' <summary>
        ''' A link from a keyword to a manufacturer, keyed by the KeywordID and ManufacturerID pair.
        ''' The string breaks inside the quoted name QUAVOVEXPlusProductXml.
        ''' </summary>
        Private Function AddManufacturerLinkInfo_SqlLite(manufacturerLinkInfo As ManufacturerLinkInfo) As QueryObject
            Dim sql As String = "INSERT INTO LinkKeywordToManufacturer(""KeywordID"" , ""ManufacturerID"" , ""ProductReference"" , ""Registration"" , """ &
                    "QUAVOVEXPlusProductXml"") VALUES ({0})"
            ' False adds the three product fields after the two ids, in column order.
            Dim paramList As Dictionary(Of String, Object) = GetMappedManufacturerLinkInfoParamaters(manufacturerLinkInfo, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Both ids are in the lookup key.
        ''' </summary>
        Private Function GetManufacturerLinkInfoById_SqlLite(manufacturerLinkInfo As ManufacturerLinkInfo) As QueryObject
            Dim sql As String = "SELECT ""KeywordID"" , ""ManufacturerID"" , ""ProductReference"" , ""Registration"" , """ &
                    "QUAVOVEXPlusProductXml"" FROM ""LinkKeywordToManufacturer"" WHERE {0}"
            ' True gives only @KeywordID and @ManufacturerID for the WHERE slot.
            Dim paramList As Dictionary(Of String, Object) = GetMappedManufacturerLinkInfoParamaters(manufacturerLinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Returns every keyword-to-manufacturer link.
        ''' </summary>
        Private Function GetAllManufacturerLinkInfo_SqlLite() As QueryObject
            Dim sql As String = "SELECT ""KeywordID"" , ""ManufacturerID"" , ""ProductReference"" , ""Registration"" , """ &
                    "QUAVOVEXPlusProductXml"" FROM ""LinkKeywordToManufacturer"""
            ' No parameters are passed, so every keyword-to-manufacturer link is returned.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Only KeywordID and ManufacturerID are mapped for the update.
        ''' </summary>
        Private Function UpdateManufacturerLinkInfo_SqlLite(manufacturerLinkInfo As ManufacturerLinkInfo) As QueryObject
            Dim sql As String = "UPDATE LinkKeywordToManufacturer SET {0} WHERE {1}"
            ' The product fields are left out of the map. Their new values can come only from the
            ' object.
            Dim paramList As Dictionary(Of String, Object) = GetMappedManufacturerLinkInfoParamaters(manufacturerLinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, manufacturerLinkInfo, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' The delete is keyed on the KeywordID and ManufacturerID pair.
        ''' </summary>
        Private Function DeleteManufacturerLinkInfo_SqlLite(manufacturerLinkInfo As ManufacturerLinkInfo) As QueryObject
            Dim sql As String = "DELETE FROM LinkKeywordToManufacturer WHERE {0}"
            ' Both ids go to the WHERE slot, so only that one link is removed.
            Dim paramList As Dictionary(Of String, Object) = GetMappedManufacturerLinkInfoParamaters(manufacturerLinkInfo, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

#End Region

#Region " LocalSuggestedValue "

        ''' <summary>
        ''' The key is KeywordID together with Type. SuggestedValue is the only data column.
        ''' </summary>
        Private Function AddLocalSuggestedValue_SqlLite(localSuggestedValue As LocalSuggestedValue) As QueryObject
            Dim sql As String = "INSERT INTO LocalSuggestedValue (""KeywordID"" , ""Type"" , ""SuggestedValue"") VALUES ({0})"
            ' False adds @SuggestedValue after the two key entries.
            Dim paramList As Dictionary(Of String, Object) = GetMappedLocalSuggestedValueParameters(localSuggestedValue, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Both KeywordID and Type are in the lookup key.
        ''' </summary>
        Private Function GetLocalSuggestedValueById_SqlLite(localSuggestedValue As LocalSuggestedValue) As QueryObject
            Dim sql As String = "SELECT ""KeywordID"" , ""Type"" , ""SuggestedValue"" FROM ""LocalSuggestedValue"" WHERE {0}"
            ' True gives @KeywordID and @Type, the whole key, for the WHERE slot.
            Dim paramList As Dictionary(Of String, Object) = GetMappedLocalSuggestedValueParameters(localSuggestedValue, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Returns every LocalSuggestedValue row.
        ''' </summary>
        Private Function GetAllLocalSuggestedValue_SqlLite() As QueryObject
            Dim sql As String = "SELECT ""KeywordID"" , ""Type"" , ""SuggestedValue"" FROM ""LocalSuggestedValue"""
            ' No slot and no parameters, so every suggested value row is returned.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject
        End Function

#End Region

#Region " ValidateAction "

        ''' <summary>
        ''' There are twelve columns, keyed by ValidateActionID. The string breaks inside the quoted
        ''' names ParentSystemOrPrelimNotation and ActionStatus, and the mapper adds twelve keys in
        ''' this order.
        ''' </summary>
        Private Function AddValidateAction_SqlLite(ValidateAction As ValidateAction) As QueryObject
            ' The parameter is named ValidateAction, the same as its type, and here that name
            ' refers to the argument.
            Dim sql As String = "INSERT INTO ValidateAction(""ValidateActionID"" , ""ItemID"" , ""ParentEntityID"" , ""ParentSystemOrPrelimID"" , """ &
                    "ParentSystemOrPrelimNotation"" , ""ParentKeywordID"" , ""ValidateGuidanceID"" , ""DateCreated"" , ""DateLastModified"" , """ &
                    "ActionStatus"" , ""AdditionalInfo"" , ""IsParked"") VALUES ({0})"
            ' False supplies all twelve entries in column order.
            Dim paramList As Dictionary(Of String, Object) = GetMappedValidateActionParamaters(ValidateAction, False)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, paramList)
            Return returnQOBject
        End Function

        Private Function GetValidateActionById_SqlLite(ValidateAction As ValidateAction) As QueryObject
            Dim sql As String = "SELECT ""ValidateActionID"" , ""ItemID"" , ""ParentEntityID"" , ""ParentSystemOrPrelimID"" , """ &
                    "ParentSystemOrPrelimNotation"" , ""ParentKeywordID"" , ""ValidateGuidanceID"" , ""DateCreated"" , ""DateLastModified"" , """ &
                    "ActionStatus"" , ""AdditionalInfo"" , ""IsParked"" FROM ""ValidateAction"" WHERE {0}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedValidateActionParamaters(ValidateAction, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Returns every ValidateAction row.
        ''' </summary>
        Private Function GetAllValidateActions_SqlLite() As QueryObject
            Dim sql As String = "SELECT ""ValidateActionID"" , ""ItemID"" , ""ParentEntityID"" , ""ParentSystemOrPrelimID"" , """ &
                    "ParentSystemOrPrelimNotation"" , ""ParentKeywordID"" , ""ValidateGuidanceID"" , ""DateCreated"" , ""DateLastModified"" , """ &
                    "ActionStatus"" , ""AdditionalInfo"" , ""IsParked"" FROM ""ValidateAction"""
            ' No parameters are passed, matching the text's lack of a slot.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject
        End Function

        Private Function UpdateValidateAction_SqlLite(ValidateAction As ValidateAction) As QueryObject
            Dim sql As String = "UPDATE ValidateAction SET {0} WHERE {1}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedValidateActionParamaters(ValidateAction, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, ValidateAction, paramList)
            Return returnQOBject
        End Function

        Private Function DeleteValidateAction_SqlLite(ValidateAction As ValidateAction) As QueryObject
            Dim sql As String = "DELETE FROM ValidateAction WHERE {0}"
            Dim paramList As Dictionary(Of String, Object) = GetMappedValidateActionParamaters(ValidateAction, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

#End Region

#Region " JobDetails "

        Private Function GetJobDetailsByID_SqlLite(jobDetails As JobDetails) As QueryObject
            ' Two spaces precede BuildingTypeString, and ProjectTypeString's closing quote runs
            ' into FROM. SQLite accepts both.
            Dim sql As String = "SELECT ""ID"", ""ProjectNumber"", ""Title"", ""SubTitle"", ""BuildingLocation"", ""Description"",  ""BuildingTypeString"", ""ProjectTypeString""" &
                        "FROM ""Document"" WHERE {0}"
            ' True limits the map to @ID, so the lookup matches one Document row.
            Dim paramList As Dictionary(Of String, Object) = GetMappedJobDetailsParameters(jobDetails, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, paramList)
            Return returnQOBject
        End Function

        Private Function UpdateJobDetails_SqlLite(jobDetails As JobDetails) As QueryObject
            Dim sql As String = "UPDATE Document SET {0} WHERE {1}"
            ' True gives only @ID for the WHERE slot {1}. The eight JobDetails columns can change
            ' only through the object.
            Dim paramList As Dictionary(Of String, Object) = GetMappedJobDetailsParameters(jobDetails, True)
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithUpdateClause(sql, jobDetails, paramList)
            Return returnQOBject
        End Function

        ''' <summary>
        ''' Returns every Document row with the JobDetails columns.
        ''' </summary>
        Private Function GetAllJobDetails_SqlLite() As QueryObject
            Dim sql As String = "SELECT ""ID"", ""ProjectNumber"", ""Title"", ""SubTitle"", ""BuildingLocation"", ""Description"",  ""BuildingTypeString"", ""ProjectTypeString""" &
                        "FROM ""Document"""
            ' No slot and no parameters are passed.
            Dim returnQOBject As QueryObject = QueryObject.CreateQueryObject_WithoutWhereClause(sql)
            Return returnQOBject
        End Function

#End Region

#Region "Parameter Mapping Functions"

        ''' <summary>
        ''' Every mapper follows one rule. The key is added first and always, and the other fields
        ''' are added only when idFieldsOnly is False. Insert builders pass False, while select,
        ''' update and delete builders pass True.
        ''' </summary>
        Private Function GetMappedClassificationParams(objClassification As Classification, idFieldsOnly As Boolean) As Dictionary(Of String, Object)
            ' Dictionary.Add throws ArgumentException on a repeated key, so each "@Name" may be
            ' added only once per map.
            Dim paramList As New Dictionary(Of String, Object)

            ' The key entry is added before the flag test, so even with idFieldsOnly True the map
            ' holds one entry and is never empty.
            paramList.Add("@ClassificationID", objClassification.ClassificationID)

            ' Comparing with = False has the same effect as Not idFieldsOnly.
            If idFieldsOnly = False Then
                paramList.Add("@ClassificationName", objClassification.ClassificationName)
                paramList.Add("@Source", objClassification.Source)
                paramList.Add("@Edition", objClassification.Edition)
                paramList.Add("@EditionDate", objClassification.EditionDate)
                paramList.Add("@GuidanceID", objClassification.GuidanceID)
            End If

            Return paramList

        End Function

        ''' <summary>
        ''' Used by all five Manufacturer builders. Only the insert passes False, while lookup,
        ''' update and delete pass True.
        ''' </summary>
        Private Function GetMappedManufacturerParams(objManufacturer As Manufacturer, idFieldsOnly As Boolean) As Dictionary(Of String, Object)
            Dim paramList As New Dictionary(Of String, Object)

            ' @ManufacturerID goes first, matching the first INSERT column.
            paramList.Add("@ManufacturerID", objManufacturer.ManufacturerID)

            If idFieldsOnly = False Then
                ' If() turns a Nothing QUAVOVEXPlusID into an empty string, so this column gets ""
                ' where the other fields pass their values unchanged.
                paramList.Add("@QUAVOVEXPlusID", If(objManufacturer.QUAVOVEXPlusID, String.Empty))
                ' From here on each value is passed as the property holds it, Nothing included,
                ' since a Dictionary(Of String, Object) accepts Nothing values.
                paramList.Add("@RPSID", objManufacturer.RPSID)
                paramList.Add("@ManufacturerName", objManufacturer.ManufacturerName)
                paramList.Add("@AddressLine01", objManufacturer.AddressLine01)
                paramList.Add("@AddressLine02", objManufacturer.AddressLine02)
                paramList.Add("@AddressLine03", objManufacturer.AddressLine03)
                paramList.Add("@AddressLine04", objManufacturer.AddressLine04)
                paramList.Add("@AddressLine05", objManufacturer.AddressLine05)
                paramList.Add("@AddressLine06", objManufacturer.AddressLine06)
                paramList.Add("@PostCode", objManufacturer.PostCode)
                paramList.Add("@Telephone", objManufacturer.Telephone)
                paramList.Add("@Fax", objManufacturer.Fax)
                paramList.Add("@Url", objManufacturer.Url)
                paramList.Add("@Email", objManufacturer.Email)
                paramList.Add("@ManufacturerType", objManufacturer.ManufacturerType)
            End If

            Return paramList

        End Function

        Private Function GetMappedUserGuidanceParams(userGuidance As UserGuidance, idFieldsOnly As Boolean) As Dictionary(Of String, Object)
            Dim paramList As New Dictionary(Of String, Object)

            ' The key is added before the flag test, so update and delete always have it.
            paramList.Add("@UserGuidanceID", userGuidance.UserGuidanceID)

            If idFieldsOnly = False Then
                paramList.Add("@EntityID", userGuidance.EntityID)
                paramList.Add("@KeywordID", userGuidance.KeywordID)
                paramList.Add("@ClassificationItemID", userGuidance.ClassificationItemID)
                paramList.Add("@Type", userGuidance.Type)
                paramList.Add("@ExternalURL", userGuidance.ExternalURL)
                ' The BodyXml column's value is stored under the key @BodyXML, which differs in
                ' case from the column name.
                paramList.Add("@BodyXML", userGuidance.BodyXml)
                paramList.Add("@Priority", userGuidance.Priority)
                paramList.Add("@AddedBy", userGuidance.AddedBy)
                paramList.Add("@DateAdded", userGuidance.DateAdded)
                paramList.Add("@Title", userGuidance.Title)
                paramList.Add("@Private", userGuidance.Private)
                paramList.Add("@UpdatedBy", userGuidance.UpdatedBy)
                paramList.Add("@DateUpdated", userGuidance.DateUpdated)
                paramList.Add("@Important", userGuidance.Important)
                paramList.Add("@AddedByDID", userGuidance.AddedByDID)
                paramList.Add("@UpdatedByDID", userGuidance.UpdatedByDID)
                paramList.Add("@Notation", userGuidance.Notation)
            End If

            Return paramList

        End Function

        Private Function GetMappedClassificationItemParams(objClassificationItem As ClassificationItem, idFieldsOnly As Boolean) As Dictionary(Of String, Object)
            Dim paramList As New Dictionary(Of String, Object)

            ' Added first so that it lines up with the first INSERT column.
            paramList.Add("@ClassificationItemID", objClassificationItem.ClassificationItemID)

            ' Everything inside this block is skipped for lookup, update and delete.
            If idFieldsOnly = False Then

                paramList.Add("@SourceClassificationItemID", objClassificationItem.SourceClassificationItemID)
                paramList.Add("@Title", objClassificationItem.Title)
                paramList.Add("@Notation", objClassificationItem.Notation)
                paramList.Add("@GuidanceID", objClassificationItem.GuidanceID)
                paramList.Add("@ClassificationID", objClassificationItem.ClassificationID)
                ' The column is ParentID but the value comes from ParentClassificationItemID.
                paramList.Add("@ParentID", objClassificationItem.ParentClassificationItemID)
                paramList.Add("@Description", objClassificationItem.Description)
                paramList.Add("@DescriptionStatus", objClassificationItem.DescriptionStatus)
                paramList.Add("@Type", objClassificationItem.Type)
                paramList.Add("@Excluded", objClassificationItem.Excluded)
                paramList.Add("@CreatedDate", objClassificationItem.CreatedDate)
                paramList.Add("@LastQUAVOVEXValidatedDate", objClassificationItem.LastQUAVOVEXValidatedDate)
                paramList.Add("@LastOMValidatedDate", objClassificationItem.LastOMValidatedDate)

            End If

            Return paramList

        End Function

        ''' <summary>
        ''' There is no idFieldsOnly flag. Both ids are the whole row, so every query gets the same
        ''' two entries.
        ''' </summary>
        Private Function GetMappedClassificationItemEntityLinkInfoParams(objClassificationItemELI As ClassificationItemEntityLinkInfo) As Dictionary(Of String, Object)
            ' Called by all five link builders for this type. With no flag, each gets the same two
            ' entries.
            Dim paramList As New Dictionary(Of String, Object)

            ' @EntityID is added first, matching the INSERT's first column.
            paramList.Add("@EntityID", objClassificationItemELI.EntityID)
            paramList.Add("@ClassificationItemID", objClassificationItemELI.ClassificationItemID)

            Return paramList
        End Function

        Private Function GetMappedContractParams(contract As Contract, idFieldsOnly As Boolean) As Dictionary(Of String, Object)
            Dim paramList As New Dictionary(Of String, Object)
            ' The key is added before the flag test.
            paramList.Add("@ContractID", contract.ContractID)

            If idFieldsOnly = False Then
                paramList.Add("@ContractNumber", contract.ContractNumber)
                paramList.Add("@ContractName", contract.ContractName)
            End If

            Return paramList
        End Function

        ''' <summary>
        ''' EntityID and ContractID together are the key. AlternativeNum is added only for inserts.
        ''' </summary>
        Private Function GetMappedContractLinkInfoParams(contractLinkInfo As ContractLinkInfo, idFieldsOnly As Boolean) As Dictionary(Of String, Object)

            ' Both ids are added before the flag test, so every call returns at least two entries.
            Dim paramList As New Dictionary(Of String, Object)
            paramList.Add("@EntityID", contractLinkInfo.EntityID)
            paramList.Add("@ContractID", contractLinkInfo.ContractID)

            If idFieldsOnly = False Then
                ' Added third, matching AlternativeNum's place in the INSERT.
                paramList.Add("@AlternativeNum", contractLinkInfo.AlternativeNum)
            End If

            Return paramList
        End Function

        ''' <summary>
        ''' The flag here is named isIdFieldsOnly but works like idFieldsOnly in the other mappers.
        ''' </summary>
        Private Function GetMappedDrawingAndDocumentParams(documentAndDrawing As DrawingAndDocument, isIdFieldsOnly As Boolean) As Dictionary(Of String, Object)

            ' Used by the five Public DrawingAndDocument builders.
            Dim paramList As New Dictionary(Of String, Object)
            ' @DocumentID is always present, so update and delete never get an empty key map.
            paramList.Add("@DocumentID", documentAndDrawing.DocumentID)

            ' Inside this block Reference, Title and Location come from same-named properties.
            If isIdFieldsOnly = False Then

                paramList.Add("@Reference", documentAndDrawing.Reference)
                paramList.Add("@Title", documentAndDrawing.Title)
                ' Type and Purpose are written from TypeInternal and PurposeInternal rather than
                ' from properties named Type and Purpose.
                paramList.Add("@Type", documentAndDrawing.TypeInternal)
                ' Location sits between Type and Purpose, matching the column order of the INSERT.
                paramList.Add("@Location", documentAndDrawing.Location)
                paramList.Add("@Purpose", documentAndDrawing.PurposeInternal)
            End If

            Return paramList

        End Function

        ''' <summary>
        ''' idFieldsOnly is accepted but not read. Both ids are always returned, because the link
        ''' table has no other columns.
        ''' </summary>
        Private Function GetMappedDrawingAndDocumentLinkInfoParameters(link As DrawingAndDocumentLinkInfo, idFieldsOnly As Boolean) As Dictionary(Of String, Object)

            ' The flag is never tested, so lookup, update and delete receive exactly what the
            ' insert receives.
            Dim paramList As New Dictionary(Of String, Object)
            ' @KeywordID is added first, matching the INSERT's first column.
            paramList.Add("@KeywordID", link.KeywordID)
            paramList.Add("@DocumentID", link.DocumentID)

            Return paramList

        End Function

        ''' <summary>
        ''' Serves Entity and, through FactoryType's folding, every direct subclass of Entity, since
        ''' each builder passes its object in as an Entity.
        ''' </summary>
        Private Function GetMappedEntityParams(entity As Entity, idFieldsOnly As Boolean) As Dictionary(Of String, Object)
            Dim paramList As New Dictionary(Of String, Object)

            ' @EntityID is always the first entry, whatever the flag.
            paramList.Add("@EntityID", entity.EntityID)
            ' The 42 entries below are added only for inserts, in the INSERT's column order.
            If idFieldsOnly = False Then
                paramList.Add("@PrimaryClassificationItemID", entity.PrimaryClassificationItemID)
                paramList.Add("@Suffix", entity.Suffix)
                paramList.Add("@IsClassificationVisible", entity.IsClassificationVisible)
                ' QUAVOVEXPlusID is passed as it is. Unlike the Manufacturer mapper, no
                ' Nothing-to-empty-string conversion happens here.
                paramList.Add("@QUAVOVEXPlusID", entity.QUAVOVEXPlusID)
                paramList.Add("@Title", entity.Title)
                paramList.Add("@Type", entity.Type)
                ' BodyXml is added here in full for every insert.
                paramList.Add("@BodyXml", entity.BodyXml)
                paramList.Add("@IdentifierTextValue", entity.IdentifierTextValue)
                paramList.Add("@IfcEntityID", entity.IfcEntityID)
                paramList.Add("@IfcGUID", entity.IfcGUID)
                paramList.Add("@IfcIdentifierName", entity.IfcIdentifierName)
                paramList.Add("@IfcIdentifierValue", entity.IfcIdentifierValue)
                paramList.Add("@GuidanceID", entity.GuidanceID)
                paramList.Add("@CostGuidanceID", entity.CostGuidanceID)
                paramList.Add("@LastModifiedQUAVOVEXAuthorID", entity.LastModifiedQUAVOVEXAuthorID)
                paramList.Add("@LastModifiedQUAVOVEXEditorID", entity.LastModifiedQUAVOVEXEditorID)
                paramList.Add("@CreatedUserID", entity.CreatedUserID)
                paramList.Add("@LastModifiedUserID", entity.LastModifiedUserID)
                paramList.Add("@LastModifiedDate", entity.LastModifiedDate)
                paramList.Add("@BodyLastModifiedDate", entity.BodyLastModifiedDate)
                paramList.Add("@CreatedDate", entity.CreatedDate)
                paramList.Add("@QUAVOVEXPublicationLabel", entity.QUAVOVEXPublicationLabel)
                paramList.Add("@PreviousClauseID", entity.PreviousClauseID)
                paramList.Add("@LinkedClauseID", entity.LinkedClauseID)
                paramList.Add("@AnnotationText", entity.AnnotationText)
                paramList.Add("@SortOrder", entity.SortOrder)
                paramList.Add("@Status01", entity.Status01)
                paramList.Add("@Status02", entity.Status02)
                paramList.Add("@Status03", entity.Status03)
                paramList.Add("@Status04", entity.Status04)
                paramList.Add("@Status05", entity.Status05)
                paramList.Add("@Excluded", entity.Excluded)
                paramList.Add("@PrimarySourceDocumentID", entity.PrimarySourceDocumentID)
                paramList.Add("@SourceEntityID", entity.SourceEntityID)
                paramList.Add("@IsHeading", entity.IsHeading)
                paramList.Add("@IsUserClause", entity.IsUserClause)
                ' OfficeMasterID sits between IsUserClause and IsTemporaryValidate, as in the
                ' column list.
                paramList.Add("@OfficeMasterID", entity.OfficeMasterID)
                paramList.Add("@IsTemporaryValidate", entity.IsTemporaryValidate)
                paramList.Add("@ValidatePollingID", entity.ValidatePollingID)
                paramList.Add("@CreatedDateQUAVOVEX", entity.CreatedDateQUAVOVEX)
                paramList.Add("@LastQUAVOVEXValidatedDate", entity.LastQUAVOVEXValidatedDate)
                paramList.Add("@LastOMValidatedDate", entity.LastOMValidatedDate)

            End If

            ' The map holds one entry with idFieldsOnly True and 43 entries with False.
            Return paramList
        End Function

        ''' <summary>
        ''' EntityID and SystemID together are the key. The third entry is added only for inserts.
        ''' </summary>
        Private Function GetMappedEntityParentSLIParameters(entityParentSLI As EntityParentSystemLinkInfo, idFieldsOnly As Boolean) As Dictionary(Of String, Object)

            ' Used by the five EntityParentSystemLinkInfo builders.
            Dim paramList As New Dictionary(Of String, Object)
            paramList.Add("@EntityID", entityParentSLI.EntityID)
            paramList.Add("@SystemID", entityParentSLI.SystemID)

            If idFieldsOnly = False Then
                ' Added third, matching the INSERT's third column IsExcluded, though the key is
                ' @Excluded.
                paramList.Add("@Excluded", entityParentSLI.IsExcluded)
            End If

            Return paramList

        End Function

        ''' <summary>
        ''' Used by the five ExternalDocument builders.
        ''' </summary>
        Private Function GetMappedExternalDocumentParams(externalDoc As ExternalDocument, idFieldsOnly As Boolean) As Dictionary(Of String, Object)
            Dim paramList As New Dictionary(Of String, Object)
            ' The key @ExternalDocumentId is added before the flag test.
            paramList.Add("@ExternalDocumentId", externalDoc.ExternalDocumentID)
            If idFieldsOnly = False Then
                paramList.Add("@ReferenceID", externalDoc.ReferenceID)
                paramList.Add("@LinkId", externalDoc.LinkID)
                paramList.Add("@VisibleText", externalDoc.VisibleText)
                paramList.Add("@SourceDB", externalDoc.SourceDB)
                ' Tpe and Tpe2 keep the same spellings as their columns and properties.
                paramList.Add("@Tpe", externalDoc.Tpe)
                paramList.Add("@Tpe2", externalDoc.Tpe2)
                paramList.Add("@GroupKey", externalDoc.GroupKey)
                paramList.Add("@SubGroupKey", externalDoc.SubGroupKey)
                paramList.Add("@WorkSectionKey", externalDoc.WorkSectionKey)
                paramList.Add("@ClauseKey", externalDoc.ClauseKey)
                paramList.Add("@Location", externalDoc.Location)
            End If

            Return paramList
        End Function

#Region "Keyword Parameter Maps"

        Private Function GetMappedKeywordParameters(keyword As Keyword, idFieldsOnly As Boolean) As Dictionary(Of String, Object)
            Dim returnDictionary As New Dictionary(Of String, Object)
            ' The key is added before the flag test.
            returnDictionary.Add("@KeywordID", keyword.KeywordID)

            If idFieldsOnly = False Then
                returnDictionary.Add("@QUAVOVEXKeywordID", keyword.QUAVOVEXKeywordID)
                returnDictionary.Add("@KeywordName", keyword.KeywordName)
                returnDictionary.Add("@KeywordValue", keyword.KeywordValue)
                returnDictionary.Add("@SortOrder", keyword.SortOrder)
                returnDictionary.Add("@SelectionMode", keyword.SelectionMode)
                returnDictionary.Add("@IsEditableByDefault", keyword.IsEditableByDefault)
                returnDictionary.Add("@GuidanceID", keyword.GuidanceID)
                ' Constraint is passed under @Constraint. The SQL texts quote the column name
                ' itself.
                returnDictionary.Add("@Constraint", keyword.Constraint)
                returnDictionary.Add("@ParentEntityID", keyword.ParentEntityID)
                returnDictionary.Add("@ParentKeywordID", keyword.ParentKeywordID)
                returnDictionary.Add("@HasSVals", keyword.HasSVals)
                returnDictionary.Add("@IsComponent", keyword.IsComponent)
                returnDictionary.Add("@KeywordType", keyword.KeywordType)
                returnDictionary.Add("@LastModifiedQUAVOVEXAuthorID", keyword.LastModifiedQUAVOVEXAuthorID)
                returnDictionary.Add("@LastModifiedQUAVOVEXEditorID", keyword.LastModifiedQUAVOVEXEditorID)
                returnDictionary.Add("@LastModifiedUserID", keyword.LastModifiedUserID)
                returnDictionary.Add("@LastModifiedDate", keyword.LastModifiedDate)
                returnDictionary.Add("@NumericValue", keyword.NumericValue)
                returnDictionary.Add("@DateValue", keyword.DateValue)
                returnDictionary.Add("@IsIdentifier", keyword.IsIdentifier)
                returnDictionary.Add("@Status01", keyword.Status01)
                returnDictionary.Add("@Status02", keyword.Status02)
                returnDictionary.Add("@Status03", keyword.Status03)
                returnDictionary.Add("@Status04", keyword.Status04)
                returnDictionary.Add("@Status05", keyword.Status05)
                returnDictionary.Add("@Excluded", keyword.Excluded)
                returnDictionary.Add("@SourceKeywordID", keyword.SourceKeywordID)
                returnDictionary.Add("@PrimarySourceDocumentID", keyword.PrimarySourceDocumentID)
                returnDictionary.Add("@AuthEnvID", keyword.AuthEnvID)
                returnDictionary.Add("@IsTemporaryValidate", keyword.IsTemporaryValidate)
                returnDictionary.Add("@ValidatePollingID", keyword.ValidatePollingID)
                returnDictionary.Add("@OfficeMasterID", keyword.OfficeMasterID)
                returnDictionary.Add("@CreatedDate", keyword.CreatedDate)
                returnDictionary.Add("@CompilerID", keyword.CompilerID)
                returnDictionary.Add("@LastQUAVOVEXValidatedDate", keyword.LastQUAVOVEXValidatedDate)
                ' The last entry matches the last INSERT column, LastOMValidatedDate.
                returnDictionary.Add("@LastOMValidatedDate", keyword.LastOMValidatedDate)
            End If

            Return returnDictionary

        End Function

        ''' <summary>
        ''' ParentKeywordID and ChildEntityID together are the key. Excluded, LinkTitle and
        ''' SortOrder are added only for inserts.
        ''' </summary>
        Private Function GetMappedKeywordLinkInfoParameters(keywordLinkInfo As KeywordLinkInfo, idFieldsOnly As Boolean) As Dictionary(Of String, Object)
            ' Both ids are added before the flag test, so the key is always two entries.
            Dim returnDictionary As New Dictionary(Of String, Object)
            returnDictionary.Add("@ParentKeywordID", keywordLinkInfo.ParentKeywordID)
            returnDictionary.Add("@ChildEntityID", keywordLinkInfo.ChildEntityID)

            If idFieldsOnly = False Then
                returnDictionary.Add("@Excluded", keywordLinkInfo.Excluded)
                returnDictionary.Add("@LinkTitle", keywordLinkInfo.LinkTitle)
                returnDictionary.Add("@SortOrder", keywordLinkInfo.SortOrder)
            End If

            Return returnDictionary
        End Function
#End Region

#Region "Label Parameter Maps"

        ''' <summary>
        ''' Used by the five Label builders.
        ''' </summary>
        Private Function GetMappedLabelParameters(label As Label, idFieldsOnly As Boolean) As Dictionary(Of String, Object)
            Dim returnDictionary As New Dictionary(Of String, Object)
            ' @LabelID is always added first.
            returnDictionary.Add("@LabelID", label.LabelID)

            If idFieldsOnly = False Then
                returnDictionary.Add("@Reason", label.Reason)
                returnDictionary.Add("@RIBAPlanOfWorkStage", label.RIBAPlanOfWorkStage)
                returnDictionary.Add("@SnapshotLocation", label.SnapshotLocation)
                returnDictionary.Add("@BodyXML", label.BodyXML)
                returnDictionary.Add("@Prefix", label.Prefix)
                returnDictionary.Add("@ForDocument", label.ForDocument)
                ' The Label column's value comes from label.Label, a property named like its
                ' class.
                returnDictionary.Add("@Label", label.Label)
                returnDictionary.Add("@CreatedUserID", label.CreatedUserID)
                returnDictionary.Add("@DateCreated", label.DateCreated)
                returnDictionary.Add("@Size", label.Size)
            End If

            Return returnDictionary
        End Function

        ''' <summary>
        ''' EntityID and LabelID together are the key. Eleven more keys are added for inserts.
        ''' </summary>
        Private Function GetMappedLabelLinkInfoParameters(labelLinkInfo As LabelLinkInfo, idFieldsOnly As Boolean) As Dictionary(Of String, Object)
            ' Both ids are added before the flag test.
            Dim returnDictionary As New Dictionary(Of String, Object)
            returnDictionary.Add("@EntityID", labelLinkInfo.EntityID)
            returnDictionary.Add("@LabelID", labelLinkInfo.LabelID)

            If idFieldsOnly = False Then
                returnDictionary.Add("@Status", labelLinkInfo.Status)
                ' The key @LastModifiedDate is cased differently from the INSERT's
                ' lastModifiedDate.
                returnDictionary.Add("@LastModifiedDate", labelLinkInfo.LastModifiedDate)
                returnDictionary.Add("@BodyLastModifiedDate", labelLinkInfo.BodyLastModifiedDate)
                returnDictionary.Add("@IsDeleted", labelLinkInfo.IsDeleted)
                returnDictionary.Add("@Number", labelLinkInfo.Number)
                returnDictionary.Add("@Suffix", labelLinkInfo.Suffix)
                returnDictionary.Add("@Title", labelLinkInfo.Title)
                returnDictionary.Add("@IsNumberVisible", labelLinkInfo.IsNumberVisible)
                returnDictionary.Add("@LastModifiedUserID", labelLinkInfo.LastModifiedUserID)
                returnDictionary.Add("@BodyXML", labelLinkInfo.BodyXML)
                ' The key is @IdentifierTextValue but the value comes from the Identifier
                ' property.
                returnDictionary.Add("@IdentifierTextValue", labelLinkInfo.Identifier)

            End If

            Return returnDictionary

        End Function

#End Region

#Region "Report Parameter Maps"

        ''' <summary>
        ''' Used by the five Report builders.
        ''' </summary>
        Private Function GetMappedReportParameters(report As Report, idFieldsOnly As Boolean) As Dictionary(Of String, Object)
            Dim returnDictionary As New Dictionary(Of String, Object)
            returnDictionary.Add("@ReportID", report.ReportID)

            If idFieldsOnly = False Then
                returnDictionary.Add("@ReportName", report.ReportName)
                returnDictionary.Add("@ReportEnum", report.ReportEnum)
                returnDictionary.Add("@CreatedUserID", report.CreatedUserID)
                returnDictionary.Add("@LastModifiedUserID", report.LastModifiedUserID)
                returnDictionary.Add("@CreatedDate", report.CreatedDate)
                ' Key and property both use the LastModifedDate spelling of the column.
                returnDictionary.Add("@LastModifedDate", report.LastModifedDate)
            End If

            Return returnDictionary

        End Function

        ''' <summary>
        ''' idFieldsOnly is accepted but not read. ReportID and EntityID are the whole row.
        ''' </summary>
        Private Function GetMappedEntityReportLinkInfoParameters(link As EntityReportLinkInfo, idFieldsOnly As Boolean) As Dictionary(Of String, Object)

            ' The flag is never tested, so every call returns ReportID and EntityID in that order.
            Dim paramList As New Dictionary(Of String, Object)
            paramList.Add("@ReportID", link.ReportID)
            paramList.Add("@EntityID", link.EntityID)

            Return paramList

        End Function


#End Region

#Region "ObjectStore Parameter Maps"

        ''' <summary>
        ''' Used by the five ObjectStore builders.
        ''' </summary>
        Private Function GetMappedObjectStoreParameters(objectStore As ObjectStore, idFieldsOnly As Boolean) As Dictionary(Of String, Object)
            Dim returnDictionary As New Dictionary(Of String, Object)
            returnDictionary.Add("@ObjectID", objectStore.ObjectID)

            If idFieldsOnly = False Then
                returnDictionary.Add("@Reference", objectStore.Reference)
                returnDictionary.Add("@Title", objectStore.Title)
                ' The key and column are OriginalFilename while the property is OriginalFileName.
                returnDictionary.Add("@OriginalFilename", objectStore.OriginalFileName)
                ' Content is added last, matching its last place in the INSERT column list.
                returnDictionary.Add("@Content", objectStore.Content)
            End If

            Return returnDictionary

        End Function


#End Region

#Region "Options Parameter Maps"

        ''' <summary>
        ''' Used by the five Options builders.
        ''' </summary>
        Private Function GetMappedOptionsParameters(options As Options, idFieldsOnly As Boolean) As Dictionary(Of String, Object)
            Dim returnDictionary As New Dictionary(Of String, Object)
            ' @OptionKey is the whole key, so a lookup, update or delete matches on it alone.
            returnDictionary.Add("@OptionKey", options.OptionKey)

            If idFieldsOnly = False Then
                returnDictionary.Add("@OptionValue", options.OptionValue)
            End If

            Return returnDictionary
        End Function

#End Region

#Region "PrintReport Parameter Maps"

        ''' <summary>
        ''' Used by the four PrintReport builders.
        ''' </summary>
        Private Function GetMappedPrintReportParameters(printReport As PrintReport, idFieldsOnly As Boolean) As Dictionary(Of String, Object)
            Dim paramList As New Dictionary(Of String, Object)
            ' @ReportID is always added first.
            paramList.Add("@ReportID", printReport.ReportID)

            If idFieldsOnly = False Then
                paramList.Add("@Title", printReport.Title)
                paramList.Add("@XML", printReport.XML)
                paramList.Add("@CreatedUserID", printReport.CreatedUserID)
                paramList.Add("@CreatedDate", printReport.CreatedDate)
                paramList.Add("@LastModifiedUserID", printReport.LastModifiedUserID)
                paramList.Add("@LastModifiedDate", printReport.LastModifiedDate)
            End If

            Return paramList
        End Function

#End Region


#Region " Schedule Parameter Maps "

        ''' <summary>
        ''' The Try/Catch rethrows whatever is raised, such as NullReferenceException for a Nothing
        ''' schedule, so the caller sees it unchanged.
        ''' </summary>
        Private Function GetMappedSchedule(schedule As Schedule, idFieldsOnly As Boolean) As Dictionary(Of String, Object)
            ' An exception from any Add or property read inside this Try is rethrown as it is.
            Try
                Dim paramList As New Dictionary(Of String, Object)
                ' @ScheduleID is added before the flag test.
                paramList.Add("@ScheduleID", schedule.ScheduleID)

                If idFieldsOnly = False Then
                    paramList.Add("@Title", schedule.Title)
                    paramList.Add("@IsVertical", schedule.IsVertical)
                    paramList.Add("@ScheduleType", schedule.ScheduleType)
                    paramList.Add("@ReferenceID", schedule.ReferenceID)
                    paramList.Add("@CreatedUserID", schedule.CreatedUserID)
                    paramList.Add("@CreatedDate", schedule.CreatedDate)
                    paramList.Add("@ModifiedByUserID", schedule.ModifiedByUserID)
                    paramList.Add("@ModifiedByDate", schedule.ModifiedByDate)
                    ' @IsExcluded holds schedule.IsExcluded for the INSERT column named Excluded.
                    paramList.Add("@IsExcluded", schedule.IsExcluded)
                    ' @CAWSNot holds CAWSNotation for the column spelled CAWSNoation.
                    paramList.Add("@CAWSNot", schedule.CAWSNotation)
                End If

                Return paramList
            Catch ex As Exception
                Throw ex
            End Try
        End Function

#End Region

#Region " ScheduleLinkInfo Parameter Maps "

        ''' <summary>
        ''' No As clause is given, so the function returns Object. Callers that assign the result to
        ''' a Dictionary(Of String, Object) rely on an implicit narrowing conversion at run time.
        ''' </summary>
        Private Function GetMappedScheduleLinkInfo(scheduleLinkInfo As ScheduleLinkInfo, idFieldsOnly As Boolean)
            ' Both ids are added before the flag test, so the map holds at least two entries.
            Dim paramList As New Dictionary(Of String, Object)

            paramList.Add("@EntityID", scheduleLinkInfo.EntityID)
            paramList.Add("@ScheduleID", scheduleLinkInfo.ScheduleID)

            If idFieldsOnly = False Then
                ' Excluded is added only for inserts, as the third entry.
                paramList.Add("@Excluded", scheduleLinkInfo.Excluded)
            End If

            Return paramList

        End Function

#End Region


#Region "SourceDocumentCILinkInfo Parameter Maps"

        ''' <summary>
        ''' SourceID and ClassificationItemID together are the key. DateModified is added only for
        ''' inserts.
        ''' </summary>
        Private Function GetMappedSourceDocumentCILinkInfoParameters(sourceDocCILinkInfo As SourceDocumentCILinkInfo, idFieldsOnly As Boolean) As Dictionary(Of String, Object)

            ' Used by the five SourceDocumentCILinkInfo builders.
            Dim paramList As New Dictionary(Of String, Object)
            paramList.Add("@SourceID", sourceDocCILinkInfo.SourceID)
            paramList.Add("@ClassificationItemID", sourceDocCILinkInfo.ClassificationItemID)

            If idFieldsOnly = False Then
                ' DateModified is added third, matching the INSERT's column order.
                paramList.Add("@DateModified", sourceDocCILinkInfo.DateModified)
            End If

            Return paramList

        End Function

#End Region


#Region "SourceDocumentEntityLinkInfo Parameter Maps"


        ''' <summary>
        ''' EntityID and SourceID together are the key. ParentEntityID and Level are added only for
        ''' inserts.
        ''' </summary>
        Private Function GetMappedSourceDocumentEntityLinkInfoParameters(sourceDocEntityLinkInfo As SourceDocumentEntityLinkInfo, idFieldsOnly As Boolean) As Dictionary(Of String, Object)

            ' Used by the five SourceDocumentEntityLinkInfo builders.
            Dim paramList As New Dictionary(Of String, Object)
            paramList.Add("@EntityID", sourceDocEntityLinkInfo.EntityID)
            paramList.Add("@SourceID", sourceDocEntityLinkInfo.SourceID)

            If idFieldsOnly = False Then
                paramList.Add("@ParentEntityID", sourceDocEntityLinkInfo.ParentEntityID)
                ' Level is added last, after ParentEntityID, as in the column list.
                paramList.Add("@Level", sourceDocEntityLinkInfo.Level)
            End If

            Return paramList

        End Function


#End Region

#Region "SourceDocument Parameter Maps"

        ''' <summary>
        ''' Used by the five SourceDocument builders.
        ''' </summary>
        Private Function GetMappedSourceDocumentParameters(sourceDocument As SourceDocument, idFieldsOnly As Boolean) As Dictionary(Of String, Object)

            Dim paramList As New Dictionary(Of String, Object)
            ' @SourceID is always added first.
            paramList.Add("@SourceID", sourceDocument.SourceID)

            If idFieldsOnly = False Then
                paramList.Add("@ProjectNumber", sourceDocument.ProjectNumber)
                paramList.Add("@Title", sourceDocument.Title)
                paramList.Add("@Path", sourceDocument.Path)
                paramList.Add("@LastModifiedDate", sourceDocument.LastModifiedDate)
                paramList.Add("@ServiceLevel", sourceDocument.ServiceLevel)
            End If

            Return paramList

        End Function

#End Region


#Region "Space Parameter Maps"

        ''' <summary>
        ''' Used by the five Space builders.
        ''' </summary>
        Private Function GetMappedSpaceParameters(space As Space, idFieldsOnly As Boolean) As Dictionary(Of String, Object)

            Dim paramList As New Dictionary(Of String, Object)
            ' @SpaceID is added before the flag test.
            paramList.Add("@SpaceID", space.SpaceID)

            If idFieldsOnly = False Then
                paramList.Add("@SortOrder", space.SortOrder)
                paramList.Add("@Title", space.Title)
                paramList.Add("@IfcGUID", space.IfcGUID)
                paramList.Add("@BodyXML", space.BodyXML)
            End If

            Return paramList

        End Function

#End Region

#Region "SpaceEntityLinkInfo Parameter Maps"

        ''' <summary>
        ''' idFieldsOnly is accepted but not read. SpaceID and EntityID are the whole row.
        ''' </summary>
        Private Function GetMappedSpaceEntityLinkInfoParameters(link As SpaceEntityLinkInfo, idFieldsOnly As Boolean) As Dictionary(Of String, Object)

            ' The flag is never tested, so every call returns SpaceID and EntityID in that order.
            Dim paramList As New Dictionary(Of String, Object)
            paramList.Add("@SpaceID", link.SpaceID)
            paramList.Add("@EntityID", link.EntityID)

            Return paramList

        End Function

#End Region

#Region " Specification Parameter Maps "

        Private Function GetMappedSpecificationParams(specification As Specification, idFieldsOnly As Boolean) As Dictionary(Of String, Object)
            Dim paramList As New Dictionary(Of String, Object)
            ' @ID is always added, so lookup, update and delete each match a single Document row.
            paramList.Add("@ID", specification.ID)

            If idFieldsOnly = False Then
                paramList.Add("@Suffix", specification.Suffix)
                paramList.Add("@DatabaseVersion", specification.DatabaseVersion)
                paramList.Add("@SoftwareVersionCreated", specification.SoftwareVersionCreated)
                paramList.Add("@SoftwareVersionLastModified", specification.SoftwareVersionLastModified)
                paramList.Add("@HeaderLeft", specification.HeaderLeft)
                paramList.Add("@HeaderMiddle", specification.HeaderMiddle)
                paramList.Add("@HeaderRight", specification.HeaderRight)
                paramList.Add("@FooterLeft", specification.FooterLeft)
                paramList.Add("@FooterMiddle", specification.FooterMiddle)
                paramList.Add("@FooterRight", specification.FooterRight)
                paramList.Add("@PrintSettings", specification.PrintSettings)
                paramList.Add("@BuildingFunction", specification.BuildingFunction)
                paramList.Add("@RIBAPlanOfWorkStage", specification.RIBAPlanOfWorkStage)
                paramList.Add("@IsDocumentProtected", specification.IsDocumentProtected)
                paramList.Add("@Currency", specification.Currency)
                paramList.Add("@ProjectStartDate", specification.ProjectStartDate)
                paramList.Add("@ProjectCompletionDate", specification.ProjectCompletionDate)
                paramList.Add("@Stage", specification.Stage)
                paramList.Add("@ContractNumber", specification.ContractNumber)
                paramList.Add("@ContractInfo", specification.ContractInfo)
                ' The key is @CreatedDate, but the value comes from DateCreated. It sits
                ' twenty-second, matching the DateCreated column's place in the INSERT.
                paramList.Add("@CreatedDate", specification.DateCreated)
                paramList.Add("@CreatedUserID", specification.CreatedUserID)
                ' IsNewBuild is added last, matching the final INSERT column.
                paramList.Add("@IsNewBuild", specification.IsNewBuild)
            End If

            Return paramList

        End Function

#End Region

#Region " ValidatePolling Parameter Maps "

        Private Function GetMappedValidatePollingParamaters(validatePolling As ValidatePolling, idFieldsOnly As Boolean) As Dictionary(Of String, Object)
            ' Any exception inside this Try is rethrown as it is, and the dispatcher's Catch then
            ' logs it.
            Try
                Dim paramList As New Dictionary(Of String, Object)
                ' @ValidatePollingID is added before the flag test.
                paramList.Add("@ValidatePollingID", validatePolling.ValidatePollingID)

                If idFieldsOnly = False Then
                    paramList.Add("@StartDate", validatePolling.StartDate)
                    paramList.Add("@StartedByUserID", validatePolling.StartedByUserID)
                    paramList.Add("@Complete", validatePolling.Complete)
                    paramList.Add("@ServerID", validatePolling.ServerID)
                End If

                Return paramList

            Catch ex As Exception
                Throw ex
            End Try
        End Function

#End Region

#Region " ValidateGuidance Parameter Maps "

        Private Function GetMappedValidateGuidanceParamaters(validateGuidance As ValidateGuidance, idFieldsOnly As Boolean) As Dictionary(Of String, Object)
            ' As in the other Try-wrapped mappers, the Catch only rethrows.
            Try
                Dim paramList As New Dictionary(Of String, Object)
                ' @ValidateGuidanceID is added before the flag test.
                paramList.Add("@ValidateGuidanceID", validateGuidance.ValidateGuidanceID)

                If idFieldsOnly = False Then
                    paramList.Add("@SourceItemID", validateGuidance.SourceItemID)
                    paramList.Add("@DocumentItemID", validateGuidance.DocumentItemID)
                    paramList.Add("@ValidateFlagType", validateGuidance.ValidateFlagType)
                    paramList.Add("@TechnicalChangeType", validateGuidance.TechnicalChangeType)
                    paramList.Add("@Title", validateGuidance.Title)
                    paramList.Add("@GuidanceXML", validateGuidance.GuidanceXML)
                    paramList.Add("@AuthorID", validateGuidance.AuthorID)
                    paramList.Add("@EditorID", validateGuidance.EditorID)
                    paramList.Add("@LastModifiedDate", validateGuidance.LastModifiedDate)
                    paramList.Add("@ValidatePollingID", validateGuidance.ValidatePollingID)
                    paramList.Add("@UpdateID", validateGuidance.UpdateID)
                    paramList.Add("@SourceType", validateGuidance.SourceType)
                End If

                Return paramList

            Catch ex As Exception
                Throw ex
            End Try
        End Function

#End Region

#Region " ManufacturerLinkInfo Parameter Maps "

        ''' <summary>
        ''' KeywordID and ManufacturerID together are the key. The three product fields are added
        ''' only for inserts.
        ''' </summary>
        Private Function GetMappedManufacturerLinkInfoParamaters(manufacturerLinkInfo As ManufacturerLinkInfo, idFieldsOnly As Boolean) As Dictionary(Of String, Object)
            ' Errors raised here rethrow unchanged to the builder, then on to the dispatcher's
            ' Catch.
            Try
                Dim paramList As New Dictionary(Of String, Object)
                ' Both ids are added before the flag test, so the key is always two entries.
                paramList.Add("@KeywordID", manufacturerLinkInfo.KeywordID)
                paramList.Add("@ManufacturerID", manufacturerLinkInfo.ManufacturerID)

                If idFieldsOnly = False Then
                    paramList.Add("@ProductReference", manufacturerLinkInfo.ProductReference)
                    paramList.Add("@Registration", manufacturerLinkInfo.Registration)
                    paramList.Add("@QUAVOVEXPlusProductXml", manufacturerLinkInfo.QUAVOVEXPlusProductXml)
                End If

                Return paramList

            Catch ex As Exception
                Throw ex
            End Try
        End Function

#End Region

#Region " LocalSuggestedValue Parameter Maps "

        ''' <summary>
        ''' KeywordID and Type are both part of the key, so both are added even when idFieldsOnly is
        ''' True.
        ''' </summary>
        Private Function GetMappedLocalSuggestedValueParameters(localSuggestedValue As LocalSuggestedValue, idFieldsOnly As Boolean) As Dictionary(Of String, Object)
            ' Errors raised here rethrow unchanged to the builder, then on to the dispatcher's
            ' Catch.
            Try
                Dim paramList As New Dictionary(Of String, Object)
                paramList.Add("@KeywordID", localSuggestedValue.KeywordID)
                paramList.Add("@Type", localSuggestedValue.Type)

                If idFieldsOnly = False Then
                    ' @SuggestedValue is the only field the flag controls.
                    paramList.Add("@SuggestedValue", localSuggestedValue.SuggestedValue)
                End If

                Return paramList

            Catch ex As Exception
                Throw ex
            End Try
        End Function

#End Region

#Region " ValidateAction Parameter Maps "

        ''' <summary>
        ''' The parameter is named ValidateAction, the same as its type, and here that name refers
        ''' to the argument.
        ''' </summary>
        Private Function GetMappedValidateActionParamaters(ValidateAction As ValidateAction, idFieldsOnly As Boolean) As Dictionary(Of String, Object)
            Try
                Dim paramList As New Dictionary(Of String, Object)
                ' @ValidateActionID is added before the flag test.
                paramList.Add("@ValidateActionID", ValidateAction.ValidateActionID)

                If idFieldsOnly = False Then
                    paramList.Add("@ItemID", ValidateAction.ItemID)
                    paramList.Add("@ParentEntityID", ValidateAction.ParentEntityID)
                    paramList.Add("@ParentSystemOrPrelimID", ValidateAction.ParentSystemOrPrelimID)
                    paramList.Add("@ParentSystemOrPrelimNotation", ValidateAction.ParentSystemOrPrelimNotation)
                    paramList.Add("@ParentKeywordID", ValidateAction.ParentKeywordID)
                    paramList.Add("@ValidateGuidanceID", ValidateAction.ValidateGuidanceID)
                    paramList.Add("@DateCreated", ValidateAction.DateCreated)
                    paramList.Add("@DateLastModified", ValidateAction.DateLastModified)
                    paramList.Add("@ActionStatus", ValidateAction.ActionStatus)
                    paramList.Add("@AdditionalInfo", ValidateAction.AdditionalInfo)
                    paramList.Add("@IsParked", ValidateAction.IsParked)
                End If

                Return paramList

            Catch ex As Exception
                Throw ex
            End Try
        End Function

#End Region

#Region " JobDetails Parameter Maps "

        ''' <summary>
        ''' Used by the JobDetails lookup and update, both of which pass True.
        ''' </summary>
        Private Function GetMappedJobDetailsParameters(jobDetails As JobDetails, idFieldsOnly As Boolean) As Dictionary(Of String, Object)
            Dim paramList As New Dictionary(Of String, Object)
            ' @ID is the key for both Specification and JobDetails, since both map to Document
            ' rows.
            paramList.Add("@ID", jobDetails.ID)

            ' With False, the eight entries would match the eight columns of the JobDetails
            ' SELECT.
            If idFieldsOnly = False Then
                paramList.Add("@ProjectNumber", jobDetails.ProjectNumber)
                paramList.Add("@Title", jobDetails.Title)
                paramList.Add("@SubTitle", jobDetails.SubTitle)
                paramList.Add("@BuildingLocation", jobDetails.BuildingLocation)
                paramList.Add("@Description", jobDetails.Description)
                paramList.Add("@BuildingTypeString", jobDetails.BuildingTypeString)
                paramList.Add("@ProjectTypeString", jobDetails.ProjectTypeString)
            End If

            Return paramList

        End Function

#End Region


#End Region

    End Class

End Namespace
