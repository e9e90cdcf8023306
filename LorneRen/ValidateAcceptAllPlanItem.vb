' Classifies one minimised group of change actions as a single accept-all plan item. The
' constructor stores the XML and calls SetItemType immediately, so ItemType, SpecObjectType and
' Title are final once construction returns. SetItemType scans the descendant Action elements and
' compares each numeric type attribute against ValidateUtil.ActionType values. The first matching
' category in a fixed priority order decides all three properties.
Imports DorvaBex
Imports ElteNex

Public Class ValidateAcceptAllPlanItem

    ''' <summary>
    ''' Neither the constructor nor SetItemType assigns this, so callers must set it themselves.
    ''' </summary>
    Public Property ItemID As Guid
    Public Property Title As String
    ''' <summary>
    ''' Replacing this after construction does not reclassify the item, because SetItemType runs
    ''' only from the constructor.
    ''' </summary>
    Public Property MinimisedActionsXML As Xml.Linq.XElement
    Public Property ItemType As ItemTypes
    Public Property SpecObjectType As SpecObjectTypes

    ''' <summary>
    ''' None is the default value, and it stays in place when no branch of SetItemType matches or
    ''' when classification fails.
    ''' </summary>
    Public Enum SpecObjectTypes
        None = 0
        ClauseItem = 1
        Clause = 2
        ClassificationItem = 3
    End Enum

    Public Enum ItemTypes
        None = 0
        ClauseDeleted = 1
        ClauseRestructured = 2
        ClauseItemDeleted = 3
        DefaultValueChanged = 4
        ClauseRenumbered = 5
        ClauseRenamed = 6
        ClauseAdded = 7
        ClauseItemAdded = 8
        ClauseItemMoved = 9
        SuggestedValueChanged = 10
        ClauseItemRenamed = 11
    End Enum

    ''' <summary>
    ''' The element is kept as given, so later changes to it can show through this property.
    ''' </summary>
    Public Sub New(xMinimisedActionXML As XElement)
        MinimisedActionsXML = xMinimisedActionXML
        SetItemType()
    End Sub

    ''' <summary>
    ''' The branches run in priority order, and the first one whose query finds a matching Action
    ''' wins. For example, a group holding both a removed-clause action and a renamed-clause action
    ''' becomes ClauseDeleted. If nothing matches, all three properties keep their defaults.
    ''' </summary>
    Private Sub SetItemType()
        Try
            ' Descendants searches every depth, not just direct children. CDbl throws on a
            ' non-numeric type attribute, and that lands in the Catch below.
            If (From x In MinimisedActionsXML.Descendants("Action") Where CDbl(x.@type) = ValidateUtil.ActionType.UPDATE_CLS_REMOVED).Any Then
                ItemType = ItemTypes.ClauseDeleted
                SpecObjectType = SpecObjectTypes.Clause
                Title = "Removing clause"
            ElseIf (From x In MinimisedActionsXML.Descendants("Action") Where CDbl(x.@type) = ValidateUtil.ActionType.UPDATE_CLS_RESTRUCTURED).Any Then
                ItemType = ItemTypes.ClauseRestructured
                SpecObjectType = SpecObjectTypes.Clause
                Title = "Restructuring clause"
            ElseIf (From x In MinimisedActionsXML.Descendants("Action") Where CDbl(x.@type) = ValidateUtil.ActionType.UPDATE_CI_REMOVED Or CDbl(x.@type) = ValidateUtil.ActionType.UPDATE_CI_TEMP_DELETED).Any Then
                ItemType = ItemTypes.ClauseItemDeleted
                SpecObjectType = SpecObjectTypes.ClauseItem
                Title = "Removing clause item"
            ElseIf (From x In MinimisedActionsXML.Descendants("Action") Where CDbl(x.@type) = ValidateUtil.ActionType.UPDATE_DVAL_ADDED Or CDbl(x.@type) = ValidateUtil.ActionType.UPDATE_DVAL_UPDATED Or CDbl(x.@type) = ValidateUtil.ActionType.UPDATE_DVAL_REMOVED).Any Then
                ItemType = ItemTypes.DefaultValueChanged
                SpecObjectType = SpecObjectTypes.ClauseItem
                Title = "Updating clause item default value"
            ElseIf (From x In MinimisedActionsXML.Descendants("Action") Where CDbl(x.@type) = ValidateUtil.ActionType.UPDATE_CLS_RENUMBERED Or CDbl(x.@type) = ValidateUtil.ActionType.UPDATE_CLS_RECLASSIFIED_NEW).Any Then
                ItemType = ItemTypes.ClauseRenumbered
                SpecObjectType = SpecObjectTypes.Clause
                Title = "Renumbering/reclassifying clause"
            ElseIf (From x In MinimisedActionsXML.Descendants("Action") Where CDbl(x.@type) = ValidateUtil.ActionType.UPDATE_CLS_RENAMED).Any Then
                ItemType = ItemTypes.ClauseRenamed
                SpecObjectType = SpecObjectTypes.Clause
                Title = "Renaming clause"
            ElseIf (From x In MinimisedActionsXML.Descendants("Action") Where CDbl(x.@type) = ValidateUtil.ActionType.UPDATE_CLS_NEW).Any Then
                ItemType = ItemTypes.ClauseAdded
                SpecObjectType = SpecObjectTypes.Clause
                Title = "Adding clause"
            ElseIf (From x In MinimisedActionsXML.Descendants("Action") Where CDbl(x.@type) = ValidateUtil.ActionType.UPDATE_CI_ADDED).Any Then
                ItemType = ItemTypes.ClauseItemAdded
                SpecObjectType = SpecObjectTypes.ClauseItem
                Title = "Adding clause item"
            ElseIf (From x In MinimisedActionsXML.Descendants("Action") Where CDbl(x.@type) = ValidateUtil.ActionType.UPDATE_CI_MOVED).Any Then
                ItemType = ItemTypes.ClauseItemMoved
                SpecObjectType = SpecObjectTypes.ClauseItem
                Title = "Moving clause item"
            ElseIf (From x In MinimisedActionsXML.Descendants("Action") Where CDbl(x.@type) = ValidateUtil.ActionType.UPDATE_SVAL_MODIFIED).Any Then
                ItemType = ItemTypes.SuggestedValueChanged
                SpecObjectType = SpecObjectTypes.ClauseItem
                Title = "Acknowledging clause item suggested value"
            ElseIf (From x In MinimisedActionsXML.Descendants("Action") Where CDbl(x.@type) = ValidateUtil.ActionType.UPDATE_CI_RENAMED_QUAVOVEX).Any Then
                ItemType = ItemTypes.ClauseItemRenamed
                SpecObjectType = SpecObjectTypes.ClauseItem
                ' Unlike the other titles, this one is a format string with a {0} placeholder,
                ' which is not filled in here.
                Title = "Clause item title has been changed to '{0}'."
            End If
        Catch ex As Exception
            ' A Nothing MinimisedActionsXML also ends up here through a NullReferenceException.
            ItemType = ItemTypes.None
        End Try

    End Sub

End Class
