' Builds a dialog explaining why Office Master editing can't be turned on: either drafts already
' exist or published clauses must be refreshed first. The constructor resets the size, gathers the
' main entity's tag report names, then calls one of the two Initialise methods to set the icons,
' buttons and message text. It finally fills the details list, which the Show/Hide Details buttons
' reveal by resizing the form. The list supports column sorting, Ctrl+C and context-menu copying,
' and per-cell tooltips. The chosen button's DialogResult (Yes or Cancel) is how the caller learns
' the user's choice.
Imports ElteNex
Public Class frmCantEnableEdit

#Region "Variables"
    Private Const EXISTING_DRAFTS_MAIN_INSTRUCTION_SINGULAR As String = "Can't edit Office Master because there is a draft for {0} clause"
    Private Const EXISTING_DRAFTS_MAIN_INSTRUCTION As String = "Can't edit Office Master because there are already drafts for {0} clauses"
    Private Const EXISTING_DRAFTS_SECONDARY_INSTRUCTION As String = "Delete or publish draft Office Master clauses in {0}"
    Private Const REFRESH_REQUIRED_MAIN_INSTRUCTION As String = "Do you want to refresh this Office Master?"
    Private Const REFRESH_REQUIRED_SECONDARY_INSTRUCTION_SINGULAR As String = "{0} clause in this Office Master has been updated since you opened {1}"
    Private Const REFRESH_REQUIRED_SECONDARY_INSTRUCTION As String = "{0} clauses in this Office Master have been updated since you opened {1}"

    ''' <summary>
    ''' The starting size. The refresh-required layout later takes REFRESH_REQUIRED_HEIGHT_CHANGE
    ''' off it, giving 501 x 198 instead of 501 x 218.
    ''' </summary>
    Private ReadOnly DEFAULT_SIZE As New System.Drawing.Size(501, 218)
    'When show details button is pressed, the form will be expanded by this amount.
    Private ReadOnly EXPAND_GROW_SIZE As Integer = 160
    ''' <summary>
    ''' Vertical space saved in the refresh-required layout. Four buttons move up by it, and the
    ''' panel and form shrink by it.
    ''' </summary>
    Private ReadOnly REFRESH_REQUIRED_HEIGHT_CHANGE As Integer = 20
    ''' <summary>
    ''' Kept after construction so the help link can choose the matching help topic.
    ''' </summary>
    Private m_messageType As CantEnableEditTypes

    ''' <summary>
    ''' Starts at 0, so the first header click on column 0 is treated as a repeat click on the
    ''' sorted column.
    ''' </summary>
    Private m_sortColumn As Integer
#End Region


    ''' <summary>
    ''' Size is reset before the refresh-required layout subtracts its height change. That
    ''' subtraction depends on starting from DEFAULT_SIZE.
    ''' </summary>
    Sub New(messageType As CantEnableEditTypes, mainEntity As DorvaBex.Entity, ByVal cacheItems As List(Of OMCacheItem))
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        m_messageType = messageType
        Me.Cursor = Cursors.Default
        Me.Size = DEFAULT_SIZE

        'Transform list of reports attached to the Office Master into list of report names for use in the messages.
        Dim reports As DorvaBex.Report() = mainEntity.GetReports
        ' Only reports whose type is the Office Master tag are kept. Their names feed the clause
        ' info line shown under the secondary instruction.
        Dim tagList As List(Of String) = (From r As DorvaBex.Report In reports Where r.ReportEnum = DorvaBex.Report.enumReportTypes.OFFICE_MASTER_TAG Select r.ReportName).ToList

        'Give the user an overview of the conflict depending on the scenario we're using the form for.
        'If the editor panel is currently checked out then there are already drafts that the user must delete/publish.
        If messageType = CantEnableEditTypes.ExistingDrafts Then
            ' The number of cached items decides singular or plural wording. With exactly one item
            ' the singular text is used; zero or more than one use the plural text.
            InitialiseForExistingDrafts(mainEntity.ClauseTitleFull, mainEntity.FormatedNotation, tagList, cacheItems.Count)
            'Otherwise there are clauses in the cache which must be refreshed.
        ElseIf messageType = CantEnableEditTypes.RefreshRequired Then
            InitialiseForMoreRecentPublished(mainEntity.ClauseTitleFull, mainEntity.FormatedNotation, tagList, cacheItems.Count)
        End If

        ' The list is filled in both modes but stays hidden until Show Details is pressed.
        PopulateListView(cacheItems)

    End Sub

    Public Sub InitialiseForExistingDrafts(ByVal mainClauseTitle As String, ByVal mainClauseClassification As String, ByVal mainClauseTags As List(Of String), numberOfClausesAffected As Integer)
        btnRefreshEditor.Visible = False
        picBoxError.Visible = True
        picBoxReload.Visible = False

        Dim mainInst As String = EXISTING_DRAFTS_MAIN_INSTRUCTION
        Dim secondInst As String = EXISTING_DRAFTS_SECONDARY_INSTRUCTION


        ' The singular form is only needed for the main instruction, since this mode puts the
        ' count there. The secondary text holds the clause info instead.
        If numberOfClausesAffected = 1 Then
            mainInst = EXISTING_DRAFTS_MAIN_INSTRUCTION_SINGULAR
        End If


        Dim concatonatedString As String = ElteNex.StringOperations.GenerateClauseInfoString(mainClauseClassification, mainClauseTitle, mainClauseTags, 70)
        mainInst = String.Format(mainInst, numberOfClausesAffected.ToString)
        ' The clause info goes on a new line after "in", for example "Delete or publish draft
        ' Office Master clauses in" followed by the formatted classification, title and tags.
        secondInst = String.Format(secondInst, (Environment.NewLine & concatonatedString))

        Me.lblMainInstruction.Text = mainInst
        Me.lblSecondaryInstruction.Text = secondInst
        Me.helpLink.Text = "Why must I delete or publish?"

    End Sub

    Public Sub InitialiseForMoreRecentPublished(ByVal mainClauseTitle As String, ByVal mainClauseClassification As String, ByVal mainClauseTags As List(Of String), numberOfClausesAffected As Integer)
        'Set up the buttons so that the user can choose how to proceed.
        Me.btnClose.Text = "Cancel"
        Me.picBoxReload.Visible = True
        Me.picBoxError.Visible = False
        ' All four buttons move up together so their spacing to the panel stays the same after the
        ' panel loses the same height.
        Me.btnClose.Location = New Point(Me.btnClose.Location.X, Me.btnClose.Location.Y - REFRESH_REQUIRED_HEIGHT_CHANGE)
        Me.btnRefreshEditor.Location = New Point(Me.btnRefreshEditor.Location.X, Me.btnRefreshEditor.Location.Y - REFRESH_REQUIRED_HEIGHT_CHANGE)
        Me.btnHideDetails.Location = New Point(Me.btnHideDetails.Location.X, Me.btnHideDetails.Location.Y - REFRESH_REQUIRED_HEIGHT_CHANGE)
        Me.btnShowDetails.Location = New Point(Me.btnShowDetails.Location.X, Me.btnShowDetails.Location.Y - REFRESH_REQUIRED_HEIGHT_CHANGE)
        Me.pnlMain.Height = Me.pnlMain.Height - REFRESH_REQUIRED_HEIGHT_CHANGE
        Me.Size = New Size(Me.Size.Width, Me.Size.Height - REFRESH_REQUIRED_HEIGHT_CHANGE)

        Dim mainInst As String = REFRESH_REQUIRED_MAIN_INSTRUCTION
        Dim secondInst As String = REFRESH_REQUIRED_SECONDARY_INSTRUCTION
        ' In this mode the count sits in the secondary text. The singular/plural choice is made
        ' there, and the main question stays fixed.
        If numberOfClausesAffected = 1 Then
            secondInst = REFRESH_REQUIRED_SECONDARY_INSTRUCTION_SINGULAR
        End If

        Dim concatonatedString As String = ElteNex.StringOperations.GenerateClauseInfoString(mainClauseClassification, mainClauseTitle, mainClauseTags, 70)
        ' {0} receives the count and {1} the clause info on its own line. For 3 items the text
        ' reads "3 clauses in this Office Master have been updated since you opened", followed by
        ' a line break and the info.
        secondInst = String.Format(secondInst, numberOfClausesAffected, (Environment.NewLine & concatonatedString))
        Me.lblMainInstruction.Text = mainInst
        Me.lblSecondaryInstruction.Text = secondInst
        Me.helpLink.Text = "Why must I refresh?"

    End Sub

    Public Sub PopulateListView(ByVal cacheItems As List(Of OMCacheItem))
        ' Items are ordered by classification, then clause number, before display. Column sorting
        ' later replaces this order.
        Dim sortedList = (From ci In cacheItems Order By ci.Classification Ascending, ci.Clause_Number Ascending).ToList
        For Each ci In sortedList
            ' Only the tag texts (the dictionary values) are joined; the Guid keys are dropped.
            Dim joinedTagList = ElteNex.StringOperations.ConcatonateTags((From t As KeyValuePair(Of Guid, String) In ci.Tags Select t.Value).ToList)
            ' Sub-item order sets the column indices used by the column sorter: 0 title, 1
            ' classification, 2 clause number, 3 tags.
            Dim lvi As ListViewItem = New ListViewItem(New String() {ci.Title, ci.Classification, ci.Clause_Number, joinedTagList})
            lstCacheItems.Items.Add(lvi)
        Next
    End Sub

    Private Sub btnShowDetails_Click(sender As Object, e As EventArgs) Handles btnShowDetails.Click
        btnShowDetails.Visible = False
        btnHideDetails.Visible = True
        btnHideDetails.Focus()
        lstCacheItems.Visible = True
        ' Adds 160 to the current height, for example 218 to 378 with drafts or 198 to 358 with
        ' refresh. Hide Details subtracts the same amount, so repeated toggling returns to the
        ' starting height.
        Me.Height = Me.Height + Me.EXPAND_GROW_SIZE
    End Sub


    Private Sub btnHideDetails_Click(sender As Object, e As EventArgs) Handles btnHideDetails.Click
        btnShowDetails.Visible = True
        btnShowDetails.Focus()
        btnHideDetails.Visible = False
        lstCacheItems.Visible = False
        Me.Height = Me.Height - Me.EXPAND_GROW_SIZE
    End Sub

    ''' <summary>
    '''     Sort items ascending/descending when a column header is clicked.
    ''' </summary>
    Private Sub lstCacheItems_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lstCacheItems.ColumnClick
        ' Determine whether the clicked column is already the column that is being sorted.
        If e.Column <> m_sortColumn Then
            ' Set the column to be the column to sort by and set the sort order to ascending.
            m_sortColumn = e.Column
            ' A new column always starts ascending. Clicking it again flips the order. If Sorting
            ' is still None, the first click on column 0 goes to the toggle branch and gives
            ' Ascending.
            lstCacheItems.Sorting = SortOrder.Ascending
        Else
            ' If the column is already set to be sorted, reverse the sort order.
            lstCacheItems.Sorting = If(lstCacheItems.Sorting = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        End If

        ' Set the view sorter and sort
        lstCacheItems.ListViewItemSorter = New ListViewColumnSorter With {.SortColumn = e.Column, .Order = lstCacheItems.Sorting}
        ' A new sorter is built on every click with the chosen column and order before re-sorting.
        lstCacheItems.Sort()
    End Sub

    Private Sub CopySelectedItems()
        Try
            Dim sb As New Text.StringBuilder
            For Each li As ListViewItem In lstCacheItems.SelectedItems()
                Dim row As String = ""
                ' Empty cells are skipped rather than kept as empty fields. A row with a blank
                ' classification therefore has fewer tab-separated values, and later values shift
                ' left.
                For Each subItem As ListViewItem.ListViewSubItem In li.SubItems
                    If String.IsNullOrEmpty(subItem.Text) = False Then
                        ' The row text is replaced, not appended to, while it is still blank or
                        ' whitespace. The first non-blank cell then starts the row without a
                        ' leading tab.
                        If String.IsNullOrWhiteSpace(row) Then
                            row = subItem.Text
                        Else
                            row = row & vbTab & subItem.Text
                        End If
                    End If
                Next
                sb.AppendLine(row)
            Next
            ' Each selected item adds at least a line break. Nothing is copied only when no item
            ' is selected.
            If sb.Length > 0 Then
                Clipboard.SetText(sb.ToString)
            End If
        Catch ex As Exception
            ' Copy errors, such as a clipboard failure, are logged instead of passed to the
            ' caller.
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
        End Try
    End Sub

    Private Sub lstCheckoutItems_KeyDown(sender As Object, e As KeyEventArgs) Handles lstCacheItems.KeyDown
        Try
            ' Ctrl+C on the list copies the selected rows in the same tab-separated format as the
            ' context menu.
            If e.Control AndAlso e.KeyCode = Keys.C Then
                CopySelectedItems()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CopyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToolStripMenuItem.Click
        Try

            Dim sb As New Text.StringBuilder
            If lstCacheItems.SelectedItems.Count > 0 Then
                CopySelectedItems()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lstCheckoutItems_MouseClick(sender As Object, e As MouseEventArgs) Handles lstCacheItems.MouseClick
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' The context menu appears only for a right-click inside the focused item's bounds
                ' that also hits an item.
                If lstCacheItems.FocusedItem.Bounds.Contains(e.Location) Then
                    Dim info As ListViewHitTestInfo = lstCacheItems.HitTest(e.X, e.Y)
                    If info.Item IsNot Nothing Then
                        Dim columnIndex As Integer = info.Item.SubItems.IndexOf(info.SubItem)
                        ctxMenu.Show(lstCacheItems, New Point(e.X, e.Y))
                    End If

                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lstCheckoutItems_AfterLabelEdit(sender As Object, e As LabelEditEventArgs) Handles lstCacheItems.AfterLabelEdit
        ' Every label edit is cancelled, so displayed titles can't be changed.
        e.CancelEdit = True
    End Sub

    Private Sub lstCheckoutItems_MouseMove(sender As Object, e As MouseEventArgs) Handles lstCacheItems.MouseMove
        Dim hti As ListViewHitTestInfo = lstCacheItems.HitTest(e.X, e.Y)
        If hti.Item IsNot Nothing AndAlso hti.SubItem IsNot Nothing Then
            ' Setting the item's tooltip to the cell under the pointer makes the tooltip follow
            ' the hovered column.
            hti.Item.ToolTipText = hti.SubItem.Text
        End If
    End Sub

    Private Sub btnReloadEditor_Click(sender As Object, e As EventArgs) Handles btnRefreshEditor.Click
        ' Yes tells the caller the user chose to refresh. Cancel from btnClose means the user
        ' declined or simply closed.
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub helpLink_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles helpLink.LinkClicked
        Try
            ' The help topic key is the form's Name plus a suffix for the message type. For
            ' example, ExistingDrafts gives "frmCantEnableEdit_ExistingDrafts" if Name matches the
            ' class name.
            Dim urlHash As String = Me.Name
            If m_messageType = CantEnableEditTypes.ExistingDrafts Then
                urlHash = urlHash & "_ExistingDrafts"
            ElseIf m_messageType = CantEnableEditTypes.RefreshRequired Then
                urlHash = urlHash & "_RefreshRequired"
            End If
            ElteNex.Help.HelpManager.ShowSupportWebsite(urlHash)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The numeric values 0 and 1 are fixed explicitly. The aliases share those values, so they go
    ''' through the same branches in the constructor and the help link.
    ''' </summary>
    Public Enum CantEnableEditTypes
        ExistingDrafts = 0
        RefreshRequired = 1
        ' 014's names: drafts block editing; published changes must be downloaded first.
        Draft = ExistingDrafts : PublishedChangesAvailable = RefreshRequired
    End Enum
End Class
