' Holds the data that one tree node keeps in its Tag, so the tree can be walked and acted on
' without reloading the group, sub group, work section, clause and contract objects behind each
' node. Shared Create functions build a tag either straight from a classification or entity
' object, or by copying the group, sub group and work section fields from the Tags of the parent
' tree nodes, so a parent's tag has to be attached before its children are built. Where source
' documents are read, their service levels are combined with a bitwise Or into ServiceLevel, and
' work section creators also keep each document in WorksectionSourceDocuments. ToString gives a
' readable label for work section and clause tags, and Clone makes a shallow copy.
Imports DorvaBex
Imports ElteNex
Imports ElteNex.QUAVOVEXOnlineService
Imports FenneTro.SearchService
Imports QUAVOVEXLogging
''' <summary>
''' Tag Object associated with Eaxh QUAVOVEX Navigator Node.
''' Designed to store enough information so that we do not have to deal with Clasification Item objects in most of the places in the navigator, and also it enables us to avoid loading complete work section and clause objects in the navigator.
''' <remarks>
''' NOTE: Any changes to this class should also be updated in MasterDocument's NavigatorInfoTag class.
''' </remarks>
''' </summary>
''' <remarks></remarks>
Public Class QUAVOVEXNavigatorNodeTag
    Implements ICloneable
    ''' <summary>
    ''' Public constants for fixed node captions; nothing in the code below reads them.
    ''' </summary>
    Public Const JOB_NODE_TEXT As String = "This job"
    Public Const OFFICE_MASTER_NODE_TEXT As String = "This Office Master"

#Region " Enumerations "
    ''' <summary>
    ''' The members take 0, 1 and 2, and Both is 1 Or 2 = 3, so a value can be tested bit by bit:
    ''' Both And ContractSpecific gives 2, which is non-zero, while NoPMContent And anything gives
    ''' 0.
    ''' </summary>
    Public Enum PrelimChildItemsType
        NoPMContent
        ContractCommon
        ContractSpecific
        Both = ContractCommon Or ContractSpecific
    End Enum
    ''' <summary>
    ''' Plain sequential values 0, 1 and 2 that are not meant to be combined; the property that
    ''' holds one is Nullable, so Nothing is distinct from NoOMContent.
    ''' </summary>
    Public Enum ChildItemOM
        NoOMContent
        DraftOMContent
        PublishedOMContent
    End Enum
    ''' <summary>
    ''' Node Types in the Navigator.
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum NodeTypes
        Group
        ''' <summary>
        ''' Group through SpecClause number 0 to 10 in order, so Group is 0, and a freshly
        ''' constructed tag reads as Group until NodeType is assigned.
        ''' </summary>
        SubGroup
        WorkSection
        System
        Clause
        Contract
        SpecGroup
        SpecSubGroup
        SpecWorkSection
        SpecSystem
        SpecClause
        ' The names the host (014) uses for the same node types.
        CAWSGroupNode = Group
        ''' <summary>
        ''' Each alias has the same underlying value as the member it names, so = comparisons and
        ''' Select Case cannot tell, for example, ProductNode from Clause, and ToString on such a
        ''' value may print either name.
        ''' </summary>
        CAWSSubGroupNode = SubGroup
        CAWSWorkSectionNode = WorkSection
        SystemNode = System
        ProductNode = Clause
        OfficeMastersSystem = System
        OfficeMastersClause = Clause
        EditableWorkSectionItemClause = Clause
        ' A clause of this job, picked to be linked to a schedule.
        ScheduleEntity = SpecClause
    End Enum
#End Region

#Region " Members "
    ''' <summary>
    ''' Defaults to Group (0) because the constructor does not set it; each Create function assigns
    ''' it first.
    ''' </summary>
    Private _NodeType As NodeTypes
    Private _Group As String
    Private _GroupName As String
    Private _GroupGuidanceID As String
    Private _GroupClassificationItemID As Guid
    Private _SubGroup As String
    Private _SubGroupName As String
    Private _SubGroupGuidanceID As String
    Private _SubGroupClassificationItemID As Guid
    Private _WorkSection As String
    Private _WorkSectionName As String
    Private _WorkSectionGuidanceID As String
    Private _WorkSectionClassificationItemID As Guid
    Private _WorkSectionIsEditable As Boolean
    Private _ClauseNumber As String
    Private _ClauseName As String
    Private _ClauseSortOrder As Integer
    ''' <summary>
    ''' Nullable so a clause with no known modification date stays Nothing rather than taking Date's
    ''' default.
    ''' </summary>
    Private _ClauseLastModified As Nullable(Of Date)
    Private _ClauseGuidanceID As String
    Private _ClassificationItemType As ClassificationItem.ClassificationItemType
    ''' <summary>
    ''' Filled by the creators that work from an EntityClassificationItem; the search-result creator
    ''' fills it with a new item built from search fields.
    ''' </summary>
    Private _ClauseObject As EntityClassificationItem
    ''' <summary>
    ''' Filled only by CreateSpecClauseTag, which works from an Entity instead of an
    ''' EntityClassificationItem.
    ''' </summary>
    Private _ClauseSpecObject As Entity
    Private _ClausePrimaryClassificationItemID As Guid
    Private _ClauseID As Guid
    ''' <summary>
    ''' A bit mask: creators Or together the service level of every source document they read, so
    ''' duplicate levels do not add up.
    ''' </summary>
    Private _ServiceLevel As Integer
    ''' <summary>
    ''' Created empty in the constructor so creators can Add to it without a Nothing check.
    ''' </summary>
    Private _WorksectionSourceDocuments As List(Of SourceDocumentTag)
    Private _IsOfficeMaster As Boolean
    Private _IsPublishedOfficeMaster As Boolean
    Private _OfficeMasterNeedsValidate As Boolean
    ''' <summary>
    ''' Nullable so that Nothing marks a tag whose creator did not copy a clause type value.
    ''' </summary>
    Private _ClauseTypes As Nullable(Of Integer)
    Private _ChildItemOMContent As Nullable(Of ChildItemOM)
    Private _PrelimChildItemsTypes As PrelimChildItemsType
    Private _OMClauseTypes As Nullable(Of Integer)
    Private _LocalSpecEntityID As Guid
    Private _OMPMClauseNumber As Nullable(Of Integer)
    Private _ContractCode As String
    Private _ContractObject As SuggestedContract
    ''' <summary>
    ''' Not created in the constructor, so it reads Nothing until a caller assigns a list.
    ''' </summary>
    Private _OfficeMasterTags As List(Of String)
#End Region

    Public Sub New()
        ' Only this list is created here; every other reference-type field starts as Nothing.
        WorksectionSourceDocuments = New List(Of SourceDocumentTag)
    End Sub

