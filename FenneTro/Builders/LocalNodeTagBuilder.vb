' Builds a LocalNodeTag through a fluent chain. Initalise creates a fresh tag and keeps it in a
' private field, each Add or Set call writes onto that tag and returns the same builder, and Build
' hands the tag back. Initalise must come first, because the field starts as Nothing and every
' setter dereferences it. Build returns the held instance itself, so later setter calls still
' change a tag already returned until Initalise replaces it.
Imports System.Linq
Imports FenneTro.LocalNodeTag

Namespace Builders
Public Class LocalNodeTagBuilder

    Private _localNodeTag As LocalNodeTag = Nothing

    Public Function Initalise() As LocalNodeTagBuilder
        _localNodeTag = New LocalNodeTag()
        Return Me
    End Function

    Public Function SetNodeType(type as LocalNodeTypes) As LocalNodeTagBuilder
        _localNodeTag.NodeType = type
        Return Me
    End Function
    Public Function AddParent(parent As DorvaBex.Entity) As LocalNodeTagBuilder
        _localNodeTag.Parent = parent
        Return Me
    End Function

    ''' <summary>
    ''' This overload writes the same property as AddClassificationItem, so whichever of the two
    ''' runs last decides the value.
    ''' </summary>
    Public Function AddParent(parent As DorvaBex.ClassificationItem) As LocalNodeTagBuilder
        _localNodeTag.WorkSectionClassificationItem = parent
        Return Me
    End Function
    ''' <summary>
    ''' Copies only the group and subgroup values from the parent tag, leaving work section and
    ''' clause data untouched; a Nothing parent changes nothing.
    ''' </summary>
    Public Function AddParent(parent As LocalNodeTag) As LocalNodeTagBuilder
        If (parent IsNot Nothing) Then
            _localNodeTag.Group = parent.Group
            _localNodeTag.GroupName = parent.GroupName
            _localNodeTag.GroupClassificationItem = parent.GroupClassificationItem
            _localNodeTag.SubGroup = parent.SubGroup
            _localNodeTag.SubGroupName = parent.SubGroupName
            _localNodeTag.SubGroupClassificationItem = parent.SubGroupClassificationItem
        End If
        Return Me
    End Function
    Public Function AddNotationGroup(group As String) As LocalNodeTagBuilder
        ' Keeps the text before the first underscore, so "AB_12_X" stores "AB" and a value with no
        ' underscore is stored whole; a Nothing argument throws.
        _localNodeTag.Group = group.Split("_"c).First
        Return Me
    End Function
    Public Function AddWorksectionNotation(shortNotation As String) As LocalNodeTagBuilder
        _localNodeTag.WorkSection = shortNotation
        Return Me
    End Function
    Public Function AddWorksectionName(name As String) As LocalNodeTagBuilder
        _localNodeTag.WorkSectionName = name
        Return Me
    End Function
    Public Function AddClassificationItem(ci As DorvaBex.ClassificationItem) As LocalNodeTagBuilder
        _localNodeTag.WorkSectionClassificationItem = ci
        Return Me
    End function
    Public Function AddPendingValidateNotifications(hasPendingActions As Boolean) As LocalNodeTagBuilder
        _localNodeTag.ValidateActionsOutstanding = hasPendingActions
        Return Me
    End function
    Public Function AddClause(clause As DorvaBex.Entity) As LocalNodeTagBuilder
        _localNodeTag.Clause = clause
        Return Me
    End Function
    Public Function AddIsEditableStatus(isEditable As Boolean) As LocalNodeTagBuilder
        _localNodeTag.WorksectionCanBeEdited = isEditable
        Return Me
    End Function
    Public Function AddServiceLevel(serviceLevel As Integer) As LocalNodeTagBuilder
        _localNodeTag.ServiceLevel = serviceLevel
        Return Me
    End Function

    Public Function AddClauseNumber(shortNotation As String) As LocalNodeTagBuilder
        _localNodeTag.ClauseNumber = shortNotation
        Return Me
    End Function
    Public Function AddClauseTitle(title As String) As LocalNodeTagBuilder
        _localNodeTag.ClauseName = title
        Return Me
    End Function
    Public Function AddSortOrder(order As Integer) As LocalNodeTagBuilder
        _localNodeTag.ClauseSortOrder = order
        Return Me
    End Function

    Public Function AddClauseLastModified( lastModified As Nullable(Of DateTime)) As LocalNodeTagBuilder
        ' A value without HasValue is ignored rather than written, so an earlier date set on this
        ' tag stays in place.
        If lastModified.HasValue = True
            _localNodeTag.ClauseLastModified  = lastModified
        End If
        Return Me
    End Function
    Public Function AddGuidanceId(guidanceId As String) As LocalNodeTagBuilder
        _localNodeTag.ClauseGuidanceID = guidanceId
        Return Me
    End Function
    Public Function Build() As LocalNodeTag
        Return _localNodeTag
    End Function

End Class
End NAmespace
