' Creates the manufacturer reference clause item for a clause and announces it. The builder fills
' in the Keyword, the item is added with the given save type, and a KeywordDataMapper.Add
' notification names the item it follows.
Imports DorvaBex
Imports QuataLix

Namespace QUAVOVEXPlus.ManufacturerService
Public Class ManufacturerClauseItemService
    Implements IManufacturerClauseItemService

    Private ReadOnly _clauseItemBuilder As ManufacturerClauseItemBuilder
    Private ReadOnly _specification As Specification

    Sub New(specification As Specification)
        _specification = specification
        _clauseItemBuilder = New ManufacturerClauseItemBuilder(specification)
    End Sub

    Function GetManufacturerClauseItem(clause As Entity, saveType As SaveListItemType) As Keyword Implements IManufacturerClauseItemService.GetManufacturerClauseItem
        Dim entityType = clause.Type
        Dim lastClauseItem = GetLastUniversalClauseItem(clause)
        ' The new item sorts one past the last universal or relational item whose sort order is
        ' below 1. A null sort order counts as 0, so if that item has 0 or null, the new item gets
        ' 1.
        Dim newSortOrder = lastClauseItem.SortOrder.GetValueOrDefault + 1

        Dim manufacturerClauseItem = _
            _clauseItemBuilder.AddAuthId(entityType) _
                .AddClauseItemType(Keyword.KeywordTypes.QUAVOVEXPlusManufacturerReference) _
                .AddName(entityType) _
                .AddQuavovexKeywordId(clause.GuidanceID, entityType) _
                .AddParentClauseId(clause.EntityID) _
                .AddStatus(Keyword.KeywordStatuses.Active) _
                .AddSortOrder(newSortOrder) _
                .Build()

        ' The item is added before the notification is posted, so subscribers receive an item that
        ' has already been added.
        manufacturerClauseItem.Add(False, EditorIdHelper.GetEditorIdsForUpdate(clause, Nothing, True), saveType)
        RaiseAddNotification(lastClauseItem.KeywordID, manufacturerClauseItem)
        Return manufacturerClauseItem
    End Function

    Private Function GetLastUniversalClauseItem(clause As Entity) As Keyword
        Dim universalClauseItems = clause.GetUniversalAndRelational()
        ' Enumerable.Last throws InvalidOperationException when no item has a sort order below 1.
        Return universalClauseItems.Last(Function(ci) ci.SortOrder.GetValueOrDefault < 1)
    End Function

    Private Sub RaiseAddNotification(siblingId As Guid, clauseItem As Keyword)
        Dim userInfo = New Hashtable From {
            {"Specification", _specification},
            {"NewKeyword", clauseItem},
            {"PreviousSiblingID", siblingId}
        }
        NotificationCentre.DefaultCentre.PostNotification("KeywordDataMapper.Add", clauseItem, userInfo)
    End Sub
End Class
End Namespace
