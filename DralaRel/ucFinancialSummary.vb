' Lets the user build an ordered financial summary of spaces, titles, user-costed items and items
' picked from a specification navigator, stored in the shared FinancialSummaryManager. Each change
' to lvSelected is paired with a matching manager call (AddFSItem, MoveFSItem, RemoveFSItem,
' ReplaceFSItem), and each list row's Tag holds its clsFSItem, so both orders stay aligned.
' Showing the control or calling RefreshFromReport reloads the list and settings from the manager
' while m_boolUpdatingFS is set, so the change handlers do not write the loaded values back.
' Navigator entries already in the summary are coloured LightGray, and that colour is what stops
' them being added twice. A cost of Math.E means "no cost" and is shown as a blank cell.
Imports System.Text.RegularExpressions
Imports System.Windows.Forms.ListView
Imports DevComponents.DotNetBar
Imports FenneTro
Imports FenneTro.LocalNodeTag
Imports FenneTro.ucProjectNavigator
''' <summary>
''' Usercontrol for financial summary content adding and amending
''' </summary>
''' <remarks></remarks>
Public Class ucFinancialSummary
    ''' <summary>
    ''' Nothing until the control is shown with an initialised publishing manager or
    ''' RefreshFromReport runs; every settings handler exits early while it is Nothing.
    ''' </summary>
    Private m_FinancialSummary As FinancialSummaryManager
    ''' <summary>
    ''' True while controls are filled from the manager, so CheckedChanged and TextChanged handlers
    ''' ignore those programmatic changes.
    ''' </summary>
    Private m_boolUpdatingFS As Boolean

    ''' <summary>
    ''' Runs on every visibility change, so the list and navigator are rebuilt each time; it does
    ''' nothing until the publishing manager exists and is initialised.
    ''' </summary>
    Private Sub ucFinancialSummary_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged

        Try

            If DralaRel.PublishingManager.SharedManager Is Nothing Then Exit Sub

            With DralaRel.PublishingManager.SharedManager
                If Not .IsInitalised Then Exit Sub
                m_FinancialSummary = FinancialSummaryManager.SharedManager

                'Update the dialog so it reflects the existing data
                Me.m_boolUpdatingFS = True

                Me.lvSelected.Items.Clear()
                ' No location is passed, so rows are appended and their order matches FSItems.
                For Each itm As clsFSItem In Me.m_FinancialSummary.FSItems
                    UpdateListView(itm)
                Next

                If .Spec Is Nothing = False Then
                    ' The navigator is reloaded from the spec before the synthetic entries and
                    ' grey marks are applied, since reloading would discard them.
                    UcProjectNavigator1.OpenSpecificationListViewOnly(.Spec, False, False)

                    'Remove unwanted sections from list view
                    For Each itmOB As ListViewItem In Me.UcProjectNavigator1.ListViewControl.Items
                        If CType(itmOB.Tag, FenneTro.LocalNodeTag).Group = "00" Then itmOB.Remove()
                    Next

                    Dim itm As ListViewItem

                    'Add project management section
                    itm = New ListViewItem
                    ' These two entries carry a String Tag rather than a LocalNodeTag;
                    ' btnAddNBS_Click tells them apart by that type and by these names, and their
                    ' Name becomes the item ID used by the ContainsKey lookups.
                    itm.Name = "01PRLM"
                    itm.Text = "Project Management"
                    itm.Tag = "01PRLM"
                    itm.ImageIndex = 168
                    Me.UcProjectNavigator1.ListViewControl.Items.Insert(0, itm)

                    'Add provisional and prime cost sums sections
                    itm = New ListViewItem
                    itm.Name = "02PROV"
                    itm.Text = "Provisional and prime cost sums"
                    itm.Tag = "02PROV"
                    itm.ImageIndex = 168
                    Me.UcProjectNavigator1.ListViewControl.Items.Insert(1, itm)
                    ' Removing before adding keeps exactly one subscription even though this block
                    ' runs on every visibility change.
                    RemoveHandler UcProjectNavigator1.ListViewControl.MouseDoubleClick, AddressOf NBSList_MouseDoubleClick
                    AddHandler UcProjectNavigator1.ListViewControl.MouseDoubleClick, AddressOf NBSList_MouseDoubleClick


                    Dim tmp As clsFSItem
                    ' Selected NBS items whose ID is a navigator key grey out that navigator
                    ' entry; those with no match are shown red in the summary list instead.
                    For Each itm2 As ListViewItem In Me.lvSelected.Items
                        tmp = itm2.Tag
                        If tmp.Type = clsFSItem.fsItemType.QUAVOVEX Then
                            If Me.UcProjectNavigator1.ListViewControl.Items.ContainsKey(tmp.ID) Then
                                Me.UcProjectNavigator1.ListViewControl.Items(tmp.ID).ForeColor = Color.LightGray
                            Else
                                itm2.ForeColor = Color.Red
                            End If
                        End If
                    Next
                End If

                ' Multi-select lets btnAddNBS_Click add several navigator entries in one go.
                Me.UcProjectNavigator1.ListViewControl.MultiSelect = True

                Me.cbColumnTitleOverride.Checked = Me.m_FinancialSummary.IsCollectionTitleOverridden
                Me.tbColumnTitle.Enabled = Me.m_FinancialSummary.IsCollectionTitleOverridden
                Me.tbColumnTitle.Text = Me.m_FinancialSummary.CollectionTitle

                Me.cbNotes.Checked = Me.m_FinancialSummary.ShowNotes
                Me.tbNotes.Enabled = Me.m_FinancialSummary.ShowNotes
                Me.tbNotes.Text = Me.m_FinancialSummary.FSNotes

                Me.tbCurrency.Text = Me.m_FinancialSummary.Currency


                'Set update loop mitigator
                Me.m_boolUpdatingFS = False

            End With
        Catch ex As Exception
            ' Any failure is logged with its message and the full exception text is shown to the
            ' user.
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Errors, ex.Message)
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Clears only the widgets and closes the navigator; the manager's items and settings are left
    ''' unchanged.
    ''' </summary>
    Friend Sub ClearAll()
        lvSelected.Items.Clear()
        UcProjectNavigator1.CloseSpecification()
        tbNotes.Clear()
        tbColumnTitle.Clear()
        tbTitle.Clear()
        tbCurrency.Clear()
    End Sub

    ''' <summary>
    ''' Same reload as the visibility handler but without rebuilding the navigator, so grey/red
    ''' marking uses whatever the navigator currently holds.
    ''' </summary>
    Friend Sub RefreshFromReport()
        m_FinancialSummary = FinancialSummaryManager.SharedManager

        'Update the dialog so it reflects the existing data
        Me.m_boolUpdatingFS = True

        Me.lvSelected.Items.Clear()
        For Each itm As clsFSItem In Me.m_FinancialSummary.FSItems
            UpdateListView(itm)
        Next

        Dim tmp As clsFSItem
        For Each itm2 As ListViewItem In Me.lvSelected.Items
            tmp = itm2.Tag
            If tmp.Type = clsFSItem.fsItemType.QUAVOVEX Then
                If Me.UcProjectNavigator1.ListViewControl.Items.ContainsKey(tmp.ID) Then
                    Me.UcProjectNavigator1.ListViewControl.Items(tmp.ID).ForeColor = Color.LightGray
                Else
                    itm2.ForeColor = Color.Red
                End If
            End If
        Next


        Me.cbColumnTitleOverride.Checked = Me.m_FinancialSummary.IsCollectionTitleOverridden
        Me.tbColumnTitle.Enabled = Me.m_FinancialSummary.IsCollectionTitleOverridden
        Me.tbColumnTitle.Text = Me.m_FinancialSummary.CollectionTitle

        Me.cbNotes.Checked = Me.m_FinancialSummary.ShowNotes
        Me.tbNotes.Enabled = Me.m_FinancialSummary.ShowNotes
        Me.tbNotes.Text = Me.m_FinancialSummary.FSNotes

        Me.tbCurrency.Text = Me.m_FinancialSummary.Currency


        'Set update loop mitigator
        Me.m_boolUpdatingFS = False

    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        m_FinancialSummary = Nothing

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub btnAddSpace_Click(sender As Object, e As EventArgs) Handles btnAddSpace.Click
        ' Spaces carry Math.E as cost, so their cost cell stays blank.
        AddItemToList(clsFSItem.Create(clsFSItem.fsItemType.Space, "", Math.E, "", ""))
    End Sub

    Private Sub AddItemToList(fsToAdd As clsFSItem)

        ' -1 means append; with exactly one row selected the new item goes directly below it, e.g.
        ' selected index 2 gives insert position 3. The same position goes to the manager and the
        ' list view so they stay in step.
        Dim intInsertAt = -1

        If Me.lvSelected.SelectedItems.Count = 1 Then
            intInsertAt = Me.lvSelected.SelectedItems.Item(0).Index + 1
        End If

        Me.m_FinancialSummary.AddFSItem(fsToAdd, intInsertAt)
        UpdateListView(fsToAdd, intInsertAt)

    End Sub

    ''' <summary>
    ''' Builds the row for one item: column 0 text, column 1 source ("User", "NBS" or blank), column
    ''' 2 cost. Spaces get a single italic silver "[Space]" cell and return early, so they have no
    ''' cost column.
    ''' </summary>
    Private Sub UpdateListView(fsToAdd As clsFSItem, Optional location As Integer = -1)

        'Display in the listview 
        Dim itmOB As ListViewItem

        Select Case fsToAdd.Type
            Case clsFSItem.fsItemType.Space
                itmOB = New ListViewItem("[Space]")
                itmOB.Font = New Drawing.Font(itmOB.Font, FontStyle.Italic)
                itmOB.ForeColor = Color.Silver
                If location = -1 Then
                    Me.lvSelected.Items.Add(itmOB)
                Else
                    Me.lvSelected.Items.Insert(location, itmOB)
                End If
                itmOB.Tag = fsToAdd
                Exit Sub
            Case clsFSItem.fsItemType.User
                itmOB = New ListViewItem(fsToAdd.DisplayCode & " " & fsToAdd.DisplayTitle)
                itmOB.SubItems.Add("User")
            Case clsFSItem.fsItemType.QUAVOVEX
                itmOB = New ListViewItem(fsToAdd.DisplayCode & " " & fsToAdd.DisplayTitle)
                itmOB.SubItems.Add("NBS")
            ' Any other type, such as Title, is shown bold with a blank source column so the cost
            ' still lands in column 2.
            Case Else
                itmOB = New ListViewItem(fsToAdd.DisplayTitle)
                itmOB.Font = New Drawing.Font(itmOB.Font, FontStyle.Bold)
                itmOB.SubItems.Add("")
        End Select

        itmOB.Tag = fsToAdd
        ' A cost within 0.001 of Math.E is the "no cost" value and shows as an empty cell.
        If Math.Abs(fsToAdd.Cost - Math.E) <= 0.001 AndAlso Math.Abs(fsToAdd.Cost - Math.E) >= -0.001 Then
            itmOB.SubItems.Add("")
        Else
            ' The cost uses the culture's currency format without the currency symbol; with a
            ' £ culture 1234.5 is shown as "1,234.50".
            itmOB.SubItems.Add(FormatCost(fsToAdd.Cost))
        End If

        If location = -1 Then
            Me.lvSelected.Items.Add(itmOB)
        Else
            Me.lvSelected.Items.Insert(location, itmOB)
        End If

    End Sub

    ''' <summary>
    ''' Adds a Title item without a cost, or returns focus to the title box when it is empty.
    ''' </summary>
    Private Sub btnAddTitle_Click(sender As Object, e As EventArgs)
        If Me.tbTitle.Text <> "" Then
            AddItemToList(clsFSItem.Create(clsFSItem.fsItemType.Title, tbTitle.Text, Math.E, "", ""))
        Else
            Me.tbTitle.Focus()
        End If

    End Sub

    Private Sub btnAddUser_Click(sender As Object, e As EventArgs) Handles btnAddUser.Click
        Dim dblCost As Double = 0.0
        Dim strCostTmp As String = String.Empty
        Dim strErrTitle As String = "Unable to add item"
        Dim strMessage As String = String.Empty

        Dim strTitle = tbTitle.Text
        strCostTmp = tbCost.Text

        ' Checks run in order title, cost format, sign; the first failure shows its message and
        ' focuses the offending box. An empty cost passes as Math.E, which is positive, so the
        ' item is added with a blank cost; zero is accepted and "-5" is rejected.
        If ValidateTitle(strTitle) Then
            If ValidateCost(strCostTmp, dblCost) Then
                If dblCost >= 0 Then
                    'Ready to add the item
                    AddItemToList(clsFSItem.Create(clsFSItem.fsItemType.User, tbTitle.Text, dblCost, "", ""))

                    'Blank user entry widgets
                    tbCost.Text = String.Empty
                    tbTitle.Text = String.Empty
                Else
                    strMessage = "Item cost must be a positive value"
                    MessageBox.Show(strMessage, strErrTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    tbCost.Focus()
                    tbCost.SelectAll()
                End If
            Else
                'Validation of cost failed
                strMessage = "Item cost must be a numerical value"
                MessageBox.Show(strMessage, strErrTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                tbCost.Focus()
                tbCost.SelectAll()
            End If
        Else
            'Validation of user section title failed
            strMessage = "Item title cannot be blank"
            MessageBox.Show(strMessage, strErrTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            tbTitle.Focus()
        End If

    End Sub


    Private Sub cbCurrency_SelectedIndexChanged(sender As Object, e As EventArgs)
        If Me.m_FinancialSummary Is Nothing Then Exit Sub
    End Sub

    Private Sub cbColumnTitleOverride_CheckedChanged(sender As Object, e As EventArgs) Handles cbColumnTitleOverride.CheckedChanged
        If Me.m_FinancialSummary Is Nothing Then Exit Sub
        If Me.m_boolUpdatingFS = True Then Exit Sub
        ' The column title box is editable only while the override is on.
        Me.m_FinancialSummary.IsCollectionTitleOverridden = Me.cbColumnTitleOverride.Checked
        Me.tbColumnTitle.Enabled = Me.cbColumnTitleOverride.Checked
    End Sub

    Private Sub tbColumnTitle_TextChanged(sender As Object, e As EventArgs) Handles tbColumnTitle.TextChanged
        If Me.m_FinancialSummary Is Nothing Then Exit Sub
        If Me.m_boolUpdatingFS = True Then Exit Sub
        ' Written on every keystroke, unlike the notes, which are saved only when the box loses
        ' focus.
        Me.m_FinancialSummary.CollectionTitle = Me.tbColumnTitle.Text
    End Sub


    Private Sub tbCurrency_TextChanged(sender As Object, e As EventArgs) Handles tbCurrency.TextChanged
        If Me.m_FinancialSummary Is Nothing Then Exit Sub
        If Me.m_boolUpdatingFS = True Then Exit Sub
        Me.m_FinancialSummary.Currency = Me.tbCurrency.Text
    End Sub


    Private Sub cbNotes_CheckedChanged(sender As Object, e As EventArgs) Handles cbNotes.CheckedChanged
        If Me.m_FinancialSummary Is Nothing Then Exit Sub
        If Me.m_boolUpdatingFS = True Then Exit Sub
        Me.m_FinancialSummary.ShowNotes = Me.cbNotes.Checked
        Me.tbNotes.Enabled = Me.cbNotes.Checked
    End Sub

    ''' <summary>
    ''' Notes reach the manager only on focus loss, so text typed but not yet left is not stored.
    ''' </summary>
    Private Sub tbNotes_LostFocus(sender As Object, e As EventArgs) Handles tbNotes.LostFocus
        If Me.m_FinancialSummary Is Nothing Then Exit Sub
        If Me.m_boolUpdatingFS = True Then Exit Sub
        Me.m_FinancialSummary.FSNotes = Me.tbNotes.Text
    End Sub

    ''' <summary>
    ''' Moves the single selected row up one place in both the list view and the manager; the top
    ''' row does not move.
    ''' </summary>
    Private Sub btnItmUp_Click(sender As Object, e As EventArgs) Handles btnItmUp.Click
        If Me.lvSelected.SelectedItems.Count = 1 Then
            Dim itmOB As ListViewItem = Me.lvSelected.SelectedItems.Item(0)
            Dim intPsn As Integer = itmOB.Index
            If intPsn <= 0 Then Exit Sub

            ' The row must be removed before being re-inserted one place higher, because a
            ' ListViewItem cannot sit in the collection twice.
            itmOB.Remove()
            Me.lvSelected.Items.Insert(intPsn - 1, itmOB)
            Me.m_FinancialSummary.MoveFSItem(CType(itmOB.Tag, clsFSItem), True)
        End If


    End Sub

    ''' <summary>
    ''' Mirror of the move-up handler; the last row does not move.
    ''' </summary>
    Private Sub btnItmDown_Click(sender As Object, e As EventArgs) Handles btnItmDown.Click
        If Me.lvSelected.SelectedItems.Count = 1 Then
            Dim itmOB As ListViewItem = Me.lvSelected.SelectedItems.Item(0)
            Dim intPsn As Integer = itmOB.Index
            If intPsn = Me.lvSelected.Items.Count - 1 Then Exit Sub

            itmOB.Remove()
            Me.lvSelected.Items.Insert(intPsn + 1, itmOB)
            Me.m_FinancialSummary.MoveFSItem(CType(itmOB.Tag, clsFSItem), False)

        End If

    End Sub

    ''' <summary>
    ''' Handles both delete buttons. NBS items restore their navigator entry's normal colour, which
    ''' lets it be added again.
    ''' </summary>
    Private Sub btnItmDel_Click(sender As Object, e As EventArgs) Handles btnItmDel.Click, btnRemove.Click
        For Each itmOB As ListViewItem In Me.lvSelected.SelectedItems
            itmOB.Remove()
            Dim tmp As clsFSItem = CType(itmOB.Tag, clsFSItem)
            If tmp.Type = clsFSItem.fsItemType.QUAVOVEX Then
                Dim strID As String = tmp.ID
                If Me.UcProjectNavigator1.ListViewControl.Items.ContainsKey(strID) Then
                    Me.UcProjectNavigator1.ListViewControl.Items(strID).ForeColor = SystemColors.WindowText
                End If
            End If
            Me.m_FinancialSummary.RemoveFSItem(tmp)
        Next
    End Sub

    ''' <summary>
    ''' Skips entries already greyed out; other entries are added only if they are one of the two
    ''' synthetic sections or a clause node, and are greyed as they are added.
    ''' </summary>
    Private Sub btnAddNBS_Click(sender As Object, e As EventArgs) Handles btnAddNBS.Click
        Dim clsNode As LocalNodeTag
        Dim newFSItem As clsFSItem
        For Each itmOB As ListViewItem In Me.UcProjectNavigator1.ListViewControl.SelectedItems
            If itmOB.ForeColor <> Color.LightGray Then
                If TypeOf itmOB.Tag Is String Then
                    If itmOB.Name = "01PRLM" Or itmOB.Name = "02PROV" Then
                        newFSItem = clsFSItem.Create(clsFSItem.fsItemType.QUAVOVEX, itmOB.Text, Math.E, "", itmOB.Name)
                        itmOB.ForeColor = Color.LightGray
                        AddItemToList(newFSItem)
                    End If
                Else
                    clsNode = TryCast(itmOB.Tag, LocalNodeTag)
                    If Not clsNode Is Nothing Then
                        If clsNode.NodeType = LocalNodeTag.LocalNodeTypes.clause Then
                            ' A clause uses its full title, its notation as display code and its
                            ' EntityID as the ID that the grey/red marking later looks up.
                            newFSItem = clsFSItem.Create(clsFSItem.fsItemType.QUAVOVEX, clsNode.Clause.ClauseTitleFull, Math.E, clsNode.Clause.CAWSNotation, clsNode.Clause.EntityID.ToString)
                            itmOB.ForeColor = Color.LightGray
                            AddItemToList(newFSItem)
                        End If
                    End If
                End If
            End If
        Next
    End Sub

    Private Sub lvSelected_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lvSelected.MouseDoubleClick
        ' RaiseClick routes through btnItmEdit_Click, so double-click edits only when exactly one
        ' row is selected.
        If Me.lvSelected.SelectedItems.Count = 1 Then btnItmEdit.RaiseClick()

    End Sub

    Private Sub lvSelected_Resize(sender As Object, e As EventArgs) Handles lvSelected.Resize
        ' The title column takes all but 125 pixels once the list is wider than 255, e.g. 400 wide
        ' gives a 275-pixel column; toolbar and notes panel always follow the list width.
        If Me.lvSelected.Width > 255 Then Me.colTitle.Width = Me.lvSelected.Width - 125
        Me.toolbarFS.Width = Me.lvSelected.Width
        Me.pnlNotes.Width = Me.lvSelected.Width
    End Sub

    ''' <summary>
    ''' Edits the single selected non-space item in a dialog; on OK the manager swaps in the edited
    ''' item and the row is redrawn in place.
    ''' </summary>
    Private Sub btnItmEdit_Click(sender As Object, e As EventArgs) Handles btnItmEdit.Click
        If Me.lvSelected.SelectedItems.Count <> 1 Then Exit Sub

        Dim itmOB As ListViewItem = Me.lvSelected.SelectedItems.Item(0)
        Dim itmToEdit As clsFSItem = CType(itmOB.Tag, clsFSItem)

        If itmToEdit.Type = clsFSItem.fsItemType.Space Then Exit Sub

        Dim frmED As New frmEditFSItm(itmToEdit)
        Dim itmEdited As clsFSItem

        If frmED.ShowDialog = DialogResult.OK Then
            itmEdited = frmED.GetEditedItem

            Me.m_FinancialSummary.ReplaceFSItem(itmToEdit, itmEdited)

            itmOB.Tag = itmEdited

            ' Only User and Title change the font; other types keep their current font.
            Select Case itmEdited.Type
                Case clsFSItem.fsItemType.User
                    itmOB.Font = New Drawing.Font(itmOB.Font, FontStyle.Regular)
                Case clsFSItem.fsItemType.Title
                    itmOB.Font = New Drawing.Font(itmOB.Font, FontStyle.Bold)
            End Select

            itmOB.Text = itmEdited.DisplayCode & " " & itmEdited.DisplayTitle
            If Math.Abs(itmEdited.Cost - Math.E) <= 0.001 AndAlso Math.Abs(itmEdited.Cost - Math.E) >= -0.001 Then
                ' Column 2 holds the cost; it is blanked when the edited cost is the Math.E "no
                ' cost" value.
                itmOB.SubItems.Item(2).Text = ""
            Else
                itmOB.SubItems.Item(2).Text = FormatCost(itmEdited.Cost)
            End If

        End If

    End Sub

    ''' <summary>
    ''' The sender is late-bound, so its SelectedItems is resolved at run time. Several selected
    ''' rows allow only delete; a single "[Space]" row can be moved or deleted but not edited;
    ''' nothing selected disables all four buttons.
    ''' </summary>
    Private Sub lvSelected_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvSelected.SelectedIndexChanged
        If sender.SelectedItems.count > 0 Then
            If sender.SelectedItems.count > 1 Then
                btnItmEdit.Enabled = False
                btnItmDown.Enabled = False
                btnItmUp.Enabled = False
                btnItmDel.Enabled = True
            Else
                If sender.SelectedItems(0).Text = "[Space]" Then
                    btnItmEdit.Enabled = False
                Else
                    btnItmEdit.Enabled = True
                End If
                btnItmDown.Enabled = True
                btnItmUp.Enabled = True
                btnItmDel.Enabled = True
            End If
        Else
            btnItmEdit.Enabled = False
            btnItmDown.Enabled = False
            btnItmUp.Enabled = False
            btnItmDel.Enabled = False
        End If

    End Sub


    ''' <summary>
    ''' Double-clicking a navigator entry adds the current navigator selection, as the add button
    ''' does.
    ''' </summary>
    Private Sub NBSList_MouseDoubleClick(sender As Object, e As MouseEventArgs)

        Me.btnAddNBS.PerformClick()

    End Sub

    Private Shared Function FormatCost(dblCost As Double) As String
        ' The current culture's format info is cloned so the symbol can be blanked on a writable
        ' copy without changing the shared culture settings.
        Dim nfi As System.Globalization.NumberFormatInfo = CType(System.Globalization.NumberFormatInfo.CurrentInfo.Clone(), System.Globalization.NumberFormatInfo)
        nfi.CurrencySymbol = ""
        ' Trim drops any space that separated the blanked symbol from the number.
        Return dblCost.ToString("c", nfi).Trim()
    End Function

    ''' <summary>
    ''' Null, empty or whitespace-only titles return False.
    ''' </summary>
    Public Shared Function ValidateTitle(strTitle As String) As Boolean

        Dim bRet As Boolean = False

        If Not String.IsNullOrWhiteSpace(strTitle) Then
            bRet = True
        End If

        Return bRet
    End Function

    ''' <summary>
    ''' Strips £, $ and ¥, then treats an empty result as a valid "no cost" and returns Math.E.
    ''' Otherwise IsNumeric decides validity and TryParse fills dblCost; "£12.50" gives 12.5 and
    ''' True, while "abc" leaves dblCost at 0 and returns False.
    ''' </summary>
    Public Shared Function ValidateCost(strCost As String, ByRef dblCost As Double) As Boolean
        Dim bRet As Boolean = False

        'Remove the currency symbol and spaces
        strCost = strCost.Replace("£", "")
        strCost = strCost.Replace("$", "")
        strCost = strCost.Replace("¥", "")

        If String.IsNullOrWhiteSpace(strCost) Then
            'Empty cost should be no problem in the validation to allow for cost free items
            dblCost = Math.E
            bRet = True
        Else

            'Test to see if the item cost is numeric
            Double.TryParse(strCost, dblCost)
            If IsNumeric(strCost) Then bRet = True
        End If

        Return bRet
    End Function

End Class
