Imports DorvaBex

''' <summary>The content of a job beside its clauses: schedules, project details, notes, manufacturers and files.</summary>
<Collection("DorvaBex job files")>
Public Class ProjectContentTests
    Inherits JobTestBase

    <Fact>
    Public Sub AScheduleKeepsItsLinksToTheClausesOfItsWorkSection()
        Dim spec = NewJob()
        Dim clause = AddSystemWithClause(spec)
        Dim schedule = DorvaBex.Schedule.CreateSchedule(spec, DorvaBex.Schedule.ScheduleTypes.Product)
        schedule.Title = clause.Title & " schedule"
        ' The schedule is added through the QUAVOVEXSpecObject form of Add and queued as an editor
        ' item with its own ScheduleID in the list. This happens before it is linked, which is the
        ' same order ReopenedJobWithSchedule uses.
        DirectCast(schedule, QUAVOVEXSpecObject).Add(False, New List(Of Guid) From {schedule.ScheduleID}, SaveListItemType.Editor)
        ' Links the schedule to the entities of the clause's classification item. The system's
        ' primary classification item is the work section rather than this clause item, so the
        ' assertion below expects only the clause.
        schedule.LinkWithAllEntities(clause.PrimaryClassificationItem)
        ' SaveAll writes the queued items before Reopen closes the job and reads its file again,
        ' so the assertions check what came back from the file rather than the objects built
        ' above.
        spec.SaveListManager.SaveAll(Nothing)

        Dim reopened = Reopen(spec)
        Dim readBack = reopened.GetSchedules().Single()
        Assert.Equal("Roof performance schedule", readBack.Title)
        ' Assert.Equal compares the sequences element by element, so a missing link or an extra
        ' one, such as a link to the system, fails here.
        Assert.Equal({clause.EntityID}, readBack.GetScheduleLinks().Select(Function(l) l.EntityID))
        reopened.Close()
    End Sub

    <Fact>
    Public Sub LoadingAScheduleAlsoLoadsTheSystemsOfItsClauses()
        Dim systemId As Guid
        ' systemId comes back through ByRef because the system is created inside
        ' AddSystemWithClause, which returns only the clause.
        Dim reopened = ReopenedJobWithSchedule(systemId)
        ' As the schedule's tab checks the schedule before it opens.
        reopened.CacheAccessor.LoadScheduleIntoCache(reopened.GetSchedules().Single())
        ' The keywords checked are those in the cache whose parent is the system; its relational
        ' item named Performance is there only if the system was loaded along with the schedule.
        Assert.Contains("Performance", reopened.CacheAccessor.Read(Of Keyword)().Where(Function(k) systemId.Equals(k.ParentEntityID)).Select(Function(k) k.KeywordName))
        reopened.Close()
    End Sub

    <Fact>
    Public Sub OpeningAScheduleThroughItsProgressDialogAlsoLoadsTheSystemsOfItsClauses()
        Dim systemId As Guid
        Dim reopened = ReopenedJobWithSchedule(systemId)
        ' The dialog gets Nothing as its first argument and the CacheSchedule dialog type. Its
        ' CacheSchedule method is then called directly, without showing the form.
        Dim progress As New SollaZa.ControlForms.frmCacheProgress(Nothing, New ElteNex.CacheProgressDialogType(ElteNex.CacheProgressDialogType.Type.CacheSchedule))
        progress.CacheSchedule(reopened, reopened.GetSchedules().Single())
        ' Cancel stays False after a load that went through; the refresh test below expects True
        ' after a failure.
        Assert.False(progress.Cancel)
        Assert.Contains("Performance", reopened.CacheAccessor.Read(Of Keyword)().Where(Function(k) systemId.Equals(k.ParentEntityID)).Select(Function(k) k.KeywordName))
        reopened.Close()
    End Sub

    <Fact>
    Public Sub ARefreshThatCannotRebuildTheSearchIndexIsShownAsFailed()
        ' The program's App.config gives the telemetry its key; the test host's has none.
        Dim fldKey = GetType(JalriVik.Insights.Client.Telemetry).GetField("Key", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        ' Reads InstrumentationKey from LorneTro.exe.config beside the test binaries and sets it
        ' into the private static Key by reflection. This happens only while Key is still Nothing,
        ' and Single throws if the config has no such entry or more than one.
        If fldKey.GetValue(Nothing) Is Nothing Then fldKey.SetValue(Nothing, XDocument.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LorneTro.exe.config")).Descendants("add").Single(Function(x) x.@key = "InstrumentationKey").@value)
        Dim spec = NewJob()
        AddSystemWithClause(spec)
        spec.SaveListManager.SaveAll(Nothing)
        Dim progress As New SollaZa.ControlForms.frmCacheProgress(Nothing, New ElteNex.CacheProgressDialogType(ElteNex.CacheProgressDialogType.Type.RefresProjectNavigator))
        ' Another copy of the program is writing the search index that all jobs share.
        Using writer As New Lucene.Net.Index.IndexWriter(Lucene.Net.Store.FSDirectory.Open(New DirectoryInfo(JalriVik.Search.Services.IndexerService.IndexLocation)), New Lucene.Net.Index.IndexWriterConfig(Lucene.Net.Util.LuceneVersion.LUCENE_48, Nothing)),
              answers As New FormAnswers()
            ' The failure is shown in a message box (a form of its own under Mono).
            GetType(FormAnswers).GetMethod("Answer").MakeGenericMethod(GetType(Windows.Forms.MessageBox).GetNestedType("MessageBoxForm", Reflection.BindingFlags.NonPublic)).
                Invoke(answers, {New Action(Of Windows.Forms.Form)(Sub(box) box.Close())})
            ' The IndexWriter opened above holds the shared index's write lock for the whole Using
            ' block, so the refresh runs while the index cannot be rebuilt.
            progress.RefreshProjectNavigator(spec, New List(Of Guid))
            ' Checked inside the Using, while the writer still holds the index, so the answer for
            ' the message box was given during this refresh.
            Assert.True(answers.AllAnswered)
        End Using
        ' A True Cancel is how the dialog marks the refresh as failed.
        Assert.True(progress.Cancel)
        spec.Close()
    End Sub

    ''' <summary>A saved job whose schedule holds the clause of a system, opened again.</summary>
    Private Function ReopenedJobWithSchedule(ByRef systemId As Guid) As Specification
        Dim spec = NewJob()
        Dim clause = AddSystemWithClause(spec)
        ' Single fails unless the clause has exactly one parent system. That link comes from
        ' SyncLinkEntityToParentSystem after the system's Performance item named the clause.
        systemId = clause.GetParentSystemIDs().Single()
        Dim schedule = DorvaBex.Schedule.CreateSchedule(spec, DorvaBex.Schedule.ScheduleTypes.Product)
        schedule.Title = "Roof schedule"
        DirectCast(schedule, QUAVOVEXSpecObject).Add(False, New List(Of Guid) From {schedule.ScheduleID}, SaveListItemType.Editor)
        schedule.LinkWithAllEntities(clause.PrimaryClassificationItem)
        spec.SaveListManager.SaveAll(Nothing)
        ' Reopen closes the job it was given, so callers must work on the returned job and close
        ' it themselves.
        Return Reopen(spec)
    End Function

    <Fact>
    Public Sub ProjectDetailsAndDocumentsAreWrittenAsTheProjectDetailsXml()
        Dim spec = NewJob()
        spec.JobDetails.BuildingLocation = "Leeds"
        spec.JobDetails.Update()
        Dim drawing = DrawingAndDocument.CreateDrawingAndDocument(spec)
        drawing.Reference = "DWG-01"
        drawing.Title = "Roof plan"
        drawing.Add()
        spec.SaveListManager.SaveAll(Nothing)

        Dim reopened = Reopen(spec)
        Dim details = reopened.JobDetails.GetXML(False)
        ' Each project property is a Pr element holding a PrN name and a PrV value, each wrapped
        ' in Txt; the one named Location carries BuildingLocation.
        Assert.Equal("Leeds", details...<Pr>.Single(Function(p) p.<PrN>.<Txt>.Value = "Location").<PrV>.<Txt>.Value)
        ' RemoveInstance before and after Instance(reopened) drops the shared view model, so it is
        ' built for the reopened job and none is left behind for the next test.
        DrawingAndDocumentViewModel.RemoveInstance()
        Dim documentsXml = DrawingAndDocumentViewModel.Instance(reopened).GetXML(False)
        ' The first Ttl is the job title given in NewJob.
        Assert.Equal("Test job", documentsXml...<Ttl>.First().Value)
        ' The drawing's reference is looked for only in the text of the single Ents element.
        Assert.Contains("DWG-01", documentsXml...<Ents>.Single().ToString())
        DrawingAndDocumentViewModel.RemoveInstance()
        reopened.Close()
    End Sub

    <Fact>
    Public Sub AGuidanceNoteStaysWithItsClause()
        Dim spec = NewJob()
        Dim clause = AddSystemWithClause(spec)
        Dim note = UserGuidance.CreateUserGuidance(spec)
        ' The note is attached to the clause here and is later found by the clause's GuidanceID,
        ' with its ParentId checked against the clause's EntityID.
        note.SetParent(clause, String.Empty)
        note.Title = "Check falls"
        note.AddedBy = UserUtility.LoggedInUserID
        note.Add()
        spec.SaveListManager.SaveAll(Nothing)

        Dim reopened = Reopen(spec)
        ' Guidance notes are primed into the cache before they are looked up by guidance ID.
        reopened.CacheAccessor.PrimeCacheForUserGuidance()
        Dim readBack = reopened.GetUserGuidanceNoteByEntityGuidanceID(clause.GuidanceID).Single()
        Assert.Equal("Check falls", readBack.Title)
        Assert.Equal(clause.EntityID, readBack.ParentId)
        reopened.Close()
    End Sub

    <Fact>
    Public Sub AManufacturerLinkedToAClauseItemIsReadBack()
        Dim spec = NewJob()
        Dim clause = AddSystemWithClause(spec)
        ' The QUAVOVEXPlusID QP-42 given here is the one the manufacturer is looked up by after
        ' reopening.
        Dim manufacturer = DorvaBex.Manufacturer.CreateManufacturer(spec, Guid.NewGuid(), "QP-42")
        manufacturer.ManufacturerName = "Acme Roofing"
        manufacturer.Add()
        ' Item 1 is the first of the two user-authored items that AddSystemWithClause puts under
        ' the clause.
        Dim item = clause.GetKeywords().First(Function(k) k.KeywordName = "Item 1")
        ManufacturerLinkInfo.CreateManufacturerLinkInfo(item, manufacturer).Add()
        spec.SaveListManager.SaveAll(Nothing)

        Dim reopened = Reopen(spec)
        Dim readBack = reopened.GetManufacturers().Single()
        Assert.Equal("Acme Roofing", readBack.ManufacturerName)
        Assert.Equal("QP-42", reopened.GetManufacturerByQUAVOVEXPlusID("QP-42").QUAVOVEXPlusID)
        ' Single requires exactly one keyword linked to the manufacturer after reopening, and it
        ' must be Item 1.
        Assert.Equal(item.KeywordID, readBack.Keywords().Single().KeywordID)
        reopened.Close()
    End Sub

    <Fact>
    Public Sub AFileKeptInTheObjectStoreComesBackWithItsContent()
        Dim spec = NewJob()
        Dim imagePath = Path.Combine(_folder, "logo.png")
        File.WriteAllBytes(imagePath, {1, 2, 3, 250})
        Dim stored = ObjectStore.CreateObjectStore(spec)
        ' AddImageFromPath must return True; the file's bytes are compared with these exact four
        ' values after the round trip.
        Assert.True(stored.AddImageFromPath(imagePath))
        stored.Add()
        spec.SaveListManager.SaveAll(Nothing)

        Dim reopened = Reopen(spec)
        Dim readBack = reopened.GetObjectStoreByID(stored.ObjectID)
        ' The stored title is the file name without its folder.
        Assert.Equal("logo.png", readBack.Title)
        ' GetTempLocation gives a path to a file holding the stored content, which must match byte
        ' for byte.
        Assert.Equal(New Byte() {1, 2, 3, 250}, File.ReadAllBytes(readBack.GetTempLocation()))
        reopened.Close()
    End Sub

    <Fact>
    Public Sub AnImageTakenOutOfAHeaderIsDeletedAndTheOtherStoredFilesStay()
        Dim spec = NewJob()
        Dim stored As New List(Of ObjectStore)
        ' Both files hold the same bytes, so only their titles and ObjectIDs tell them apart.
        For Each name In {"logo.png", "old-logo.png"}
            Dim imagePath = Path.Combine(_folder, name)
            File.WriteAllBytes(imagePath, {1, 2, 3, 250})
            Dim item = ObjectStore.CreateObjectStore(spec)
            Assert.True(item.AddImageFromPath(imagePath))
            item.Add()
            stored.Add(item)
        Next
        spec.SaveListManager.SaveAll(Nothing)

        ' As the header and footer panel drops an image that its new content no longer holds.
        DirectCast(spec.GetObjectStoreByID(stored(1).ObjectID), QUAVOVEXSpecObject).Remove(Nothing, True, True, True)
        ' SaveStructure alone writes the removal; the item that was kept must still be readable
        ' after reopening.
        spec.SaveListManager.SaveStructure()

        Dim reopened = Reopen(spec)
        ' stored(1) is old-logo.png, the removed item; stored(0) must keep its title.
        Assert.Null(reopened.GetObjectStoreByID(stored(1).ObjectID))
        Assert.Equal("logo.png", reopened.GetObjectStoreByID(stored(0).ObjectID).Title)
        reopened.Close()
    End Sub

    <Fact>
    Public Sub AnIdentifierItemLinkedToADocumentIsFoundByThatDocument()
        Dim spec = NewJob()
        Dim clause = AddSystemWithClause(spec)
        Dim item = clause.GetKeywords().First(Function(k) k.KeywordName = "Item 1")
        item.IsIdentifier = True
        ' IsIdentifier is set and saved through Update before the drawing link is made.
        item.Update()
        Dim drawing = DrawingAndDocument.CreateDrawingAndDocument(spec)
        drawing.Title = "Roof plan"
        drawing.Add()
        DrawingAndDocumentLinkInfo.CreateDrawingAndDocumentLinkInfo(item, drawing).Add()
        spec.SaveListManager.SaveAll(Nothing)

        ' Reads the link straight from the job file with a repository on a connection of its own,
        ' without reopening the job.
        Using conn = Factories.ConnectionFactory.GetIDBConnection(spec.URL)
            conn.Open()
            Using repo As New KeywordRepository(spec, conn)
                Assert.Equal({item.KeywordID}, repo.GetKeywordsByDocumentID(drawing.DocumentID).Select(Function(k) k.KeywordID))
            End Using
        End Using
        ' The job is closed only after the repository and its connection are disposed.
        spec.Close()
    End Sub

    <Fact>
    Public Sub ADocumentFindsTheClausesWhoseItemsLinkToIt()
        Dim spec = NewJob()
        Dim clause = AddSystemWithClause(spec)
        Dim drawing = DrawingAndDocument.CreateDrawingAndDocument(spec)
        drawing.Add()
        ' The link runs from the clause's Item 1 rather than from the clause, so the clause is
        ' expected to be found as the parent of that item.
        DrawingAndDocumentLinkInfo.CreateDrawingAndDocumentLinkInfo(clause.GetKeywords().First(Function(k) k.KeywordName = "Item 1"), drawing).Add()
        spec.SaveListManager.SaveAll(Nothing)

        Dim reopened = Reopen(spec)
        Assert.Equal({clause.EntityID}, reopened.GetDrawingsAndDocument(drawing.DocumentID).GetEntitiesUsingThisDocument())
        reopened.Close()
    End Sub

End Class
