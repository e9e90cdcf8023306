Imports DorvaBex

''' <summary>
''' Tag of each node of the job navigator's tree and of each item of its lists: what the node stands
''' for (NodeType) and the job's own object behind it (classification item, clause, schedule), with
''' the group / sub group / work section it lies in, its service level and whether it has
''' validate actions outstanding. The twin of QUAVOVEXNavigatorNodeTag for the job's own items.
''' </summary>
Public Class LocalNodeTag
    Implements IDisposable

    ''' <summary>
    ''' Each alias at the end shares the value of the member it names, so a tag made with
    ''' NavigatorNodeTypeClause compares equal to LocalNodeTypes.Clause.
    ''' </summary>
    Public Enum LocalNodeTypes
        Scope
        Group
        SubGroup
        WorkSection
        System
        Clause
        Heading
        Schedule
        Schedule_Root
        ClauseScheduleLink
        Prelims
        Specification
        ' The names 021's publishing forms use for the same node types.
        NavigatorNodeTypeWSCItem = WorkSection
        NavigatorNodeTypeSchedule = Schedule
        NavigatorNodeTypeClause = Clause
    End Enum

    Public Property NodeType As LocalNodeTypes

    ''' <summary>
    ''' CopyParent carries only the group and sub group fields down the tree; the work section
    ''' fields are set by the work section, system and prelim factories.
    ''' </summary>
    Public Property Group As String
    Public Property GroupName As String
    Public Property GroupClassificationItem As ClassificationItem
    Public Property SubGroup As String
    Public Property SubGroupName As String
    Public Property SubGroupClassificationItem As ClassificationItem
    Public Property WorkSection As String
    Public Property WorkSectionName As String
    Public Property WorkSectionClassificationItem As ClassificationItem
    ''' <summary>
    ''' Taken from the work section's IsEditableWorksection; system tags copy it from their parent
    ''' tag.
    ''' </summary>
    Public Property WorksectionCanBeEdited As Boolean

    ''' <summary>
    ''' Set only by CreateHeadingTag.
    ''' </summary>
    Public Property HeadingName As String

    ''' <summary>The clause (or system) of a clause, system, heading or prelim node.</summary>
    Public Property Clause As Entity
    ''' <summary>The clause or system the node's clause stands under.</summary>
    Public Property Parent As Entity
    ''' <summary>
    ''' This and the clause number, name and last-modified fields below are filled by SetClause from
    ''' the node's clause.
    ''' </summary>
    Public Property ClauseClassificationItem As ClassificationItem
    Public Property ClauseNumber As String
    Public Property ClauseName As String
    Public Property ClauseSortOrder As Integer
    Public Property ClauseLastModified As Nullable(Of Date)
    Public Property ClauseGuidanceID As String

    ''' <summary>
    ''' Set by CreateScheduleTag and inherited by clause schedule link tags from their parent tag.
    ''' </summary>
    Public Property Schedule As Schedule

    ''' <summary>
    ''' Holds the total service level of the most specific item the tag was built from, so each
    ''' factory overwrites the level it inherited; a heading keeps its parent's level.
    ''' </summary>
    Public Property ServiceLevel As Integer
    Public Property ValidateActionsOutstanding As Boolean
    Public Property SuppressValidate As Boolean

    ''' <summary>
    ''' Sets only NodeType, for nodes that carry no job object, such as the scope or schedule root.
    ''' </summary>
    Public Shared Function CreateTag(ByVal enmType As LocalNodeTypes) As LocalNodeTag
        Return New LocalNodeTag With {.NodeType = enmType}
    End Function

    ''' <summary>
    ''' A group is the top of the classification chain, so nothing is copied from a parent; objGroup
    ''' must not be Nothing.
    ''' </summary>
    Public Shared Function CreateGroupTag(ByVal objGroup As ClassificationItem) As LocalNodeTag
        Return New LocalNodeTag With {.NodeType = LocalNodeTypes.Group,
                                      .Group = objGroup.CAWSNotationShort,
                                      .GroupName = objGroup.Title,
                                      .GroupClassificationItem = objGroup,
                                      .ServiceLevel = objGroup.GetTotalServiceLevel(),
                                      .ValidateActionsOutstanding = objGroup.HasOutstandingValidateActions()}
    End Function

    ''' <summary>
    ''' The group fields come from the parent tag; ServiceLevel and ValidateActionsOutstanding then
    ''' describe the sub group alone.
    ''' </summary>
    Public Shared Function CreateSubGroupTag(ByVal objParentTag As LocalNodeTag, ByVal objSubGroup As ClassificationItem) As LocalNodeTag
        Dim objTag As LocalNodeTag = CopyParent(objParentTag)
        With objTag
            .NodeType = LocalNodeTypes.SubGroup
            .SubGroup = objSubGroup.CAWSNotationShort
            .SubGroupName = objSubGroup.Title
            .SubGroupClassificationItem = objSubGroup
            .ServiceLevel = objSubGroup.GetTotalServiceLevel()
            .ValidateActionsOutstanding = objSubGroup.HasOutstandingValidateActions()
        End With
        Return objTag
    End Function

    ''' <summary>
    ''' Starts from the group and sub group of the parent tag, then adds this work section's
    ''' notation, title, edit flag and totals.
    ''' </summary>
    Public Shared Function CreateWorkSectionTag(ByVal objParentTag As LocalNodeTag, ByVal objWorkSection As ClassificationItem) As LocalNodeTag
        Dim objTag As LocalNodeTag = CopyParent(objParentTag)
        With objTag
            .NodeType = LocalNodeTypes.WorkSection
            .WorkSection = objWorkSection.CAWSNotationShort
            .WorkSectionName = objWorkSection.Title
            .WorkSectionClassificationItem = objWorkSection
            .WorksectionCanBeEdited = objWorkSection.IsEditableWorksection
            .ServiceLevel = objWorkSection.GetTotalServiceLevel()
            .ValidateActionsOutstanding = objWorkSection.HasOutstandingValidateActions()
        End With
        Return objTag
    End Function

    ''' <summary>
    ''' CopyParent stops at the sub group, so the parent's work section fields are copied here by
    ''' hand. SetClause then replaces the service level and validate flag with the system's own
    ''' values.
    ''' </summary>
    Public Shared Function CreateSystemEntityTag(ByVal objParentTag As LocalNodeTag, ByVal objSystem As Entity) As LocalNodeTag
        Dim objTag As LocalNodeTag = CopyParent(objParentTag)
        If objParentTag IsNot Nothing Then
            objTag.WorkSection = objParentTag.WorkSection
            objTag.WorkSectionName = objParentTag.WorkSectionName
            objTag.WorkSectionClassificationItem = objParentTag.WorkSectionClassificationItem
            objTag.WorksectionCanBeEdited = objParentTag.WorksectionCanBeEdited
        End If
        objTag.NodeType = LocalNodeTypes.System
        SetClause(objTag, objSystem)
        Return objTag
    End Function

    ''' <summary>
    ''' No parent tag is read, so the group, sub group and work section fields of a clause tag stay
    ''' empty; only the parent entity is kept.
    ''' </summary>
    Public Shared Function CreateClauseTag(ByVal objParentEntity As Entity, ByVal objClause As Entity) As LocalNodeTag
        Dim objTag As New LocalNodeTag With {.NodeType = LocalNodeTypes.Clause, .Parent = objParentEntity}
        SetClause(objTag, objClause)
        Return objTag
    End Function

    ''' <summary>
    ''' A clause shown under a schedule: the schedule comes from the parent (schedule) tag.
    ''' </summary>
    Public Shared Function CreateClauseScheduleLinkTag(ByVal objParentTag As LocalNodeTag, ByVal objClause As Entity) As LocalNodeTag
        ' With no parent tag, the link tag has neither schedule nor parent; objClause must still
        ' not be Nothing, since SetClause reads it.
        Dim objTag As New LocalNodeTag With {.NodeType = LocalNodeTypes.ClauseScheduleLink}
        If objParentTag IsNot Nothing Then
            objTag.Schedule = objParentTag.Schedule
            objTag.Parent = objParentTag.Clause
        End If
        SetClause(objTag, objClause)
        Return objTag
    End Function

    ''' <summary>
    ''' A heading (clause type group) under a system: it keeps the system as its clause.
    ''' </summary>
    Public Shared Function CreateHeadingTag(ByVal objParentTag As LocalNodeTag, ByVal strHeading As String) As LocalNodeTag
        ' Besides the group chain, only the parent's clause, work section item and service level
        ' are copied; the work section notation and name stay empty and ValidateActionsOutstanding
        ' stays False.
        Dim objTag As LocalNodeTag = CopyParent(objParentTag)
        objTag.NodeType = LocalNodeTypes.Heading
        objTag.HeadingName = strHeading
        If objParentTag IsNot Nothing Then
            objTag.Clause = objParentTag.Clause
            objTag.WorkSectionClassificationItem = objParentTag.WorkSectionClassificationItem
            objTag.ServiceLevel = objParentTag.ServiceLevel
        End If
        Return objTag
    End Function

    ''' <summary>
    ''' A schedule tag has no group or work section fields and a ServiceLevel of 0; objSchedule must
    ''' not be Nothing.
    ''' </summary>
    Public Shared Function CreateScheduleTag(ByVal objSchedule As Schedule) As LocalNodeTag
        Return New LocalNodeTag With {.NodeType = LocalNodeTypes.Schedule,
                                      .Schedule = objSchedule,
                                      .ValidateActionsOutstanding = objSchedule.HasOutstandingValidateActions()}
    End Function

    ''' <summary>
    ''' A preliminaries clause, or (with no clause) a preliminaries work section.
    ''' </summary>
    Public Shared Function CreatePrelimTag(ByVal objWorkSection As ClassificationItem, ByVal objClause As Entity) As LocalNodeTag
        ' With both arguments Nothing, only NodeType and a Nothing work section item are set.
        Dim objTag As New LocalNodeTag With {.NodeType = LocalNodeTypes.Prelims, .WorkSectionClassificationItem = objWorkSection}
        If objWorkSection IsNot Nothing Then
            objTag.WorkSection = objWorkSection.CAWSNotationShort
            objTag.WorkSectionName = objWorkSection.Title
            objTag.WorksectionCanBeEdited = objWorkSection.IsEditableWorksection
            objTag.ServiceLevel = objWorkSection.GetTotalServiceLevel()
            objTag.ValidateActionsOutstanding = objWorkSection.HasOutstandingValidateActions()
        End If
        ' When a clause is given, SetClause replaces the work section's service level and validate
        ' flag. For example, a work section at level 3 holding a clause at level 1 gives a tag at
        ' level 1.
        If objClause IsNot Nothing Then SetClause(objTag, objClause)
        Return objTag
    End Function

    ''' <summary>
    ''' Returns a new tag holding the parent's group and sub group fields; a Nothing parent gives an
    ''' empty tag, so callers may pass Nothing for root-level nodes.
    ''' </summary>
    Private Shared Function CopyParent(ByVal objParentTag As LocalNodeTag) As LocalNodeTag
        Dim objTag As New LocalNodeTag
        If objParentTag IsNot Nothing Then
            objTag.Group = objParentTag.Group
            objTag.GroupName = objParentTag.GroupName
            objTag.GroupClassificationItem = objParentTag.GroupClassificationItem
            objTag.SubGroup = objParentTag.SubGroup
            objTag.SubGroupName = objParentTag.SubGroupName
            objTag.SubGroupClassificationItem = objParentTag.SubGroupClassificationItem
        End If
        Return objTag
    End Function

    ''' <summary>
    ''' Overwrites ServiceLevel and ValidateActionsOutstanding whatever the caller set before, so it
    ''' is called after the work section fields in every factory that uses it; objClause must not be
    ''' Nothing.
    ''' </summary>
    Private Shared Sub SetClause(ByVal objTag As LocalNodeTag, ByVal objClause As Entity)
        With objTag
            .Clause = objClause
            .ClauseClassificationItem = objClause.PrimaryClassificationItem
            .ClauseNumber = objClause.CAWSNotationShort
            .ClauseName = objClause.Title
            .ClauseLastModified = objClause.LastModifiedDate
            .ServiceLevel = objClause.GetTotalServiceLevel()
            .ValidateActionsOutstanding = objClause.HasOutstandingValidateActions()
        End With
    End Sub

    ''' <summary>
    ''' Only the object references are cleared; the notations, names, numbers and NodeType remain,
    ''' so a disposed tag still reports its type and text.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Clause = Nothing
        Parent = Nothing
        Schedule = Nothing
        GroupClassificationItem = Nothing
        SubGroupClassificationItem = Nothing
        WorkSectionClassificationItem = Nothing
        ClauseClassificationItem = Nothing
    End Sub

End Class
