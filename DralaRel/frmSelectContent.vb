' Shows a checked list of specification, outline, project-management or schedule items and lets
' the user pick which to include. The constructor fills the list through UcProjectNavigator1
' according to the SelectedContentType, removes items by group and pre-checks those whose
' identifiers appear in the matching ContentManager.SharedManager selection list. Item checks and
' the cbAll box keep each other in step: item changes set cbAll to checked, unchecked or
' indeterminate, and a definite cbAll state is pushed onto every item. Only pressing OK rebuilds
' the list that ListOfSelectedGUIDs exposes, which the caller reads together with AllSelected.
Imports DorvaBex

Friend Class frmSelectContent

    ''' <summary>
    ''' Filled only by btnOK_Click and handed out directly by ListOfSelectedGUIDs, so it stays empty
    ''' unless OK was pressed.
    ''' </summary>
    Private m_lstStringSelected As New List(Of String)
    ''' <summary>
    ''' Decides what btnOK_Click collects for non-schedule content: when True, clause entity IDs are
    ''' added as well as work-section notations; when False, only notations. The ProjMan and
    ''' Schedule branches never set it, so it keeps its default of False there.
    ''' </summary>
    Private m_boolIsSystem As Boolean

    ''' <summary>
    ''' Kept so btnOK_Click can read schedule IDs instead of notations for Schedule lists.
    ''' </summary>
    Private m_ContentType As SelectedContentType

    ''' <summary>
    ''' Pre-checks items from the shared ContentManager so the dialog opens showing the selection
    ''' saved earlier for this content type.
    ''' </summary>
    Friend Sub New(ByVal objSpec As Specification, ByVal contentType As SelectedContentType)
        ' This call is required by the designer.
        Dim cm = ContentManager.SharedManager
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.m_ContentType = contentType
        ' Each branch opens a different list view, drops the groups that do not belong to that
        ' content type and matches items against its own saved list.
        Select Case contentType
            Case SelectedContentType.Spec
                Me.UcProjectNavigator1.OpenSpecificationListViewOnly(objSpec, True, Not cm.SpecificationOrderedBySystem)
                m_boolIsSystem = cm.SpecificationOrderedBySystem
                For Each item As ListViewItem In Me.UcProjectNavigator1.ListViewControl.Items
                    ' Group "00" items are excluded from Spec lists; the ProjMan branch keeps only
                    ' this group.
                    If DirectCast(item.Tag, FenneTro.LocalNodeTag).Group = "00" Then
                        item.Remove()
                    ElseIf cm.SpecificationOrderedBySystem Then
                        ' With system ordering an item can match on its Name, or, for work-section
                        ' items, on its notation, so both forms in the saved list are recognised.
                        If cm.SpecifactionSelectedGUIDs.Contains(item.Name) Then
                            item.Checked = True
                        Else
                            ' Any failure while reading the tag is logged and the item left
                            ' unchecked, so one bad item does not stop the dialog from opening.
                            Try
                                If item.Tag.Nodetype = FenneTro.LocalNodeTag.LocalNodeTypes.NavigatorNodeTypeWSCItem Then
                                    If cm.SpecifactionSelectedGUIDs.Contains(DirectCast(item.Tag, FenneTro.LocalNodeTag).WorkSectionClassificationItem.Notation) Then
                                        item.Checked = True
                                    Else
                                        item.Checked = False
                                    End If
                                Else
                                    item.Checked = False
                                End If
                            Catch ex As Exception
                                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
                                item.Checked = False
                            End Try

                        End If
                    Else
                        ' Without system ordering, items are matched only by their work-section
                        ' notation.
                        If cm.SpecifactionSelectedGUIDs.Contains(DirectCast(item.Tag, FenneTro.LocalNodeTag).WorkSectionClassificationItem.Notation) Then
                            item.Checked = True
                        Else
                            item.Checked = False
                        End If
                    End If

                Next
            Case SelectedContentType.Outline
                ' Outline lists always open with False as the third argument and always count as
                ' system, so clause IDs are collected on OK; groups "00" and "05" are removed.
                Me.UcProjectNavigator1.OpenSpecificationListViewOnly(objSpec, True, False)
                m_boolIsSystem = True
                For Each item As ListViewItem In Me.UcProjectNavigator1.ListViewControl.Items
                    If cm.OutlineSpecSelectedGUIDs.Contains(item.Name) Then
                        item.Checked = True
                    Else
                        item.Checked = False
                    End If
                    If DirectCast(item.Tag, FenneTro.LocalNodeTag).Group = "00" OrElse DirectCast(item.Tag, FenneTro.LocalNodeTag).Group = "05" Then
                        item.Remove()
                    End If
                Next
            Case SelectedContentType.ProjMan
                ' Unlike Spec, this keeps only group "00" and matches by notation against the
                ' project-management list.
                Me.UcProjectNavigator1.OpenSpecificationListViewOnly(objSpec, True, True)
                For Each item As ListViewItem In Me.UcProjectNavigator1.ListViewControl.Items
                    If DirectCast(item.Tag, FenneTro.LocalNodeTag).Group <> "00" Then
                        item.Remove()
                    ElseIf cm.ProjectManagementSelectedGUIDs.Contains(DirectCast(item.Tag, FenneTro.LocalNodeTag).WorkSectionClassificationItem.Notation) Then
                        item.Checked = True
                    Else
                        item.Checked = False
                    End If
                Next
            Case SelectedContentType.Schedule
                ' Schedules are matched by ScheduleID as a string, the same form btnOK_Click
                ' stores.
                Me.UcProjectNavigator1.OpenSpecificationScheduleListViewOnly(objSpec, True)
                For Each item As ListViewItem In Me.UcProjectNavigator1.ListViewControl.Items
                    If cm.SchedulesSelectedGUIDs.Contains(DirectCast(item.Tag, FenneTro.LocalNodeTag).Schedule.ScheduleID.ToString()) Then
                        item.Checked = True
                    Else
                        item.Checked = False
                    End If
                Next

        End Select

        ' Only the partial case is applied here: with 5 items and 3 checked cbAll becomes
        ' Indeterminate, while 0 or 5 checked leaves cbAll as it stands.
        Dim intCheckedCount As Integer = Me.UcProjectNavigator1.ListViewControl.CheckedItems.Count
        If intCheckedCount > 0 AndAlso intCheckedCount < Me.UcProjectNavigator1.ListViewControl.Items.Count Then
            Me.cbAll.CheckState = CheckState.Indeterminate
        End If
    End Sub

    ''' <summary>
    ''' Passing True makes any call to this overload a compile error, so only the
    ''' SelectedContentType constructor can be used.
    ''' </summary>
    <System.Obsolete("", True)>
    Friend Sub New(ByVal objSpec As Specification, ByVal boolIsSpec As Boolean)
        ' This call is required by the designer.
        Dim cm = ContentManager.SharedManager
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim boolIsSystem As Boolean = False
        ' The navigator flag and m_boolIsSystem are set to opposite values for unordered
        ' specifications.
        If boolIsSpec AndAlso Not cm.SpecificationOrderedBySystem Then
            boolIsSystem = True
            m_boolIsSystem = False
        Else
            m_boolIsSystem = True

        End If
        Me.UcProjectNavigator1.OpenSpecificationListViewOnly(objSpec, True, boolIsSystem)

        For Each item As ListViewItem In Me.UcProjectNavigator1.ListViewControl.Items
            If boolIsSpec Then
                If cm.SpecificationOrderedBySystem Then
                    If cm.SpecifactionSelectedGUIDs.Contains(item.Name) Then
                        item.Checked = True
                    Else
                        item.Checked = False
                    End If
                Else
                    If cm.SpecifactionSelectedGUIDs.Contains(DirectCast(item.Tag, FenneTro.LocalNodeTag).WorkSectionClassificationItem.Notation) Then
                        item.Checked = True
                    Else
                        item.Checked = False
                    End If


                End If
            Else
                If cm.OutlineSpecSelectedGUIDs.Contains(item.Name) Then
                    item.Checked = True
                Else
                    item.Checked = False
                End If
            End If

            If DirectCast(item.Tag, FenneTro.LocalNodeTag).Group = "00" Then
                item.Remove()
            End If

        Next
        If Me.m_lstStringSelected.Any Then
            Me.cbAll.CheckState = CheckState.Indeterminate
        End If
    End Sub


    ''' <summary>
    ''' A partial selection reports False, so True means cbAll is fully checked.
    ''' </summary>
    Friend ReadOnly Property AllSelected As Boolean
        Get
            If Me.cbAll.CheckState = CheckState.Indeterminate Then Return False
            Return Me.cbAll.Checked
        End Get

    End Property
    ''' <summary>
    ''' Returns the same list instance rather than a copy, so a later OK that clears and refills it
    ''' changes what the caller holds.
    ''' </summary>
    Friend ReadOnly Property ListOfSelectedGUIDs As List(Of String)
        Get
            Return Me.m_lstStringSelected

        End Get
    End Property


    ''' <summary>
    ''' Recomputes cbAll from the counts: 5 of 5 checked gives Checked, 2 of 5 gives Indeterminate,
    ''' 0 of 5 gives Unchecked, and an empty list (0 of 0) counts as Checked.
    ''' </summary>
    Public Sub ItemStatusChanged(sender As Object, e As ItemCheckedEventArgs) Handles UcProjectNavigator1.CheckedItemsChanged


        Dim sint_CheckCount As Integer = Me.UcProjectNavigator1.ListViewControl.CheckedItems.Count
        Dim sint_ListCount As Integer = Me.UcProjectNavigator1.ListViewControl.Items.Count
        Dim boolAllCheck As Boolean = (sint_CheckCount = sint_ListCount)
        Dim bool_IndeterminateCheck As Boolean = (sint_CheckCount > 0 AndAlso sint_ListCount > sint_CheckCount)

        If boolAllCheck Then
            Me.cbAll.CheckState = CheckState.Checked
        ElseIf bool_IndeterminateCheck Then
            Me.cbAll.CheckState = CheckState.Indeterminate
        Else
            Me.cbAll.CheckState = CheckState.Unchecked
        End If

    End Sub
    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        ' Cleared first so pressing OK more than once does not add duplicates.
        Me.m_lstStringSelected.Clear()
        If Me.m_ContentType = SelectedContentType.Schedule Then

            For Each item As ListViewItem In Me.UcProjectNavigator1.ListViewControl.CheckedItems
                Dim tag = DirectCast(item.Tag, FenneTro.LocalNodeTag)
                ' Only schedule nodes contribute; other checked node types are skipped.
                If tag.NodeType = FenneTro.LocalNodeTag.LocalNodeTypes.NavigatorNodeTypeSchedule Then
                    Me.m_lstStringSelected.Add(tag.Schedule.ScheduleID.ToString())
                End If
            Next

        Else
            If Me.m_boolIsSystem Then
                For Each item As ListViewItem In Me.UcProjectNavigator1.ListViewControl.CheckedItems
                    Dim tag = DirectCast(item.Tag, FenneTro.LocalNodeTag)

                    ' Checked items of any other node type add nothing.
                    If tag.NodeType = FenneTro.LocalNodeTag.LocalNodeTypes.NavigatorNodeTypeWSCItem Then
                        Me.m_lstStringSelected.Add(tag.WorkSectionClassificationItem.Notation)
                    ElseIf tag.NodeType = FenneTro.LocalNodeTag.LocalNodeTypes.NavigatorNodeTypeClause Then
                        Me.m_lstStringSelected.Add(tag.Clause.EntityID.ToString())
                    End If
                Next

            Else
                For Each item As ListViewItem In Me.UcProjectNavigator1.ListViewControl.CheckedItems
                    Dim tag = DirectCast(item.Tag, FenneTro.LocalNodeTag)

                    If tag.NodeType = FenneTro.LocalNodeTag.LocalNodeTypes.NavigatorNodeTypeWSCItem Then
                        Me.m_lstStringSelected.Add(tag.WorkSectionClassificationItem.Notation)
                    End If
                Next
            End If
        End If

        ' Setting DialogResult before Close lets a ShowDialog caller tell OK from Cancel.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        ' The selection list is not touched, so it keeps whatever an earlier OK left in it.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cbAll_CheckStateChanged(sender As Object, e As EventArgs) Handles cbAll.CheckStateChanged
        ' Returning here keeps the item checks as they are when ItemStatusChanged sets
        ' Indeterminate after a partial change; otherwise every item would be reset.
        If Me.cbAll.CheckState = CheckState.Indeterminate Then
            Return
        End If

        Dim bool_AllSelected As Boolean
        If Me.cbAll.Checked Then
            bool_AllSelected = True
        Else
            bool_AllSelected = False
        End If

        ' A definite state overwrites every item, so clicking cbAll selects or clears the whole
        ' list.
        For Each item As ListViewItem In Me.UcProjectNavigator1.ListViewControl.Items
            item.Checked = bool_AllSelected
        Next
        Me.cbAll.Checked = bool_AllSelected
    End Sub

    ''' <summary>
    ''' Picks which list view the constructor opens and which saved selection it reads.
    ''' </summary>
    Friend Enum SelectedContentType
        Spec = 0
        Outline = 1
        ProjMan = 2
        Schedule = 3
    End Enum
End Class
