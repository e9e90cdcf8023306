' Maintains the project navigator's flat list view, lvwSystems, as a second view of the loaded
' specification beside the tree. Rows are built from schedules, system entities or classification
' items, and each row's Name holds the source ID as a string, so Items.Find can check for
' duplicates, update rows and remove them by Guid. Every row carries a LocalNodeTag, which the
' selection, activation, rename and command handlers read to decide what to raise or enable. Sort
' column and order are shared between ColumnClick and the rebuild through DisplaySettings and
' m_objListViewSorter. ListViewUpdateCommandAvilability is rerun after each selection or edit so
' menu and ribbon commands follow the current row.
Option Explicit On
Option Infer Off
Imports DorvaBex
Imports ElteNex
Imports ElteNex.Constants
Imports ElteNex.Settings
Imports SelmeLia
Imports FenneTro.LocalNodeTag
Imports NorleZo
Imports DevComponents.DotNetBar
Imports ElteNex.UI
Imports LorneRen
Imports QUAVOVEXSpecificationServiceConfiguration

Partial Public Class ucProjectNavigator
    Implements UI.IEditorToolbar

    ''' <summary>
    ''' Clears the list and rebuilds it with one row per schedule that is not excluded, then
    ''' attaches a new sorter that uses the saved sort column and order. Schedule rows have no
    ''' per-column data, so every cell except the title and the "QUAVOVEX" column shows "-".
    ''' </summary>
    Private Sub InitialiseListViewBySchedule()

        Dim objnewNodeCollection As New List(Of ListViewItem)

        ' The wait cursor is set both for the application and for the control, and both are put
        ' back to Default only after EndUpdate at the end of the method.
        Cursor.Current = Cursors.WaitCursor
        Me.lvwSystems.Cursor = Cursors.WaitCursor

        ' BeginUpdate suspends repainting until EndUpdate, so the Clear and the bulk add below
        ' draw once instead of once per row.
        lvwSystems.BeginUpdate()
        Me.lvwSystems.Items.Clear()

        ' IsExcluded schedules get no row, so they cannot be selected or activated from this view.
        For Each objSchItem As Schedule In m_objUserSpecification.GetSchedules
            If Not objSchItem.IsExcluded Then
                ' Create a new tag object to hold the entity
                Dim objttag As LocalNodeTag = LocalNodeTag.CreateScheduleTag(objSchItem)

                Dim objSysItem As New ListViewItem(objSchItem.Title)
                ' Rows are keyed by ScheduleID through Name, because Items.Find matches on Name,
                ' and this is the only link the other methods have between a row and its source
                ' object.
                objSysItem.Name = objSchItem.ScheduleID.ToString
                objSysItem.Tag = objttag
                objSysItem.ImageKey = "schedule"
                ' Six sub-items are added so that, with the title, each row has seven cells,
                ' matching the seven sort types handed to the sorter below; index 5 holds
                ' "QUAVOVEX".
                objSysItem.SubItems.Add("-")
                objSysItem.SubItems.Add("-")
                objSysItem.SubItems.Add("-")
                objSysItem.SubItems.Add("-")
                objSysItem.SubItems.Add("QUAVOVEX")
                objSysItem.SubItems.Add("-")
                objnewNodeCollection.Add(objSysItem)

            End If

        Next

        Dim intLvwSystemsSortCol As Integer
        Dim intLvwSystemsSortOrder As SortOrder

        ' Both values come from DisplaySettings, which lvwSystems_ColumnClick writes, so a rebuild
        ' keeps the user's last chosen sort instead of falling back to a default.
        intLvwSystemsSortCol = DisplaySettings.ProjectNavigatorListViewSortColumn
        intLvwSystemsSortOrder = DisplaySettings.ProjectNavigatorListViewSortOrder

        ' The rows are collected first and added with a single AddRange call rather than one
        ' Items.Add per schedule.
        Me.lvwSystems.Items.AddRange(objnewNodeCollection.ToArray)

        'Apply the sorter
        Dim objListViewColKeys As Type() = New Type() {GetType(ListViewTextSort), GetType(ListViewTextSort), GetType(ListViewTextSort), GetType(ListViewInt32Sort),
                                                       GetType(ListViewDateSort), GetType(ListViewTextSort), GetType(ListViewTextSort)}

        ' The type array maps column index to comparer: columns 0 to 2 sort as text, 3 as Int32, 4
        ' as a date, and 5 and 6 as text. Column 4 is where system rows put LastModifiedDate. The
        ' new manager replaces whatever m_objListViewSorter held before, and ColumnClick reads its
        ' SortOrder to decide which way to toggle.
        m_objListViewSorter = New ListViewSortManager(Me.lvwSystems, objListViewColKeys, intLvwSystemsSortCol, intLvwSystemsSortOrder)
        m_objListViewSorter.SortEnabled = True

        Me.lvwSystems.EndUpdate()

        Me.lvwSystems.Cursor = Cursors.Default
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Deals with the situation where we are dealing with entities from available on line masters which may have a different Guid to those to in 
    ''' the subscribed package. In which case we compare Guids and the PrimaryWorkSectionCode
    ''' </summary>
    ''' <param name="objEntity"></param>
    ''' <param name="checkedOutItems"></param>
    ''' <returns></returns>
    Private Function GetCheckOutInfo(ByVal objEntity As Entity, ByRef checkedOutItems As List(Of ICheckoutItem)) As String

        ' Finds the checkout record for this entity: the same ID, or a checked-out entity with the
        ' same primary work section code, or, for entities created by QUAVOVEX, a checked-out
        ' title that ends in this title on a word boundary. The leading spaces make "Roof" match
        ' "Main Roof" but not "Subroof". The IsNot Nothing test stops two entities that both lack
        ' a code from matching, because VB string equality counts Nothing as equal to Nothing. The
        ' first match wins.
        Dim objCoMatchingEntity As ICheckoutItem = checkedOutItems.Where(Function(x) (x.ID.Equals(objEntity.EntityID) Or
                                                                                     (TypeOf (x) Is ICheckedoutEntity AndAlso ((DirectCast(x, ICheckedoutEntity).PrimaryWorksectionCode = objEntity.PrimaryWorksectionCode AndAlso
                                                                                                                                  objEntity.PrimaryWorksectionCode IsNot Nothing) OrElse
                                                                                                                                (objEntity.IsCreatedByQUAVOVEX AndAlso (" " + DirectCast(x, ICheckedoutEntity).Title).EndsWith(" " + objEntity.Title)))
                                                                                     )) _
                                                                                 AndAlso TypeOf (x) Is IBinaryFileItem).FirstOrDefault()


        ' With no matching checkout record the cell shows "-", the same placeholder the list uses
        ' for every empty cell.
        If objCoMatchingEntity Is Nothing Then
            Return "-"
        Else
            ' The filter admits only items that are also IBinaryFileItem, so the DirectCast cannot
            ' fail. The user and machine go through the two-string overload, which still returns
            ' "-" if either is empty. That overload declares no return type and so returns Object,
            ' which is why CStr is applied.
            Return CStr(GetCheckOutInfo(DirectCast(objCoMatchingEntity, IBinaryFileItem).User, DirectCast(objCoMatchingEntity, IBinaryFileItem).MachineName))
        End If

    End Function

    ''' <summary>
    ''' Finds the checkout record for a classification item using the same three rules as the entity
    ''' overload. It matches on ClassificationItemID, on an ICheckedoutSection whose WorksectionCode
    ''' equals ItemCode, or, for items created by QUAVOVEX, on a title-suffix match. With the
    ''' default string comparison that match is case-sensitive. For example, a section titled
    ''' "Walls" matches a checked-out "External Walls" but not "Drywalls" or "External walls". An ID
    ''' match short-circuits the remaining tests.
    ''' </summary>
    Private Function GetCheckOutInfo(ByVal objSection As ClassificationItem, ByRef checkedOutItems As List(Of ICheckoutItem)) As String

        Dim objCoMatchingClassification As ICheckoutItem = checkedOutItems.Where(Function(x) (x.ID.Equals(objSection.ClassificationItemID) OrElse
                                                                                              (TypeOf (x) Is ICheckedoutSection AndAlso ((DirectCast(x, ICheckedoutSection).WorksectionCode = objSection.ItemCode AndAlso
                                                                                                                                  objSection.ItemCode IsNot Nothing) OrElse
                                                                                                                                (objSection.IsCreatedByQUAVOVEX AndAlso (" " + DirectCast(x, ICheckedoutSection).Title).EndsWith(" " + objSection.Title)))
                                                                                     )) _
                                                                                 AndAlso TypeOf (x) Is IBinaryFileItem).FirstOrDefault()


        ' Returns "-" when nothing is checked out against this item.
        If objCoMatchingClassification Is Nothing Then
            Return "-"
        Else
            ' Formats the matched record's user and machine through the two-string overload, and
            ' CStr turns its Object result back into a String.
            Return CStr(GetCheckOutInfo(DirectCast(objCoMatchingClassification, IBinaryFileItem).User, DirectCast(objCoMatchingClassification, IBinaryFileItem).MachineName))
        End If

    End Function

    ''' <summary>
    ''' Builds the "user on machine" text shown for a checked-out item, for example "u1" and "WS-07"
    ''' give "u1 on WS-07". If either argument is Nothing or empty, it returns "-". A user with no
    ''' machine therefore shows the same as not checked out.
    ''' </summary>
    Private Function GetCheckOutInfo(ByVal strCheckedOutUserId As String, ByVal strCheckedOutMachine As String)

        Dim varCheckoutInfo As String = "-"

        If Not String.IsNullOrEmpty(strCheckedOutUserId) And Not String.IsNullOrEmpty(strCheckedOutMachine) Then
            varCheckoutInfo = String.Format("{0} on {1}", strCheckedOutUserId, strCheckedOutMachine)
        End If

        Return varCheckoutInfo
    End Function


    ''' <summary>
    ''' Commits an in-place rename. blnRet starts as True, which cancels the edit and keeps the old
    ''' text. It becomes False only when the label really changed and the row's tag is a Clause or
    ''' System node. In that case the entity's Title is set and Update is called, and the list keeps
    ''' the typed text.
    ''' </summary>
    Private Sub lvwSystems_AfterLabelEdit(sender As Object, e As LabelEditEventArgs)
        Dim blnRet As Boolean = True

        ' LabelEditEventArgs.Item is an index into Items, and -1 means no item, so the lookup is
        ' skipped.
        If e.Item > -1 Then
            Dim objSelectedItem As ListViewItem = lvwSystems.Items(e.Item)
            Dim objTag As LocalNodeTag = objSelectedItem.Tag

            ' WinForms passes Nothing as Label when the user cancels the edit, and that leaves
            ' blnRet True so the edit is cancelled.
            If e.Label IsNot Nothing Then
                ' String.Compare is case-sensitive here, so changing "roof" to "Roof" counts as a
                ' rename and is saved. Rows of any other node type keep their old text even if the
                ' user typed a new one.
                If String.Compare(objSelectedItem.Text, e.Label) <> 0 AndAlso (objTag.NodeType = LocalNodeTypes.Clause OrElse objTag.NodeType = LocalNodeTypes.System) Then
                    Dim objEntity As Entity = objTag.Clause
                    objEntity.Title = e.Label
                    objEntity.Update()
                    blnRet = False
                End If
            End If

        End If

        e.CancelEdit = blnRet
        ' Label editing is switched off again after every edit, so a rename is only possible
        ' through ListViewProjectEditTitle, which turns it on for a single BeginEdit.
        Me.lvwSystems.LabelEdit = False

        ListViewUpdateCommandAvilability()

    End Sub

    ''' <summary>
    ''' Works out the new sort direction and stores it as the user's preference. Clicking the saved
    ''' column toggles the current direction, and a different column starts ascending. For example,
    ''' with column 2 ascending, a click on 2 gives descending and a click on 3 gives ascending.
    ''' This handler only records the choice in DisplaySettings, which InitialiseListViewBySchedule
    ''' reads on its next rebuild.
    ''' </summary>
    Private Sub lvwSystems_ColumnClick(sender As Object, e As ColumnClickEventArgs)
        'sort direction
        Dim newSortOrder As SortOrder

        'If we are already sorting on this column...
        If DisplaySettings.ProjectNavigatorListViewSortColumn = e.Column Then
            'then just reverse the current sort direction
            If m_objListViewSorter.SortOrder = SortOrder.Ascending Then
                newSortOrder = SortOrder.Descending
            Else
                newSortOrder = SortOrder.Ascending
            End If
            'This is a new sort column so sort ascendign by default
        Else
            newSortOrder = SortOrder.Ascending
        End If

        'If the Control key is pressed then this has been triggered from a Refresh() call, so don't reset user's personal sort perference
        ' Otherwise save the user's sort preference
        If (Control.ModifierKeys And Keys.Control) = 0 Then
            DisplaySettings.ProjectNavigatorListViewSortColumn = e.Column
            DisplaySettings.ProjectNavigatorListViewSortOrder = newSortOrder
        End If
    End Sub

    ''' <summary>
    ''' Drops on the list go to the same HandleDragDrop routine, with sender and arguments passed
    ''' unchanged.
    ''' </summary>
    Private Sub lvwSystems_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs)
        HandleDragDrop(sender, e)
    End Sub

    ''' <summary>
    ''' Drag-over feedback is delegated to HandleDragOver in the same way, so the list accepts
    ''' whatever that routine accepts.
    ''' </summary>
    Private Sub lvwSystems_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs)
        HandleDragOver(sender, e)
    End Sub

    ''' <summary>
    ''' Opens an editor for the activated row, read from the first selected item. Work section and
    ''' prelims rows open the work section editor only when WorksectionCanBeEdited is true;
    ''' otherwise activation does nothing. Every other tagged row, and any row without a
    ''' LocalNodeTag, goes to the system editor.
    ''' </summary>
    Private Sub lvwSystems_ItemActivate(sender As Object, e As EventArgs)
        Dim objLocNodeTag As LocalNodeTag = TryCast(lvwSystems.SelectedItems(0).Tag, LocalNodeTag)

        If objLocNodeTag IsNot Nothing Then
            If objLocNodeTag.NodeType = LocalNodeTypes.WorkSection Or objLocNodeTag.NodeType = LocalNodeTypes.Prelims Then
                'we can only edit worksections in which we are the subscriber
                If objLocNodeTag.WorksectionCanBeEdited Then
                    ProjectEditWorkSectionCommand.Execute()
                End If
            Else
                ProjectEditSystemCommand.Execute()
            End If
        Else
            'just assume it is an entity
            ProjectEditSystemCommand.Execute()
        End If

    End Sub

    ''' <summary>
    ''' Shows the context menu on a right-button release, unless the navigator is in ListViewOnly
    ''' mode or no specification is loaded. Command availability is recalculated first so the menu
    ''' matches the row under the current selection. Cursor.Position is in screen coordinates, so
    ''' the popup appears at the pointer.
    ''' </summary>
    Private Sub lvwSystems_MouseUp(sender As Object, e As MouseEventArgs)
        If m_objCurrentMode <> ProjectNavigatorModes.ListViewOnly AndAlso e.Button = MouseButtons.Right AndAlso m_objUserSpecification IsNot Nothing Then
            ListViewUpdateCommandAvilability()
            biProjectNavigatorRightClick.Popup(Cursor.Position)
        End If
    End Sub

    ''' <summary>
    ''' Refreshes commands on every selection change, but raises a selection event only when exactly
    ''' one tagged row is selected. Work section and prelims rows raise ClassificationItemSelected
    ''' with their classification item. Every other node type raises ClauseSelected with the tag's
    ''' Clause entity.
    ''' </summary>
    Private Sub lvwSystems_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim objSelectedNode As LocalNodeTag = Nothing

        ListViewUpdateCommandAvilability()

        If lvwSystems.SelectedItems.Count = 1 Then
            objSelectedNode = TryCast(lvwSystems.SelectedItems(0).Tag, LocalNodeTag)
        End If

        If objSelectedNode IsNot Nothing Then
            If objSelectedNode.NodeType = LocalNodeTypes.WorkSection Or objSelectedNode.NodeType = LocalNodeTypes.Prelims Then
                RaiseEvent ClassificationItemSelected(objSelectedNode.WorkSectionClassificationItem)
            Else
                Dim objGLobalEntity As Entity = Nothing
                objGLobalEntity = objSelectedNode.Clause

                RaiseEvent ClauseSelected(objGLobalEntity)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends one row per system whose EntityID is not already a row Name, so calling it again
    ''' with overlapping arrays adds no duplicates. Cells are title, suffix or "-", two CAWSNotation
    ''' values of the primary classification item, last-modified date or "-", and "QUAVOVEX".
    ''' </summary>
    Public Sub AddSystemsToListView(ByVal objSystems() As SystemEntity)
        'Used to stor all the items that need to be added
        Dim objnewNodeCollection As New List(Of ListViewItem)

        lvwSystems.UseWaitCursor = True
        Cursor.Current = Cursors.WaitCursor

        lvwSystems.BeginUpdate()

        ' blnIsOnSite is True when the current options deny permission to see notifications, and
        ' in that case rows never get the "-update" image suffix.
        Dim blnIsOnSite As Boolean = Not ValidateOptions.CurrentOptions().HasPermissionToSeeNotifications(True)

        'For each Item
        For Each objSystemItem As SystemEntity In objSystems

            'If the the item is not in the treeview add it
            If lvwSystems.Items.Find(objSystemItem.EntityID.ToString, False).Length < 1 Then
                Dim strTitle As String = objSystemItem.Title
                Dim strSUffix As String
                ' When ShowSuffix is False the suffix cell shows "-" rather than a blank, matching
                ' the placeholder used elsewhere in the list.
                If objSystemItem.ShowSuffix Then
                    strSUffix = objSystemItem.Suffix
                Else
                    strSUffix = "-"
                End If

                Dim objSysItem As New ListViewItem(strTitle)
                objSysItem.Name = objSystemItem.EntityID.ToString

                'Create a new tag object to hold the entity
                Dim objttag As LocalNodeTag = LocalNodeTag.CreateSystemEntityTag(Nothing, objSystemItem)
                objSysItem.Tag = objttag

                ' The image key is built from parts. Systems get "system", office master systems
                ' add "-OM", and those with outstanding validate actions add "-update" unless
                ' blnIsOnSite. For example, an office master system with pending actions gets
                ' "system-OM-update". ListViewUpdateCommandAvilability looks for "-OM" in this key
                ' to tell office master rows apart.
                Dim strImageKey As String = "system"
                If objSystemItem.OfficeMasterID IsNot Nothing Then
                    strImageKey &= "-OM"
                End If
                If Not blnIsOnSite AndAlso objttag.ValidateActionsOutstanding Then
                    strImageKey &= "-update"
                End If

                objSysItem.ImageKey = strImageKey
                objSysItem.SubItems.Add(strSUffix)
                ' CAWSNotation is called with 4 for column 2 and with 3 for column 3, in that
                ' order.
                objSysItem.SubItems.Add(objSystemItem.PrimaryClassificationItem.CAWSNotation(4))
                objSysItem.SubItems.Add(objSystemItem.PrimaryClassificationItem.CAWSNotation(3))
                ' The date is shown only when both the date and the modifying user are known;
                ' otherwise the date column shows "-".
                If objSystemItem.LastModifiedDate IsNot Nothing AndAlso objSystemItem.LastModifiedUserID IsNot Nothing Then
                    objSysItem.SubItems.Add(objSystemItem.LastModifiedDate.ToString)
                Else
                    objSysItem.SubItems.Add("-")
                End If
                objSysItem.SubItems.Add("QUAVOVEX")
                lvwSystems.Items.Add(objSysItem)

            End If
        Next
        lvwSystems.EndUpdate()

        lvwSystems.UseWaitCursor = False
        Cursor.Current = Cursors.Default

    End Sub


    ''' <summary>
    ''' Appends one row per classification item whose ClassificationItemID is not already a row
    ''' Name. Each row is tagged through CreatePrelimTag, which sets the node type the handlers
    ''' check. ClauseSubGroup items get the "PM-CS" image and every other type gets "PM-CC". Cells
    ''' are title, "-", CAWSNotation(4), "-", "-" and "QUAVOVEX".
    ''' </summary>
    Public Sub AddClassificationItemsToListView(ByVal objClassItms() As ClassificationItem)
        'Used to stor all the items that need to be added
        Dim objnewNodeCollection As New List(Of ListViewItem)

        lvwSystems.UseWaitCursor = True
        Cursor.Current = Cursors.WaitCursor

        lvwSystems.BeginUpdate()

        'For each Item
        For Each objClassItmItem As ClassificationItem In objClassItms

            'If the the item is not in the treeview add it
            If Me.lvwSystems.Items.Find(objClassItmItem.ClassificationItemID.ToString, False).Length < 1 Then

                ' Create a new tag object to hold the entity
                Dim objttag As LocalNodeTag = LocalNodeTag.CreatePrelimTag(Nothing, objClassItmItem)

                Dim objClassItmListViewItem As New ListViewItem(objClassItmItem.Title)
                objClassItmListViewItem.Name = objClassItmItem.ClassificationItemID.ToString

                objClassItmListViewItem.Tag = objttag
                If objClassItmItem.Type = ClassificationItem.ClassificationItemType.ClauseSubGroup Then
                    objClassItmListViewItem.ImageKey = "PM-CS"
                Else
                    objClassItmListViewItem.ImageKey = "PM-CC"
                End If

                objClassItmListViewItem.SubItems.Add("-")
                objClassItmListViewItem.SubItems.Add(objClassItmItem.CAWSNotation(4))
                objClassItmListViewItem.SubItems.Add("-")
                objClassItmListViewItem.SubItems.Add("-")
                objClassItmListViewItem.SubItems.Add("QUAVOVEX")

                lvwSystems.Items.Add(objClassItmListViewItem)

            End If
        Next
        lvwSystems.EndUpdate()
        ' After EndUpdate, Update asks the control to repaint its invalidated area straight away
        ' instead of waiting for the next paint message.
        lvwSystems.Update()
        lvwSystems.UseWaitCursor = False
        Cursor.Current = Cursors.Default

    End Sub


    ''' <summary>
    ''' Refreshes an existing system row after an edit and adds nothing if the system has no row.
    ''' The row changes only when its title or suffix text differs, so a call where only the
    ''' modification date changed leaves the row and its tag untouched. Unlike AddSystemsToListView,
    ''' the suffix text here comes from DisplaySuffix.
    ''' </summary>
    Public Sub UpdateSystemItemInListView(ByVal objSystem As SystemEntity)
        Dim objResults() As ListViewItem

        objResults = Me.lvwSystems.Items.Find(objSystem.EntityID.ToString, False)

        If objResults.Length > 0 Then
            Dim lvwSystemItem As ListViewItem = objResults(0)
            Dim strTitle As String
            Dim strSUffix As String

            strTitle = objSystem.Title
            If objSystem.ShowSuffix Then
                strSUffix = objSystem.DisplaySuffix
            Else
                strSUffix = "-"
            End If


            If lvwSystemItem.Text <> strTitle OrElse lvwSystemItem.SubItems(1).Text <> strSUffix Then
                lvwSystemItem.Text = strTitle
                lvwSystemItem.SubItems(1).Text = strSUffix
                ' Column 4 is overwritten only when both the date and the user are present;
                ' otherwise its previous text stays.
                If objSystem.LastModifiedDate IsNot Nothing AndAlso objSystem.LastModifiedUserID IsNot Nothing Then
                    lvwSystemItem.SubItems(4).Text = objSystem.LastModifiedDate.ToString
                End If

                ' The tag is pointed at the passed entity so later commands and selection events
                ' work on the updated object rather than the one the row was built with.
                CType(lvwSystemItem.Tag, LocalNodeTag).Clause = objSystem
            End If
        End If

    End Sub

    ''' <summary>
    ''' Classification rows are named by ClassificationItemID, so the Guid overload can remove them
    ''' too. An empty input skips that call and its cursor changes.
    ''' </summary>
    Public Sub RemoveClassificationItemsFromListView(ByVal objClassItm() As ClassificationItem)
        Dim objGuids As New List(Of Guid)

        For Each objSystemItem As ClassificationItem In objClassItm
            objGuids.Add(objSystemItem.ClassificationItemID)
        Next

        If objGuids.Count > 0 Then
            RemoveSystemItemsFromListView(objGuids.ToArray)
        End If
    End Sub

    ''' <summary>
    ''' Converts systems to their EntityIDs and uses the same Guid-based removal; nothing happens
    ''' for an empty array.
    ''' </summary>
    Public Sub RemoveSystemItemsFromListView(ByVal objSystems() As SystemEntity)
        Dim objGuids As New List(Of Guid)

        For Each objSystemItem As SystemEntity In objSystems
            objGuids.Add(objSystemItem.EntityID)
        Next

        If objGuids.Count > 0 Then
            RemoveSystemItemsFromListView(objGuids.ToArray)
        End If
    End Sub


    ''' <summary>
    ''' Removes the row for each Guid, deselecting every row first. Only the first row with a
    ''' matching Name is removed, and Guids with no row are ignored. Each removed row's LocalNodeTag
    ''' is disposed and detached before the row is removed.
    ''' </summary>
    Public Sub RemoveSystemItemsFromListView(ByVal objGuids() As Guid)
        Dim objResults() As ListViewItem

        Cursor.Current = Cursors.WaitCursor
        lvwSystems.UseWaitCursor = True

        lvwSystems.BeginUpdate()

        lvwSystems.SelectedItems.Clear()

        For Each objGuid As Guid In objGuids
            objResults = Me.lvwSystems.Items.Find(objGuid.ToString, False)
            If objResults.Length > 0 Then
                Dim lvwSystemItem As ListViewItem = objResults(0)

                Dim objTag As LocalNodeTag = TryCast(lvwSystemItem.Tag, LocalNodeTag)
                If objTag IsNot Nothing Then objTag.Dispose()
                lvwSystemItem.Tag = Nothing

                lvwSystemItem.Remove()

            End If
        Next
        lvwSystems.EndUpdate()
        lvwSystems.UseWaitCursor = False
        Cursor.Current = Cursors.Default

    End Sub

