''' <summary>
''' Asks the user to confirm unlinking one or more clauses, using the inherited save/delete dialog
''' with a list view and three buttons. The constructor sorts the items by their ChildIsOM flag into
''' one of three groupings. The grouping sets the heading, the draft-clause warning and the confirm
''' caption. Two overrides fill the list view with one row per item. Button2 closes with OK and
''' Button1 with Cancel, so the caller acts on the form's DialogResult.
''' </summary>
Public Class frmUnlinkFromOM
    Inherits frmAbstractSaveDelete

    ''' <summary>
    ''' Describes how many items are draft Office Master children: none of them (AllQUAVOVEX), all
    ''' of them (AllOM) or some of them (Mixed).
    ''' </summary>
    Private Enum EntityUnlinkGrouping
        AllQUAVOVEX = 0
        AllOM
        Mixed
    End Enum

    Public Sub New(ByVal listItems As List(Of SaveDeleteDlgItems))
        MyBase.New(listItems, ItemType.System)
        Dim groupingType As EntityUnlinkGrouping

        ' An empty list matches no Mixed test and no draft item, so it falls into AllQUAVOVEX.
        If listItems.Any(Function(l) l.ChildIsOM) AndAlso listItems.Any(Function(l) Not l.ChildIsOM) Then
            ' Mixed needs at least one item of each kind, so it always covers two or more items.
            groupingType = EntityUnlinkGrouping.Mixed
        ElseIf Not listItems.Any(Function(l) l.ChildIsOM) Then
            groupingType = EntityUnlinkGrouping.AllQUAVOVEX
        ElseIf Not listItems.Any(Function(l) Not l.ChildIsOM) Then
            ' With the ElseIf order, every input matches exactly one branch, so groupingType is
            ' always set before the Select.
            groupingType = EntityUnlinkGrouping.AllOM
        End If

        Dim SecondButtonText As String = String.Empty
        Const HelpFileTopic As String = "What's the risk?"

        Me.Text = "Unlink Office Master Clause"
        Me.HelpPage = "UnlinkInOfficeMaster"

        Select Case groupingType
            Case EntityUnlinkGrouping.AllQUAVOVEX
                ' This grouping shows no secondary message, so the dialog is made 30 pixels
                ' shorter and keeps its width.
                ResizeDialog(0, -30)

                ' Singular and plural wording are chosen by count, for example 3 items give "these
                ' 3 clauses" and "Unlink all".
                If _listItems.Count = 1 Then
                    Me.lblMainMsg.Text = "Do you want to unlink this clause?"
                    Me.lblSecondaryMsg.Text = ""
                    SecondButtonText = "Unlink"
                Else
                    Me.lblMainMsg.Text = String.Format("Do you want to unlink these {0} clauses?", _listItems.Count)
                    Me.lblSecondaryMsg.Text = ""
                    SecondButtonText = "Unlink all"
                End If
            Case EntityUnlinkGrouping.AllOM
                If _listItems.Count = 1 Then
                    Me.lblMainMsg.Text = "Do you want to unlink this draft clause?"
                    Me.lblSecondaryMsg.Text = String.Format("This is the last reference to this draft Office Master. {0}Once unlinked, if you wish to relink to this clause, you will first need to publish it via Resources.", Environment.NewLine)
                    SecondButtonText = "Unlink"
                Else
                    Me.lblMainMsg.Text = String.Format("Do you want to unlink these {0} draft clauses?", _listItems.Count)
                    Me.lblSecondaryMsg.Text = String.Format("This is the last reference to these draft Office Masters. {0}Once unlinked, if you wish to relink to these clauses, you will first need to publish them via Resources.", Environment.NewLine)
                    SecondButtonText = "Unlink all"
                End If
            Case EntityUnlinkGrouping.Mixed
                ' Counts the draft items, which is at least 1 here; for example 5 items with 2
                ' drafts give "these 5 clauses" and "last reference to 2 draft Office Masters".
                Dim CountOM As Integer = _listItems.Where(Function(l) l.ChildIsOM).Count
                If CountOM = 1 Then
                    Me.lblMainMsg.Text = String.Format("Do you want to unlink these {0} clauses?", _listItems.Count)
                Else
                    Me.lblMainMsg.Text = String.Format("Do you want to unlink these {0} clauses?", _listItems.Count)
                End If

                If CountOM = 1 Then
                    Me.lblSecondaryMsg.Text = String.Format("This is the last reference to 1 draft Office Master. {0}Once unlinked, if you wish to relink to this draft clause, you will first need to publish it via Resources.", Environment.NewLine)
                Else
                    Me.lblSecondaryMsg.Text = String.Format("This is the last reference to {0} draft Office Masters. {1}Once unlinked, if you wish to relink to these draft clauses, you will first need to publish them via Resources.", CountOM, Environment.NewLine)
                End If

                ' A Mixed selection always holds several items, so the caption is always the
                ' plural form.
                SecondButtonText = "Unlink all"
        End Select

        MyBase.InitHelpLink(HelpFileTopic)

        Me.PictureBox2.Image = My.Resources.office_masters_library_32x32

        ' Only two choices are offered: Button2 confirms and takes tab index 1 ahead of Button1
        ' (Cancel), and Button3 is hidden.
        Me.Button1.Text = "Cancel"
        Me.Button1.Visible = True
        Me.Button1.TabIndex = 2
        Me.Button1.TabStop = True

        Me.Button2.Text = SecondButtonText
        Me.Button2.Visible = True
        Me.Button2.TabIndex = 1
        Me.Button2.TabStop = True

        Me.Button3.Visible = False

        Me.btnShowDetails.TabIndex = 3
        Me.btnShowDetails.TabStop = True

        ' Initial focus goes to the confirm button.
        Me.Button2.Focus()
        JalriVik.Insights.Client.Telemetry.TrackPageView("frmUnlinkFromOM")
    End Sub

    ''' <summary>
    ''' Shifts the dialog layout by a width delta x and a height delta y, then sets the form to the
    ''' adjusted minimum size.
    ''' </summary>
    Private Sub ResizeDialog(ByVal x As Integer, ByVal y As Integer)
        Try
            _maxSize = New Size(_maxSize.Width + x, _maxSize.Height + y)
            _minSize = New Size(_minSize.Width + x, _minSize.Height + y)
            ' The panels grow or shrink by the same deltas, so the content area follows the form.
            Me.FlowLayoutPanel1.Size = New Size(Me.FlowLayoutPanel1.Width + x, Me.FlowLayoutPanel1.Height + y)
            Me.Panel1.Size = New Size((Me.Panel1.Size.Width + x), (Me.Panel1.Size.Height + y))
            ' Caps the message width at 160 pixels below the new maximum width; the second cap
            ' below then applies both deltas to that value.
            Me.lblSecondaryMsg.MaximumSize = New Size((_maxSize.Width - 160), MyBase.lblSecondaryMsg.MaximumSize.Height)
            ' The detail buttons only move vertically, while the action buttons also shift by x to
            ' stay aligned to the right.
            Me.btnHideDetails.Location = New System.Drawing.Point(Me.btnHideDetails.Location.X, Me.btnHideDetails.Location.Y + y)
            Me.btnShowDetails.Location = New System.Drawing.Point(Me.btnShowDetails.Location.X, Me.btnShowDetails.Location.Y + y)
            MyBase.Button1.Location = New System.Drawing.Point(Me.Button1.Location.X + x, Me.Button1.Location.Y + y)
            MyBase.Button2.Location = New System.Drawing.Point(Me.Button2.Location.X + x, Me.Button2.Location.Y + y)
            MyBase.Button3.Location = New System.Drawing.Point(Me.Button3.Location.X + x, Me.Button3.Location.Y + y)
            MyBase.ListView1.Location = New System.Drawing.Point(Me.ListView1.Location.X, Me.ListView1.Location.Y + y)
            ' The list view moves by y and its height changes by -y; with y = -30 it moves up 30
            ' and becomes 30 taller, so its bottom edge stays where it was.
            MyBase.ListView1.Size = New System.Drawing.Size(Me.ListView1.Size.Width, Me.ListView1.Size.Height + (y * -1))
            Me.lblSecondaryMsg.MaximumSize = New Size(Me.lblSecondaryMsg.MaximumSize.Width + x, MyBase.lblSecondaryMsg.MaximumSize.Height + y)
            If y > 0 Then Me.LinkLabelHelp.Location = New Point(Me.LinkLabelHelp.Location.X, Me.LinkLabelHelp.Location.Y + y)
            Me.Size = _minSize
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The column order matches the sub-items added in PopulateListView. A width of -2 lets the
    ''' list view size the last two columns itself.
    ''' </summary>
    Protected Overrides Sub InitColumns()
        ListView1.Columns.Add("Unlink", 245, HorizontalAlignment.Left)
        ListView1.Columns.Add("Classification", 65, HorizontalAlignment.Left)
        ListView1.Columns.Add("Number", 46, HorizontalAlignment.Left)
        ListView1.Columns.Add("Tags", 41, HorizontalAlignment.Left)
        ListView1.Columns.Add("Last Modified", -2, HorizontalAlignment.Left)
        ListView1.Columns.Add("By", -2, HorizontalAlignment.Left)

    End Sub

    Protected Overrides Sub PopulateListView()
        Try
            ' Replaces the stored list with a copy ordered by parent fields and then child fields,
            ' so later users of _listItems see this order.
            _listItems = _listItems.OrderBy(Function(item) item.ParentName).ThenBy(Function(item) item.ParentNotation).ThenBy(Function(item) item.ParentNumber).ThenBy(Function(item) item.ChildName).ThenBy(Function(item) item.ChildNotation).ThenBy(Function(item) item.ParentNumber).ToList

            If _listItems Is Nothing OrElse _listItems.Count <= 0 Then
                Return
            End If

            ' The rows are shown in ChildNumber order, which is separate from the stored order set
            ' above.
            For Each item As SaveDeleteDlgItems In _listItems.OrderBy(Function(u) u.ChildNumber)
                ' The icon comes from the item's type through the inherited GetImageKey.
                Dim ImageKey As String = GetImageKey(item.ListItemType)

                Dim lvi As New ListViewItem(item.ChildName)

                lvi.ImageKey = ImageKey

                lvi.SubItems.Add(item.ChildNotation)
                lvi.SubItems.Add(item.ChildNumber)
                lvi.SubItems.Add(StringOperations.ConcatonateTags(item.ChildOfficeMasterTags))
                lvi.SubItems.Add(item.ChildLastModifiedDate)
                lvi.SubItems.Add(item.ChildLastModifiedUserId)

                ListView1.Items.Add(lvi)
            Next
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
        End Try
    End Sub
    ''' <summary>
    ''' OK tells the caller to go ahead with the unlink.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    ''' <summary>
    ''' Cancel tells the caller to leave the links as they are.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class
