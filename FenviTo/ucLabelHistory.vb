' Shows a specification's revision labels in a ListView, one row per label, with an optional
' synthetic "Today" row. PopulateLabelHistory gets a sorted wrapper list from GetLabelWrapperList
' and stores each wrapper in its row's Tag. Every later handler reads the wrapper back from that
' Tag. Selection changes raise LabelSelected, and the context menu's Edit and Delete raise DoEdit
' or DoDelete only when CanEditOrDelete accepts the selection. A DateCreated of Date.MaxValue
' marks the Today row for display, SelectToday and CanEditOrDelete.
Imports System.Windows.Forms
Imports DorvaBex
Imports System.IO
Imports System.Drawing

Public Class ucLabelHistory

    Public Event MouseDoubleClicked()

    ''' <summary>
    ''' Read in GetLabelWrapperList; when True, a Today row with DateCreated = Date.MaxValue is
    ''' added before sorting.
    ''' </summary>
    Public Property ShowCurrentLabel As Boolean = False

    ''' <summary>
    ''' Copied to lvLabels.MultiSelect only in the constructor, when it still holds False; later it
    ''' turns on the two-item limit in lvLabels_SelectedIndexChanged.
    ''' </summary>
    Public Property MultilineSelect As Boolean = False

    Public Property ShowContextMenu As Boolean = True

    ''' <summary>
    ''' Shared with lvLabels as its item sorter; lvLabels_ColumnClick changes its column and
    ''' direction.
    ''' </summary>
    Private m_objColumnSorter As ListViewColumnSorter

    Public Event LabelSelected(objLabelWrapper As clsLabelWrapper)
    Public Event DoEdit(objLabelWrapper As clsLabelWrapper)
    Public Event DoDelete(objLabelWrapper As clsLabelWrapper)

    ''' <summary>
    ''' Item the mouse was last over; written by lvLabels_MouseMove and read by Timer1_Tick to pick
    ''' the tooltip text.
    ''' </summary>
    Private m_objListItem As ListViewItem = Nothing

    ''' <summary>
    ''' Created once from the list's font on first need, then reused by every greyed row.
    ''' </summary>
    Private m_objItalicFont As Font = Nothing

#Region "Instantiation"

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitializeCustom()

    End Sub

    Private Sub InitializeCustom()

        ' Create an instance of a ListView column sorter and assign it 
        ' to the ListView control.
        m_objColumnSorter = New ListViewColumnSorter()
        ' Once assigned, lvLabels.Sort() orders rows through this comparer.
        Me.lvLabels.ListViewItemSorter = m_objColumnSorter

        lvLabels.MultiSelect = MultilineSelect

    End Sub

#End Region

#Region "Populating"

    ''' <summary>
    ''' Takes every revision label from the specification and hands them to the full overload.
    ''' </summary>
    Public Sub PopulateLabelHistory(objSpecification As Specification, Optional objNewLabelID As Guid = Nothing)
        PopulateLabelHistory(objSpecification.GetAllRevisionLabels, objSpecification, objNewLabelID)
    End Sub

    ''' <summary>
    ''' Rebuilds every row from scratch. Sub-items are added in a fixed order: 0 prefix, 1 label, 2
    ''' user, 3 date, 4 reason, 5 size, 6 snapshot. That order gives the column indexes the sorter
    ''' receives.
    ''' </summary>
    Public Sub PopulateLabelHistory(arrLabels() As DorvaBex.Label, objSpecification As Specification, Optional objNewLabelID As Guid = Nothing)

        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Me.lvLabels.Cursor = Cursors.WaitCursor
        ' Repainting is held off until EndUpdate below, so the clear and the adds show as one
        ' change.
        Me.lvLabels.BeginUpdate()

        Me.lvLabels.Items.Clear()

        Dim objListLabels As List(Of clsLabelWrapper) = GetLabelWrapperList(arrLabels, objSpecification)

        For Each objLabelWrapper In objListLabels

            Dim objLabel As DorvaBex.Label = objLabelWrapper.RevisionLabel

            Dim objListItem As New ListViewItem(objLabel.Prefix)
            ' Name holds the label's ID and Tag holds the wrapper; handlers recover the wrapper
            ' from Tag.
            objListItem.Name = objLabel.LabelID.ToString
            objListItem.Tag = objLabelWrapper
            objListItem.SubItems.Add(objLabel.Label)
            objListItem.SubItems.Add(objLabel.CreatedUserID)
            ' The Today row's Date.MaxValue is shown as "-" rather than as a date.
            objListItem.SubItems.Add(IIf(objLabel.DateCreated <> Date.MaxValue, objLabel.DateCreated, "-"))
            objListItem.SubItems.Add(objLabel.Reason)
            ' A missing Size becomes 0 and is shown as "-"; only positive sizes are formatted.
            Dim intIntSize As Integer = objLabel.Size.GetValueOrDefault
            objListItem.SubItems.Add(IIf(intIntSize > 0, RevisionUtils.GetReadableFileSize(intIntSize), "-"))

            ' The snapshot path is shown only if it is set and the file exists when the list is
            ' filled.
            If Not String.IsNullOrEmpty(objLabel.SnapshotLocation) AndAlso File.Exists(objLabel.SnapshotLocation) Then
                objListItem.SubItems.Add(objLabel.SnapshotLocation)
            Else
                objListItem.SubItems.Add("-")
            End If
            ' The Today row and dummy wrappers are drawn in grey italics.
            If (objLabel.DateCreated = Date.MaxValue) OrElse (objLabelWrapper.IsDummy) Then
                objListItem.ForeColor = Color.Gray
                If m_objItalicFont Is Nothing Then m_objItalicFont = New Font(lvLabels.Font, FontStyle.Italic)
                objListItem.Font = m_objItalicFont
            End If

            ' An omitted objNewLabelID is Guid.Empty, so no row is preselected unless a real ID is
            ' passed.
            If (objLabel.LabelID = objNewLabelID) And (objNewLabelID <> Guid.Empty) Then
                objListItem.Selected = True
            End If

            Me.lvLabels.Items.Add(objListItem)

        Next

        Me.lvLabels.EndUpdate()

        ' With no specification, the creation line is hidden instead of filled.
        If objSpecification IsNot Nothing Then
            ' A missing creation date shows the default Date value.
            lblCreated.Text = String.Format("Job created by {0} on {1}", objSpecification.CreatedUserID, objSpecification.DateCreated.GetValueOrDefault)
            lblCreated.Visible = True
        Else
            lblCreated.Visible = False
        End If

        Me.lvLabels.Cursor = Cursors.Default
        Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    Private Function GetLabelWrapperList(arrLabels() As DorvaBex.Label, objSpecification As Specification) As List(Of clsLabelWrapper)

        Dim objListLabels As New List(Of clsLabelWrapper)

        Dim objLabels As List(Of DorvaBex.Label) = arrLabels.Select(Function(l) l).ToList

        ' The Today row is added first, but the sort below decides where it ends up.
        If ShowCurrentLabel Then
            objListLabels.Add(New clsLabelWrapper(New DorvaBex.Label With {.Prefix = "-",
                                                                                       .Label = "Today",
                                                                                       .Reason = "-",
                                                                                       .ForDocument = "-",
                                                                                       .CreatedUserID = "-",
                                                                                       .DateCreated = Date.MaxValue,
                                                                                       .SnapshotLocation = ""}, False))
        End If

        ' An empty array yields only the optional Today row.
        For Each objLabel As DorvaBex.Label In arrLabels
            objListLabels.Add(New clsLabelWrapper(objLabel, False))
        Next

        objListLabels.Sort(New LabelWrapperComparer)

        Return objListLabels

    End Function

    ''' <summary>
    ''' Clears the selection, then selects each row whose date is Date.MaxValue. When
    ''' ShowCurrentLabel is False, no row matches and nothing ends up selected.
    ''' </summary>
    Public Sub SelectToday(Optional bFocus As Boolean = False)

        Me.lvLabels.SelectedItems.Clear()

        For Each objListItem As ListViewItem In Me.lvLabels.Items

            Dim objLabel As clsLabelWrapper = TryCast(objListItem.Tag, clsLabelWrapper)

            If objLabel IsNot Nothing Then
                If objLabel.RevisionLabel.DateCreated = Date.MaxValue Then
                    objListItem.Selected = True
                End If
            End If

        Next

        If bFocus Then Me.lvLabels.Focus()

    End Sub

#End Region

#Region "List View Events"

    ''' <summary>
    ''' Clicking the same column again flips its direction, and a new column starts ascending. For
    ''' example, clicking the date column twice sorts it ascending, then descending.
    ''' </summary>
    Private Sub lvLabels_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvLabels.ColumnClick

        ' Determine whether the column is the same as the last column clicked.
        If e.Column = m_objColumnSorter.SortColumn Then
            ' Reverse the current sort direction for this column.
            If (m_objColumnSorter.Order = SortOrder.Ascending) Then
                m_objColumnSorter.Order = SortOrder.Descending
            Else
                m_objColumnSorter.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            m_objColumnSorter.SortColumn = e.Column
            m_objColumnSorter.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        Me.lvLabels.Sort()

    End Sub

    ' if the mouse is over the ListView control, a tooltip appears.
    Private Sub lvLabels_MouseMove(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvLabels.MouseMove

        ' Nothing means the pointer is over empty space, not over a row.
        Dim objListItem As ListViewItem = Me.lvLabels.GetItemAt(e.X, e.Y)

        ' if the mouse is not over an item, the tooltip is deactivated
        If objListItem Is Nothing Then

            ToolTip1.Active = False
            Timer1.Enabled = False

            ' so does the timer if the mouse hovers for a specified interval.
        ElseIf (Not objListItem Is m_objListItem) Then

            ToolTip1.Active = False

            AddHandler Timer1.Tick, AddressOf Timer1_Tick
            Timer1.Enabled = True

        End If

        ' Remembering the row lets the next move tell a new row from the same one.
        m_objListItem = objListItem

    End Sub

    ''' <summary>
    ''' Runs once after the hover interval and shows the hovered label's reason as the list's
    ''' tooltip. It then stops the timer and detaches itself, so each new row gets one tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, _
    ByVal e As System.EventArgs)

        ToolTip1.Active = True

        ' gets the current item
        Dim objLabel As clsLabelWrapper = TryCast(m_objListItem.Tag, clsLabelWrapper)

        If objLabel IsNot Nothing AndAlso objLabel.RevisionLabel IsNot Nothing Then
            Dim strText As String = objLabel.RevisionLabel.Reason
            Me.ToolTip1.SetToolTip(Me.lvLabels, strText)
        End If

        Timer1.Enabled = False
        RemoveHandler Timer1.Tick, AddressOf Timer1_Tick

    End Sub

    ''' <summary>
    ''' When MultilineSelect is on, at most two rows can be selected. Selecting a second row turns
    ''' MultiSelect off so no third can be added, more than two clears the selection, and zero or
    ''' one turns it back on.
    ''' </summary>
    Private Sub lvLabels_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvLabels.SelectedIndexChanged

        ' Check for multiline select.
        If MultilineSelect Then
            If lvLabels.SelectedItems.Count = 2 Then
                ' if two item is selected, disable multi select.
                lvLabels.MultiSelect = False
            ElseIf lvLabels.SelectedItems.Count > 2 Then
                ' if more than two items are selected, clear
                ' and enable multi-select.
                lvLabels.SelectedItems.Clear()
            Else
                ' enable multi-select
                lvLabels.MultiSelect = True
            End If
        End If


        ' IF only one label is selected, raise the event.
        If lvLabels.SelectedItems.Count = 1 Then
            Dim objLabelWrapper As clsLabelWrapper = TryCast(lvLabels.SelectedItems(0).Tag, clsLabelWrapper)
            If objLabelWrapper IsNot Nothing Then
                RaiseEvent LabelSelected(objLabelWrapper)
            End If
        ElseIf lvLabels.SelectedItems.Count = 0 Then
            RaiseEvent LabelSelected(Nothing)
        End If

    End Sub

#End Region

#Region "Context Menu"

    ''' <summary>
    ''' Edit is forwarded only for a single, real, dated label; otherwise the click does nothing.
    ''' </summary>
    Private Sub biEdit_Click(sender As Object, e As EventArgs) Handles biEdit.Click

        Dim objLabelWrapper As clsLabelWrapper = GetSelectedLabelWrapperForEditOrDelete()

        If objLabelWrapper IsNot Nothing Then
            RaiseEvent DoEdit(objLabelWrapper)
        End If

    End Sub

    ''' <summary>
    ''' Delete follows the same single-label check as Edit.
    ''' </summary>
    Private Sub biDelete_Click(sender As Object, e As EventArgs) Handles biDelete.Click

        Dim objLabelWrapper As clsLabelWrapper = GetSelectedLabelWrapperForEditOrDelete()

        If objLabelWrapper IsNot Nothing Then
            RaiseEvent DoDelete(objLabelWrapper)
        End If

    End Sub

    ''' <summary>
    ''' The menu is suppressed when the host form is named frmMain, when ShowContextMenu is False,
    ''' or when the selection cannot be edited or deleted.
    ''' </summary>
    Private Sub ctxMenu_PopupOpen(sender As Object, e As DevComponents.DotNetBar.PopupOpenEventArgs) Handles ctxMenu.PopupOpen

        If ParentForm.Name = "frmMain" Then
            e.Cancel = True
            Exit Sub
        End If

        If ShowContextMenu Then

            Dim objLabel As clsLabelWrapper = Nothing

            If Not CanEditOrDelete(objLabel) Then

                e.Cancel = True
                Exit Sub

            End If

        Else

            e.Cancel = True
            Exit Sub

        End If

    End Sub

#End Region

#Region "Editing and Deleting"

    ''' <summary>
    ''' With two rows selected, SelectedItems index 1 is returned before index 0. Zero or more than
    ''' two selected rows give an empty list.
    ''' </summary>
    Public Function GetSelectedLabelWrappers() As List(Of clsLabelWrapper)

        Dim objWrapperList As New List(Of clsLabelWrapper)

        If Me.lvLabels.SelectedItems.Count = 2 Then

            objWrapperList.Add(CType(lvLabels.SelectedItems(1).Tag, clsLabelWrapper))
            objWrapperList.Add(CType(lvLabels.SelectedItems(0).Tag, clsLabelWrapper))

        ElseIf Me.lvLabels.SelectedItems.Count = 1 Then

            objWrapperList.Add(CType(Me.lvLabels.SelectedItems(0).Tag, clsLabelWrapper))

        End If

        Return objWrapperList

    End Function

    ''' <summary>
    ''' The wrapper comes back through CanEditOrDelete's ByRef argument and is returned only when
    ''' that check passes.
    ''' </summary>
    Public Function GetSelectedLabelWrapperForEditOrDelete() As clsLabelWrapper

        Dim objLabelWrapper As clsLabelWrapper = Nothing

        If CanEditOrDelete(objLabelWrapper) Then
            Return objLabelWrapper
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Accepts exactly one selected row that is not a dummy and is not dated Date.MaxValue. The
    ''' ByRef argument is filled for any single selection, even when the result is False.
    ''' </summary>
    Private Function CanEditOrDelete(Optional ByRef objSelectedWrapper As clsLabelWrapper = Nothing) As Boolean

        Dim bVal As Boolean = False

        If lvLabels.SelectedItems.Count = 1 Then

            objSelectedWrapper = GetSelectedLabelWrappers().Item(0)

            Dim bIsntMax As Boolean? = (objSelectedWrapper.RevisionLabel.DateCreated <> Date.MaxValue)

            If (Not objSelectedWrapper.IsDummy) AndAlso (bIsntMax) Then
                bVal = True
            End If

        End If

        Return bVal

    End Function

#End Region

End Class
