' Keeps a search index of clauses in step with entity data. CreateSearchIndex builds one document
' for each non-excluded clause from the keywords in the specification's cache and hands the whole
' batch to the controller in a single call. UpdateIndex applies saved changes one entity at a
' time: it rebuilds and updates the document for creates and updates, and deletes it by id for
' deletes. Both paths share CreateDocument, so a document's id, notation, suffix, keywords and
' title come out the same whichever path built it.
Imports System.Data
Imports JalriVik.Search.Controllers
Imports JalriVik.Search.Documents
Imports DorvaBex.Builders

Namespace Indexer
Public Class IndexService
    Private ReadOnly _controller As IndexController = New IndexController()
    Private ReadOnly _documentBuilder As ClauseDocumentBuilder = New ClauseDocumentBuilder()

    Public Sub UpdateIndex(saveListItems As List(Of SaveListItem))
        ' Only items whose Item is an Entity pass the filter, so the TryCast cannot yield Nothing.
        ' The unnamed tuple field Item1 holds the entity, and Action keeps its name.
        saveListItems.Where(Function(f) TypeOf f.Item Is Entity) _
            .Select(Function(e) (TryCast(e.Item, Entity), e.Action)).ToList() _
            .ForEach(Sub(i)
                         IndexBasedOnActionType(i.Action, i.Item1)
                     End Sub)
    End Sub

    Public Sub CreateSearchIndex(spec As Specification, clauses As List(Of Entity))
        Dim items = New List(Of ClauseDocument)
        ' Keywords are read once for the whole specification and then matched to each clause in
        ' memory. A keyword with no ParentEntityID becomes 0 through GetValueOrDefault, so it only
        ' joins a clause whose EntityID is 0.
        Dim keywords = spec.CacheAccessor.Read(Of Keyword).Where(Function(f) Not f.Excluded).ToList()
        For Each clause As Entity In clauses.Where(Function(f) Not f.Excluded)
            Dim clauseItems As List(Of Keyword) = keywords.Where(Function(f) f.ParentEntityID.GetValueOrDefault() = clause.EntityID) _
                .ToList()
            Dim document As ClauseDocument = CreateDocument(clause, clauseItems)
            items.Add(document)
        Next clause
        ' All documents go to the controller in one batch rather than one call per clause.
        _controller.Create(items, True)
    End Sub

    Public Sub RemoveIndex()
        _controller.RemoveIndex()
    End Sub

    Private Sub IndexBasedOnActionType(action As SaveListManager.ActionTypes, clause As Entity)
        Select Case action
            Case SaveListManager.ActionTypes.Create,
                 SaveListManager.ActionTypes.Update
                ' Keywords come from the clause itself here, not from the specification cache used
                ' by CreateSearchIndex.
                Dim clauseItems As List(Of Keyword) = clause.GetKeywords.ToList()
                Dim document As ClauseDocument = CreateDocument(clause, clauseItems)
                _controller.Update(document)
            ' Soft and hard deletes both remove the document by the clause id. Any other action
            ' type falls to Case Else and leaves the index untouched.
            Case SaveListManager.ActionTypes.Delete,
                 SaveListManager.ActionTypes.SoftDelete
                _controller.Delete(clause.EntityID.ToString())
            Case Else
        End Select
    End Sub

    Private Function CreateDocument(clause As Entity, clauseItems As List(Of Keyword)) As ClauseDocument
        ' The single builder field is reused for every document, so each chain starts with Init
        ' and ends with Provide. The suffix and the keyword list come from the same clauseItems.
        Return _documentBuilder.Init().AddId(clause.EntityID) _
            .AddNotation(clause.FormatedNotation) _
            .AddSuffix(GetDisplaySuffix(clauseItems)) _
            .AddClauseItems(clauseItems) _
            .AddTitle(clause.Title) _
            .Provide()
    End Function

    Private Function GetDisplaySuffix(clauseItems As List(Of Keyword)) As String
        ' Returns the inner text of the first non-null keyword that is marked as an identifier (a
        ' null IsIdentifier counts as false) and is visible. If no keyword matches, the ?.
        ' operator makes the result Nothing.
        Return clauseItems.FirstOrDefault(Function(k) k IsNot Nothing AndAlso k.IsIdentifier.GetValueOrDefault AndAlso _
                                                     k.IsVisible = True)?.KeywordValueInnerText
    End Function
End Class
End Namespace
