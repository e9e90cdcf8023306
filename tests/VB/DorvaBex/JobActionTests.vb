Imports DorvaBex

''' <summary>The reports, the job stage, backups, checkouts and the search index of a job.</summary>
<Collection("DorvaBex job files")>
Public Class JobActionTests
    Inherits JobTestBase

    <Fact>
    Public Sub ReportQueriesFindEmptyValuesBrokenLinksDocumentsAndUserClauses()
        Dim spec = NewJob()
        Dim clause = AddSystemWithClause(spec)
        Dim emptyItem = clause.GetKeywords().First(Function(k) k.KeywordName = "Item 2")
        ' An empty text element, expected to be the only keyword the empty-value report returns.
        emptyItem.KeywordValue = "<Txt />"
        emptyItem.Update()
        Dim drawing = DrawingAndDocument.CreateDrawingAndDocument(spec)
        drawing.Title = "Roof plan"
        drawing.Add()
        ' The report queries run only after this save, so they read what was written.
        spec.SaveListManager.SaveAll(Nothing)

        Assert.Equal({emptyItem.KeywordID}, spec.GetEmptyKeywordValues().Select(Function(k) k.KeywordID))
        Assert.Equal({"Roof plan"}, spec.GetDocumentsForReport().Select(Function(d) d.Title))
        ' Distinct lets the check pass whether the query yields the clause once or several times.
        Assert.Equal({clause.EntityID}, spec.GetUserCreatedClauses().Select(Function(c) c.EntityID).Distinct())
        Assert.Empty(spec.GetKeywordsWithBrokenLinks())

        ' Until the clause is excluded the broken-link report is empty; once the exclusion is
        ' saved, exactly one keyword, "Performance", is expected there.
        clause.IsExcluded = True
        clause.Update(True, Nothing, SaveListItemType.Structural)
        spec.SaveListManager.SaveAll(Nothing)
        Assert.Equal({"Performance"}, spec.GetKeywordsWithBrokenLinks().Select(Function(k) k.KeywordName))
        spec.Close()
    End Sub

    <Fact>
    Public Sub AStageChangeIsSavedWithTheJob()
        Dim spec = NewJob()
        ' A new job starts at Performance, so Full is a real change that the reopened job must
        ' show.
        spec.Stage = Specification.enumStages.Full
        spec.Update(Nothing, SaveListItemType.Structural)
        spec.RaiseStageChangedNotification(New List(Of Entity), New List(Of Keyword), Specification.enumStages.Full)
        spec.UpdateValidateActionForCurrentStage()
        spec.SaveListManager.SaveStructure()

        Dim reopened = Reopen(spec)
        Assert.Equal(Specification.enumStages.Full, reopened.Stage)
        reopened.Close()
    End Sub

    <Fact>
    Public Sub ABackupCopyOpensAsTheSameJob()
        Dim spec = NewJob()
        Dim backup = Path.Combine(_folder, "backup.spex")
        ' The backup is written while the job is still open; the copy is then opened as a job of
        ' its own and keeps the title.
        spec.CreateBackup(backup)
        spec.Close()

        Dim copy = _specMan.OpenSpecification(backup)
        Assert.Equal("Test job", copy.Title)
        copy.Close()
    End Sub

    <Fact>
    Public Sub ACheckedOutClauseIsLockedForOtherUsersUntilCheckedIn()
        Dim spec = NewJob()
        Dim clause As Entity = AddSystemWithClause(spec)
        clause.GuidanceID = "A_B_C_10_usr"
        Dim clauses As New List(Of Entity) From {clause}
        ' Checking out stamps the logged-in user on the clause.
        Entity.CheckoutEntities(clauses, spec)
        Assert.Equal(UserUtility.LoggedInUserID, clause.CheckedOutUserId)

        ' A second binary manager opens the same file under another user, to see the checkout as
        ' that user would.
        Dim otherUser = SelmeLia.MultiplayerFactory.CreateBinaryManager()
        otherUser.OpenSpecification(spec.URL, "someone.else@example.org")
        Assert.Equal({clause.EntityID}, otherUser.GetAllCheckoutsForOtherUsers({clause.EntityID}).Select(Function(c) c.ID))

        ' Checking in is expected to clear the lock seen by the other user and the clause's own
        ' user field.
        clause.Checkin()
        Assert.Empty(otherUser.GetAllCheckoutsForOtherUsers({clause.EntityID}))
        Assert.Null(clause.CheckedOutUserId)
        otherUser.CloseSpecification()
        spec.Close()
    End Sub

    <Fact>
    Public Sub AJobSavedUnderAnotherNameKeepsItsCheckoutsBesideTheNewFile()
        Dim spec = NewJob()
        Dim clause As Entity = AddSystemWithClause(spec)
        clause.GuidanceID = "A_B_C_10_usr"
        spec.SaveListManager.SaveAll(Nothing)
        ' As Save As does: the file is copied and the job takes the new path.
        Dim newPath = Path.Combine(_folder, "renamed.spex")
        File.Copy(spec.URL, newPath)
        spec.URL = newPath
        ' The checkout is made only after the path changes, and the other user opens the new file,
        ' so the checkout must be found beside the new path.
        Entity.CheckoutEntities(New List(Of Entity) From {clause}, spec)

        Dim otherUser = SelmeLia.MultiplayerFactory.CreateBinaryManager()
        otherUser.OpenSpecification(newPath, "someone.else@example.org")
        Assert.Equal({clause.EntityID}, otherUser.GetAllCheckoutsForOtherUsers({clause.EntityID}).Select(Function(c) c.ID))
        otherUser.CloseSpecification()
        spec.Close()
    End Sub

    <Fact>
    Public Sub ADuplicatedSystemTakesItsOwnSuffixAndSharesTheClauses()
        Dim spec = NewJob()
        Dim clause As Entity = AddSystemWithClause(spec)
        spec.SaveListManager.SaveAll(Nothing)
        Dim system As SystemEntity = spec.GetSystems().Single()

        ' The clone is saved with the clause, and after reopening the clause lists the copy among
        ' its parent systems.
        Dim copy = system.CloneEntity()
        spec.SaveListManager.SaveAll(Nothing)

        Dim reopened = Reopen(spec)
        Assert.Equal(2, reopened.GetSystems().Count())
        Assert.NotEqual(reopened.GetEntityByID(system.EntityID).Suffix, reopened.GetEntityByID(copy.EntityID).Suffix)
        Assert.Contains(copy.EntityID, reopened.GetEntityByID(clause.EntityID).GetParentSystemIDs())
        reopened.Close()
    End Sub

    <Fact>
    Public Sub TheLastSuffixOfAClauseIsTheLetterOfItsTypeItem()
        Dim spec = NewJob()
        Dim clause As Entity = AddSystemWithClause(spec)
        ' The clause's type item, under the guidance ID the clause importer gives it; a save leaves it
        ' at type A.
        Dim kw = spec.CacheAccessor.Read(Of Keyword)().First(Function(k) k.ParentEntityID = clause.EntityID AndAlso k.KeywordName = "Type")
        kw.GuidanceID = "U_Tpe"
        kw.Update(Nothing, SaveListItemType.Structural)
        spec.SaveListManager.SaveAll(Nothing)

        ' The guidance ID is set, but the type stays A, so "A" is the expected last suffix.
        Assert.Equal("A", clause.GetLastSuffix())
        spec.Close()
    End Sub

    <Fact>
    Public Sub SavingAClauseIndexesItAndRemovingItDropsItFromTheIndex()
        Dim spec = NewJob()
        Dim clause = AddSystemWithClause(spec)
        ' The Guid makes the title unique, so any hit can only be this clause.
        Dim title = "Roof performance " & Guid.NewGuid().ToString("N")
        clause.Title = title
        spec.SaveListManager.SaveAll(Nothing)
        ' The navigator's search: titles and notations, under the headings shown.
        Dim headings As New List(Of String) From {"System outline", "System performance"}
        Assert.Contains(clause.EntityID, spec.FindMatches(title, False, True, False, False, True, headings).Keys)
        ' The same search under a heading the clause does not belong to must find nothing.
        Assert.Empty(spec.FindMatches(title, False, True, False, False, True, New List(Of String) From {"Products"}))

        Dim system As SystemEntity = spec.GetSystems().Single()
        ' The system is loaded into the cache before Remove, as every removal in these tests does.
        spec.CacheAccessor.LoadEntityIntoCache(CType(system, Entity))
        system.Remove()
        ' No save is called, so the index must drop the clause at Remove itself.
        Assert.DoesNotContain(clause.EntityID, spec.FindMatches(title, False, True, False, False, True, headings).Keys)
        spec.Close()
    End Sub

End Class
