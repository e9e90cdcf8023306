' Shows a warning that other users are editing a job or the items it lists, and returns OK when
' the user goes on or Cancel when they back out. The constructor picks the title, icon, messages,
' help page, link text and second-button text and visibility by warning type. The overridden
' column and row methods fill the list with one row per item, showing the user, the item and its
' numbering. Both methods read `_itemType`, so the cells each row adds must follow the columns
' built for that type.
Imports QUAVOVEXLogging

Public Class frmOtherUsersEditingJob
    Inherits frmAbstractSaveDelete

    ''' <summary>
    ''' The cases for DatabaseLocked, DeleteSpace, DeleteDocument, AcceptAll, EditSpace and
    ''' EditDocument read `Title`, `SpecTitle` or `ProjectNumber` from `parameters` at run time, so
    ''' for those types the caller must pass an object that has those members.
    ''' </summary>
    Public Sub New(listItems As List(Of SaveDeleteDlgItems), Optional ByVal dialogType As OthersEditingJobType = OthersEditingJobType.Standard, Optional itemType As ItemType = ItemType.System, Optional parameters As Object = Nothing)
        MyBase.New(listItems, itemType)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim strButtonTwoText As String = String.Empty
        ' These defaults hold unless a case changes them: `Button2` visible, the
        ' `PublishMultipleUser` help page and the risk link text.
        Dim bButtonTwoVisible As Boolean = True
        Dim strPageName = "PublishMultipleUser"
        Dim strLink = "What is the risk?"

        ' `Button2` is first in tab order and `Button1` second, so the action button comes before
        ' Cancel; `btnShowDetails` comes last.
        Me.Button1.Text = "Cancel"
        Me.Button1.Visible = True
        Me.Button1.TabIndex = 2
        Me.Button1.TabStop = True
        Me.Button2.Visible = True
        Me.Button2.TabIndex = 1
        Me.Button2.TabStop = True
        Me.Button3.Visible = False
        Me.btnShowDetails.TabIndex = 3
        Me.btnShowDetails.TabStop = True

        ' When `bCheckbox` is True, `Button2` is widened and moved left after the `Select`;
        ' DatabaseLocked and AcceptAll turn it off and keep the designer size.
        Dim bCheckbox As Boolean = True
        Dim bExtraButtonLocation As Boolean = False

        ' `Button2` takes focus by default; the Delete cases hide it and move focus to `Button1`
        ' instead.
        Me.Button2.Focus()

        Select Case dialogType
            Case OthersEditingJobType.Standard
                Me.Text = "QUAVOVEX Create"
                Me.PictureBox2.Image = My.Resources.Save_all_32x32
                Me.lblMainMsg.Text = "Others are editing this job"
                Me.lblSecondaryMsg.Text = "If they have unsaved changes, those changes won’t appear in your preview."
                strButtonTwoText = "Continue"
            Case OthersEditingJobType.CreatePDF
                Me.Text = "Create PDF"
                Me.PictureBox2.Image = My.Resources.pdf_plus_lock_32x32
                Me.lblMainMsg.Text = "Others are editing this job"
                Me.lblSecondaryMsg.Text = "If they have unsaved changes, those changes won’t appear in your PDF."
                strButtonTwoText = "Create PDF anyway"
            Case OthersEditingJobType.Export
                Me.Text = "Export Job"
                Me.PictureBox2.Image = My.Resources.export_plus_lock_32x32
                Me.lblMainMsg.Text = "Others are editing this job"
                Me.lblSecondaryMsg.Text = "If they have unsaved changes, those changes won’t appear in your export."
                strButtonTwoText = "Export anyway"
            Case OthersEditingJobType.Preview
                Me.Text = "Preview Job"
                Me.PictureBox2.Image = My.Resources.preview_plus_lock_32x32
                Me.lblMainMsg.Text = "Others are editing this job"
                Me.lblSecondaryMsg.Text = "If they have unsaved changes, those changes won’t appear in your preview."
                strButtonTwoText = "Preview anyway"
            Case OthersEditingJobType.Print
                Me.Text = "Print Job"
                Me.PictureBox2.Image = My.Resources.print_plus_lock_32x32
                Me.lblMainMsg.Text = "Others are editing this job"
                Me.lblSecondaryMsg.Text = "If they have unsaved changes, those changes won’t appear in your document."
                strButtonTwoText = "Print anyway"
            Case OthersEditingJobType.DatabaseLocked
                Me.Text = "Save "
                Me.PictureBox2.Image = SystemIcons.Error.ToBitmap()
                Me.lblMainMsg.Text = "Can't save because others are also saving"
                Me.lblSecondaryMsg.Text = $"Others are also working on {parameters.SpecTitle} {vbNewLine}When people try to save their changes at the same time, saving can be slow."
                strLink = "More about saving"
                strButtonTwoText = "Try again"
                bCheckbox = False
            ' Both delete types share this text, and only the scope word differs. Three section
            ' items give "Can't delete these 3 sections because they are already in use"; a single
            ' item or a list of Nothing gives the singular form.
            Case OthersEditingJobType.Delete, OthersEditingJobType.DeleteSystem
                Dim strItemName = "Clause"
                If Me._itemType = ItemType.Section Then
                    strItemName = "Section"
                End If
                Me.Text = String.Format("Delete {0}", strItemName)
                Me.PictureBox2.Image = My.Resources.delete_32x32
                If listItems IsNot Nothing AndAlso listItems.Count > 1 Then
                    Me.lblMainMsg.Text = $"Can't delete these {listItems.Count} {strItemName.ToLower}s because they are already in use"
                Else
                    Me.lblMainMsg.Text = $"Can't delete this {strItemName.ToLower()} because it is already in use"
                End If
                Dim strItem As String = If(dialogType = OthersEditingJobType.DeleteSystem, "system", "group")
                Me.lblSecondaryMsg.Text = $"Before it can be deleted, all {strItemName.ToLower}s in this {strItem} must be saved."
                Me.Button1.Text = "Close"
                Me.Button1.Focus()
                ' With `Button2` hidden, Close is the only way out and returns Cancel.
                bButtonTwoVisible = False
            Case OthersEditingJobType.DeleteSpace
                Me.Text = "Delete Space"
                Me.PictureBox2.Image = My.Resources.spaces_plus_delete_32x32
                ' Unlike the Delete case, this reads `listItems.Count` without a Nothing check, so
                ' a list must be passed.
                Dim clauseOrClauses As String = If(listItems.Count > 1, "clauses", "clause")
                Me.lblMainMsg.Text = $"Can't delete this space because others are editing {vbNewLine}{listItems.Count} related {clauseOrClauses}"
                Me.lblSecondaryMsg.Text = $"Before '{parameters.Title}' can be deleted, all clauses that refer to it must be closed."
                bButtonTwoVisible = False
            Case OthersEditingJobType.DeleteDocument
                Me.Text = "Delete Document"
                Me.PictureBox2.Image = My.Resources.documents_plus_delete_32x32
                Dim clauseOrClauses As String = If(listItems.Count > 1, "clauses", "clause")
                Me.lblMainMsg.Text = $"Can't delete this document because others are editing {vbNewLine}{listItems.Count} related {clauseOrClauses}"
                Me.lblSecondaryMsg.Text = $"Before '{parameters.Title}' can be deleted, all clauses that refer to it must be closed."
                bButtonTwoVisible = False
            Case OthersEditingJobType.AcceptAll
                Me.Text = "Accept All Changes"
                Me.PictureBox2.Image = My.Resources.accept_all_across_job_error_32x32
                Me.lblMainMsg.Text = "Can't accept all changes because others are editing this job"
                Me.lblSecondaryMsg.Text = $"Before you can accept all changes, you must be the only editor of {vbNewLine}{parameters.ProjectNumber} {parameters.SpecTitle}."
                bButtonTwoVisible = True
                strButtonTwoText = "Try again"
                strPageName = "UpdateAcceptAll"
                strLink = "More on accepting all changes"
                bCheckbox = False
            Case OthersEditingJobType.Milestone
                Me.Text = "Create a Milestone"
                Me.PictureBox2.Image = My.Resources.milestone_plus_lock_32x32
                Me.lblMainMsg.Text = "Others are editing this job"
                Me.lblSecondaryMsg.Text = "If they have unsaved changes, those changes won’t appear in your milestone."
                strButtonTwoText = "Create milestone anyway"
                strPageName = "WhatIsAMilestone"
                strLink = "More about Milestones"
                bExtraButtonLocation = True
            Case OthersEditingJobType.Comparison
                Me.Text = "Compare Milestones"
                Me.PictureBox2.Image = My.Resources.milestone_plus_lock_32x32
                Me.lblMainMsg.Text = "Others are editing this job"
                Me.lblSecondaryMsg.Text = "If they have unsaved changes, those changes won’t appear in your milestone comparison."
                strButtonTwoText = "Compare anyway"
                strPageName = "CompareMilestone"
                strLink = "More about comparing Milestones"
            Case OthersEditingJobType.EditSpace, OthersEditingJobType.EditDocument
                Dim strType = "Space"
                If dialogType = OthersEditingJobType.EditDocument Then
                    strType = "Document"
                End If
                Me.Text = $"Edit {strType}"
                Me.PictureBox2.Image = SystemIcons.Error.ToBitmap()
                Dim clauseOrClauses As String = "clause"
                Dim othersIsAre = "another is"
                If listItems.Count > 1 Then
                    clauseOrClauses = "clauses"
                End If
                ' The verb depends on how many different users hold the items, not on how many
                ' items there are. Rows by users A, A and B give two distinct ids and "others
                ' are"; three rows all by A give "another is" with "3 related clauses".
                If listItems.Select(Function(f) f.ChildLastModifiedUserId).Distinct.Count > 1 Then
                    othersIsAre = "others are"
                End If
                Me.lblMainMsg.Text = $"Can't edit this {strType.ToLower} because {othersIsAre} editing {vbNewLine}{listItems.Count} related {clauseOrClauses}"
                Me.lblSecondaryMsg.Text = $"Before '{parameters.Title}' can be edited, all clauses that refer to it must be closed."
                bButtonTwoVisible = False
                strPageName = "JobDetails"
                strLink = "What's the risk?"
        End Select

        ' Milestone gets a width of 150 and moves 70 pixels left; the other types with `bCheckbox`
        ' set get 130 and move 55 pixels left, to make room for the longer button text.
        If bCheckbox Then
            Me.Button2.Width = If(bExtraButtonLocation, 150, 130)
            Dim pt As Point = Me.Button2.Location
            pt.Offset(If(bExtraButtonLocation, -70, -55), 0)

            Me.Button2.Location = pt
        End If

        ' The page view name joins the type name and the form name, for example "Standard:
        ' frmOtherUsersEditingJob".
        JalriVik.Insights.Client.Telemetry.TrackPageView($"{dialogType.ToString()}: {NameOf(frmOtherUsersEditingJob)}")

        Me.HelpPage = strPageName
        InitHelpLink(strLink)
        ' The text is set last, after the resize. In the cases that hide `Button2`, the text stays
        ' empty.
        Me.Button2.Text = strButtonTwoText
        Me.Button2.Visible = bButtonTwoVisible
    End Sub

    ''' <summary>
    ''' Clause dialogs get five columns; section dialogs leave out Number and Suffix and keep three.
    ''' </summary>
    Protected Overrides Sub InitColumns()
        ' No image list is set, so rows show text only.
        Me.ListView1.SmallImageList = Nothing
        Me.ListView1.Columns.Add("User", 155, HorizontalAlignment.Left)
        Me.ListView1.Columns.Add("Is editing", 220, HorizontalAlignment.Left)
        Me.ListView1.Columns.Add("Classification", 65, HorizontalAlignment.Left)
        If Me._itemType <> ItemType.Section Then
            Me.ListView1.Columns.Add("Number", 45, HorizontalAlignment.Left)
            Me.ListView1.Columns.Add("Suffix", 35, HorizontalAlignment.Left)
        End If
    End Sub
    Protected Overrides Sub PopulateListView()
        Try
            ' Rows are sorted by item name. A list of Nothing stays Nothing through `?.` and adds
            ' no rows.
            Me._listItems = Me._listItems?.OrderBy(Function(item) item.ChildName).ToList()
            If Me._listItems IsNot Nothing AndAlso Me._listItems.Count > 0 Then
                For Each componentItem As SaveDeleteDlgItems In Me._listItems
                    Dim lstColumn1 As ListViewItem
                    ' The first cell is the editing user's id and the second is the item name, to
                    ' match the User and Is editing columns.
                    lstColumn1 = New ListViewItem(componentItem.ChildLastModifiedUserId)
                    lstColumn1.SubItems.Add(componentItem.ChildName)

                    ' Rows without a notation get blank Classification and Number cells in clause
                    ' dialogs, so the following cells stay in their columns.
                    If componentItem.ChildNotation IsNot Nothing Then
                        ' The notation is split on '/'. For example, "A/12" puts "A" under
                        ' Classification and "12" under Number, while "A" alone puts "A" under
                        ' Classification and takes Number from `ChildNumber`.
                        Dim numParts As List(Of String) = componentItem.ChildNotation.Split("/"c).ToList()
                        lstColumn1.SubItems.Add(numParts.FirstOrDefault())
                        If numParts.Count > 1 Then
                            lstColumn1.SubItems.Add(numParts.LastOrDefault())
                        Else
                            ' A `ChildNumber` equal to its type's default counts as absent and
                            ' leaves the Number cell blank.
                            If componentItem.ChildNumber <> Nothing Then
                                lstColumn1.SubItems.Add(CStr(componentItem.ChildNumber))
                            Else
                                lstColumn1.SubItems.Add(String.Empty)
                            End If
                        End If
                    ElseIf Me._itemType <> ItemType.Section Then
                        lstColumn1.SubItems.Add(String.Empty)
                        lstColumn1.SubItems.Add(String.Empty)
                    End If

                    ' The suffix is always the last cell added, whichever branch ran above.
                    lstColumn1.SubItems.Add(componentItem.ChildSuffix)

                    Me.ListView1.Items.Add(lstColumn1)
                Next componentItem
            End If

        Catch ex As Exception
            ' An exception stops filling the list and is only logged, so the dialog still opens
            ' with the rows added up to that point.
            Logging.WriteLogEntry(ex)
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        'continue...
        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Cancel is returned for both the Cancel and the Close captions of this button.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Values run from 0 in declaration order. The names after the comment reuse earlier values, so
    ''' `Select Case` sends them to the same branch; for example, `WorkSectionRemove` takes the
    ''' Delete branch.
    ''' </summary>
    Public Enum OthersEditingJobType
        Standard = 0
        CreatePDF
        Preview
        Print
        Export
        DatabaseLocked
        Delete
        DeleteSpace
        DeleteDocument
        DeleteSystem
        AcceptAll
        Milestone
        Comparison
        EditSpace
        EditDocument
        ' The names other parts use for the same warnings.
        PDF = CreatePDF
        CreateMilestone = Milestone
        PerformComparison = Comparison
        WorkSectionRemove = Delete
        ''' <summary>
        ''' `DocumentOrSpace` has the `DeleteDocument` value, so it always shows the document
        ''' wording and icon, never the space ones.
        ''' </summary>
        DocumentOrSpace = DeleteDocument
        Space = DeleteSpace
        ''' <summary>
        ''' `Drawing_Document` reaches the shared edit branch as `EditDocument`, so it shows "Edit
        ''' Document".
        ''' </summary>
        Drawing_Document = EditDocument
    End Enum

End Class
