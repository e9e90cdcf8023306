''' <summary>
''' Maps a domain object type to a newly built repository. Every repository receives the same
''' specification and connection. Classes that derive directly from Entity share the Entity
''' repository. Every other type must match one listed type exactly, or the call fails with an
''' ArgumentException. Each call builds a fresh repository, and no instance is cached or shared
''' between calls.
''' </summary>
Public NotInheritable Class clsRepositoryFactory
    ''' <summary>
    ''' No return type is declared, so callers receive Object and must cast it to the repository
    ''' type they expect.
    ''' </summary>
    Public Shared Function GetRespositoryForObject(objType As Type, objSpec As Specification, objConnection As IDbConnection)
        ' Only the immediate base type is checked. A class derived directly from Entity gets
        ' EntityRepository. A class derived from such a subclass has that subclass as its
        ' BaseType, so it is not mapped and must be listed by itself.
        If objType.BaseType Is GetType(Entity) Then
            objType = GetType(Entity)
        End If
        ' Each Case compares Type objects, so it matches only that exact type and not its
        ' subclasses. To add a new object type, add its own Case before Case Else.
        Select Case objType
            Case GetType(Specification)
                Return New SpecificationRepository(objSpec, objConnection)
            Case GetType(Classification)
                Return New ClassificationRepository(objSpec, objConnection)
            Case GetType(UserGuidance)
                Return New UserGuidanceRepository(objSpec, objConnection)
            Case GetType(ClassificationItem)
                Return New ClassificationItemRepository(objSpec, objConnection)
            Case GetType(ClassificationItemEntityLinkInfo)
                Return New ClassificationItemEntityLinkInfoRepository(objSpec, objConnection)
            Case GetType(Entity)
                Return New EntityRepository(objSpec, objConnection)
            Case GetType(Keyword)
                Return New KeywordRepository(objSpec, objConnection)
            Case GetType(KeywordLinkInfo)
                Return New KeywordLinkInfoRepository(objSpec, objConnection)
            Case GetType(ObjectStore)
                Return New ObjectStoreRepository(objSpec, objConnection)
            Case GetType(SourceDocument)
                Return New SourceDocumentRepository(objSpec, objConnection)
            ' Some type names differ from their repository names, such as SourceDocumentCILinkInfo
            ' here and ValidatePolling below. A search by name alone will miss these pairs.
            Case GetType(SourceDocumentCILinkInfo)
                Return New SourceDocumentClassificationItemLinkInfoRepository(objSpec, objConnection)
            Case GetType(SourceDocumentEntityLinkInfo)
                Return New SourceDocumentEntityLinkInfoRepository(objSpec, objConnection)
            Case GetType(ExternalDocument)
                Return New ExternalDocumentRepository(objSpec, objConnection)
            Case GetType(EntityParentSystemLinkInfo)
                Return New EntityParentSystemLinkInfoRepository(objSpec, objConnection)
            Case GetType(Label)
                Return New LabelRepository(objSpec, objConnection)
            Case GetType(Report)
                Return New ReportRepository(objSpec, objConnection)
            Case GetType(EntityReportLinkInfo)
                Return New EntityReportLinkInfoRepository(objSpec, objConnection)
            Case GetType(LabelLinkInfo)
                Return New LabelLinkInfoRepository(objSpec, objConnection)
            Case GetType(Options)
                Return New OptionsRepository(objSpec, objConnection)
            Case GetType(ValidateAction)
                Return New ValidateActionRepository(objSpec, objConnection)
            Case GetType(ValidatePolling)
                Return New ValidatePollRepository(objSpec, objConnection)
            Case GetType(ValidateGuidance)
                Return New ValidateGuidanceRepository(objSpec, objConnection)
            Case GetType(Manufacturer)
                Return New ManufacturerRepository(objSpec, objConnection)
            Case GetType(ManufacturerLinkInfo)
                Return New ManufacturerLinkInfoRepository(objSpec, objConnection)
            Case GetType(LocalSuggestedValue)
                Return New LocalSuggestedValueRepository(objSpec, objConnection)
            Case GetType(Contract)
                Return New ContractRepository(objSpec, objConnection)
            Case GetType(ContractLinkInfo)
                Return New ContractLinkInfoRepository(objSpec, objConnection)
            Case GetType(Schedule)
                Return New ScheduleRepository(objSpec, objConnection)
            Case GetType(ScheduleLinkInfo)
                Return New ScheduleLinkInfoRepository(objSpec, objConnection)
            Case GetType(JobDetails)
                Return New JobDetailsRepository(objSpec, objConnection)
            Case GetType(DrawingAndDocument)
                Return New DrawingAndDocumentRepository(objSpec, objConnection)
            Case GetType(DrawingAndDocumentLinkInfo)
                Return New DrawingAndDocumentLinkInfoRepository(objSpec, objConnection)
            Case GetType(Space)
                Return New SpaceRepository(objSpec, objConnection)
            Case GetType(SpaceEntityLinkInfo)
                Return New SpaceEntityLinkInfoRepository(objSpec, objConnection)
            Case GetType(PrintReport)
                Return New PrintReportRepository(objSpec, objConnection)
            ' Types with no mapping throw an ArgumentException instead of returning Nothing, so
            ' callers never receive an empty repository.
            Case Else
                Throw New ArgumentException("Cannot find repository for specified type of object")
        End Select
    End Function
End Class
