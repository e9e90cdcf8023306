''' <summary>
''' Keeps a revision panel in step with the shared RevisonManager. UpdateRevisions picks one of
''' three display states: no manager, no revisions, or revisions present. With revisions present, it
''' refills the label history and both revision combos. UpdateCombos puts the "Today" entry in the
''' second combo and every other entry in the first, then restores the stored first selection. The
''' checkbox and combo handlers write choices back to the manager, while the tab links and create
''' button only raise events for the host.
''' </summary>
Public Class ucRevisions

    ''' <summary>
    ''' Raised with a short tab key ("HF", "Clauses" or "Cover") that the host maps to its own tab.
    ''' </summary>
    Friend Event ChangeTab(ByVal strTabName As String)
    ''' <summary>
    ''' Asks the host to create the milestone, since this control doesn't create one itself.
    ''' </summary>
    Friend Event CreateRevisionLabel()
    Private Property ShowHistory As Boolean = False

    ''' <summary>
    ''' Call whenever the manager's state may have changed; with no manager the control only
    ''' disables itself.
    ''' </summary>
    Friend Sub UpdateRevisions()
        If RevisonManager.SharedManager IsNot Nothing Then
            If RevisonManager.SharedManager.AreRevisions Then
                cbIncludeRevisionInfo.Enabled = True
                ' Changing Checked fires cbIncludeRevisionInfo_CheckedChanged, which writes the
                ' value back and sets flpRevisions.Enabled to match.
                cbIncludeRevisionInfo.Checked = RevisonManager.SharedManager.RevisionsIncluded
                flpHistory.Visible = True
                pnlDocLinks.Visible = True
                UcLabelHistory1.PopulateLabelHistory(PublishingManager.SharedManager.Spec, Nothing)
                UpdateCombos()
                Dim sb As New System.Text.StringBuilder
                sb.AppendLine("The job has changed since the last milestone was created.")
                sb.AppendLine("If you want to refer back to this point in time at a later date, create a milestone now.")
                sb.AppendLine()
                LabelX7.Text = sb.ToString
            Else
                cbIncludeRevisionInfo.Checked = False
                ' Set directly as well, because the checkbox handler only runs if Checked actually
                ' changed.
                RevisonManager.SharedManager.RevisionsIncluded = False
                cbIncludeRevisionInfo.Enabled = False
                cbiFirstRevision.Items.Clear()
                cbiSecondRevision.Items.Clear()
                flpHistory.Visible = False
                pnlDocLinks.Visible = False
                Dim sb As New System.Text.StringBuilder
                sb.AppendLine("To use revisions in the future, you must create milestones at key points in time.")
                sb.AppendLine()
                LabelX7.Text = sb.ToString
            End If

        Else
            cbIncludeRevisionInfo.Checked = False
            cbIncludeRevisionInfo.Enabled = False
            flpHistory.Visible = False
            pnlDocLinks.Visible = False
        End If
    End Sub

    Private Sub btnShowHistory_Click(sender As Object, e As EventArgs) Handles btnShowHistory.Click
        ToggleHistory()
    End Sub

    Private Sub btnHideHistory_Click(sender As Object, e As EventArgs) Handles btnHideHistory.Click
        ToggleHistory()
    End Sub

    ''' <summary>
    ''' Both buttons route here, so one flag decides which button and whether the history shows; the
    ''' flag flips after the controls are set.
    ''' </summary>
    Private Sub ToggleHistory()
        If ShowHistory Then
            btnHideHistory.Visible = True
            btnShowHistory.Visible = False
            UcLabelHistory1.Visible = True
        Else
            btnShowHistory.Visible = True
            btnHideHistory.Visible = False
            UcLabelHistory1.Visible = False
        End If
        ShowHistory = Not ShowHistory
    End Sub

    Private Sub cbIncludeRevisionInfo_CheckedChanged(sender As Object, e As EventArgs) Handles cbIncludeRevisionInfo.CheckedChanged
        ' With no manager, nothing is written and flpRevisions keeps its current state.
        If RevisonManager.SharedManager IsNot Nothing Then
            RevisonManager.SharedManager.RevisionsIncluded = cbIncludeRevisionInfo.Checked
            flpRevisions.Enabled = cbIncludeRevisionInfo.Checked
        End If
    End Sub

    Private Sub UpdateCombos()
        ' Refreshes the manager's list before ListOfRevisions is read, so new milestones appear.
        RevisonManager.SharedManager.UpdateLabelWrapperList()
        cbiFirstRevision.Items.Clear()
        cbiSecondRevision.Items.Clear()
        cbiFirstRevision.BeginUpdate()
        cbiSecondRevision.BeginUpdate()
        Try
            For Each lw In RevisonManager.SharedManager.ListOfRevisions
                ' "Today" is offered only as the second revision; earlier milestones go to the
                ' first combo.
                If lw.RevisionLabel.Label = "Today" Then
                    cbiSecondRevision.Items.Add(lw)
                Else
                    cbiFirstRevision.Items.Add(lw)
                End If
            Next
            cbiFirstRevision.EndUpdate()
            cbiSecondRevision.EndUpdate()

            ' With revision info off and nothing chosen, the first milestone becomes the default;
            ' any exception in this block is logged rather than raised.
            If Not cbIncludeRevisionInfo.Checked Then
                If RevisonManager.SharedManager.FirstRevision Is Nothing Then
                    RevisonManager.SharedManager.FirstRevision = cbiFirstRevision.Items(0)
                End If

            End If

            If RevisonManager.SharedManager.FirstRevision IsNot Nothing Then
                Dim i = 0
                ' Matches by ToString text rather than by reference; setting SelectedIndex fires
                ' cbiFirstRevision_SelectedIndexChanged, which writes the item back.
                For Each item In cbiFirstRevision.Items
                    If item.ToString = RevisonManager.SharedManager.FirstRevision.ToString Then
                        cbiFirstRevision.SelectedIndex = i
                        Exit For
                    End If
                    i += 1
                Next
            End If

            cbiSecondRevision.SelectedIndex = 0
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
        End Try
    End Sub

    Private Sub TabLinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llHF.LinkClicked, llSepPages.LinkClicked, llClauses.LinkClicked
        ' sender.Name is late bound; an unlisted link name raises no event.
        Select Case sender.Name
            Case "llHF"
                RaiseEvent ChangeTab("HF")
            Case "llClauses"
                RaiseEvent ChangeTab("Clauses")
            Case "llSepPages"
                RaiseEvent ChangeTab("Cover")
        End Select
    End Sub

    Private Sub btnCreateRevision_Click(sender As Object, e As EventArgs) Handles btnCreateRevision.Click
        ' RaiseEvent runs the host's handlers before returning, so the new milestone exists when
        ' the history and combos reload.
        RaiseEvent CreateRevisionLabel()
        UcLabelHistory1.PopulateLabelHistory(PublishingManager.SharedManager.Spec, Nothing)
        UpdateCombos()
    End Sub

    Private Sub cbiFirstRevision_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbiFirstRevision.SelectedIndexChanged
        RevisonManager.SharedManager.FirstRevision = cbiFirstRevision.SelectedItem
    End Sub

    Private Sub ucRevisions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub
End Class