#Region " Project Navigator Commands "

    ''' <summary>
    ''' Raises the removal event matching the selected row's node type. System rows raise
    ''' RemoveSystem, while headings, subgroups, work sections and prelims raise
    ''' RemoveClassificationItem with the matching classification item. Tags of any other type raise
    ''' nothing.
    ''' </summary>
    Private Sub ListViewProjectRemoveFromMyProject(sender As Object, e As EventArgs)
        If lvwSystems.SelectedItems.Count = 1 Then
            Dim objTag As LocalNodeTag = TryCast(lvwSystems.SelectedItems(0).Tag, LocalNodeTag)
            If objTag IsNot Nothing Then
                If objTag.NodeType = LocalNodeTypes.System Then
                    RaiseEvent RemoveSystem(CType(objTag.Clause, SystemEntity))
                ElseIf objTag.NodeType = LocalNodeTypes.Heading Then
                    RaiseEvent RemoveClassificationItem(objTag.GroupClassificationItem)
                ElseIf objTag.NodeType = LocalNodeTypes.SubGroup Then
                    RaiseEvent RemoveClassificationItem(objTag.SubGroupClassificationItem)
                ElseIf objTag.NodeType = LocalNodeTypes.WorkSection Or objTag.NodeType = LocalNodeTypes.Prelims Then
                    RaiseEvent RemoveClassificationItem(objTag.WorkSectionClassificationItem)
                End If
            End If
        Else
            ' Any selection count other than one, including none, ends in this exception, and the
            ' command refresh below is then skipped.
            Throw New Exception("Job Contents multi select error")
        End If
        ListViewUpdateCommandAvilability()

    End Sub

    ''' <summary>
    ''' Turns on label editing and starts editing the single selected row. lvwSystems_AfterLabelEdit
    ''' turns editing off again once the edit ends.
    ''' </summary>
    Private Sub ListViewProjectEditTitle(sender As Object, e As EventArgs)
        If lvwSystems.SelectedItems.Count = 1 Then
            Me.lvwSystems.LabelEdit = True
            lvwSystems.SelectedItems(0).BeginEdit()
        End If
    End Sub

    ''' <summary>
    ''' Raises DuplicateSystemEntity with False for a single copy. The DirectCast needs the tag's
    ''' Clause to be a SystemEntity, and the duplicate commands are enabled only for System rows.
    ''' </summary>
    Private Sub ListViewProjectDuplicateSystem(sender As Object, e As EventArgs)
        If Me.lvwSystems.SelectedItems.Count = 1 Then
            Dim objTag As LocalNodeTag = TryCast(lvwSystems.SelectedItems(0).Tag, LocalNodeTag)
            If Not objTag Is Nothing Then
                RaiseEvent DuplicateSystemEntity(DirectCast(objTag.Clause, SystemEntity), False)
            End If
        End If
        ListViewUpdateCommandAvilability()
    End Sub

    ''' <summary>
    ''' Same as the single duplicate but passes True, which is the only difference between the two
    ''' commands.
    ''' </summary>
    Private Sub ListViewProjectDuplicateSystemNTimes(sender As Object, e As EventArgs)
        If Me.lvwSystems.SelectedItems.Count = 1 Then
            Dim objTag As LocalNodeTag = TryCast(lvwSystems.SelectedItems(0).Tag, LocalNodeTag)
            If Not objTag Is Nothing Then
                RaiseEvent DuplicateSystemEntity(DirectCast(objTag.Clause, SystemEntity), True)
            End If
        End If
        ListViewUpdateCommandAvilability()
    End Sub


    ''' <summary>
    ''' Sets Enabled and Visible on the navigator, menu and ribbon commands for the current
    ''' selection, and does nothing while m_boolIsPublishing is True. Every command is first reset
    ''' to a baseline, with most disabled and hidden. Only the selected node type then switches on
    ''' what it allows. A multiple selection leaves objTag Nothing and so falls to the project-wide
    ''' branch at the end.
    ''' </summary>
    Private Sub ListViewUpdateCommandAvilability()
        Dim objTag As LocalNodeTag = Nothing
        Dim bolIsOM As Boolean = False
        'Need to dInstinguish between OM and current job nodes.
        If Me.m_boolIsPublishing = False Then
            If lvwSystems.SelectedItems.Count = 1 Then
                objTag = TryCast(lvwSystems.SelectedItems(0).Tag, LocalNodeTag)
                ' The office master flag comes from the image key suffix set in
                ' AddSystemsToListView, not from the tag.
                bolIsOM = lvwSystems.SelectedItems(0).ImageKey.Contains("-OM")
            End If

            ' Refresh and View As are always available once the list is not publishing, and the
            ' two revision commands start enabled but hidden.
            ProjectRefreshCommand.Enabled = True

            ProjectExpandCurrentNodeCommand.Enabled = False
            ProjectExpandAllNodesCommand.Enabled = False
            ProjectCollapseCurrentNodeCommand.Enabled = False
            ProjectCollapseAllNodesCommand.Enabled = False
            ProjectCreateRevisionLabelCommand.Enabled = True
            ProjectViewRevisionHistoryCommand.Enabled = True

            ProjectRemoveFromMyProjectCommand.Enabled = False
            ProjectDuplicateSystemCommand.Enabled = False
            ProjectDuplicateSystemNTimesCommand.Enabled = False
            ProjectAddToOfficeMasterCommand.Enabled = False
            ProjectViewScopeCommand.Enabled = False
            ProjectEditWorkSectionCommand.Enabled = False
            ProjectNewSystemCommand.Enabled = False
            ProjectEditSystemCommand.Enabled = False
            ProjectEditAsScheduleCommand.Enabled = False
            ProjectViewSystemCommand.Enabled = False
            ProjectViewWorksectionCommand.Enabled = False
            ProjectViewRevisionHistoryRibbonCommand.Enabled = False
            ProjectViewAsCommand.Enabled = True

            RibbonDuplicateSystemCommand.Enabled = False
            RibbonNewSystemCommand.Enabled = False
            RibbonVisualiseSystemCommand.Enabled = False

            ProjectCreateRevisionLabelCommand.Visible = False
            ProjectViewRevisionHistoryCommand.Visible = False
            ProjectVisualiseSystemCommand.Visible = False
            ProjectRemoveFromMyProjectCommand.Visible = False
            ProjectDuplicateSystemCommand.Visible = False
            ProjectDuplicateSystemNTimesCommand.Visible = False
            ProjectAddToOfficeMasterCommand.Visible = False
            ProjectViewScopeCommand.Visible = False
            ProjectEditWorkSectionCommand.Visible = False
            ProjectNewSystemCommand.Visible = False
            ProjectEditSystemCommand.Visible = False
            ProjectEditAsScheduleCommand.Visible = False
            ProjectViewSystemCommand.Visible = False
            ProjectViewWorksectionCommand.Visible = False
            ProjectEditAsScheduleCommand.Visible = False

            RibbonDeleteClauseCommand.Enabled = False
            RibbonDeleteKeywordCommand.Enabled = False
            RibbonDeleteSystemCommand.Enabled = False
            RibbonDeleteGroupCommand.Enabled = False

            ProjectViewAsCommand.Visible = True

            'Check the Node type, if its a system do that, else if worksection do that
            If objTag IsNot Nothing Then
                ' The view-only branch is taken when the licence is read-only, or when the
                ' licence's technical content does not meet the tag's service level. In that
                ' branch only View Worksection, for editable work sections, or View System can be
                ' turned on.
                If Me.m_objLicenceInfo.ReadOnlyMode Or Not ServiceLevelUtil.HasServiceLevel(Me.m_objLicenceInfo.TechnicalContent, objTag.ServiceLevel, True) Then
                    'If the node is in read only mode no editing command? So just allow viewing and searching
                    Select Case objTag.NodeType
                        Case LocalNodeTypes.WorkSection
                            'only allow editing if we are the Worksection Subscriber
                            If objTag.WorksectionCanBeEdited Then
                                ProjectViewWorksectionCommand.Visible = True
                                ProjectViewWorksectionCommand.Enabled = True
                            End If

                        Case LocalNodeTypes.System
                            ProjectViewSystemCommand.Visible = True
                            ProjectViewSystemCommand.Enabled = True
                        Case LocalNodeTypes.Heading, LocalNodeTypes.Clause, LocalNodeTypes.Specification
                            'no view command for the mo...
                            Exit Sub
                    End Select

                Else
                    'Enable certain commands depending on the mode
                    Select Case objTag.NodeType

                        Case LocalNodeTypes.System
                            ProjectRemoveFromMyProjectCommand.Enabled = True
                            ' Add To Office Master is offered only for systems that are not
                            ' already office master rows, and only when the PermissionsManager
                            ' allows office master actions.
                            If Not bolIsOM And PermissionsManager.SharedManager.CanPerformOfficeMastersActions Then
                                'Only allow to add to systems in the project manager
                                ProjectAddToOfficeMasterCommand.Enabled = True
                                ProjectAddToOfficeMasterCommand.Visible = True
                            Else
                                ProjectAddToOfficeMasterCommand.Enabled = False
                                ProjectAddToOfficeMasterCommand.Visible = False
                            End If
                            ProjectDuplicateSystemCommand.Enabled = True
                            ProjectDuplicateSystemNTimesCommand.Enabled = True

                            ProjectVisualiseSystemCommand.Enabled = True
                            ProjectEditSystemCommand.Enabled = True
                            ProjectEditAsScheduleCommand.Enabled = False
                            ProjectCreateRevisionLabelCommand.Enabled = True
                            ProjectViewRevisionHistoryCommand.Enabled = True
                            ProjectNewSystemCommand.Enabled = True
                            ProjectViewRevisionHistoryRibbonCommand.Enabled = True

                            'Also for the Ribbon
                            RibbonVisualiseSystemCommand.Enabled = True
                            RibbonNewSystemCommand.Enabled = True
                            RibbonDuplicateSystemCommand.Enabled = True

                            RibbonNewSystemCommand.Enabled = True
                            RibbonVisualiseSystemCommand.Enabled = True
                            ProjectRemoveFromMyProjectCommand.Visible = True
                            ProjectDuplicateSystemCommand.Visible = True
                            ProjectDuplicateSystemNTimesCommand.Visible = True
                            ProjectEditSystemCommand.Visible = True
                            ProjectEditAsScheduleCommand.Visible = False
                            ProjectVisualiseSystemCommand.Visible = True
                            ProjectCreateRevisionLabelCommand.Visible = True
                            ProjectViewRevisionHistoryCommand.Visible = True
                            ProjectNewSystemCommand.Visible = True
                            RibbonDeleteSystemCommand.Visible = True
                            RibbonDeleteSystemCommand.Enabled = True

                        ' Work sections and prelims can always be removed, given a revision label,
                        ' or deleted as a group. Editing and the revision history menu command
                        ' also need WorksectionCanBeEdited.
                        Case LocalNodeTypes.WorkSection, LocalNodeTypes.Prelims

                            ProjectRemoveFromMyProjectCommand.Enabled = True
                            ProjectCreateRevisionLabelCommand.Enabled = True
                            ProjectRemoveFromMyProjectCommand.Visible = True
                            ProjectCreateRevisionLabelCommand.Visible = True
                            'This is now available on systems and work sections
                            ProjectViewRevisionHistoryRibbonCommand.Enabled = True
                            RibbonDeleteGroupCommand.Enabled = True

                            'only allow editing if we are the Worksection Subscriber
                            If objTag.WorksectionCanBeEdited Then
                                ProjectEditWorkSectionCommand.Enabled = True
                                ProjectEditWorkSectionCommand.Visible = True
                                ProjectViewRevisionHistoryCommand.Enabled = True
                                ProjectViewRevisionHistoryCommand.Visible = True
                                'This is now available on systems and work sections
                                ProjectViewRevisionHistoryRibbonCommand.Enabled = True
                            End If

                        ' Scope rows enable only View Scope; every other command stays at its
                        ' baseline.
                        Case LocalNodeTypes.Scope
                            ProjectViewScopeCommand.Enabled = True
                            ProjectViewScopeCommand.Visible = True
                    End Select
                End If
            Else
                ' With no single tagged selection, project-wide commands are shown when a
                ' specification is loaded. Revision, label and new-system commands are also
                ' enabled unless the licence is read-only.
                If Me.m_objUserSpecification IsNot Nothing Then
                    ProjectViewAsCommand.Visible = True
                    If Not m_objLicenceInfo.ReadOnlyMode Then
                        ProjectViewRevisionHistoryCommand.Enabled = True
                        ProjectViewRevisionHistoryCommand.Visible = True
                        'This is now available on systems and work sections
                        ProjectViewRevisionHistoryRibbonCommand.Enabled = True
                        ProjectCreateRevisionLabelCommand.Enabled = True
                        ProjectCreateRevisionLabelCommand.Visible = True
                        ProjectNewSystemCommand.Enabled = True
                        ProjectNewSystemCommand.Visible = True
                        RibbonNewSystemCommand.Enabled = True
                    End If

                End If
            End If
        End If
    End Sub

#End Region

#Region " IEditorToolbar Implementation "

    ' implements interface method
    Public ReadOnly Property BoldCommand() As Command Implements UI.IEditorToolbar.BoldCommand
        Get
            ' The list view has no text editor behind it, so this member, like every
            ' IEditorToolbar member here, returns Nothing and callers must allow for a missing
            ' command.
            Return Nothing
        End Get
    End Property

    ' implements interface method
    Public ReadOnly Property ItalicCommand() As Command Implements UI.IEditorToolbar.ItalicCommand
        Get
            Return Nothing
        End Get
    End Property

    ' implements interface method
    Public ReadOnly Property UnderlineCommand() As Command Implements UI.IEditorToolbar.UnderlineCommand
        Get
            Return Nothing
        End Get
    End Property

    ' implements interface method
    Public ReadOnly Property StrikethroughCommand() As Command Implements UI.IEditorToolbar.StrikethroughCommand
        Get
            Return Nothing
        End Get
    End Property

    ' implements interface method
    Public ReadOnly Property SubscriptCommand() As Command Implements UI.IEditorToolbar.SubscriptCommand
        Get
            Return Nothing
        End Get
    End Property


    ' implements interface method
    Public ReadOnly Property SuperscriptCommand() As Command Implements UI.IEditorToolbar.SuperscriptCommand
        Get
            Return Nothing
        End Get
    End Property

    ' implements interface method
    Public ReadOnly Property CutCommand() As Command Implements UI.IEditorToolbar.CutCommand
        Get
            ' Cut, copy and paste also return Nothing, so clipboard commands bound through this
            ' interface have nothing to run when the navigator is the active toolbar.
            Return Nothing
        End Get
    End Property

    ' implements interface method
    Public ReadOnly Property CopyCommand() As Command Implements UI.IEditorToolbar.CopyCommand
        Get
            Return Nothing
        End Get
    End Property

    ' implements interface method
    Public ReadOnly Property PasteCommand() As Command Implements UI.IEditorToolbar.PasteCommand
        Get
            Return Nothing
        End Get
    End Property

    ' implements interface method
    Public ReadOnly Property InsetHyperlinkCommand() As Command Implements UI.IEditorToolbar.InsetHyperlinkCommand
        Get
            Return Nothing
        End Get
    End Property

    ' implements interface method
    Public ReadOnly Property InsertSymbolCommand() As Command Implements UI.IEditorToolbar.InsertSymbolCommand
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' The symbol insert members from here to the end of the region follow the same rule and return
    ''' Nothing.
    ''' </summary>
    Public ReadOnly Property InsertSymbolCapitalAlphaCommand() As Command Implements UI.IEditorToolbar.InsertSymbolCapitalAlphaCommand
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalBetaCommand() As Command Implements UI.IEditorToolbar.InsertSymbolCapitalBetaCommand
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalChiCommand() As Command Implements UI.IEditorToolbar.InsertSymbolCapitalChiCommand
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalDeltaCommand() As Command Implements UI.IEditorToolbar.InsertSymbolCapitalDeltaCommand
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalLambdaCommand() As Command Implements UI.IEditorToolbar.InsertSymbolCapitalLambdaCommand
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalSigmaCommand() As Command Implements UI.IEditorToolbar.InsertSymbolCapitalSigmaCommand
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalOmegaCommand() As Command Implements UI.IEditorToolbar.InsertSymbolCapitalOmegaCommand
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalPsiCommand() As Command Implements UI.IEditorToolbar.InsertSymbolCapitalPsiCommand
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallAlphaCommand() As Command Implements UI.IEditorToolbar.InsertSymbolSmallAlphaCommand
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallBetaCommand() As Command Implements UI.IEditorToolbar.InsertSymbolSmallBetaCommand
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallChiCommand() As Command Implements UI.IEditorToolbar.InsertSymbolSmallChiCommand
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallDeltaCommand() As Command Implements UI.IEditorToolbar.InsertSymbolSmallDeltaCommand
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallLambdaCommand() As Command Implements UI.IEditorToolbar.InsertSymbolSmallLambdaCommand
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property InsertSymbolMuCommand() As Command Implements UI.IEditorToolbar.InsertSymbolMuCommand
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property InsertSymbolPiCommand() As Command Implements UI.IEditorToolbar.InsertSymbolPiCommand
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallSigmaCommand() As Command Implements UI.IEditorToolbar.InsertSymbolSmallSigmaCommand
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallOmegaCommand() As Command Implements UI.IEditorToolbar.InsertSymbolSmallOmegaCommand
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Last of the symbol members; like the rest, it returns Nothing.
    ''' </summary>
    Public ReadOnly Property InsertSymbolSmallPsiCommand() As Command Implements UI.IEditorToolbar.InsertSymbolSmallPsiCommand
        Get
            Return Nothing
        End Get
    End Property


#End Region
End Class
