Imports DorvaBex

''' <summary>Content updates: flags raised on the clauses that a publisher changed, then accepted or rejected.</summary>
<Collection("DorvaBex job files")>
Public Class ValidateTests
    Inherits JobTestBase

    ''' <summary>Raises one rename flag on the clause, as a poll of the publisher's server returns it.</summary>
    Private Shared Function RaiseRenameFlag(spec As Specification, clause As Entity) As Guid
        Dim helper As New ValidateDownloadHelper(spec)
        Dim items = helper.BuildListOfItemsToValidate(spec, Date.MaxValue, Date.MaxValue)
        Dim pollId = Guid.NewGuid()
        ' The result names the clause by its SourceEntityID rather than its EntityID, and .Value
        ' throws if that is Nothing. The clause therefore needs a SourceEntityID set and saved
        ' first, as NewJobWithFlaggedClause does.
        Dim result As New ValidateResultWrapper With {.ItemID = clause.SourceEntityID.Value, .ItemSourceType = ValidateResultWrapper.SourceType.QUAVOVEX}
        result.ValidateGuidanceHistory.Add(New ValidateGuidanceWrapper With {
            .ValidateGuidanceID = Guid.NewGuid(), .ItemID = clause.SourceEntityID.Value, .DocumentItemID = Guid.NewGuid(), .Title = "Roof performance renamed",
            .ValidateFlagType = ValidateUtil.ActionType.UPDATE_CLS_RENAMED, .LastModifiedDate = Date.Now})
        ' The poll ID is mapped to QUAVOVEX_SERVER_ID. The returned list mixes ValidateAction and
        ' ValidateGuidance objects, which are split by type below.
        Dim toStore = helper.UpdateSpecWithValidateFlagsUsingNewDataLayers(items, {result}.ToList(), New Dictionary(Of Guid, String) From {{pollId, ValidateDownloadHelper.QUAVOVEX_SERVER_ID}}, "office")
        ' Stored in one transaction, as the validate manager stores a poll's results.
        Using conn = DorvaBex.Factories.ConnectionFactory.GetIDBConnection(spec.URL)
            conn.Open()
            ' Both repositories share the one connection and transaction. If an Add throws, the
            ' transaction is disposed without a commit and nothing from this poll is kept.
            Using trans = conn.BeginTransaction(), actions As New ValidateActionRepository(spec, conn), guidance As New ValidateGuidanceRepository(spec, conn)
                For Each item In toStore.OfType(Of ValidateAction)()
                    actions.Add(item, trans)
                Next
                For Each item In toStore.OfType(Of ValidateGuidance)()
                    guidance.Add(item, trans)
                Next
                trans.Commit()
            End Using
        End Using
        Return pollId
    End Function

    Private Function NewJobWithFlaggedClause(ByRef clause As Entity) As Specification
        Dim spec = NewJob()
        clause = AddSystemWithClause(spec)
        clause.SourceEntityID = Guid.NewGuid()
        ' The new SourceEntityID must be saved before RaiseRenameFlag uses it to name the clause.
        clause.Update(True, Nothing, SaveListItemType.Structural)
        spec.SaveListManager.SaveAll(Nothing)
        RaiseRenameFlag(spec, clause)
        ' The flags are written to the file after SaveAll, so the job is reopened to read them
        ' from there.
        Return Reopen(spec)
    End Function

    <Fact>
    Public Sub AFlagRaisedOnAClauseIsOutstandingAndIsKeptAsAccepted()
        Dim clause As Entity = Nothing
        Dim spec = NewJobWithFlaggedClause(clause)
        ' The clause is fetched again from the reopened job, because the object passed back
        ' belongs to the closed one.
        clause = spec.GetEntityByID(clause.EntityID)
        Dim action = spec.CacheAccessor.Read(Of ValidateAction)().Single()
        ' The stored action carries the clause's EntityID, although the poll result named the
        ' clause by its SourceEntityID.
        Assert.Equal(clause.EntityID, action.ItemID)
        Assert.True(clause.HasOutstandingValidateActions())

        ' Init gets True, False, False here and False, True, False in the reject test; each is
        ' followed by the matching MarkAllItemsAs call.
        ValidateActionHelper.CurrentActionHelper().Init(spec, clause.EntityID, clause.GetParentSystemIDs(), True, False, False)
        ValidateActionHelper.CurrentActionHelper().MarkAllItemsAsAccepted(True)
        spec.SaveListManager.SaveAll(Nothing)

        Dim reopened = Reopen(spec)
        Assert.Equal(ValidateAction.ValidateActionStatus.Accepted, CType(reopened.CacheAccessor.Read(Of ValidateAction)().Single().ActionStatus, ValidateAction.ValidateActionStatus))
        Assert.False(reopened.GetEntityByID(clause.EntityID).HasOutstandingValidateActions())
        reopened.Close()
    End Sub

    <Fact>
    Public Sub ARejectedFlagIsKeptAsRejected()
        Dim clause As Entity = Nothing
        Dim spec = NewJobWithFlaggedClause(clause)
        clause = spec.GetEntityByID(clause.EntityID)

        ValidateActionHelper.CurrentActionHelper().Init(spec, clause.EntityID, clause.GetParentSystemIDs(), False, True, False)
        ValidateActionHelper.CurrentActionHelper().MarkAllItemsAsRejected(True)
        spec.SaveListManager.SaveAll(Nothing)

        Dim reopened = Reopen(spec)
        Assert.Equal(ValidateAction.ValidateActionStatus.Rejected, CType(reopened.CacheAccessor.Read(Of ValidateAction)().Single().ActionStatus, ValidateAction.ValidateActionStatus))
        reopened.Close()
    End Sub

    <Fact>
    Public Sub AStageChangeLeavesTheFlagOfAClauseThatIsNotParkedUnparked()
        Dim clause As Entity = Nothing
        Dim spec = NewJobWithFlaggedClause(clause)
        ' As the job's stage is set from the ribbon.
        spec.Stage = Specification.enumStages.Full
        spec.Update(Nothing, SaveListItemType.Update)
        ' Runs after the new stage has been set and queued, and SaveStructure then writes the
        ' result.
        spec.UpdateValidateActionForCurrentStage()
        spec.SaveListManager.SaveStructure()

        Dim reopened = Reopen(spec)
        Assert.False(reopened.CacheAccessor.Read(Of ValidateAction)().Single().IsParked)
        reopened.Close()
    End Sub

    ''' <summary>
    ''' A poll aborted by a Close while it reads the job's items (its thread held at an item value it reads):
    ''' the Close's save of the structure then finds the file free and ends.
    ''' </summary>
    <Fact>
    Public Sub APollAbortedWhileItReadsTheItemsLeavesTheFileToTheSaveOfTheClose()
        Dim spec = NewJob()
        Dim clause As Entity = AddSystemWithClause(spec)
        spec.SaveListManager.SaveAll(Nothing)
        ' The rest of the test works on a job read from its file, as one just opened.
        spec = Reopen(spec)
        ' The poll's connection holds its thread at the first item value that it reads, so the abort lands there.
        Dim pollThread As Threading.Thread = Nothing
        ' Set by the read callback once the poll thread reaches a KeywordValue column, so the
        ' abort comes only after the thread is held there.
        Dim reading As New Threading.ManualResetEventSlim()
        Dim onRead As SQLite.SQLiteReadValueCallback =
            Sub(convert As SQLite.SQLiteConvert, reader As SQLite.SQLiteDataReader, flags As SQLite.SQLiteConnectionFlags, args As SQLite.SQLiteReadEventArgs, typeName As String, index As Integer, data As Object, ByRef complete As Boolean)
                ' Sleep(Infinite) keeps the poll thread inside the read, with its connection open,
                ' until the abort interrupts it.
                If reader.GetName(index) = "KeywordValue" Then reading.Set() : Threading.Thread.Sleep(Threading.Timeout.Infinite)
            End Sub
        Dim onChanged As SQLite.SQLiteConnectionEventHandler =
            Sub(sender, e)
                ' Changed is raised for every SQLite connection in the process, so the callback is
                ' installed only on connections that the poll thread opens, not on the later
                ' save's.
                If e.EventType = SQLite.SQLiteConnectionEventType.Opened AndAlso Threading.Thread.CurrentThread Is pollThread Then
                    Dim conn = CType(sender, SQLite.SQLiteConnection)
                    ' Read-value callbacks run only when UseConnectionReadValueCallbacks is in the
                    ' connection's flags; they are registered here for columns declared TEXT.
                    conn.Flags = conn.Flags Or SQLite.SQLiteConnectionFlags.UseConnectionReadValueCallbacks
                    conn.SetTypeCallbacks("TEXT", SQLite.SQLiteTypeCallbacks.Create(Nothing, onRead, Nothing, Nothing))
                End If
            End Sub
        ' The poll's work as the validate manager starts it on opening a job, on a thread of its own.
        pollThread = New Threading.Thread(Sub()
                                              Try
                                                  ' Only the ValidateDownloadHelper constructor runs
                                                  ' here. Catching the abort does not stop it, because
                                                  ' the runtime raises it again at the end of the
                                                  ' catch, so the thread still ends.
                                                  Dim helper As New ValidateDownloadHelper(spec)
                                              Catch ex As Exception
                                              End Try
                                          End Sub)
        ' The handler is added just before the thread starts and removed in Finally, so no
        ' connection is hooked after this test.
        AddHandler SQLite.SQLiteConnection.Changed, onChanged
        Try
            pollThread.Start()
            ' Waits up to a minute for the poll to reach its read; False means it never read a
            ' KeywordValue.
            Assert.True(reading.Wait(TimeSpan.FromMinutes(1)))
            ' As the Close aborts the busy poll (AbortableBackgroundWorker.Abort).
            pollThread.Abort()
            ' Join makes sure the poll thread has ended before the save starts.
            pollThread.Join()
        Finally
            RemoveHandler SQLite.SQLiteConnection.Changed, onChanged
        End Try

        clause = spec.GetEntityByID(clause.EntityID)
        clause.Title = "Roof performance, renamed"
        clause.Update(True, Nothing, SaveListItemType.Structural)
        ' The save runs on a task with a 20 second limit, so a save that blocks behind the aborted
        ' poll fails the test instead of hanging it.
        Dim save = Threading.Tasks.Task.Run(Sub() spec.SaveListManager.SaveStructure())
        Assert.True(save.Wait(TimeSpan.FromSeconds(20)), "the save waited for the aborted poll's read")
        Dim reopened = Reopen(spec)
        ' The new title, read back after reopening, shows that the save finished and was written.
        Assert.Equal("Roof performance, renamed", reopened.GetEntityByID(clause.EntityID).Title)
        reopened.Close()
    End Sub

End Class
