' Declares the read-only values a new clause supplies: the selected navigator node, its title and
' number, three kinds of keyword arrays, and its entity type.
Imports ElteNex.QUAVOVEXOnlineService
Imports DorvaBex.Entity

Public Interface INewClause

    ReadOnly Property SelectedItem As QUAVOVEXNavigatorNodeTag
    ReadOnly Property ClauseTitle As String
    ReadOnly Property ClauseNumber As String
    ReadOnly Property UniversalKeywords As UniversalKeyword()
    ReadOnly Property Keywords As KeywordInfo()
    ReadOnly Property RelationalKeywords As RelationalKeyword()
    ReadOnly Property ClauseType As enumEntityType

End Interface
