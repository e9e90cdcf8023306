' Fills a list view with one row per System element of a comparison XML, showing values from the
' last Version element plus the Change text, and keeping the system's id as the row name. The
' selection and double-click handlers turn a single selected row back into a Guid from that name
' and raise events to the host.
Imports DorvaBex
Imports ElteNex
Imports FenviTo.QUAVOVEXDiffHelper
Imports System.Linq

Public Class ucSystems

    Event SelectedSystemChanged(objSystemID As Guid)
    Event MouseDoubleClicked()

    Public Sub PopulateSystems(ByVal xComparison As XElement)

        Dim listItems As New List(Of ListViewItem)

        Dim systemNodes = xComparison.Elements("Systems").Elements("System").Select(Function(x) x).ToList()

        Cursor.Current = Cursors.WaitCursor
        lvSystems.Cursor = Cursors.WaitCursor
        ' Building items in a list and adding them in one AddRange between BeginUpdate and
        ' EndUpdate avoids a repaint per row.
        lvSystems.BeginUpdate()
        lvSystems.Items.Clear()
        For Each s In systemNodes

            ' Last throws if a System has no Version/Notation element.
            Dim item As New ListViewItem(s.Elements("Version").Elements("Notation").Last.Value)
            ' The id must parse as a Guid, or Guid.Parse in the selection code throws.
            item.Name = s.@id
            item.Tag = s

            'Create the subItems
            item.SubItems.Add(s.Elements("Version").Elements("Title").Last.Value)
            ' Value gives the first Change element's text, or Nothing when there is none.
            item.SubItems.Add(s.Elements("Change").Value)
            item.SubItems.Add(s.Elements("Version").Elements("LastModifiedDate").Last.Value)
            item.SubItems.Add(s.Elements("Version").Elements("LastModifiedUser").Last.Value)
            'add the item to the list
            listItems.Add(item)

        Next
        lvSystems.Items.AddRange(listItems.ToArray)
        lvSystems.EndUpdate()
        lvSystems.Cursor = Cursors.Default
        Cursor.Current = Cursors.Default
    End Sub

    Public Function GetSelectedSystemID() As Guid

        ' Both no selection and multiple selections return Guid.Empty.
        If lvSystems.SelectedItems.Count = 1 Then
            Return Guid.Parse(lvSystems.SelectedItems(0).Name)
        Else
            Return Guid.Empty
        End If

    End Function

    Private Sub lvSystems_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lvSystems.MouseDoubleClick
        If lvSystems.SelectedItems.Count = 1 Then
            RaiseEvent MouseDoubleClicked()
        End If
    End Sub

    Private Sub lvSystems_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvSystems.SelectedIndexChanged

        ' Deselecting or multi-selecting raises nothing, so listeners keep the last single ID.
        If lvSystems.SelectedItems.Count = 1 Then
            RaiseEvent SelectedSystemChanged(Guid.Parse(lvSystems.SelectedItems(0).Name))
        End If

    End Sub
End Class
