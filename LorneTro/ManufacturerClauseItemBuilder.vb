' Builds a manufacturer clause item Keyword through chained calls. Each Add method sets one
' property on a single Keyword created in the constructor and returns the builder, and Build
' returns that same Keyword. The name and auth ID depend only on whether the clause type is
' SYSTEM.
Imports DorvaBex

Public Class ManufacturerClauseItemBuilder

    Private Const SystemManufacturer As String = "System manufacturer"
    Private Const ProductManufacturer As String = "Manufacturer"

    ''' <summary>
    ''' Created once per builder; every Build call returns this instance, along with any properties
    ''' set by earlier calls.
    ''' </summary>
    Private _clauseItem As Keyword

    Public Sub New(specification As Specification)
        _clauseItem = Keyword.CreateKeyword(specification)

    End Sub

    Public Function AddName(clauseType As Entity.enumEntityType) As ManufacturerClauseItemBuilder
        _clauseItem.KeywordName = GetManufacturerClauseItemName(clauseType)
        Return Me
    End Function

    Public Function AddAuthId(clauseType As Entity.enumEntityType) As ManufacturerClauseItemBuilder
        _clauseItem.AuthEnvID = GetAuthIdByType(clauseType)
        Return Me
    End Function

    Public Function AddSortOrder(sortOrder As Integer) As ManufacturerClauseItemBuilder
        _clauseItem.SortOrder = sortOrder
        Return Me
    End Function

    Public Function AddStatus(status As Keyword.KeywordStatuses) As ManufacturerClauseItemBuilder
        _clauseItem.KeywordStatus = status
        Return Me
    End Function

    Public Function AddParentClauseId(id As Guid) As ManufacturerClauseItemBuilder
        _clauseItem.ParentEntityID = id
        Return Me
    End Function

    Public Function AddQuavovexKeywordId(id As String, type As Entity.enumEntityType) As ManufacturerClauseItemBuilder
        ' Joins the ID, the type's auth ID, a fresh Guid and _USR. For ID G and a SYSTEM type this
        ' gives G_1_<new Guid>_USR, so each call yields a different ID.
        _clauseItem.QUAVOVEXKeywordID = $"{id}_{GetAuthIdByType(type)}_{Guid.NewGuid}_USR"
        Return Me
    End Function

    Public Function AddClauseItemType(type As Keyword.KeywordTypes) As ManufacturerClauseItemBuilder
        _clauseItem.KeywordType = type
        Return Me
    End Function

    Public Function Build() As Keyword
        Return _clauseItem
    End Function

    Private Function GetAuthIdByType(type As Entity.enumEntityType) As String
        Return If(type = Entity.enumEntityType.SYSTEM, "1", "30")
    End Function

    Private Function GetManufacturerClauseItemName(type As Entity.enumEntityType) As String
        Return If(type = Entity.enumEntityType.SYSTEM, SystemManufacturer, ProductManufacturer)
    End Function
End Class
