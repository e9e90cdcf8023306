Imports DorvaBex

''' <summary>The jobs of 010: a job file made, opened, edited, saved and read back.</summary>
<Collection("DorvaBex job files")>
Public Class JobFileTests
    Inherits JobTestBase

    <Fact>
    Public Sub ANewJobFileOpensWithItsDetails()
        Dim spec = NewJob()
        ' The file is made on disk at once, and the job opens with the title, project number and
        ' Performance stage that the base class gives it.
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
        ' The group is added first; the sub group then takes the group's ID as its parent and the
        ' same classification.
        group.Add(False, Nothing, SaveListItemType.Structural)
        Dim subGroup = ClassificationItem.CreateCAWSSubGroup(spec, "A", "B", "Sub group B")
        subGroup.ParentClassificationItemID = group.ClassificationItemID
        subGroup.ClassificationID = group.ClassificationID
        subGroup.Add(False, Nothing, SaveListItemType.Structural)
        spec.SaveListManager.SaveAll(Nothing)
        ' After SaveAll nothing is left pending, so every change has reached the file.
        Assert.False(spec.SaveListManager.HasSaveItems())
        Dim path = spec.URL
        spec.Close()

        Dim reopened = _specMan.OpenSpecification(path)
        Dim system As Entity = reopened.GetSystems().Single()
        Assert.Equal("Roof system", system.Title)
        ' The clause is looked up only after its system is loaded into the cache, the order every
        ' reopening here follows.
        reopened.CacheAccessor.LoadEntityIntoCache(system)
        Dim readBack = reopened.GetEntityByID(clause.EntityID)
        Assert.Equal("Roof performance", readBack.Title)
        Assert.Equal(Entity.enumEntityType.SystemPerformance, readBack.Type)
        ' Only user-authored items are compared, in sort order; other keywords of the clause, such
        ' as its type, are left out.
        Assert.Equal({"Item 1", "Item 2"}, readBack.GetKeywords().Where(Function(k) k.KeywordType = Keyword.KeywordTypes.UserAuthored).OrderBy(Function(k) k.SortOrder).Select(Function(k) k.KeywordName))
        Assert.Equal(system.EntityID, readBack.GetParentSystemIDs().Single())
        ' The group's sub groups are found among items that have no parent (the work section).
        Dim readGroup = reopened.CacheAccessor.Read(Of ClassificationItem)().Single(Function(ci) ci.Notation = "A")
        Assert.Equal({subGroup.ClassificationItemID}, readGroup.GetSubGroups().Select(Function(ci) ci.ClassificationItemID))
        reopened.Close()
    End Sub

    <Fact>
    Public Sub AClauseWithNoTypeInTheFileIsReadAsAGenericClause()
        Dim spec = NewJob()
        Dim clause = AddSystemWithClause(spec)
        spec.SaveListManager.SaveAll(Nothing)
        spec.Close()
        ' The job is closed first, so this direct SQL edit is made with no open job holding the
        ' file.
        Using conn = Factories.ConnectionFactory.GetIDBConnection(spec.URL)
            conn.Open()
            ' The row is found by the title the base class gives the clause, the same title read
            ' back in the test above.
            Using cmd = Factories.ConnectionFactory.GetIDBCommand(spec.URL, "UPDATE Entity SET Type = NULL WHERE Title = 'Roof performance'", conn)
                cmd.ExecuteNonQuery()
            End Using
        End Using

        Dim reopened = _specMan.OpenSpecification(spec.URL)
        Dim system As Entity = reopened.GetSystems().Single()
        reopened.CacheAccessor.LoadEntityIntoCache(system)
        Assert.IsType(Of GenericEntity)(reopened.GetEntityByID(clause.EntityID))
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

        ' Nothing is pending after Remove, though no save was called; the reopened job shows the
        ' removal was written at once.
        Assert.False(spec.SaveListManager.HasSaveItems())
        Dim path = spec.URL
        spec.Close()
        Dim reopened = _specMan.OpenSpecification(path)
        Assert.Empty(reopened.GetSystems())
        Dim removedClause = reopened.GetEntityByID(clause.EntityID)
        ' Either the clause is gone from the file or it is kept only as excluded.
        Assert.True(removedClause Is Nothing OrElse removedClause.IsExcluded)
        reopened.Close()
    End Sub

    <Fact>
    Public Sub ALargeJobIsSavedWholeAndTheSearchFindsItsClauses()
        ' Some 300 clauses and more split the search index's clause Ids into blocks of their own.
        Dim spec = NewJob()
        ' All 400 clauses share one work section; 400 is past the point where the existing comment
        ' says the index splits into blocks.
        Dim ws = ClassificationItem.CreateCAWSWorkSection(spec, "A", "B", "C", "Roofs")
        ws.Add(False, Nothing, SaveListItemType.Structural)
        Dim ids As New List(Of Guid)
        For i = 1 To 400
            Dim clause = SystemPerformanceEntity.CreateNewEntity(spec)
            clause.Title = "Slate roofing " & i
            ' The loop number keeps each clause's guidance ID distinct.
            clause.GuidanceID = "A_B_C_" & i
            clause.PrimaryClassificationItemID = ws.ClassificationItemID
            clause.Add(True, Nothing, SaveListItemType.Structural)
            AddTypeKeyword(spec, clause)
            ids.Add(clause.EntityID)
        Next
        spec.SaveListManager.SaveAll(Nothing)
        Assert.False(spec.SaveListManager.HasSaveItems())
        ' The term is lowercase while the titles start with "Slate", so the search must match
        ' regardless of case.
        Dim found = New JalriVik.Search.Controllers.SearchController().SearchByTerm("slate").Select(Function(d) d.Id)
        ' Except checks only that every ID was found; other hits are allowed.
        Assert.Empty(ids.Except(found))
        spec.Close()
    End Sub

    <Fact>
    Public Sub ASaveCancelledBeforeItsCommitKeepsTheChangesToSave()
        Dim spec = NewJob()
        Dim clause = AddSystemWithClause(spec)
        spec.SaveListManager.SaveAll(Nothing)
        ' The item is added after a full save, so it is the only change left to save.
        AddThirdItem(spec, clause)

        ' The user presses Cancel on the progress dialog as the save starts.
        spec.SaveListManager.SaveAll(New CancellingProgress())
        ' The cancelled save must leave the item still pending.
        Assert.True(spec.SaveListManager.HasSaveItems())

        ' A later save with no progress dialog must then write the item.
        spec.SaveListManager.SaveAll(Nothing)
        Assert.Contains("Item 3", ReopenedItemNames(spec, clause))
    End Sub

    <Fact>
    Public Sub ASaveThatCannotWriteTheJobFailsAndKeepsTheChangesToSave()
        Dim spec = NewJob()
        Dim clause = AddSystemWithClause(spec)
        spec.SaveListManager.SaveAll(Nothing)
        AddThirdItem(spec, clause)

        ' The job's folder stops taking new files while the job is open (its share's rights
        ' changed), so the save can make no journal beside the job and its writes fail.
        Dim save As New System.ComponentModel.DoWorkEventArgs(Nothing)
        SetFolderTakesNewFiles(False)
        Try
            spec.SaveListManager.SaveAllAsync(Nothing, save)
        Finally
            ' Finally makes the folder writable again even if the save throws, so later tests and
            ' the clean-up can still use it.
            SetFolderTakesNewFiles(True)
        End Try
        Assert.Equal(SaveListManager.TransactionState.Failed, CType(save.Result, SaveListManager.TransactionState))
        ' A failed save must leave the item pending, just as a cancelled one does.
        Assert.True(spec.SaveListManager.HasSaveItems())

        spec.SaveListManager.SaveAll(Nothing)
        Assert.Contains("Item 3", ReopenedItemNames(spec, clause))
    End Sub

    ''' <summary>The tests run as root, whom no file mode stops: the folder's immutable attribute does.</summary>
    Private Sub SetFolderTakesNewFiles(takes As Boolean)
        ' WaitForExit makes sure the attribute is in place, or removed, before the next step runs.
        Process.Start("chattr", If(takes, "-i ", "+i ") & _folder).WaitForExit()
    End Sub

    <Fact>
    Public Sub DiscardingAnEditorKeepsTheChangesToSaveOfNoEditor()
        Dim spec = NewJob()
        Dim clause = AddSystemWithClause(spec)
        spec.SaveListManager.SaveAll(Nothing)
        AddThirdItem(spec, clause)

        ' The system's editor is closed without saving its own change.
        Dim system As Entity = spec.GetSystems().Single()
        system.Title = "Roof system, not kept"
        ' Passing the system's ID ties this change to that editor, and Discard drops only the
        ' changes tied to it.
        system.Update(True, New List(Of Guid) From {system.EntityID})
        spec.SaveListManager.Discard(system.EntityID)

        spec.SaveListManager.SaveAll(Nothing)
        ' Item 3 was added with no editor, so it must survive the discard and reach the file.
        Assert.Contains("Item 3", ReopenedItemNames(spec, clause))
    End Sub

    Private Shared Sub AddThirdItem(spec As Specification, clause As Entity)
        Dim kw = Keyword.CreateKeyword(spec)
        kw.ParentEntityID = clause.EntityID
        kw.KeywordName = "Item 3"
        kw.KeywordValue = "<Txt>Value 3</Txt>"
        kw.KeywordType = Keyword.KeywordTypes.UserAuthored
        ' Sort order 3 places it after the two items the base class adds.
        kw.SortOrder = 3
        ' Nothing as the editor list leaves the item owned by no editor, which the discard test
        ' depends on.
        kw.Add(False, Nothing, SaveListItemType.Structural)
    End Sub

    Private Function ReopenedItemNames(spec As Specification, clause As Entity) As List(Of String)
        ' The reopened job is closed before the names are returned, so the file is not left open.
        Dim reopened = Reopen(spec)
        reopened.CacheAccessor.LoadEntityIntoCache(CType(reopened.GetSystems().Single(), Entity))
        Dim names = reopened.GetEntityByID(clause.EntityID).GetKeywords().Select(Function(k) k.KeywordName).ToList()
        reopened.Close()
        Return names
    End Function

    ''' <summary>The progress dialog's part in a save: its Cancel is pressed at the first progress it shows.</summary>
    Private NotInheritable Class CancellingProgress
        Implements ICacheProgress

        ''' <summary>
        ''' Progress reporting must be on for ReportProgress to raise ProgressChanged; without
        ''' cancellation support, CancelAsync throws InvalidOperationException.
        ''' </summary>
        Private ReadOnly _worker As New System.ComponentModel.BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}

        Public Sub New()
            ' CancelAsync only sets CancellationPending; the save has to check it to stop.
            AddHandler _worker.ProgressChanged, Sub(sender, e) _worker.CancelAsync()
        End Sub

        Public ReadOnly Property Worker As System.ComponentModel.BackgroundWorker Implements ICacheProgress.Worker
            Get
                Return _worker
            End Get
        End Property
        ''' <summary>
        ''' Cancel is left False, so the cancel comes only through the worker.
        ''' </summary>
        Public Property Cancel As Boolean Implements ICacheProgress.Cancel
        Public ReadOnly Property IsMarquee As Boolean Implements ICacheProgress.IsMarquee
        ''' <summary>
        ''' This method does nothing, so only progress reported through Worker triggers the cancel.
        ''' </summary>
        Public Sub ReportProgress(percentProgress As Integer, userState As Object) Implements ICacheProgress.ReportProgress
        End Sub
        Public Sub SetCancelEnabled(enabled As Boolean) Implements ICacheProgress.SetCancelEnabled
        End Sub
        Public Sub SetMarquee() Implements ICacheProgress.SetMarquee
        End Sub
        Public Sub SetBlock() Implements ICacheProgress.SetBlock
        End Sub
        Public Sub MakeHidden() Implements ICacheProgress.MakeHidden
        End Sub
        Public Sub ErrorHandler(ex As Exception) Implements ICacheProgress.ErrorHandler
            ' Rethrows, so an error in the save fails the test instead of being swallowed.
            Throw ex
        End Sub
        Public Function FilePicker(defaultDirectory As String, defaultFileName As String, extension As String, filter As String) As FilePickerResult Implements ICacheProgress.FilePicker
            ' No dialog is shown; the pickers return Nothing.
            Return Nothing
        End Function
        Public Function FolderPicker(defaultDirectory As String) As FolderPickerResult Implements ICacheProgress.FolderPicker
            Return Nothing
        End Function
    End Class

End Class