#Region " Properties "
    ''' <summary>
    ''' The Navigator node type.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NodeType() As NodeTypes
        Get
            Return _NodeType
        End Get
        Set(ByVal value As NodeTypes)
            _NodeType = value
        End Set
    End Property
    ''' <summary>
    ''' The Group For the current work section. Null for Contracts
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Group() As String
        Get
            ' CreateContractTag copies this from the group node's tag, so contract tags carry it
            ' as well; CreateSpecClauseTag and CreateClauseTagForSearchResult take it from the
            ' first segment of a notation string.
            Return _Group
        End Get
        Set(ByVal value As String)
            _Group = value
        End Set
    End Property
    ''' <summary>
    ''' The Displayable Title of the current group. Null for Contracts
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property GroupName() As String
        Get
            Return _GroupName
        End Get
        Set(ByVal value As String)
            _GroupName = value
        End Set
    End Property
    ''' <summary>
    ''' The Guidance ID for the group. Null for Contracts
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property GroupGuidanceID() As String
        Get
            Return _GroupGuidanceID
        End Get
        Set(ByVal value As String)
            _GroupGuidanceID = value
        End Set
    End Property
    ''' <summary>
    ''' The Classification ItemID for the Group of the current work section. Null for Contracts.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property GroupClassificationItemID() As Guid
        Get
            ' Guid is a value type, so an unset ID reads as Guid.Empty rather than Nothing;
            ' CreateSpecClauseTag and CreateClauseTagForSearchResult, for example, leave it unset.
            Return _GroupClassificationItemID
        End Get
        Set(ByVal value As Guid)
            _GroupClassificationItemID = value
        End Set
    End Property
    ''' <summary>
    ''' The sub group number for the current work section. Null for contracts.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SubGroup() As String
        Get
            Return _SubGroup
        End Get
        Set(ByVal value As String)
            _SubGroup = value
        End Set
    End Property
    ''' <summary>
    ''' The Title for the Sub Group that the work section is a member of. Null for contracts.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SubGroupName() As String
        Get
            Return _SubGroupName
        End Get
        Set(ByVal value As String)
            _SubGroupName = value
        End Set
    End Property
    ''' <summary>
    ''' The Guidance ID for the sub group containing the work section. Null for contracts.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SubGroupGuidanceID() As String
        Get
            Return _SubGroupGuidanceID
        End Get
        Set(ByVal value As String)
            _SubGroupGuidanceID = value
        End Set
    End Property
    ''' <summary>
    ''' The Classification Item ID for the Sub Group containing the work section. Null for contracts.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SubGroupClassificationItemID() As Guid
        Get
            Return _SubGroupClassificationItemID
        End Get
        Set(ByVal value As Guid)
            _SubGroupClassificationItemID = value
        End Set
    End Property
    ''' <summary>
    ''' The Work Section Number. Null for sub group or contracts.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property WorkSection() As String
        Get
            ' Taken from the work section object, from a parent node's tag, or from the third
            ' segment of a notation string, depending on which creator built the tag.
            Return _WorkSection
        End Get
        Set(ByVal value As String)
            _WorkSection = value
        End Set
    End Property
    ''' <summary>
    ''' The Work Section Title. Null for Sub Group or Contract.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property WorkSectionName() As String
        Get
            Return _WorkSectionName
        End Get
        Set(ByVal value As String)
            _WorkSectionName = value
        End Set
    End Property
    ''' <summary>
    ''' Guidance ID for the Work Section. Null for Sub Group or Contract.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property WorkSectionGuidanceID() As String
        Get
            Return _WorkSectionGuidanceID
        End Get
        Set(ByVal value As String)
            _WorkSectionGuidanceID = value
        End Set
    End Property
    ''' <summary>
    ''' Classification ItemID for the work section.  Null for Sub Group or Contract.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property WorkSectionClassificationItemID() As Guid
        Get
            Return _WorkSectionClassificationItemID
        End Get
        Set(ByVal value As Guid)
            _WorkSectionClassificationItemID = value
        End Set
    End Property
    ''' <summary>
    ''' True when the creator judged the work section editable; the work section creators decide
    ''' this from ClassificationItemType, while the spec creators copy IsEditableWorksection from
    ''' the item.
    ''' </summary>
    Public Property WorkSectionIsEditable() As Boolean
        Get
            Return _WorkSectionIsEditable
        End Get
        Set(ByVal value As Boolean)
            _WorkSectionIsEditable = value
        End Set
    End Property
    ''' <summary>
    ''' The Clause Number.  Null for Worksections, Contracts, Or Subgroups.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ClauseNumber() As String
        Get
            ' CreateSpecClauseTag fills this from the entity's short notation, and
            ' CreateEntityTagFromWorkSectionTag from the last part of the entity notation.
            Return _ClauseNumber
        End Get
        Set(ByVal value As String)
            _ClauseNumber = value
        End Set
    End Property
    ''' <summary>
    ''' The Clause Name. Null for worksections, Contracts, Or SubGroups.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ClauseName() As String
        Get
            Return _ClauseName
        End Get
        Set(ByVal value As String)
            _ClauseName = value
        End Set
    End Property
    ''' <summary>
    ''' The Clause Sort Order so that the clauses display properly as child items if they are not alpahbetically ordered.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ClauseSortOrder() As Integer
        Get
            ' Stays 0 for tags whose creator has no sort order to copy, such as spec clause and
            ' search result tags.
            Return _ClauseSortOrder
        End Get
        Set(ByVal value As Integer)
            _ClauseSortOrder = value
        End Set
    End Property
    ''' <summary>
    ''' The Date the Clause was last Modified.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ClauseLastModified() As Nullable(Of Date)
        Get
            Return _ClauseLastModified
        End Get
        Set(ByVal value As Nullable(Of Date))
            _ClauseLastModified = value
        End Set
    End Property
    ''' <summary>
    ''' Guidance ID for the Clause. Null for worksection and contracts and subgroups.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ClauseGuidanceID() As String
        Get
            Return _ClauseGuidanceID
        End Get
        Set(ByVal value As String)
            _ClauseGuidanceID = value
        End Set
    End Property
    ''' <summary>
    ''' The Classification Item Enumeration type for the entity classification item.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ClassificationItemType() As ClassificationItem.ClassificationItemType
        Get
            Return _ClassificationItemType
        End Get
        Set(ByVal value As ClassificationItem.ClassificationItemType)
            _ClassificationItemType = value
        End Set
    End Property
    ''' <summary>
    ''' The Clause Object of Type EntityClassificationItem
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ClauseObject() As EntityClassificationItem
        Get
            ' For search result tags this is a new object holding only the few fields the search
            ' document supplies, not one loaded from the store.
            Return _ClauseObject
        End Get
        Set(ByVal value As EntityClassificationItem)
            _ClauseObject = value
        End Set
    End Property
    ''' <summary>
    ''' The specifier clause object.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ClauseSpecObject() As Entity
        Get
            Return _ClauseSpecObject
        End Get
        Set(ByVal value As Entity)
            _ClauseSpecObject = value
        End Set
    End Property
    ''' <summary>
    ''' The Primary Classification Item ID for the Clause.  Null for Worksections, Contracts, Subgroups.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ClausePrimaryClassificationItemID() As Guid
        Get
            Return _ClausePrimaryClassificationItemID
        End Get
        Set(ByVal value As Guid)
            _ClausePrimaryClassificationItemID = value
        End Set
    End Property
    ''' <summary>
    ''' Entity ID for the clause.  Null for Worksections, Contracts, Subgroups.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ClauseID() As Guid
        Get
            Return _ClauseID
        End Get
        Set(ByVal value As Guid)
            _ClauseID = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the Or of the source document service levels the creator read; for example levels 1
    ''' and 4 give 5, and a tag with no source documents gets 0, except where a creator copies
    ''' ServiceLevels or GetTotalServiceLevel from the item.
    ''' </summary>
    Public Property ServiceLevel() As Integer
        Get
            Return _ServiceLevel
        End Get
        Set(ByVal value As Integer)
            _ServiceLevel = value
        End Set
    End Property
    ''' <summary>
    ''' The combined servicel level info for the contents of a worksection.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property WorksectionSourceDocuments() As List(Of SourceDocumentTag)
        Get
            ' Work section creators add one entry per source document they read; the clause
            ' creators leave it empty and only fold the levels into ServiceLevel.
            Return _WorksectionSourceDocuments
        End Get
        Set(ByVal value As List(Of SourceDocumentTag))
            _WorksectionSourceDocuments = value
        End Set
    End Property
    ''' <summary>
    ''' Boolean flag defining whether this node is the office master parent or not.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsOfficeMaster() As Boolean
        Get
            Return _IsOfficeMaster
        End Get
        Set(ByVal value As Boolean)
            _IsOfficeMaster = value
        End Set
    End Property
    ''' <summary>
    ''' Boolean flag for marking the office master as published or draft.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsPublishedOfficeMaster() As Boolean
        Get
            Return _IsPublishedOfficeMaster
        End Get
        Set(ByVal value As Boolean)
            _IsPublishedOfficeMaster = value
        End Set
    End Property
    ''' <summary>
    ''' Boolean flag for marking the office master as needing revalidation
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OfficeMasterNeedsValidate() As Boolean
        Get
            Return _OfficeMasterNeedsValidate
        End Get
        Set(ByVal value As Boolean)
            _OfficeMasterNeedsValidate = value
        End Set
    End Property
    ''' <summary>
    ''' Group, sub group and work section creators copy the item's ClauseTypes here;
    ''' CreateSystemEntityTag and CreateEntityTag set it only when the entity's Type equals 8, and
    ''' otherwise it stays Nothing.
    ''' </summary>
    Public Property ClauseTypes() As Nullable(Of Integer)
        Get
            Return _ClauseTypes
        End Get
        Set(value As Nullable(Of Integer))
            _ClauseTypes = value
        End Set
    End Property
    ''' <summary>
    ''' Nothing means no content state has been assigned, which is distinct from NoOMContent.
    ''' </summary>
    Public Property ChildItemOMContent() As Nullable(Of ChildItemOM)
        Get
            Return _ChildItemOMContent
        End Get
        Set(value As Nullable(Of ChildItemOM))
            _ChildItemOMContent = value
        End Set
    End Property
    ''' <summary>
    ''' The type determining the content of the Prelim Items. 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PrelimChildItemsTypes() As PrelimChildItemsType
        Get
            ' Defaults to NoPMContent (0) when not assigned.
            Return _PrelimChildItemsTypes
        End Get
        Set(value As PrelimChildItemsType)
            _PrelimChildItemsTypes = value
        End Set
    End Property
    ''' <summary>
    ''' Nullable like ClauseTypes, so Nothing marks a value that has not been assigned.
    ''' </summary>
    Public Property OMClauseTypes() As Nullable(Of Integer)
        Get
            Return _OMClauseTypes
        End Get
        Set(value As Nullable(Of Integer))
            _OMClauseTypes = value
        End Set
    End Property
    ''' <summary>
    ''' The unique entity ID corresponding to the local specifier entity.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property LocalSpecEntityID() As Guid
        Get
            Return _LocalSpecEntityID
        End Get
        Set(value As Guid)
            _LocalSpecEntityID = value
        End Set
    End Property
    ''' <summary>
    ''' The Clause number of a PM Type clause in the OM.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OMPMClauseNumber() As Nullable(Of Integer)
        Get
            Return _OMPMClauseNumber
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _OMPMClauseNumber = value
        End Set
    End Property
    ''' <summary>
    ''' The Contract code for contract nodes.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ContractCode() As String
        Get
            Return _ContractCode
        End Get
        Set(ByVal value As String)
            _ContractCode = value
        End Set
    End Property
    ''' <summary>
    ''' The Contract Object for the current contract node.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ContractObject() As SuggestedContract
        Get
            Return _ContractObject
        End Get
        Set(ByVal value As SuggestedContract)
            _ContractObject = value
        End Set
    End Property
    ''' <summary>
    ''' Office master level tags Applicable to the node.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OfficeMasterTags() As List(Of String)
        Get
            ' Reads Nothing until assigned, because the constructor does not create a list for it.
            Return _OfficeMasterTags
        End Get
        Set(ByVal value As List(Of String))
            _OfficeMasterTags = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Builds a root group tag straight from the group item; ServiceLevel and ClauseTypes are
    ''' copied as they are rather than combined from source documents.
    ''' </summary>
    Public Shared Function CreateGroupTag(ByVal objGroup As GroupClassificationItem) As QUAVOVEXNavigatorNodeTag
        Return New QUAVOVEXNavigatorNodeTag With {.NodeType = NodeTypes.Group,
                                                .Group = objGroup.Group,
                                                .GroupName = objGroup.Title,
                                                .GroupGuidanceID = objGroup.GuidanceID,
                                                .GroupClassificationItemID = objGroup.GroupClassificationItemID,
                                                .ServiceLevel = objGroup.ServiceLevels,
                                                .ClauseTypes = objGroup.ClauseTypes}
    End Function

    ''' <summary>
    ''' The group code comes from the item's short notation, and the service level from
    ''' GetTotalServiceLevel; ClauseTypes is left Nothing.
    ''' </summary>
    Public Shared Function CreateSpecGroupTag(ByVal objGroup As ClassificationItem) As QUAVOVEXNavigatorNodeTag
        Return New QUAVOVEXNavigatorNodeTag With {.NodeType = NodeTypes.SpecGroup,
                                                .Group = objGroup.CAWSNotationShort,
                                                .GroupName = objGroup.Title,
                                                .GroupGuidanceID = objGroup.GuidanceID,
                                                .GroupClassificationItemID = objGroup.ClassificationItemID,
                                                .ServiceLevel = objGroup.GetTotalServiceLevel()}
    End Function

    ''' <summary>
    ''' The given tree node must be the group node whose Tag is a tag of this class; otherwise
    ''' TryCast yields Nothing and reading its fields throws a NullReferenceException.
    ''' </summary>
    Public Shared Function CreateSubGroupTag(ByVal objParentTag As DevComponents.AdvTree.Node, ByVal objSubGroup As SubGroupClassificationItem) As QUAVOVEXNavigatorNodeTag
        Dim objParentNodeTag As QUAVOVEXNavigatorNodeTag = TryCast(objParentTag.Tag, QUAVOVEXNavigatorNodeTag)

        Return New QUAVOVEXNavigatorNodeTag With {.NodeType = NodeTypes.SubGroup,
                                                .Group = objParentNodeTag.Group,
                                                .GroupName = objParentNodeTag.GroupName,
                                                .GroupGuidanceID = objParentNodeTag.GroupGuidanceID,
                                                .GroupClassificationItemID = objParentNodeTag.GroupClassificationItemID,
                                                .SubGroup = objSubGroup.SubGroup,
                                                .SubGroupName = objSubGroup.Title,
                                                .SubGroupGuidanceID = objSubGroup.GuidanceID,
                                                .SubGroupClassificationItemID = objSubGroup.SubGroupClassificationItemID,
                                                .ServiceLevel = objSubGroup.ServiceLevels,
                                                .ClauseTypes = objSubGroup.ClauseTypes}
    End Function

    ''' <summary>
    ''' Same parent rule as CreateSubGroupTag: the group fields are copied from the parent node's
    ''' tag, while the sub group fields come from the classification item's short notation, title,
    ''' guidance ID and ID.
    ''' </summary>
    Public Shared Function CreateSpecSubGroupTag(ByVal objParentTag As DevComponents.AdvTree.Node, ByVal objSubGroup As ClassificationItem) As QUAVOVEXNavigatorNodeTag
        Dim objParentNodeTag As QUAVOVEXNavigatorNodeTag = TryCast(objParentTag.Tag, QUAVOVEXNavigatorNodeTag)

        Return New QUAVOVEXNavigatorNodeTag With {.NodeType = NodeTypes.SpecSubGroup,
                                                .Group = objParentNodeTag.Group,
                                                .GroupName = objParentNodeTag.GroupName,
                                                .GroupGuidanceID = objParentNodeTag.GroupGuidanceID,
                                                .GroupClassificationItemID = objParentNodeTag.GroupClassificationItemID,
                                                .SubGroup = objSubGroup.CAWSNotationShort,
                                                .SubGroupName = objSubGroup.Title,
                                                .SubGroupGuidanceID = objSubGroup.GuidanceID,
                                                .SubGroupClassificationItemID = objSubGroup.ClassificationItemID,
                                                .ServiceLevel = objSubGroup.GetTotalServiceLevel()}
    End Function

    ''' <summary>
    ''' Expects the sub group node: its Tag supplies the sub group fields and its Parent's Tag the
    ''' group fields, so both nodes must already carry tags of this class.
    ''' </summary>
    Public Shared Function CreateWorkSectionTag(ByVal objParentTag As DevComponents.AdvTree.Node,
                                                ByVal objWorkSection As WorkSectionClassificationItem) As QUAVOVEXNavigatorNodeTag
        Dim objGroupNodeTag As QUAVOVEXNavigatorNodeTag = TryCast(objParentTag.Parent.Tag, QUAVOVEXNavigatorNodeTag)
        Dim objSubGroupNodeTag As QUAVOVEXNavigatorNodeTag = TryCast(objParentTag.Tag, QUAVOVEXNavigatorNodeTag)

        Dim objNavigatorNodeTag As QUAVOVEXNavigatorNodeTag = New QUAVOVEXNavigatorNodeTag With {.NodeType = NodeTypes.WorkSection,
                                                                                        .Group = objGroupNodeTag.Group,
                                                                                        .GroupName = objGroupNodeTag.GroupName,
                                                                                        .GroupGuidanceID = objGroupNodeTag.GroupGuidanceID,
                                                                                        .GroupClassificationItemID = objGroupNodeTag.GroupClassificationItemID,
                                                                                        .SubGroup = objSubGroupNodeTag.SubGroup,
                                                                                        .SubGroupName = objSubGroupNodeTag.SubGroupName,
                                                                                        .SubGroupGuidanceID = objSubGroupNodeTag.SubGroupGuidanceID,
                                                                                        .SubGroupClassificationItemID = objSubGroupNodeTag.SubGroupClassificationItemID,
                                                                                        .WorkSection = objWorkSection.WorkSection,
                                                                                        .WorkSectionName = objWorkSection.Title,
                                                                                        .WorkSectionGuidanceID = objWorkSection.GuidanceID,
                                                                                        .WorkSectionClassificationItemID = objWorkSection.WorkSectionClassificationItemID}
        ' Type is nullable, and a missing value becomes the enum's zero value before the
        ' editability check below.
        objNavigatorNodeTag.ClassificationItemType = objWorkSection.Type.GetValueOrDefault
        ' Editable only for the three listed work section types; for any other type
        ' WorkSectionIsEditable keeps its default False.
        If objNavigatorNodeTag.ClassificationItemType = ClassificationItem.ClassificationItemType.WSLinkableWS Or
                    objNavigatorNodeTag.ClassificationItemType = ClassificationItem.ClassificationItemType.LinkableWS Or
                    objNavigatorNodeTag.ClassificationItemType = ClassificationItem.ClassificationItemType.NonLinkableWS Then
            objNavigatorNodeTag.WorkSectionIsEditable = True
        End If
        Dim intServiceLevel As Integer = 0
        ' Each source document is both kept in the list and folded into the mask; for example
        ' documents with levels 1, 2 and 2 give 1 Or 2 Or 2 = 3, and three list entries.
        If Not objWorkSection.SourceDocuments Is Nothing AndAlso objWorkSection.SourceDocuments.Count > 0 Then
            For Each objSourceDocumentInfo As SourceDocumentInfo In objWorkSection.SourceDocuments
                objNavigatorNodeTag.WorksectionSourceDocuments.Add(New SourceDocumentTag With {.SourceID = objSourceDocumentInfo.SourceID,
                                                                                               .Title = objSourceDocumentInfo.Title,
                                                                                               .ServiceLevel = objSourceDocumentInfo.ServiceLevel})

                intServiceLevel = intServiceLevel Or objSourceDocumentInfo.ServiceLevel
            Next
        Else
            ' With no source documents this work section creator falls back to the item's own
            ' ServiceLevels instead of leaving 0.
            intServiceLevel = objWorkSection.ServiceLevels
        End If
        objNavigatorNodeTag.ServiceLevel = intServiceLevel
        ' Copied whether or not it has a value, so a Nothing ClauseTypes on the item stays Nothing
        ' on the tag.
        objNavigatorNodeTag.ClauseTypes = objWorkSection.ClauseTypes
        Return objNavigatorNodeTag
    End Function

    ''' <summary>
    ''' Takes the group and sub group fields from the work section item itself, so no tree node is
    ''' needed.
    ''' </summary>
    Public Shared Function CreateWorkSectionTagForWorkSectionClassificationItem(
                                                ByVal objWorkSection As WorkSectionClassificationItem) As QUAVOVEXNavigatorNodeTag

        Dim objNavigatorNodeTag As QUAVOVEXNavigatorNodeTag = New QUAVOVEXNavigatorNodeTag With {.NodeType = NodeTypes.WorkSection,
                                                                                        .Group = objWorkSection.Group,
                                                                                        .GroupName = objWorkSection.GroupName,
                                                                                        .GroupGuidanceID = objWorkSection.GroupGuidanceID,
                                                                                        .GroupClassificationItemID = objWorkSection.GroupClassificationItemID,
                                                                                        .SubGroup = objWorkSection.SubGroup,
                                                                                        .SubGroupName = objWorkSection.SubGroupName,
                                                                                        .SubGroupGuidanceID = objWorkSection.SubGroupGuidanceID,
                                                                                        .SubGroupClassificationItemID = objWorkSection.SubGroupClassificationItemID,
                                                                                        .WorkSection = objWorkSection.WorkSection,
                                                                                        .WorkSectionName = objWorkSection.Title,
                                                                                        .WorkSectionGuidanceID = objWorkSection.GuidanceID,
                                                                                        .WorkSectionClassificationItemID = objWorkSection.WorkSectionClassificationItemID}
        ' Same editability rule as the tree-based overload: only the three listed types make the
        ' work section editable.
        objNavigatorNodeTag.ClassificationItemType = objWorkSection.Type.GetValueOrDefault
        If objNavigatorNodeTag.ClassificationItemType = ClassificationItem.ClassificationItemType.WSLinkableWS Or
                    objNavigatorNodeTag.ClassificationItemType = ClassificationItem.ClassificationItemType.LinkableWS Or
                    objNavigatorNodeTag.ClassificationItemType = ClassificationItem.ClassificationItemType.NonLinkableWS Then
            objNavigatorNodeTag.WorkSectionIsEditable = True
        End If
        Dim intServiceLevel As Integer = 0
        ' Unlike the tree-based overload there is no fallback here, so a work section with no
        ' source documents ends with ServiceLevel 0.
        If Not objWorkSection.SourceDocuments Is Nothing AndAlso objWorkSection.SourceDocuments.Count > 0 Then
            For Each objSourceDocumentInfo As SourceDocumentInfo In objWorkSection.SourceDocuments
                objNavigatorNodeTag.WorksectionSourceDocuments.Add(New SourceDocumentTag With {.SourceID = objSourceDocumentInfo.SourceID,
                                                                                               .Title = objSourceDocumentInfo.Title,
                                                                                               .ServiceLevel = objSourceDocumentInfo.ServiceLevel})

                intServiceLevel = intServiceLevel Or objSourceDocumentInfo.ServiceLevel
            Next
        End If
        objNavigatorNodeTag.ServiceLevel = intServiceLevel
        objNavigatorNodeTag.ClauseTypes = objWorkSection.ClauseTypes
        Return objNavigatorNodeTag
    End Function

    ''' <summary>
    ''' The parent node must be the spec sub group node with the spec group node above it; the type
    ''' and editability are copied from the item rather than worked out from the type.
    ''' </summary>
    Public Shared Function CreateSpecWorkSectionTag(ByVal objParentTag As DevComponents.AdvTree.Node,
                                                ByVal objWorkSection As ClassificationItem) As QUAVOVEXNavigatorNodeTag
        Dim objGroupNodeTag As QUAVOVEXNavigatorNodeTag = TryCast(objParentTag.Parent.Tag, QUAVOVEXNavigatorNodeTag)
        Dim objSubGroupNodeTag As QUAVOVEXNavigatorNodeTag = TryCast(objParentTag.Tag, QUAVOVEXNavigatorNodeTag)

        Dim objNavigatorNodeTag As QUAVOVEXNavigatorNodeTag = New QUAVOVEXNavigatorNodeTag With {.NodeType = NodeTypes.SpecWorkSection,
                                                                                        .Group = objGroupNodeTag.Group,
                                                                                        .GroupName = objGroupNodeTag.GroupName,
                                                                                        .GroupGuidanceID = objGroupNodeTag.GroupGuidanceID,
                                                                                        .GroupClassificationItemID = objGroupNodeTag.GroupClassificationItemID,
                                                                                        .SubGroup = objSubGroupNodeTag.SubGroup,
                                                                                        .SubGroupName = objSubGroupNodeTag.SubGroupName,
                                                                                        .SubGroupGuidanceID = objSubGroupNodeTag.SubGroupGuidanceID,
                                                                                        .SubGroupClassificationItemID = objSubGroupNodeTag.SubGroupClassificationItemID,
                                                                                        .WorkSection = objWorkSection.CAWSNotationShort,
                                                                                        .WorkSectionName = objWorkSection.Title,
                                                                                        .WorkSectionGuidanceID = objWorkSection.GuidanceID,
                                                                                        .WorkSectionClassificationItemID = objWorkSection.ClassificationItemID,
                                                                                        .ClassificationItemType = objWorkSection.Type,
                                                                                        .WorkSectionIsEditable = objWorkSection.IsEditableWorksection}
        Dim intServiceLevel As Integer = 0
        ' The item returns link records, each of which may or may not carry a loaded source
        ' document.
        Dim objSourceDocumentCILinks() As SourceDocumentCILinkInfo = objWorkSection.GetSourceDocuments
        If Not objSourceDocumentCILinks Is Nothing AndAlso objSourceDocumentCILinks.Any Then
            For Each objSourceDocumentCILink As SourceDocumentCILinkInfo In objSourceDocumentCILinks
                ' SourceID comes from the CI link here, while Title and ServiceLevel come from
                ' its SourceDocumentLink. Links without a loaded source document are skipped.
                If objSourceDocumentCILink.SourceDocumentLink IsNot Nothing Then
                    objNavigatorNodeTag.WorksectionSourceDocuments.Add(New SourceDocumentTag With {.SourceID = objSourceDocumentCILink.SourceID,
                                                                                                   .Title = objSourceDocumentCILink.SourceDocumentLink.Title,
                                                                                                   .ServiceLevel = objSourceDocumentCILink.SourceDocumentLink.ServiceLevel})

                    intServiceLevel = intServiceLevel Or objSourceDocumentCILink.SourceDocumentLink.ServiceLevel
                End If
            Next
        End If
        ' Links without a loaded source document add nothing, so if none are loaded the tag ends
        ' with ServiceLevel 0 and an empty list.
        objNavigatorNodeTag.ServiceLevel = intServiceLevel
        Return objNavigatorNodeTag
    End Function

    ''' <summary>
    ''' Replaces the source documents of an existing work section tag with the given ones and
    ''' recombines its service level from them.
    ''' </summary>
    Public Shared Sub UpdateWorkSectionTagServiceLevel(ByRef objWorkSectionNodeInfo As QUAVOVEXNavigatorNodeTag,
                                                       ByVal objSourceDocuments() As SourceDocumentInfo)
        ' Any exception is logged as a warning and not rethrown, so the caller cannot tell from
        ' the call whether the update finished.
        Try
            Dim intServiceLevel As Integer = 0
            ' Clearing first means that passing Nothing or an empty array leaves the tag with no
            ' source documents, and ServiceLevel is then set to 0 below.
            objWorkSectionNodeInfo.WorksectionSourceDocuments.Clear()
            If Not objSourceDocuments Is Nothing AndAlso objSourceDocuments.Count > 0 Then
                For Each objSourceDocumentInfo As SourceDocumentInfo In objSourceDocuments
                    ' The list is cleared first, so it holds only this call's documents,
                    ' matching the ServiceLevel recomputed from them.
                    objWorkSectionNodeInfo.WorksectionSourceDocuments.Add(New SourceDocumentTag With {.SourceID = objSourceDocumentInfo.SourceID,
                                                                                                         .Title = objSourceDocumentInfo.Title,
                                                                                                         .ServiceLevel = objSourceDocumentInfo.ServiceLevel})

                    intServiceLevel = intServiceLevel Or objSourceDocumentInfo.ServiceLevel
                Next
            End If
            ' Assigned only after the loop, so if an exception stops the loop part way the list
            ' holds the documents added so far while ServiceLevel keeps its previous value.
            objWorkSectionNodeInfo.ServiceLevel = intServiceLevel
        Catch ex As Exception
            ' Only the exception message is logged; the stack trace is not written.
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Warning, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the same fields as CreateWorkSectionTagForWorkSectionClassificationItem, taking the
    ''' group and sub group data from the item and leaving ServiceLevel 0 when there are no source
    ''' documents.
    ''' </summary>
    Public Shared Function CreateWorkSectionTag(ByVal objWorkSection As WorkSectionClassificationItem) As QUAVOVEXNavigatorNodeTag
        Dim objNavigatorNodeTag As QUAVOVEXNavigatorNodeTag = New QUAVOVEXNavigatorNodeTag With {.NodeType = NodeTypes.WorkSection,
                                                                                        .Group = objWorkSection.Group,
                                                                                        .GroupName = objWorkSection.GroupName,
                                                                                        .GroupGuidanceID = objWorkSection.GroupGuidanceID,
                                                                                        .GroupClassificationItemID = objWorkSection.GroupClassificationItemID,
                                                                                        .SubGroup = objWorkSection.SubGroup,
                                                                                        .SubGroupName = objWorkSection.SubGroupName,
                                                                                        .SubGroupGuidanceID = objWorkSection.SubGroupGuidanceID,
                                                                                        .SubGroupClassificationItemID = objWorkSection.SubGroupClassificationItemID,
                                                                                        .WorkSection = objWorkSection.WorkSection,
                                                                                        .WorkSectionName = objWorkSection.Title,
                                                                                        .WorkSectionGuidanceID = objWorkSection.GuidanceID,
                                                                                        .WorkSectionClassificationItemID = objWorkSection.WorkSectionClassificationItemID}
        objNavigatorNodeTag.ClassificationItemType = objWorkSection.Type.GetValueOrDefault
        If objNavigatorNodeTag.ClassificationItemType = ClassificationItem.ClassificationItemType.WSLinkableWS Or
                    objNavigatorNodeTag.ClassificationItemType = ClassificationItem.ClassificationItemType.LinkableWS Or
                    objNavigatorNodeTag.ClassificationItemType = ClassificationItem.ClassificationItemType.NonLinkableWS Then
            objNavigatorNodeTag.WorkSectionIsEditable = True
        End If
        Dim intServiceLevel As Integer = 0
        If Not objWorkSection.SourceDocuments Is Nothing AndAlso objWorkSection.SourceDocuments.Count > 0 Then
            For Each objSourceDocumentInfo As SourceDocumentInfo In objWorkSection.SourceDocuments
                objNavigatorNodeTag.WorksectionSourceDocuments.Add(New SourceDocumentTag With {.SourceID = objSourceDocumentInfo.SourceID,
                                                                                               .Title = objSourceDocumentInfo.Title,
                                                                                               .ServiceLevel = objSourceDocumentInfo.ServiceLevel})

                intServiceLevel = intServiceLevel Or objSourceDocumentInfo.ServiceLevel
            Next
        End If
        objNavigatorNodeTag.ServiceLevel = intServiceLevel
        objNavigatorNodeTag.ClauseTypes = objWorkSection.ClauseTypes
        Return objNavigatorNodeTag
    End Function
    ''' <summary>
    ''' Creates Workseciton tag from WorksectionClassificationItem for current purpose
    ''' </summary>
    ''' <param name="objWorkSection"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CreateWorkSectionTag(ByVal objWorkSection As ClassificationItem) As QUAVOVEXNavigatorNodeTag
        '-----------------------------------------
        '' Assuming for now that it will work with only office master for which the structure is
        '' OM->Contract->WorkSection
        '-----------------------------------------
        Dim objNavigatorNodeTag As QUAVOVEXNavigatorNodeTag = New QUAVOVEXNavigatorNodeTag()
        ' The item's parent fills the sub group fields and the parent's parent the group fields,
        ' so both must be set or a NullReferenceException follows.
        Dim objWorkSectionParent As ClassificationItem = objWorkSection.ParentClassificationItem
        Dim objWorkSectionGrandParent As ClassificationItem = objWorkSectionParent.ParentClassificationItem
        With objNavigatorNodeTag
            .NodeType = NodeTypes.WorkSection
            .Group = objWorkSectionGrandParent.CAWSNotationShort
            .GroupName = objWorkSectionGrandParent.Title
            .GroupGuidanceID = objWorkSectionGrandParent.GuidanceID
            .GroupClassificationItemID = objWorkSectionGrandParent.ClassificationItemID
            .SubGroup = objWorkSectionParent.CAWSNotationShort
            .SubGroupName = objWorkSectionParent.Title
            .SubGroupGuidanceID = objWorkSectionParent.GuidanceID
            .SubGroupClassificationItemID = objWorkSectionParent.ClassificationItemID
            .WorkSection = objWorkSection.CAWSNotationShort
            .WorkSectionName = objWorkSection.Title
            .WorkSectionGuidanceID = objWorkSection.GuidanceID
            .WorkSectionClassificationItemID = objWorkSection.ClassificationItemID
            .ClassificationItemType = objWorkSection.Type
            .WorkSectionIsEditable = objWorkSection.IsEditableWorksection
            Dim intServiceLevel As Integer = 0
            ' Here SourceID is read from the loaded source document, whereas
            ' CreateSpecWorkSectionTag reads it from the link record itself.
            Dim objSourceDocumentCILinks = objWorkSection.GetSourceDocuments
            If objSourceDocumentCILinks IsNot Nothing AndAlso objSourceDocumentCILinks.Any Then
                For Each objSourceDocumentCILink As SourceDocumentCILinkInfo In objSourceDocumentCILinks
                    If objSourceDocumentCILink.SourceDocumentLink IsNot Nothing Then
                        intServiceLevel = intServiceLevel Or objSourceDocumentCILink.SourceDocumentLink.ServiceLevel
                        .WorksectionSourceDocuments.Add(New SourceDocumentTag With {.SourceID = objSourceDocumentCILink.SourceDocumentLink.SourceID, .Title = objSourceDocumentCILink.SourceDocumentLink.Title, .ServiceLevel = objSourceDocumentCILink.SourceDocumentLink.ServiceLevel})
                    End If
                Next
            End If
            ' As in the spec work section creator, ServiceLevel is 0 when no link has a loaded
            ' source document; ClauseTypes is not set by this overload.
            .ServiceLevel = intServiceLevel
        End With
        Return objNavigatorNodeTag
    End Function

    ''' <summary>
    ''' Create a new System Node Tag based on the previous work section info and the System clause object passed as a parameter.
    ''' </summary>
    ''' <param name="objParentNode"> The parent Work Section Node Info for the new system node.  This is needed because we explicitly
    ''' want to pass and propagate Planholder marked sections into specification.</param>
    ''' <param name="objSystem"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.Obsolete("Consider using CreateEntityTag")>
    Public Shared Function CreateSystemEntityTag(ByVal objParentNode As DevComponents.AdvTree.Node, ByVal objSystem As EntityClassificationItem) As QUAVOVEXNavigatorNodeTag
        ' The given node must be the work section node: its Tag, its Parent's Tag and its
        ' grandparent's Tag supply the work section, sub group and group fields respectively.
        Dim objNavigatorGroupNodeTag As QUAVOVEXNavigatorNodeTag = TryCast(objParentNode.Parent.Parent.Tag, QUAVOVEXNavigatorNodeTag)
        Dim objNavigatorSubGroupNodeTag As QUAVOVEXNavigatorNodeTag = TryCast(objParentNode.Parent.Tag, QUAVOVEXNavigatorNodeTag)
        Dim objNavigatorWorkSectionNodeTag As QUAVOVEXNavigatorNodeTag = TryCast(objParentNode.Tag, QUAVOVEXNavigatorNodeTag)

        Dim objNavigatorNodeTag As QUAVOVEXNavigatorNodeTag = New QUAVOVEXNavigatorNodeTag With {.NodeType = NodeTypes.System,
                        .Group = objNavigatorGroupNodeTag.Group,
                        .GroupName = objNavigatorGroupNodeTag.GroupName,
                        .GroupGuidanceID = objNavigatorGroupNodeTag.GroupGuidanceID,
                        .GroupClassificationItemID = objNavigatorGroupNodeTag.GroupClassificationItemID,
                        .SubGroup = objNavigatorSubGroupNodeTag.SubGroup,
                        .SubGroupName = objNavigatorSubGroupNodeTag.SubGroupName,
                        .SubGroupGuidanceID = objNavigatorSubGroupNodeTag.SubGroupGuidanceID,
                        .SubGroupClassificationItemID = objNavigatorSubGroupNodeTag.SubGroupClassificationItemID,
                        .WorkSection = objNavigatorWorkSectionNodeTag.WorkSection,
                        .WorkSectionName = objNavigatorWorkSectionNodeTag.WorkSectionName,
                        .WorkSectionGuidanceID = objNavigatorWorkSectionNodeTag.WorkSectionGuidanceID,
                        .WorkSectionClassificationItemID = objNavigatorWorkSectionNodeTag.WorkSectionClassificationItemID,
                        .ClauseNumber = objSystem.ClauseNumber,
                        .ClauseName = objSystem.Title,
                        .ClauseSortOrder = objSystem.EntitySortOrder,
                        .ClauseLastModified = objSystem.LastModified,
                        .ClauseGuidanceID = objSystem.GuidanceID,
                        .ClauseObject = objSystem,
                        .ClausePrimaryClassificationItemID = objSystem.PrimaryClassificationItemID,
                        .ClauseID = objSystem.ClauseID}

        ' Source document levels are combined into ServiceLevel, but the documents themselves are
        ' not added to the list.
        Dim intServiceLevel As Integer = 0
        If Not objSystem.SourceDocuments Is Nothing AndAlso objSystem.SourceDocuments.Count > 0 Then
            For Each objSourceDocumentInfo As SourceDocumentInfo In objSystem.SourceDocuments
                intServiceLevel = intServiceLevel Or objSourceDocumentInfo.ServiceLevel
            Next
        End If
        objNavigatorNodeTag.ServiceLevel = intServiceLevel
        ' Type is nullable, and comparing Nothing with 8 yields Nothing, which If treats as False,
        ' so ClauseTypes is set only when Type has the value 8.
        If objSystem.Type = 8 Then
            objNavigatorNodeTag.ClauseTypes = objSystem.Type
        End If

        Return objNavigatorNodeTag
    End Function

    Public Shared Function CreateContractTag(ByVal objParentTag As DevComponents.AdvTree.Node, ByVal objContract As SuggestedContract) As QUAVOVEXNavigatorNodeTag
        ' Uses the same three-level walk from the work section node as CreateSystemEntityTag.
        Dim objNavigatorGroupNodeTag As QUAVOVEXNavigatorNodeTag = TryCast(objParentTag.Parent.Parent.Tag, QUAVOVEXNavigatorNodeTag)
        Dim objNavigatorSubGroupNodeTag As QUAVOVEXNavigatorNodeTag = TryCast(objParentTag.Parent.Tag, QUAVOVEXNavigatorNodeTag)
        Dim objNavigatorWorkSectionNodeTag As QUAVOVEXNavigatorNodeTag = TryCast(objParentTag.Tag, QUAVOVEXNavigatorNodeTag)

        Dim objNavigatorNodeTag As QUAVOVEXNavigatorNodeTag = New QUAVOVEXNavigatorNodeTag With {.NodeType = NodeTypes.Contract,
                        .Group = objNavigatorGroupNodeTag.Group,
                        .GroupName = objNavigatorGroupNodeTag.GroupName,
                        .GroupGuidanceID = objNavigatorGroupNodeTag.GroupGuidanceID,
                        .GroupClassificationItemID = objNavigatorGroupNodeTag.GroupClassificationItemID,
                        .SubGroup = objNavigatorSubGroupNodeTag.SubGroup,
                        .SubGroupName = objNavigatorSubGroupNodeTag.SubGroupName,
                        .SubGroupGuidanceID = objNavigatorSubGroupNodeTag.SubGroupGuidanceID,
                        .SubGroupClassificationItemID = objNavigatorSubGroupNodeTag.SubGroupClassificationItemID,
                        .WorkSection = objNavigatorWorkSectionNodeTag.WorkSection,
                        .WorkSectionName = objNavigatorWorkSectionNodeTag.WorkSectionName,
                        .WorkSectionGuidanceID = objNavigatorWorkSectionNodeTag.WorkSectionGuidanceID,
                        .WorkSectionClassificationItemID = objNavigatorWorkSectionNodeTag.WorkSectionClassificationItemID,
                        .ClassificationItemType = ClassificationItem.ClassificationItemType.LinkableWS,
                        .WorkSectionIsEditable = objNavigatorWorkSectionNodeTag.WorkSectionIsEditable,
                        .ContractCode = objContract.Code,
                        .ContractObject = objContract}

        ' ClassificationItemType is set to LinkableWS whatever the work section's own type, while
        ' editability is copied from the work section tag; ServiceLevel stays 0 and the source
        ' document list stays empty.
        Return objNavigatorNodeTag
    End Function

    ''' <summary>
    ''' Builds a spec clause tag from the entity alone: the group, sub group and work section codes
    ''' come from its notation, and the names and classification IDs of those levels are left unset.
    ''' </summary>
    Public Shared Function CreateSpecClauseTag(ByVal objClause As Entity) As QUAVOVEXNavigatorNodeTag
        Dim objNavigatorNodeTag As QUAVOVEXNavigatorNodeTag = New QUAVOVEXNavigatorNodeTag()
        With objNavigatorNodeTag
            .NodeType = NodeTypes.SpecClause
            ' The notation needs at least three underscore-separated parts or indexing below
            ' throws; for example "G_S_W_7" gives Group "G", SubGroup "S" and WorkSection "W", and
            ' the remaining parts are ignored.
            Dim notationPart() As String = objClause.Notation.Split("_"c)
            .Group = notationPart(0)
            .SubGroup = notationPart(1)
            .WorkSection = notationPart(2)
            .ClauseName = objClause.Title
            .ClauseNumber = objClause.CAWSNotationShort
            .ClauseGuidanceID = objClause.GuidanceID
            ' The entity's PrimaryClassificationItem must be set, or reading its ID throws a
            ' NullReferenceException.
            .ClausePrimaryClassificationItemID = objClause.PrimaryClassificationItem.ClassificationItemID
            .ClauseID = objClause.EntityID
            .ClauseSpecObject = objClause
            Dim intServiceLevel As Integer = 0
            ' The links array is counted without a Nothing check, so GetSourceDocumentLinks must
            ' return a collection; links without a loaded source document are skipped when
            ' combining service levels.
            Dim arrSourceDocumentEntityLinks = objClause.GetSourceDocumentLinks()
            If arrSourceDocumentEntityLinks.Count > 0 Then
                For Each objSourceDocumentEntityLink As SourceDocumentEntityLinkInfo In arrSourceDocumentEntityLinks
                    If objSourceDocumentEntityLink.SourceDocumentLink IsNot Nothing Then
                        intServiceLevel = intServiceLevel Or objSourceDocumentEntityLink.SourceDocumentLink.ServiceLevel
                    End If
                Next
            End If
            .ServiceLevel = intServiceLevel
        End With
        Return objNavigatorNodeTag
    End Function

    ''' <summary>
    ''' Turns one search hit into a tag, using only the fields the search document carries.
    ''' </summary>
    Public Shared Function CreateClauseTagForSearchResult(ByVal document As SearchService.SearchDocument) As QUAVOVEXNavigatorNodeTag
        ' The hyphen form is kept in two shapes: for "X-Y-Z", classificationNotation becomes
        ' "X_Y_Z" for the guidance IDs and classificationArray becomes X, Y and Z for the codes.
        Dim classificationNotation As String = document.Classification.Replace("-", "_")
        Dim classificationArray() As String = document.Classification.Split("-"c)
        Dim taskPaneNodeTag = New QUAVOVEXNavigatorNodeTag()
        With taskPaneNodeTag
            ' Clause type 0 gives a System node, 8 or 9 a WorkSection node, and every other value
            ' a Clause node.
            If document.ClauseType = 0 Then
                .NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.System
            ElseIf document.ClauseType = 8 OrElse document.ClauseType = 9 Then
                .NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.WorkSection
            Else
                .NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.Clause
            End If
            ' The classification must have at least three hyphen-separated parts, or indexing
            ' throws an IndexOutOfRangeException.
            .Group = classificationArray(0)
            .SubGroup = classificationArray(1)
            .WorkSection = classificationArray(2)
            ' The clause object is built from the search fields only, marked as not office master
            ' and given an empty tag array, so its other properties keep their defaults.
            .ClauseObject = New EntityClassificationItem With {.ClauseID = document.ClauseId, .ClauseNumber = document.ClauseNumber, .Title = document.Title, .IsOfficeMaster = False, .FriendlyNotation = document.Classification, .OfficeMasterTags = New String() {}, .Type = document.ClauseType}
            .ClassificationItemType = GetClassificationItemTypeByClause(document.ClauseType)
            .ClauseNumber = document.ClauseNumber
            .ClauseName = document.Title
            .ClauseID = document.ClauseId
            ' The work section name takes the document title, the same text as ClauseName.
            .WorkSectionName = document.Title
            ' Search result tags are marked editable whatever their classification item type.
            .WorkSectionIsEditable = True
            .WorkSectionGuidanceID = classificationNotation
            ' For classification "X-Y-Z" and clause number "12" this gives "X_Y_Z_12", the work
            ' section guidance ID with the clause number appended.
            .ClauseGuidanceID = String.Format("{0}_{1}", classificationNotation, document.ClauseNumber)
            ' CInt converts whatever form the search document holds, and a value that cannot be
            ' converted or does not fit in an Integer throws.
            .ServiceLevel = CInt(document.ServiceLevel)
        End With
        Return taskPaneNodeTag
    End Function

    ''' <summary>
    ''' ContractPT maps to LinkableWS, WorksectionWSPT to WSLinkableWS, and every other entity type
    ''' falls through to ContractNotLinked.
    ''' </summary>
    Private Shared Function GetClassificationItemTypeByClause(ByVal clauseType As Entity.enumEntityType) As ClassificationItem.ClassificationItemType
        Select Case clauseType
            Case Entity.enumEntityType.ContractPT
                Return ClassificationItem.ClassificationItemType.LinkableWS
            Case Entity.enumEntityType.WorksectionWSPT
                Return ClassificationItem.ClassificationItemType.WSLinkableWS
            Case Else
                Return ClassificationItem.ClassificationItemType.ContractNotLinked
        End Select
    End Function

    ''' <summary>
    ''' Create a new Entity NodeTag based on the EntityClassificationItem passed as a parameter.
    ''' </summary>
    ''' <param name="objClause">The clause Classification Item object.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CreateEntityTagForEntityClassificationItem(ByVal objClause As EntityClassificationItem) As QUAVOVEXNavigatorNodeTag
        Dim objNavigatorNodeTag As QUAVOVEXNavigatorNodeTag = New QUAVOVEXNavigatorNodeTag
        With objNavigatorNodeTag
            If objClause.Type.GetValueOrDefault = 0 Then
                .NodeType = NodeTypes.System
            Else
                .NodeType = NodeTypes.Clause
            End If
            .Group = objClause.Group
            .GroupName = objClause.GroupName
            .GroupGuidanceID = objClause.GroupGuidanceID
            .GroupClassificationItemID = objClause.GroupClassificationItemID
            .SubGroup = objClause.SubGroup
            .SubGroupName = objClause.SubGroupName
            .SubGroupGuidanceID = objClause.SubGroupGuidanceID
            .SubGroupClassificationItemID = objClause.SubGroupClassificationItemID
            .WorkSection = objClause.WorkSection
            .WorkSectionName = objClause.WorkSectionName
            .WorkSectionGuidanceID = objClause.WorkSectionGuidanceID
            .WorkSectionClassificationItemID = objClause.WorkSectionClassificationItemID
            .ClauseNumber = objClause.ClauseNumber
            .ClauseName = objClause.Title
            .ClauseSortOrder = objClause.EntitySortOrder
            .ClauseLastModified = objClause.LastModified
            .ClauseGuidanceID = objClause.GuidanceID
            .ClauseObject = objClause
            .ClauseID = objClause.ClauseID
            .ClausePrimaryClassificationItemID = objClause.PrimaryClassificationItemID
            ' Source documents only feed ServiceLevel; the list stays empty, and unlike
            ' CreateEntityTag this creator does not set ClauseTypes.
            Dim intServiceLevel As Integer = 0
            If Not objClause.SourceDocuments Is Nothing AndAlso objClause.SourceDocuments.Count > 0 Then
                For Each objSourceDocumentInfo As SourceDocumentInfo In objClause.SourceDocuments
                    intServiceLevel = intServiceLevel Or objSourceDocumentInfo.ServiceLevel
                Next
            End If
            .ServiceLevel = intServiceLevel
        End With
        Return objNavigatorNodeTag
    End Function

    ''' <summary>
    ''' ParentNode must be the work section node, with the sub group node as its Parent and the
    ''' group node above that, each carrying a tag of this class.
    ''' </summary>
    Public Shared Function CreateEntityTag(ByVal Entity As EntityClassificationItem, ByVal ParentNode As DevComponents.AdvTree.Node) As QUAVOVEXNavigatorNodeTag
        Dim objNavigatorNodeTag As QUAVOVEXNavigatorNodeTag = New QUAVOVEXNavigatorNodeTag
        Dim objNavigatorGroupNodeTag As QUAVOVEXNavigatorNodeTag = TryCast(ParentNode.Parent.Parent.Tag, QUAVOVEXNavigatorNodeTag)
        Dim objNavigatorSubGroupNodeTag As QUAVOVEXNavigatorNodeTag = TryCast(ParentNode.Parent.Tag, QUAVOVEXNavigatorNodeTag)
        Dim objNavigatorWorkSectionNodeTag As QUAVOVEXNavigatorNodeTag = TryCast(ParentNode.Tag, QUAVOVEXNavigatorNodeTag)

        With objNavigatorNodeTag
            If Entity.Type.GetValueOrDefault = 0 Then
                .NodeType = NodeTypes.System
            Else
                .NodeType = NodeTypes.Clause
            End If
            .Group = objNavigatorGroupNodeTag.Group
            .GroupName = objNavigatorGroupNodeTag.GroupName
            .GroupGuidanceID = objNavigatorGroupNodeTag.GroupGuidanceID
            .GroupClassificationItemID = objNavigatorGroupNodeTag.GroupClassificationItemID
            .SubGroup = objNavigatorSubGroupNodeTag.SubGroup
            .SubGroupName = objNavigatorSubGroupNodeTag.SubGroupName
            .SubGroupGuidanceID = objNavigatorSubGroupNodeTag.SubGroupGuidanceID
            .SubGroupClassificationItemID = objNavigatorSubGroupNodeTag.SubGroupClassificationItemID
            .WorkSection = objNavigatorWorkSectionNodeTag.WorkSection
            .WorkSectionName = objNavigatorWorkSectionNodeTag.WorkSectionName
            .WorkSectionGuidanceID = objNavigatorWorkSectionNodeTag.WorkSectionGuidanceID
            .WorkSectionClassificationItemID = objNavigatorWorkSectionNodeTag.WorkSectionClassificationItemID
            .ClauseNumber = Entity.ClauseNumber
            .ClauseName = Entity.Title
            .ClauseSortOrder = Entity.EntitySortOrder
            .ClauseLastModified = Entity.LastModified
            .ClauseGuidanceID = Entity.GuidanceID
            .ClauseObject = Entity
            .ClausePrimaryClassificationItemID = Entity.PrimaryClassificationItemID
            .ClauseID = Entity.ClauseID
            Dim intServiceLevel As Integer = 0
            If Not Entity.SourceDocuments Is Nothing AndAlso Entity.SourceDocuments.Count > 0 Then
                For Each objSourceDocumentInfo As SourceDocumentInfo In Entity.SourceDocuments
                    intServiceLevel = intServiceLevel Or objSourceDocumentInfo.ServiceLevel
                Next
            End If
            .ServiceLevel = intServiceLevel
            ' Because Type is nullable, a Nothing Type makes this comparison Nothing, which If
            ' treats as False, leaving ClauseTypes as Nothing.
            If Entity.Type = 8 Then
                .ClauseTypes = Entity.Type
            End If
        End With
        Return objNavigatorNodeTag
    End Function

    ''' <summary>
    ''' Copies the three level fields from an existing work section tag and fills the clause fields
    ''' from the entity info; the result is a Clause node whatever the entity's type.
    ''' </summary>
    Public Shared Function CreateEntityTagFromWorkSectionTag(ByVal objWorkSectionInfo As QUAVOVEXNavigatorNodeTag,
                                                             ByVal objClause As EntityInfo) As QUAVOVEXNavigatorNodeTag
        Dim objTaskPaneNodeTag As New QUAVOVEXNavigatorNodeTag
        Dim strnotationParts() As String = New String(3) {}
        With objTaskPaneNodeTag
            .NodeType = NodeTypes.Clause
            .Group = objWorkSectionInfo.Group
            .GroupName = objWorkSectionInfo.GroupName
            .GroupGuidanceID = objWorkSectionInfo.GroupGuidanceID
            .GroupClassificationItemID = objWorkSectionInfo.GroupClassificationItemID
            .SubGroup = objWorkSectionInfo.SubGroup
            .SubGroupName = objWorkSectionInfo.SubGroupName
            .SubGroupGuidanceID = objWorkSectionInfo.SubGroupGuidanceID
            .SubGroupClassificationItemID = objWorkSectionInfo.SubGroupClassificationItemID
            .WorkSection = objWorkSectionInfo.WorkSection
            .WorkSectionName = objWorkSectionInfo.WorkSectionName
            .WorkSectionGuidanceID = objWorkSectionInfo.WorkSectionGuidanceID
            .WorkSectionClassificationItemID = objWorkSectionInfo.WorkSectionClassificationItemID
            .ClassificationItemType = objWorkSectionInfo.ClassificationItemType
            ' Only WSLinkableWS and LinkableWS make the clause's work section editable here;
            ' NonLinkableWS, which the work section creators treat as editable, leaves it False.
            If .ClassificationItemType = ClassificationItem.ClassificationItemType.WSLinkableWS Or
                .ClassificationItemType = ClassificationItem.ClassificationItemType.LinkableWS Then
                .WorkSectionIsEditable = True
            End If
            ' Splitting into at most four parts puts the remainder in the last one, so "A_B_C_D_E"
            ' gives a clause number of "D_E"; fewer than four non-empty parts makes the next line
            ' throw an IndexOutOfRangeException.
            strnotationParts = objClause.Notation.Split(New Char() {"_"c}, 4, StringSplitOptions.RemoveEmptyEntries)
            .ClauseNumber = strnotationParts(3)
            .ClauseName = objClause.Title
            ' Value throws an InvalidOperationException when the entity has no sort order.
            .ClauseSortOrder = objClause.SortOrder.Value
            .ClauseLastModified = objClause.LastModifiedDate
            .ClauseGuidanceID = objClause.GuidanceID
            .ClauseID = objClause.EntityID
            .ClausePrimaryClassificationItemID = objClause.EntityPrimaryClassificationItemID
            .ClassificationItemType = objWorkSectionInfo.ClassificationItemType
        End With
        Return objTaskPaneNodeTag
    End Function

    ''' <summary>
    ''' Gives readable labels for two node types: work section Group "X", SubGroup "1", WorkSection
    ''' "20" and name "Walls" yields "X-1-20 Walls", and a clause 5 named "Bricks" in it yields
    ''' "X-1-20/5 Bricks".
    ''' </summary>
    Public Overrides Function ToString() As String
        Select Case Me.NodeType
            Case NodeTypes.WorkSection
                Return String.Format("{0}-{1}-{2} {3}", Me.Group, Me.SubGroup, Me.WorkSection, Me.WorkSectionName)
            Case NodeTypes.Clause
                Return String.Format("{0}-{1}-{2}/{3} {4}", Me.Group, Me.SubGroup, Me.WorkSection, Me.ClauseNumber, Me.ClauseName)
            Case Else
                ' Every other node type, including System, Contract and the spec types, falls back
                ' to Object.ToString, which returns the type name.
                Return MyBase.ToString
        End Select
    End Function

    ''' <summary>
    ''' Returns a shallow copy made by MemberwiseClone, typed as Object as ICloneable requires.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim objCloneNodeTag As New QUAVOVEXNavigatorNodeTag
        ' Field values are copied one by one, so the clone shares the same
        ' WorksectionSourceDocuments list, OfficeMasterTags list, ClauseObject, ClauseSpecObject
        ' and ContractObject; adding a source document to the clone's list also changes the
        ' original's.
        objCloneNodeTag = Me.MemberwiseClone
        Return objCloneNodeTag
    End Function
End Class
