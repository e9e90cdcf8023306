' Base form for dialogs that show a title, an optional icon, a help link and a collapsible,
' sortable list of clause entries. The constructor attaches a column sorter to the list, sets the
' title and icon, then calls the derived class's SetColumns and SetButtonItems overrides, which
' therefore run before the derived constructor body. Derived dialogs supply rows through
' AddListViewItems, and the show and hide buttons switch between the two fixed sizes.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports ElteNex.Help
Imports DorvaBex.Models

Namespace UI
Public MustInherit Class BaseDialog
    Private ReadOnly _maxSize As New Size(540, 420)
    Private ReadOnly _minSize As New Size(540, 256)
    Private Property HelpPageName As String

    Private ReadOnly _columnSorter As ListViewColumnSorter

    Public Sub New(formTitle As String, Optional icon As Icon = Nothing) 'This is a hook for the ability to add more listview columns eventually if desired
        InitializeComponent()

        ' The sorter is created and attached before InitForm, so rows added later are ordered by
        ' it.
        _columnSorter = New ListViewColumnSorter

        listView.ListViewItemSorter = _columnSorter

        InitForm(formTitle, icon)
    End Sub

    Private Sub InitForm(formTitle As String, Optional icon As Icon = Nothing)
        Text = formTitle

        SetIcon(icon)

        SetColumns()

        SetButtonItems()
    End Sub

    Private Sub SetIcon(icon As Icon)
        If icon IsNot Nothing Then
            pbIcon.Image = icon.ToBitmap
        End If
    End Sub
    Protected MustOverride Sub SetColumns()
    Protected MustOverride Sub SetButtonItems()

    Protected Sub AddListViewItems(clauseItems As List(Of ClauseItemDialog))
        Dim listViewItems = New List(Of ListViewItem)

        For Each clauseItem In clauseItems
            ' Only parked clauses get the "parked" image key; the empty key leaves other rows
            ' without an image.
            Dim item = New ListViewItem(clauseItem.Title) With {.ImageKey = If(clauseItem.IsParked, "parked", String.Empty)}

            ' Sub-items are added in a fixed order, so the columns from SetColumns must follow
            ' that same order after the title.
            item.SubItems.Add(clauseItem.ParentTitle)
            item.SubItems.Add(clauseItem.Classification)
            item.SubItems.Add(clauseItem.ClauseNumber)
            item.SubItems.Add(clauseItem.ParentSuffix)
            item.SubItems.Add(clauseItem.ParkedStatus)

            listViewItems.Add(item)
        Next

        PopulateListView(listViewItems.ToArray)
    End Sub

    Private Sub PopulateListView(listViewItems As ListViewItem())
        ' An empty input leaves the list untouched; rows are appended to any items already
        ' present.
        If listViewItems.Any Then
            listView.Items.AddRange(listViewItems)
        End If
    End Sub

    Private Sub ShowDetails_Click(sender As Object, e As EventArgs) Handles btnShowDetails.Click
        btnShowDetails.Visible = False
        btnHideDetails.Visible = True
        btnHideDetails.Focus()

        listView.Visible = True

        ' The expanded size keeps the width and adds height for the list, while the collapsed size
        ' hides it.
        Size = _maxSize
    End Sub

    Private Sub HideDetails_Click(sender As Object, e As EventArgs) Handles btnHideDetails.Click
        btnShowDetails.Visible = True
        btnShowDetails.Focus()
        btnHideDetails.Visible = False

        listView.Visible = False

        Size = _minSize
    End Sub

    Private Sub ListView_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles listView.ColumnClick
        ' A click on a new column sorts it ascending, and a second click on the same column flips
        ' the direction.
        If (e.Column = _columnSorter.SortColumn) Then
            ' Reverse the current sort direction for this column.
            If _columnSorter.Order = SortOrder.Ascending Then
                _columnSorter.Order = SortOrder.Descending
            Else
                _columnSorter.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            _columnSorter.SortColumn = e.Column
            _columnSorter.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        listView.Sort()
    End Sub

    Protected Sub InitHelpLink(helpMessageText As String, pageName As String)
        HelpPageName = pageName
        LinkLabelHelp.LinkBehavior = LinkBehavior.HoverUnderline
        LinkLabelHelp.Text = helpMessageText
    End Sub

    Private Sub LinkLabelHelp_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabelHelp.LinkClicked
        ' HelpPageName stays Nothing until InitHelpLink is called.
        HelpManager.ShowSupportWebsite(HelpPageName)
    End Sub

    Protected Function AddEllipsis(value As String) As String
        ' Values of 60 characters or more are compressed. For example, a 70-character value calls
        ' CompressString(value, 28, 52), while a 59-character value is returned unchanged.
        If Not value.Length < 60 Then
            value = StringOperations.CompressString(value, 28, value.Length - 18)
        End If
        Return value
    End Function
End Class
End Namespace
