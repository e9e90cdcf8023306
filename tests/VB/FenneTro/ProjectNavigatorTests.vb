Imports System.Windows.Forms
Imports DevComponents.AdvTree
Imports DorvaBex
Imports FenneTro

Namespace FenneTroTests

    ''' <summary>The job navigator: a job's systems and clauses as a tree and a list, renamed and removed.</summary>
    <Collection("DorvaBex job files")>
    Public Class ProjectNavigatorTests
        Inherits JobTestBase

        ''' <summary>
        ''' Single throws unless exactly one control of that name exists at any depth.
        ''' </summary>
        Private Shared Function Find(Of T As Control)(parent As Control, strName As String) As T
            Return DirectCast(parent.Controls.Find(strName, True).Single(), T)
        End Function

        ''' <summary>
        ''' Flattens the tree depth first, each node before its children. It lists only the nodes
        ''' present at the moment of the call.
        ''' </summary>
        Private Shared Function AllNodes(nodes As NodeCollection) As IEnumerable(Of Node)
            Return nodes.Cast(Of Node).SelectMany(Function(n) {n}.Concat(AllNodes(n.Nodes)))
        End Function

        <Fact>
        Public Sub ShowsTheJobsSystemAsTreeAndListRenamesAndRemovesIt()
            ' The program sets the user's permissions at log-in; the navigator reads them.
            NorleZo.PermissionsManager.SharedManager.SetDefaultPermissions()
            ' A fresh job, into which the helper puts the system and clause looked for below.
            Dim spec = NewJob()
            AddSystemWithClause(spec)
            ' The work section stands under its group and subgroup in the job's CAWS classification, as the clause importer puts it.
            Dim caws = Classification.GetCAWSClassification(spec)
            ' ws is the work section at notation A_B_C.
            Dim ws = spec.GetClassificationItemByNotation("A_B_C")
            ' Group A, then subgroup A/B, become the parents of the section, giving the chain
            ' group, subgroup, work section.
            Dim group = ClassificationItem.CreateCAWSGroup(spec, "A", "Walls")
            Dim subGroup = ClassificationItem.CreateCAWSSubGroup(spec, "A", "B", "External walls")
            subGroup.ParentClassificationItemID = group.ClassificationItemID
            ws.ParentClassificationItemID = subGroup.ClassificationItemID
            ' The group and subgroup are added as structural items.
            group.Add(False, Nothing, SaveListItemType.Structural)
            subGroup.Add(False, Nothing, SaveListItemType.Structural)
            ' Every classification item read from the job is placed in the CAWS classification, so
            ' the navigator finds the whole chain there.
            For Each ci In spec.CacheAccessor.Read(Of ClassificationItem)() : ci.ClassificationID = caws.ClassificationID : Next
            spec.SaveListManager.SaveAll(Nothing)
            ' Single also asserts that the job holds exactly one system.
            Dim system = spec.CacheAccessor.Read(Of SystemEntity)().Single()
            Using nav As New ucProjectNavigator()
                ' Creating the handle lets the control work without being placed on a shown form.
                nav.CreateControl()
                nav.OpenSpecification(spec, New NorleZo.LicenceInfo())
                Dim tree As AdvTree = Find(Of AdvTree)(nav, "tvSpec")
                ' Each pass expands the nodes present at its start. ToList takes a snapshot
                ' because expanding adds children, and four passes reach four levels further down.
                For i = 1 To 4
                    For Each n In AllNodes(tree.Nodes).ToList() : n.Expand() : Next
                Next
                Dim systemNode As Node = AllNodes(tree.Nodes).Single(Function(n) n.Text.Contains("Roof system"))
                ' The system's own descendants are expanded so that its clause appears.
                For Each n In AllNodes(systemNode.Nodes).ToList() : n.Expand() : Next
                Assert.Contains(AllNodes(systemNode.Nodes), Function(n) n.Text.Contains("Roof performance"))

                ' The list shows the job's systems, and a removed system leaves it.
                nav.OpenSpecificationListViewOnly(spec, False)
                ' The list view is filled by the call just above.
                Dim list As ListView = Find(Of ListView)(nav, "lvwSystems")
                Dim item As ListViewItem = list.Items.Cast(Of ListViewItem).Single(Function(i) i.Text.Contains("Roof system"))

                ' Renaming the system's item renames the system.
                GetType(ListView).GetMethod("OnAfterLabelEdit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                    Invoke(list, {New LabelEditEventArgs(item.Index, "Pitched roof system")})
                ' The navigator's handler for the finished label edit writes the new name to the
                ' system itself.
                Assert.Equal("Pitched roof system", system.Title)

                ' The removed system's item goes from the list.
                nav.RemoveSystemItemsFromListView({system})
                Assert.DoesNotContain(list.Items.Cast(Of ListViewItem), Function(i) i.Text.Contains("Pitched roof system"))
            End Using
            spec.Close()
        End Sub

        ''' <summary>
        ''' Calls a protected On method of Control by reflection. Invoke dispatches to the control's
        ''' override, so the event is raised as real input would raise it.
        ''' </summary>
        Private Shared Sub Raise(objControl As Control, strMethod As String, e As EventArgs)
            GetType(Control).GetMethod(strMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(objControl, {e})
        End Sub

        <Fact>
        Public Sub EnterInTheSearchBoxListsMatchingClausesAndADroppedLibraryClauseGoesToTheHost()
            ' The navigator reads the permissions, so they are set before the job opens, as at
            ' log-in.
            NorleZo.PermissionsManager.SharedManager.SetDefaultPermissions()
            Dim spec = NewJob()
            AddSystemWithClause(spec)
            spec.SaveListManager.SaveAll(Nothing)
            Using nav As New ucProjectNavigator()
                nav.CreateControl()
                nav.OpenSpecification(spec, New NorleZo.LicenceInfo())
                Dim search As Control = Find(Of Control)(nav, "txtSearch")
                search.Text = "performance"
                ' Enter in the box starts the search.
                Raise(search, "OnPreviewKeyDown", New PreviewKeyDownEventArgs(Keys.Enter))
                Dim results As ListView = Find(Of ListView)(nav, "lvSearchResults")
                ' The search results arrive only while messages are pumped.
                LibraryNavigatorTests.PumpUntil(Function() results.Items.Count > 0)
                ' Of the job's clauses, only "Roof performance" matches "performance".
                Assert.Equal({"Roof performance"}, results.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))

                ' The results offer the box's cancel button (its second), which takes the job's list back.
                Dim box = DirectCast(search, DevComponents.DotNetBar.Controls.TextBoxX)
                ' Cancelling the search changes this stored setting, so its value is kept here and
                ' put back below.
                Dim intView = ElteNex.Settings.DisplaySettings.DefaultViewType ' (the list it goes back to is kept for the next start)
                ' While results are shown, the box offers its second custom button instead of its
                ' first.
                Assert.True(box.ButtonCustom2.Visible And Not box.ButtonCustom.Visible)
                ' The second button among the box's controls is the cancel button.
                box.Controls.OfType(Of Button)().ElementAt(1).PerformClick()
                ' After cancelling, the results are hidden, the first button is back and the text
                ' is empty; joined, this gives "False,True,".
                Assert.Equal("False,True,", String.Join(",", results.Visible, box.ButtonCustom.Visible, box.Text))
                ' The saved view type is put back so later tests start from it.
                ElteNex.Settings.DisplaySettings.DefaultViewType = intView

                ' A clause dragged from the library asks the host to add it (with a system of the job).
                Dim dropped As Boolean
                ' The host's handler only records that the drop reached it.
                AddHandler nav.ClauseDropped, Sub() dropped = True
                ' The drag data holds a clause tag, as a drag from the library would carry.
                Dim data As New DataObject(New QUAVOVEXNavigatorNodeTag With {.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.Clause})
                ' Copy is the only effect allowed; the effect starts at None, so the drag-over
                ' handler must set it.
                Dim e As New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
                Dim tree As AdvTree = Find(Of AdvTree)(nav, "tvSpec")
                Raise(tree, "OnDragOver", e)
                ' The tree accepts a library clause by offering Copy.
                Assert.Equal(DragDropEffects.Copy, e.Effect)
                Raise(tree, "OnDragDrop", e)
                ' The drop is handed to the host through ClauseDropped.
                Assert.True(dropped)
            End Using
            ' The job is closed only after the navigator has been disposed.
            spec.Close()
        End Sub

    End Class

End Namespace
