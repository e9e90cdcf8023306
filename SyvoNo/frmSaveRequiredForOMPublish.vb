' Shows a dialog with a caller-supplied title, an action message built from an entity's
' reformatted notation and possibly shortened title, and an optional list of child and parent
' items. The constructor fills everything through InitCustom and then opens the window collapsed.
' The show and hide buttons switch between two fixed sizes and toggle the list's visibility. The
' list can be sorted by clicking a column, copied with Ctrl+C or the context menu, and fully
' selected with Ctrl+A, and it shows the hovered cell's text as a tooltip.
Option Explicit On

Imports DorvaBex
Imports ElteNex
Imports QUAVOVEXSpecificationMisc
Imports QUAVOVEXLogging

Public Class frmSaveRequiredForOMPublish

    ''' <summary>
    ''' Starts at 0, so the first click on column 0 reverses the current sort order instead of
    ''' starting with ascending.
    ''' </summary>
    Private sortColumn As Integer
    ''' <summary>
    ''' Both sizes share the same width, so expanding or collapsing changes only the height: 385
    ''' with the list shown, 215 without it.
    ''' </summary>
    Private MaxSize As New System.Drawing.Size(576, 385)
    Private MinSize As New System.Drawing.Size(576, 215)
    Private expanded As Boolean = False

    Public Sub New(ByVal entity As Entity, ByVal saveItems As List(Of clsDTOSaveOM), ByVal title As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.InitCustom(entity, saveItems, title)
        ' This runs after InitCustom, so the dialog always opens collapsed, whether or not the
        ' list was filled.
        Me.Size = Me.MinSize
    End Sub

    Private Sub btnShowDetails_Click(sender As Object, e As EventArgs) Handles btnShowDetails.Click
        Me.btnShowDetails.Visible = False
        Me.btnHideDetails.Visible = True
        Me.btnHideDetails.Focus()
        Me.lstSaveItems.Visible = True
        Me.Size = Me.MaxSize
    End Sub

    ''' <summary>
    ''' Replaces underscores with hyphens, keeps the first 8 characters, drops the character at
    ''' index 8 and joins the rest with "/". For example, "AB_CD_EF_GH" becomes "AB-CD-EF-GH", which
    ''' gives "AB-CD-EF" + "/" + "GH". Input shorter than 9 characters makes Substring throw.
    ''' </summary>
    Private Function FormatNotation(strNotation As String) As String
        Dim strPart As String = strNotation.Replace("_", "-")
        Dim strPart1 = strPart.Substring(0, 8)
        Dim strPart2 = strPart.Substring(9)
        Return strPart1 & "/" & strPart2
    End Function

    Public Sub InitCustom(entity As Entity, ByVal saveItems As List(Of clsDTOSaveOM), ByVal title As String)
        Me.lblTitle.Text = title
        Dim strMessage As String = Me.FormatNotation(entity.Notation) & " " & entity.ClauseTitleFull
        Dim strTitle As String = entity.ClauseTitleFull
        ' Titles over 50 characters go through CompressString with 35 and the length minus 15. For
        ' a 60-character title, that passes 35 and 45.
        If strTitle.Length > 50 Then
            strTitle = StringOperations.CompressString(strTitle, 35, strTitle.Length - 15)
        End If
        strMessage = String.Format("{0} {1}", Me.FormatNotation(entity.Notation), strTitle)
        ' The label's designer text works as a template, and every "{0}" in it is replaced with
        ' the notation and title.
        Me.lblAction.Text = Me.lblAction.Text.Replace("{0}", strMessage)
        ' A null or empty list hides both detail buttons, so the dialog can never be expanded.
        If saveItems IsNot Nothing AndAlso saveItems.Any() Then
            Me.PopuplateListView(saveItems)

        Else
            Me.btnHideDetails.Visible = False
            Me.btnShowDetails.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Returns the display name and image-list key through ByRef parameters. Any type not listed
    ''' falls through to "-" and the "clause" image.
    ''' </summary>
    Private Sub GetEntityTypeByRef(ByVal type As Entity.enumEntityType, ByRef strImageKey As String, ByRef strType As String)
        Select Case type
            Case Entity.enumEntityType.SystemOutline
                strType = "System outline"
                strImageKey = "system"
            Case Entity.enumEntityType.SystemPerformance
                strType = "System performance"
                strImageKey = "performance"
            Case Entity.enumEntityType.ManufacturerProduct
                strType = "Manufacturer product"
                strImageKey = "products"
            Case Entity.enumEntityType.Fabrication
                strType = "Custom made product"
                strImageKey = "fabrication"
            Case Entity.enumEntityType.Execution
                strType = "Execution"
                strImageKey = "execution"
            Case Entity.enumEntityType.SystemCompletion
                strType = "System completion"
                strImageKey = "completion"
            Case Entity.enumEntityType.FacilitiesManagement
                strType = "System facility management"
                strImageKey = "fm"
            Case Entity.enumEntityType.Preliminary
                strType = "Preliminary"
                strImageKey = "PM-CC"
            Case Else
                strType = "-"
                strImageKey = "clause"
        End Select
    End Sub

    Public Sub PopuplateListView(ByVal saveItems As List(Of clsDTOSaveOM))
        Try
            ' The multi-key ordering is then reordered by ChildNumber in the loop below. Because
            ' LINQ OrderBy is stable, rows with equal ChildNumber keep the order set here.
            saveItems = saveItems.OrderBy(Function(item) item.ParentName).ThenBy(Function(item) item.ParentNotation).ThenBy(Function(item) item.ParentNumber).ThenBy(Function(item) item.ChildName).ThenBy(Function(item) item.ChildNotation).ThenBy(Function(item) item.ParentNumber).ToList()
            If saveItems IsNot Nothing AndAlso saveItems.Count > 0 Then
                For Each s In saveItems.OrderBy(Function(u) u.ChildNumber)
                    Dim strType As String = ""
                    Dim strImageKey As String = ""
                    GetEntityTypeByRef(s.ChildType, strImageKey, strType)
                    ' The subitem order must match the list view's columns, because the column
                    ' sorter and the copy routine work by position.
                    Dim item As New ListViewItem(s.ChildName)
                    item.ImageKey = strImageKey
                    item.SubItems.Add(s.ChildNotation)
                    item.SubItems.Add(s.ChildNumber)
                    item.SubItems.Add(s.ChildSuffix)
                    item.SubItems.Add(s.ParentName)
                    item.SubItems.Add(s.ParentNotation)
                    item.SubItems.Add(s.ParentNumber)
                    item.SubItems.Add(s.ParentSuffix)
                    Me.lstSaveItems.Items.Add(item)
                Next
            End If
        Catch ex As Exception
            ' Exceptions are logged and swallowed, so the list can be left partly filled.
            Logging.WriteLogEntry(ex)
        End Try
    End Sub

    Private Sub btnHideDetails_Click(sender As Object, e As EventArgs) Handles btnHideDetails.Click
        Me.btnShowDetails.Visible = True
        Me.btnShowDetails.Focus()
        Me.btnHideDetails.Visible = False
        Me.lstSaveItems.Visible = False
        Me.Size = Me.MinSize
    End Sub

    ''' <summary>
    ''' Clicking the column already being sorted flips the direction. Clicking a different column
    ''' makes it the sort column and starts it ascending. A new sorter is built each time from the
    ''' column index and the resulting order.
    ''' </summary>
    Private Sub lstCheckoutItems_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lstSaveItems.ColumnClick
        ' Determine if clicked column is already the column that is being sorted.
        If (e.Column = Me.sortColumn) Then
            ' Reverse the current sort direction for this column.
            If (Me.lstSaveItems.Sorting = Windows.Forms.SortOrder.Ascending) Then
                Me.lstSaveItems.Sorting = Windows.Forms.SortOrder.Descending
            Else
                Me.lstSaveItems.Sorting = Windows.Forms.SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            Me.sortColumn = e.Column
            Me.lstSaveItems.Sorting = Windows.Forms.SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        Me.lstSaveItems.ListViewItemSorter = New ListViewColumnSorter With {.SortColumn = e.Column, .Order = Me.lstSaveItems.Sorting}
        Me.lstSaveItems.Sort()
    End Sub

    ''' <summary>
    ''' Each selected row becomes one clipboard line: its non-empty cells joined by tabs, starting
    ''' with the item name. Empty cells are left out entirely rather than kept as blank fields.
    ''' </summary>
    Private Sub CopySelectedItems()
        Try
            Dim strClipboard As New System.Text.StringBuilder
            For Each item As ListViewItem In Me.lstSaveItems.SelectedItems
                Dim strLine = ""
                For Each si As ListViewItem.ListViewSubItem In item.SubItems
                    If Not String.IsNullOrEmpty(si.Text) Then
                        If String.IsNullOrWhiteSpace(strLine) Then
                            strLine = si.Text
                        Else
                            strLine = strLine & vbTab & si.Text
                        End If
                    End If
                Next
                strClipboard.AppendLine(strLine)
            Next
            ' AppendLine adds a line break even for an empty line, so the clipboard is set exactly
            ' when at least one row is selected.
            If strClipboard.Length > 0 Then Clipboard.SetText(strClipboard.ToString)
        Catch ex As Exception
            Logging.WriteLogEntry(ex)
        End Try
    End Sub

    Private Sub lstSaveItems_KeyDown(sender As Object, e As KeyEventArgs) Handles lstSaveItems.KeyDown
        Try
            ' Ctrl+C copies the selected rows, and Ctrl+A selects every row one at a time. Any
            ' exception here is silently ignored.
            If e.Control AndAlso e.KeyCode = Keys.C Then
                Me.CopySelectedItems()
            ElseIf e.Control AndAlso e.KeyCode = Keys.A Then
                For i As Integer = 0 To Me.lstSaveItems.Items.Count - 1
                    Me.lstSaveItems.Items(i).Selected = True
                Next i
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CopyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToolStripMenuItem.Click
        Try
            Dim strTextInClipboard As New System.Text.StringBuilder
            If Me.lstSaveItems.SelectedItems.Count > 0 Then
                Me.CopySelectedItems()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The context menu opens only for a right-click inside the focused item's bounds where the hit
    ''' test also finds an item. Exceptions are ignored.
    ''' </summary>
    Private Sub lstSaveItems_MouseClick(sender As Object, e As MouseEventArgs) Handles lstSaveItems.MouseClick
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                If lstSaveItems.FocusedItem.Bounds.Contains(e.Location) Then
                    Dim listViewHitTestInfo As ListViewHitTestInfo = Me.lstSaveItems.HitTest(e.X, e.Y)
                    If (Not listViewHitTestInfo.Item Is Nothing) Then
                        Dim columnIndex As Integer = listViewHitTestInfo.Item.SubItems.IndexOf(listViewHitTestInfo.SubItem)
                        Me.ctxMenu.Show(Me.lstSaveItems, New Point(e.X, e.Y))
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub lstSaveItems_AfterLabelEdit(sender As Object, e As LabelEditEventArgs) Handles lstSaveItems.AfterLabelEdit
        ' Every label edit is cancelled, so item names in the list can't be changed.
        e.CancelEdit = True
    End Sub

    Private Sub lstSaveItems_MouseMove(sender As Object, e As MouseEventArgs) Handles lstSaveItems.MouseMove
        ' As the mouse moves, the row's tooltip is set to the text of the cell under the pointer,
        ' so each column shows its own text.
        Dim item As ListViewHitTestInfo = Me.lstSaveItems.HitTest(e.X, e.Y)
        If item.Item IsNot Nothing AndAlso item.SubItem IsNot Nothing Then
            item.Item.ToolTipText = item.SubItem.Text
        End If
    End Sub

End Class
