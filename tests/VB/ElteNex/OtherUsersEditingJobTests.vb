Imports DorvaBex
Imports ElteNex

Namespace ElteNexTests

    ''' <summary>The clauses other users hold in a job, listed for the other-users dialog.</summary>
    <Collection("DorvaBex job files")>
    Public Class OtherUsersEditingJobTests
        Inherits JobTestBase

        <Fact>
        Public Sub OtherUsersCheckoutsAreListedWithTheirUser()
            Dim spec = NewJob()
            Dim clause As Entity = AddSystemWithClause(spec)
            ' The job is saved before a second manager opens the same specification under another
            ' user's name, so the checkout below is stored against that user.
            spec.SaveListManager.SaveAll(Nothing)
            Dim otherUser = SelmeLia.MultiplayerFactory.CreateBinaryManager()
            otherUser.OpenSpecification(spec.URL, "someone.else@example.org")
            otherUser.DoCheckout({otherUser.CreateCheckoutItem(clause.EntityID, "A_B_C_10")}).ToList()

            Dim rows = OtherUsersEditingJobHelper.GetMultiUserEditors(spec, New List(Of Guid) From {clause.EntityID})
            ' Exactly one row is expected; its child name and last-modifying user are joined with
            ' a bar so both are compared in one assert.
            Assert.Equal({"Roof performance|someone.else@example.org"}, rows.Select(Function(r) r.ChildName & "|" & r.ChildLastModifiedUserId))
            otherUser.CloseSpecification()
            spec.Close()
        End Sub

    End Class

End Namespace
