Imports DorvaBex
Imports QuataLix

Namespace QuataLixTests

    ''' <summary>The system map (ucSystemMap) draws a system and the clauses under it.</summary>
    <Collection("DorvaBex job files")>
    Public Class SystemMapTests
        Inherits EditorTestBase

        ''' <summary>
        ''' Builds a job holding one system with one clause, draws that system's map on a shown
        ''' form, and checks the tree's single root carries the system itself while its single child
        ''' carries the clause's id, full title and the map's performance-clause style.
        ''' </summary>
        <Fact>
        Public Sub TheMapDrawsTheSystemWithItsClausesBelowIt()
            Dim spec = NewJob()
            Dim clause = AddSystemWithClause(spec)
            Dim system = LoadedSystem(spec)
            ' The form and the map are disposed when the Using block ends, and the job is closed
            ' only after that.
            Using form As New Windows.Forms.Form(), map As New ucSystemMap()
                form.Controls.Add(map)
                form.Show()
                map.DisplayMapForSystem(system)
                ' Single fails the test if the map has no root or more than one.
                Dim root = map.tgxMap.Nodes.Cast(Of DevComponents.Tree.Node)().Single()
                Assert.Same(system, root.Tag)
                Dim child = root.Nodes.Cast(Of DevComponents.Tree.Node)().Single()
                ' The root's tag is checked by identity, but the child's tag is cast to Entity and
                ' compared by EntityID.
                Assert.Equal(clause.EntityID, CType(child.Tag, Entity).EntityID)
                Assert.Equal(clause.ClauseTitleFull, child.Text)
                ' Same passes only for the very style object the map exposes, not for an equal
                ' copy.
                Assert.Same(map.ElementStylePerformanceClause, child.Style)
            End Using
            spec.Close()
        End Sub

        ''' <summary>
        ''' "Roof covering" exists before the map is drawn, and "Roof fixings" is added afterwards,
        ''' before the clause's node is expanded. Opening the node must then list both.
        ''' </summary>
        <Fact>
        Public Sub AClauseAddedUnderAClauseNotYetOpenedInTheMapOpensWithTheClausesAlreadyThere()
            Dim spec = NewJob()
            Dim clause = AddSystemWithClause(spec)
            AddClauseUnder(spec, clause, "Roof covering")
            Dim system = LoadedSystem(spec)
            Using form As New Windows.Forms.Form(), map As New ucSystemMap()
                form.Controls.Add(map)
                form.Show()
                map.DisplayMapForSystem(system)
                Dim clauseNode = map.tgxMap.Nodes.Cast(Of DevComponents.Tree.Node)().Single().Nodes.Cast(Of DevComponents.Tree.Node)().Single()

                ' Another clause is put under the clause while its branch of the map is still closed.
                AddClauseUnder(spec, clause, "Roof fixings")
                clauseNode.Expand()
                ' Both items get the same SortOrder, so the titles are sorted before comparing.
                ' The expected array is already in that order.
                Assert.Equal({"Roof covering", "Roof fixings"}, clauseNode.Nodes.Cast(Of DevComponents.Tree.Node)().Select(Function(n) n.Text).OrderBy(Function(t) t))
            End Using
            spec.Close()
        End Sub

        ''' <summary>
        ''' The clause node is opened, then the discard redraws the map and the node is opened
        ''' again. Adding one clause after that must leave exactly two children, not a duplicate.
        ''' </summary>
        <Fact>
        Public Sub AfterADiscardRedrawsTheMapAClauseAddedUnderAnOpenClauseIsDrawnOnce()
            Dim spec = NewJob()
            Dim clause = AddSystemWithClause(spec)
            AddClauseUnder(spec, clause, "Roof covering")
            Dim system = LoadedSystem(spec)
            Using form As New Windows.Forms.Form(), map As New ucSystemMap()
                form.Controls.Add(map)
                form.Show()
                map.DisplayMapForSystem(system)
                ' The node is looked up again at each use, because the redraw replaces the nodes,
                ' and a reference held from before would point at the old tree.
                Dim clauseNode = Function() map.tgxMap.Nodes.Cast(Of DevComponents.Tree.Node)().Single().Nodes.Cast(Of DevComponents.Tree.Node)().Single()
                clauseNode().Expand()

                ' Discarding the system editor's changes draws the map again; the user opens the clause once more.
                spec.SaveListManager.Discard(system.EntityID)
                clauseNode().Expand()
                AddClauseUnder(spec, clause, "Roof fixings")
                Assert.Equal({"Roof covering", "Roof fixings"}, clauseNode().Nodes.Cast(Of DevComponents.Tree.Node)().Select(Function(n) n.Text).OrderBy(Function(t) t))
            End Using
            spec.Close()
        End Sub

        ''' <summary>A clause named in an item of the given clause, linked as AddSystemWithClause links the system's clause, and committed to the cache.</summary>
        Private Shared Function AddClauseUnder(spec As Specification, parent As Entity, title As String) As Entity
            Dim clause = SystemPerformanceEntity.CreateNewEntity(spec)
            clause.Title = title
            ' Guidance and classification are copied from the parent clause.
            clause.GuidanceID = parent.GuidanceID
            clause.PrimaryClassificationItemID = parent.PrimaryClassificationItemID
            clause.Add(True, Nothing, SaveListItemType.Structural)
            Dim item = Keyword.CreateKeyword(spec)
            item.ParentEntityID = parent.EntityID
            item.KeywordName = title
            ' The item's value names the new clause by its EntityID. The clause therefore has to
            ' be created and added before the item is built.
            item.KeywordValue = "<Txt><RlEnt id=""" & clause.EntityID.ToString() & """ /></Txt>"
            item.KeywordType = Keyword.KeywordTypes.Relational
            ' Every item made here gets SortOrder 10.
            item.SortOrder = 10
            item.Add(False, Nothing, SaveListItemType.Structural)
            KeywordLinkInfo.CreateKeywordLinkInfo(item, clause, clause.Title).Add(False, Nothing, SaveListItemType.Structural)
            Entity.SyncLinkEntityToParentSystem(spec, {CType(clause, Entity)}.ToList(), Nothing, True)
            ' The commit makes the new clause and item visible to code that reads the cache, such
            ' as the map when it opens a node.
            spec.CacheAccessor.Commit()
            Return clause
        End Function

    End Class

End Namespace
