' Contract for looking up the manufacturer keyword of a clause for a given save list item type.
Namespace QUAVOVEXPlus.ManufacturerService
    Public Interface IManufacturerClauseItemService

        Function GetManufacturerClauseItem(ByVal clause As DorvaBex.Entity, ByVal saveType As DorvaBex.SaveListItemType) As DorvaBex.Keyword

    End Interface
End Namespace
