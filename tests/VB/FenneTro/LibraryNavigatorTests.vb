Imports System.Threading
Imports System.Windows.Forms
Imports DevComponents.AdvTree
Imports FenneTro

Namespace FenneTroTests

    ''' <summary>The library navigator browses the content stand-in and hands what the user adds to the job on.</summary>
    Public Class LibraryNavigatorTests
        Implements IClassFixture(Of StandInServer)

        Friend Shared Sub PumpUntil(condition As Func(Of Boolean))
            Dim dtEnd = Now.AddSeconds(20)
            Do Until condition() OrElse Now > dtEnd
                Application.DoEvents()
                Thread.Sleep(20)
            Loop
            Assert.True(condition())
        End Sub

        Friend Shared Function Licence() As NorleZo.LicenceInfo
            Return New NorleZo.LicenceInfo With {.TechnicalContent = 1, .CurrentUser = New NorleZo.SeatInfo With {.EmailAddress = "tester@example.org"}}
        End Function

        ''' <summary>Expands the node and waits for the service's children in place of "Loading...".</summary>
        Private Shared Function Open(node As Node, strChild As String) As Node
            node.Expand()
            PumpUntil(Function() node.Nodes.Cast(Of Node).Any(Function(n) n.Text.Contains(strChild)))
            Return node.Nodes.Cast(Of Node).First(Function(n) n.Text.Contains(strChild))
        End Function

        ''' <summary>
        ''' The node on the path as the tree holds it now, once what the window has queued has run: the
        ''' navigator fills a work section again when the office masters come in, as a user would see:
        ''' the user clicks once the tree has stopped changing (half a second).
        ''' </summary>
        Friend Shared Function Current(tree As AdvTree, ParamArray arrPath As String()) As Node
            Dim strShape = Function() String.Join("|", AllNodes(tree.Nodes).Select(Function(n) n.GetHashCode() & n.Text))
            Dim strLast As String = Nothing
            Dim intSame = 0
            Do Until intSame = 10
                Application.DoEvents()
                Thread.Sleep(50)
                Dim strNow = strShape()
                intSame = If(strNow = strLast, intSame + 1, 0)
                strLast = strNow
            Loop
            Dim colNodes As NodeCollection = tree.Nodes
            Dim objNode As Node = Nothing
            For Each strText In arrPath
                objNode = colNodes.Cast(Of Node).Single(Function(n) n.Text.Contains(strText))
                colNodes = objNode.Nodes
            Next
            Return objNode
        End Function

        Private Shared Function AllNodes(nodes As NodeCollection) As IEnumerable(Of Node)
            Return nodes.Cast(Of Node).SelectMany(Function(n) {n}.Concat(AllNodes(n.Nodes)))
        End Function

        <Fact>
        Public Sub ListsGroupsAndWorkSectionsAndAddsAWorkSectionASystemOrAClauseToTheJob()
            ' The navigator stands on the main window, as in the program.
            Using frm As New Form(), nav As New ucQUAVOVEXNavigator()
                frm.Controls.Add(nav)
                frm.Show()
                Dim sections As QUAVOVEXNavigatorNodeTag() = Nothing
                Dim systems As QUAVOVEXNavigatorNodeTag() = Nothing
                AddHandler nav.AddSectionToSpec, Sub(s, tags) sections = tags
                AddHandler nav.AddSystemToSpec, Sub(s, tags) systems = tags
                ' As the program does at log-in (permissions, then QUAVOVEXNavigatorManager) and when a job opens.
                NorleZo.PermissionsManager.SharedManager.SetDefaultPermissions()
                nav.InitialiseControl(Licence())
                nav.SpecOpen = True
                Dim tree = DirectCast(nav.Controls.Find("tvQUAVOVEX", True).Single(), AdvTree)
                PumpUntil(Function() tree.Nodes.Cast(Of Node).Any(Function(n) n.Text.Contains("Masonry")))
                Assert.Contains(tree.Nodes.Cast(Of Node), Function(n) n.Text.Contains("Preliminaries and general conditions"))

                Open(Open(tree.Nodes.Cast(Of Node).Single(Function(n) n.Text.Contains("Preliminaries")), "The project generally"), "Project particulars")
                tree.SelectedNode = Current(tree, "Preliminaries", "The project generally", "Project particulars")
                Assert.True(nav.RibbonAddSectionToSpecCommand.Enabled)
                nav.RibbonAddSectionToSpecCommand.Execute()
                Assert.Equal("Project particulars", sections.Single().WorkSectionName)

                Dim masonry = tree.Nodes.Cast(Of Node).Single(Function(n) n.Text.Contains("Masonry"))
                Dim ws = Open(Open(masonry, "Brick, block and stone"), "Brick and block walling")

                Dim system = Open(ws, "Clay facing brickwork")
                tree.SelectedNode = Current(tree, "Masonry", "Brick, block and stone", "Brick and block walling", "Clay facing brickwork")
                Assert.True(nav.RibbonAddToSpecCommand.Enabled)
                nav.RibbonAddToSpecCommand.Execute()
                Assert.Equal("Clay facing brickwork", systems.Single().ClauseName)

                ' A clause that belongs in a system goes to the job with one (the host asks which).
                Dim withSystem As QUAVOVEXNavigatorNodeTag = Nothing
                AddHandler nav.SelectAddToJobWithSystems, Sub(tag, strNotation) withSystem = tag
                tree.SelectedNode = Current(tree, "Masonry", "Brick, block and stone", "Brick and block walling", "Mortar")
                Assert.True(nav.RibbonAddToJobWithCommand.Enabled)
                nav.RibbonAddToJobWithCommand.Execute()
                Assert.True("Mortar" = withSystem.ClauseName, $"{withSystem.NodeType} {withSystem.ClauseNumber} [{tree.SelectedNode.Text}] {withSystem.ClauseObject?.GetType()}")
            End Using
        End Sub

    End Class

End Namespace
