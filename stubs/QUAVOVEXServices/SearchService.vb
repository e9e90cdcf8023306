' Stand-in for the program's servers (not the maker's service): the clause search (008's ISearchWelroNor contract).
' It searches the titles, guidance and suggested values of the data for every word asked for; a title hit ranks first.
Imports FenneTro.SearchService

Namespace Global.QUAVOVEXServices

    Public Class SearchImpl

        Private Shared Function Hits(query As String) As IEnumerable(Of (el As XElement, rank As Decimal))
            Dim words = If(query, "").Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            If words.Length = 0 Then Return {}
            Dim has = Function(text As String, w As String) text IsNot Nothing AndAlso text.IndexOf(w, StringComparison.OrdinalIgnoreCase) >= 0
            Return Content.Caws.Descendants().Where(Function(e) e.Name = "clause" OrElse e.Name = "worksection").
                Select(Function(e) (e, CDec(words.Sum(Function(w) If(has(Content.Attr(e, "Title"), w), 2, 0) +
                                                                   If(has(e.Element("guidance")?.Value, w), 1, 0) +
                                                                   If(e.Elements("keyword").Elements("value").Any(Function(v) has(v.Value, w)), 1, 0))))).
                Where(Function(x) x.Item2 > 0).OrderByDescending(Function(x) x.Item2)
        End Function

        Public Function Search(searchTerm As String) As SearchDocument()
            Return Hits(searchTerm).Select(Function(h) New SearchDocument With {
                .Classification = If(h.el.Name = "clause", Content.Attr(h.el.Parent, "Notation"), Content.Attr(h.el, "Notation")),
                .ClauseId = If(h.el.Name = "clause", Content.IdOf(Content.NotationOf(h.el)), Guid.Empty), .ClauseNumber = Content.Attr(h.el, "Number", ""),
                .ClauseType = Content.IntAttr(h.el, "Type"), .DocumentType = If(h.el.Name = "clause", 0, 1), .Rank = h.rank,
                .ServiceLevel = Content.ServiceLevelsOf(h.el).ToString(), .Title = Content.Attr(h.el, "Title")}).ToArray()
        End Function

        Public Function GetTitle(nService As Integer) As String
            Return Content.Attr(Content.Caws, "Source")
        End Function

        Public Function GetTypes(nService As Integer) As Dictionary(Of String, String)
            Return New Dictionary(Of String, String) From {{"0", "Clauses"}, {"1", "Work sections"}}
        End Function

        Public Function SearchEx(strLicID As String, strUser As String, strQuery As String, nService As Integer, nType As Integer) As SearchResults
            Dim found = Hits(strQuery).Where(Function(h) nType < 0 OrElse If(h.el.Name = "clause", 0, 1) = nType).ToArray()
            Return New SearchResults With {.SearchString = strQuery, .RecordCount = found.Length, .CurrentPage = 1, .llPageCount = 1, .RecordsPerPage = Math.Max(1, found.Length),
                .FirstRecordOnPage = If(found.Length > 0, 1, 0), .LastRecordOnPage = found.Length, .NoMatchesMessage = If(found.Length = 0, "No matches for " & strQuery, Nothing),
                .Results = found.Select(Function(h) New SearchResult With {.DocID = Content.NotationOf(h.el), .Title = Content.Attr(h.el, "Title"),
                    .Citation = Content.FriendlyOf(Content.NotationOf(h.el)), .Abstract = h.el.Element("guidance")?.Value, .Type = If(h.el.Name = "clause", 0, 1),
                    .ServiceLevel = Content.ServiceLevelsOf(h.el)}).ToArray()}
        End Function

    End Class

End Namespace
