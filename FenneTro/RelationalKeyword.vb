Imports ElteNex.QUAVOVEXOnlineService
Imports DorvaBex

''' <summary>
''' The keywords that relate a new office-master / project-management clause to other clauses (the
''' first is the system reference), shown as check boxes (shown or hidden) in the new-clause wizard;
''' the sibling of UniversalKeyword.
''' </summary>
Public Class RelationalKeyword

    Public Property KeywordName As String
    Public Property KeywordValue As String
    Public Property QUAVOVEXKeywordID As String
    Public Property GuidanceID As String
    Public Property IsHidden As Boolean
    Public Property SortOrder As Integer

    ''' <summary>
    ''' Builds intCount new relational keywords on every call: the system reference, then related
    ''' clauses 1, 2, ...; all shown, numbered in list order. The clause type is that of the new
    ''' clause.
    ''' </summary>
    Public Shared Function DefaultRelationalKeywordList(objClauseType As Entity.enumEntityType, intCount As Integer) As RelationalKeyword()
        Dim lstRelationalKeywords As New List(Of RelationalKeyword)
        For intIndex As Integer = 0 To intCount - 1
            Dim strName As String = If(intIndex = 0, "System reference", "Related clause " & intIndex)
            Dim strID As String = "R_" & intIndex
            lstRelationalKeywords.Add(New RelationalKeyword With {.KeywordName = strName,
                                                                  .QUAVOVEXKeywordID = strID,
                                                                  .GuidanceID = strID,
                                                                  .IsHidden = False,
                                                                  .SortOrder = intIndex})
        Next
        Return lstRelationalKeywords.ToArray
    End Function

End Class
