' Nested enumerations give an entity's status, the folder-icon bits of a classification item, and
' the kind of an entity. Many members are aliases that share another member's value, so every
' alias compares equal to its target. A stored number read back gives the same value whichever
' name was written. ToString or GetName on an aliased value may return any of its names, so code
' should compare values, not names as text.
Partial Public MustInherit Class Entity
    Inherits QUAVOVEXSpecObject
    Implements ICheckOutable
    Implements IHasUserGuidance

#Region "Status Enum"
    ''' <summary>
    ''' Zero is Visible, so an uninitialised EntityStatus reads as Visible and as Default, None and
    ''' the other zero aliases; Excluded sits below it at -1.
    ''' </summary>
    Public Enum EntityStatus
        Excluded = -1
        Visible = 0
        Parked = 1
        ' Other parts' names for these statuses.
        Active = Visible : Current = Visible : Available = Visible : Normal = Visible : None = Visible
        [Default] = Visible : eUnparked = Visible
        eParked = Parked : NotCurrent = Parked
        ''' <summary>
        ''' Deleted and OMExcluded carry the same value as Excluded, so a test for Deleted also
        ''' matches an item that was only excluded.
        ''' </summary>
        Deleted = Excluded : OMExcluded = Excluded
        ' Statuses that importers set and that no other name covers.
        CommandNew = 2 : OfficeMaster = 3 : PossibleDuplicate = 4
    End Enum
#End Region

#Region "Types Enum"
    ''' <summary>
    ''' The bits of a classification item's ClauseTypes that the library navigator reads for its
    ''' folder icons (1 for systems, 4 and 8 for products, as its group nodes test them).
    ''' </summary>
    <Flags>
    Public Enum enumClauseTypes
        ''' <summary>
        ''' The bits combine with Or; an item with Contract and Products holds &amp;HC (12), and a
        ''' test such as (value And Products) &lt;&gt; 0 picks out the product bit alone.
        ''' </summary>
        Specwrite = &H1
        Folder = &H2
        Contract = &H4
        Products = &H8
    End Enum

    ''' <summary>
    ''' The shown subclasses return a member here from Type, for example Execution (4) on
    ''' ExecutionEntity; 7 has no member, so converting a stored 7 gives an unnamed value rather
    ''' than an error.
    ''' </summary>
    Public Enum enumEntityType
        Generic = -1
        SystemOutline = 0
        SystemPerformance = 1
        ManufacturerProduct = 2
        Fabrication = 3
        Execution = 4
        SystemCompletion = 5
        FacilitiesManagement = 6
        Preliminary = 8
        Worksection = 9
        ' Other parts' names for the stored types.
        System = SystemOutline : SystemEntity = SystemOutline : SYSTEM_ENTITY = SystemOutline
        cawsSystem = SystemOutline : clsCAWSSystem = SystemOutline : SystemSpanOutline = SystemOutline : SystemData = SystemOutline
        SystemClause = SystemOutline : SystemParagraph = SystemOutline : ClassificationHeading = SystemOutline : Section = SystemOutline
        RootLevel = SystemOutline : Specification = SystemOutline
        Performance = SystemPerformance : cawsPerformance = SystemPerformance : SystemSpanPerformance = SystemPerformance
        PERFORMANCE_REQUIREMENT = SystemPerformance : PerformanceEntity = SystemPerformance : PerformanceClause = SystemPerformance
        SystemPerformanceData = SystemPerformance : DetailParagraph = SystemPerformance
        Product = ManufacturerProduct : Products = ManufacturerProduct : cawsProduct = ManufacturerProduct
        STANDARD_PRODUCT_ASSEMBLY = ManufacturerProduct : ProductEntity = ManufacturerProduct : ProductClause = ManufacturerProduct
        ManufacturerProductData = ManufacturerProduct
        CustomMade = Fabrication : CustomMadeProduct = Fabrication : cawsCustomMade = Fabrication : CUSTOM_CLAUSE = Fabrication
        FabricationData = Fabrication
        cawsExecution = Execution : EXECUTION_REQUIREMENT = Execution : ExecutionEntity = Execution : ExecutionClause = Execution
        ExecutionData = Execution
        Completion = SystemCompletion : cawsCompletion = SystemCompletion : SystemSpanCompletion = SystemCompletion
        SYSTEM_COMPLETION = SystemCompletion : CommisioningEntity = SystemCompletion : CompletionClause = SystemCompletion
        SystemCompletionData = SystemCompletion
        FM = FacilitiesManagement : cawsFM = FacilitiesManagement : FacilitysManagement = FacilitiesManagement
        SYSTEM_FACILITIES_MANAGEMENT = FacilitiesManagement : FacilitiesManagementEntity = FacilitiesManagement
        FacilityManagementClause = FacilitiesManagement : FacilitiesManagementData = FacilitiesManagement : FMGuidance = FacilitiesManagement
        PRELIM_CLAUSE = Preliminary : PrelimClause = Preliminary : PreliminaryClause = Preliminary : PreliminariesData = Preliminary
        ContractSpecifics = Preliminary : PrelimStandardProject = Preliminary : ProjectManagement = Preliminary
        ProjectManagementClause = Preliminary : Project = Preliminary
        ''' <summary>
        ''' Clause and its aliases are -1, the same as Generic, so each of them equals what
        ''' GenericEntity's Type returns.
        ''' </summary>
        Clause = Generic : ClauseEntity = Generic : clsCAWSClause = Generic : ksClause = Generic : QUAVOVEXClauseData = Generic
        ClauseOrBlank = Generic
        WorkSectionHeading = Preliminary
        ' Kinds the callers test for that no stored type names; numbered on from 10 (the orphan
        ' query reads 1 to 7 as system kinds).
        ContractCommons = 10 : OutputSentence = 11 : ReferenceClause = 12 : Table = 13 : IssueSheet = 14
        Schedule = 15 : Drawings = 16 : Drawing = 17 : Image = 18 : Part = 19 : Reference = 20 : Location = 21
        All = 22 : Generated = 23 : UserParagraph = 24 : UserDefined = 25 : Ign = 26 : SectionText = 27
        VirtualEntity = 28 : Keyword = 29 : NotUsed = 30 : Item = 31 : Group = 32 : SuperSystem = 33
        CategoryEntity = 34 : AssociatedEntity = 35 : RelatedEntity = 36 : Parent = 37 : ENT_SECTION = 38
        enumGroupEntity = 39 : Resource = 40
        QUAVOVEX_Systems_Information = 43 : Workshop = 44 : ContractPT = 45 : WorksectionWSPT = 46
        ''' <summary>
        ''' XsectionProduct at 50 is the highest value; a new kind given a number already used above
        ''' becomes an alias of that member rather than a separate kind.
        ''' </summary>
        Heading = 47 : ProjectSection = 48 : SubClause = 49 : XsectionProduct = 50
    End Enum
#End Region

End Class
