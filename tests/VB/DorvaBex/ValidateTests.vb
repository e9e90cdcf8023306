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
        Dim result As New ValidateResultWrapper With {.ItemID = clause.SourceEntityID.Value, .ItemSourceType = ValidateResultWrapper.SourceType.QUAVOVEX}
        result.ValidateGuidanceHistory.Add(New ValidateGuidanceWrapper With {
            .ValidateGuidanceID = Guid.NewGuid(), .ItemID = clause.SourceEntityID.Value, .DocumentItemID = Guid.NewGuid(), .Title = "Roof performance renamed",
            .ValidateFlagType = ValidateUtil.ActionType.UPDATE_CLS_RENAMED, .LastModifiedDate = Date.Now})
        Dim toStore = helper.UpdateSpecWithValidateFlagsUsingNewDataLayers(items, {result}.ToList(), New Dictionary(Of Guid, String) From {{pollId, ValidateDownloadHelper.QUAVOVEX_SERVER_ID}}, "office")
        ' Stored in one transaction, as the validate manager stores a poll's results.
        Using conn = DorvaBex.Factories.ConnectionFactory.GetIDBConnection(spec.URL)
            conn.Open()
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
        clause.Update(True, Nothing, SaveListItemType.Structural)
        spec.SaveListManager.SaveAll(Nothing)
        RaiseRenameFlag(spec, clause)
        Return Reopen(spec)
    End Function

    <Fact>
    Public Sub AFlagRaisedOnAClauseIsOutstandingAndIsKeptAsAccepted()
        Dim clause As Entity = Nothing
        Dim spec = NewJobWithFlaggedClause(clause)
        clause = spec.GetEntityByID(clause.EntityID)
        Dim action = spec.CacheAccessor.Read(Of ValidateAction)().Single()
        Assert.Equal(clause.EntityID, action.ItemID)
        Assert.True(clause.HasOutstandingValidateActions())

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

End Class
