Imports DorvaBex

''' <summary>The jobs of 010: a job file made, opened, edited, saved and read back.</summary>
<Collection("DorvaBex job files")>
Public Class JobFileTests
    Inherits JobTestBase

    <Fact>
    Public Sub ANewJobFileOpensWithItsDetails()
        Dim spec = NewJob()
        Assert.True(File.Exists(spec.URL))
        Assert.Equal("Test job", spec.Title)
        Assert.Equal("J-001", spec.ProjectNumber)
        Assert.Equal(Specification.enumStages.Performance, spec.Stage)
        spec.Close()
    End Sub

    <Fact>
    Public Sub ASystemClauseAndItemsAreSavedTogetherAndReadBackOnReopening()
        Dim spec = NewJob()
        Dim clause = AddSystemWithClause(spec)
        Dim group = ClassificationItem.CreateCAWSGroup(spec, "A", "Group A")
        group.ClassificationID = Classification.GetCAWSClassification(spec).ClassificationID
        group.Add(False, Nothing, SaveListItemType.Structural)
        Dim subGroup = ClassificationItem.CreateCAWSSubGroup(spec, "A", "B", "Sub group B")
        subGroup.ParentClassificationItemID = group.ClassificationItemID
        subGroup.ClassificationID = group.ClassificationID
        subGroup.Add(False, Nothing, SaveListItemType.Structural)
        spec.SaveListManager.SaveAll(Nothing)
        Assert.False(spec.SaveListManager.HasSaveItems())
        Dim path = spec.URL
        spec.Close()

        Dim reopened = _specMan.OpenSpecification(path)
        Dim system As Entity = reopened.GetSystems().Single()
        Assert.Equal("Roof system", system.Title)
        reopened.CacheAccessor.LoadEntityIntoCache(system)
        Dim readBack = reopened.GetEntityByID(clause.EntityID)
        Assert.Equal("Roof performance", readBack.Title)
        Assert.Equal(Entity.enumEntityType.SystemPerformance, readBack.Type)
        Assert.Equal({"Item 1", "Item 2"}, readBack.GetKeywords().Where(Function(k) k.KeywordType = Keyword.KeywordTypes.UserAuthored).OrderBy(Function(k) k.SortOrder).Select(Function(k) k.KeywordName))
        Assert.Equal(system.EntityID, readBack.GetParentSystemIDs().Single())
        ' The group's sub groups are found among items that have no parent (the work section).
        Dim readGroup = reopened.CacheAccessor.Read(Of ClassificationItem)().Single(Function(ci) ci.Notation = "A")
        Assert.Equal({subGroup.ClassificationItemID}, readGroup.GetSubGroups().Select(Function(ci) ci.ClassificationItemID))
        reopened.Close()
    End Sub

    <Fact>
    Public Sub RemovingASystemRemovesItsClausesAndItems()
        Dim spec = NewJob()
        Dim clause = AddSystemWithClause(spec)
        spec.SaveListManager.SaveAll(Nothing)
        Dim system As SystemEntity = spec.GetSystems().Single()
        spec.CacheAccessor.LoadEntityIntoCache(CType(system, Entity))

        system.Remove()

        Assert.False(spec.SaveListManager.HasSaveItems())
        Dim path = spec.URL
        spec.Close()
        Dim reopened = _specMan.OpenSpecification(path)
        Assert.Empty(reopened.GetSystems())
        Dim removedClause = reopened.GetEntityByID(clause.EntityID)
        Assert.True(removedClause Is Nothing OrElse removedClause.IsExcluded)
        reopened.Close()
    End Sub

    <Fact>
    Public Sub ALargeJobIsSavedWholeAndTheSearchFindsItsClauses()
        ' Some 300 clauses and more split the search index's clause Ids into blocks of their own.
        Dim spec = NewJob()
        Dim ws = ClassificationItem.CreateCAWSWorkSection(spec, "A", "B", "C", "Roofs")
        ws.Add(False, Nothing, SaveListItemType.Structural)
        Dim ids As New List(Of Guid)
        For i = 1 To 400
            Dim clause = SystemPerformanceEntity.CreateNewEntity(spec)
            clause.Title = "Slate roofing " & i
            clause.GuidanceID = "A_B_C_" & i
            clause.PrimaryClassificationItemID = ws.ClassificationItemID
            clause.Add(True, Nothing, SaveListItemType.Structural)
            AddTypeKeyword(spec, clause)
            ids.Add(clause.EntityID)
        Next
        spec.SaveListManager.SaveAll(Nothing)
        Assert.False(spec.SaveListManager.HasSaveItems())
        Dim found = New JalriVik.Search.Controllers.SearchController().SearchByTerm("slate").Select(Function(d) d.Id)
        Assert.Empty(ids.Except(found))
        spec.Close()
    End Sub

End Class
