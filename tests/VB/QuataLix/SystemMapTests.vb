Imports DorvaBex
Imports QuataLix

Namespace QuataLixTests

    ''' <summary>The system map (ucSystemMap) draws a system and the clauses under it.</summary>
    <Collection("DorvaBex job files")>
    Public Class SystemMapTests
        Inherits EditorTestBase

        <Fact>
        Public Sub TheMapDrawsTheSystemWithItsClausesBelowIt()
            Dim spec = NewJob()
            Dim clause = AddSystemWithClause(spec)
            Dim system = LoadedSystem(spec)
            Using form As New Windows.Forms.Form(), map As New ucSystemMap()
                form.Controls.Add(map)
                form.Show()
                map.DisplayMapForSystem(system)
                Dim root = map.tgxMap.Nodes.Cast(Of DevComponents.Tree.Node)().Single()
                Assert.Same(system, root.Tag)
                Dim child = root.Nodes.Cast(Of DevComponents.Tree.Node)().Single()
                Assert.Equal(clause.EntityID, CType(child.Tag, Entity).EntityID)
                Assert.Equal(clause.ClauseTitleFull, child.Text)
                Assert.Same(map.ElementStylePerformanceClause, child.Style)
            End Using
            spec.Close()
        End Sub

    End Class

End Namespace
