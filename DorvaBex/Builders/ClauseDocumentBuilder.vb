Imports JalriVik.Search.Documents

Namespace Builders

    ''' <summary>
    ''' Builds the search index document of a clause and its clause items, one step at a time.
    ''' </summary>
    Public Class ClauseDocumentBuilder

        Private _document As ClauseDocument

        Public Function Init() As ClauseDocumentBuilder
            _document = New ClauseDocument() With {.ClauseItems = New List(Of ClauseItemDocument)}
            Return Me
        End Function

        Public Function AddId(id As Guid) As ClauseDocumentBuilder
            _document.Id = id
            Return Me
        End Function

        Public Function AddNotation(notation As String) As ClauseDocumentBuilder
            _document.Notation = notation
            Return Me
        End Function

        Public Function AddSuffix(suffix As String) As ClauseDocumentBuilder
            _document.Suffix = suffix
            Return Me
        End Function

        Public Function AddTitle(title As String) As ClauseDocumentBuilder
            _document.Title = title
            Return Me
        End Function

        ''' <summary>Each clause item is indexed by its name and the text of its value, links left out.</summary>
        Public Function AddClauseItems(clauseItems As IEnumerable(Of Keyword)) As ClauseDocumentBuilder
            For Each item As Keyword In clauseItems
                _document.ClauseItems.Add(New ClauseItemDocument() With {
                    .Id = item.KeywordID,
                    .Name = item.KeywordName,
                    .Value = item.ClauseItemValueForIndexing})
            Next
            Return Me
        End Function

        Public Function Provide() As ClauseDocument
            Return _document
        End Function

    End Class

End Namespace
