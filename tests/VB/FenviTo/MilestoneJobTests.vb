Imports System.Windows.Forms
Imports DorvaBex
Imports FenviTo

Namespace FenviToTests

    ''' <summary>Milestones of a job made, compared, edited and deleted through the program's own implementations (014).</summary>
    <Collection("DorvaBex job files")>
    Public Class MilestoneJobTests
        Inherits JobTestBase

        ''' <summary>The program's progress dialog for milestone work, as 014's factory hands it to 022.</summary>
        Private Shared Function ProgressDialog() As IMilestoneCacheProgress
            ' A new factory is built on every call, and the object from GetInstance is handed to
            ' both CreateWithProgress and CompareWithProgress below.
            Return New LorneTro.MilestoneCacheProgressFactory(Nothing).GetInstance()
        End Function

        ''' <summary>Creates a milestone as the create-milestone form does; a backup goes to strBackup when given.</summary>
        Private Shared Function CreateMilestone(spec As Specification, strCode As String, Optional strBackup As String = Nothing) As DorvaBex.Label
            ' The milestone creator records the user "ann", and the backup creator works on the
            ' same job object, so the label and its backup both come from spec.
            Dim perform As New PerformCreateMilestone(New LorneTro.CreateNewMilestone(spec, "ann"), New LorneTro.BackupCreator(spec))
            Dim result As CreateNewMilestoneResult = Nothing
            ' The result arrives only through the MilestoneCreated event. If the event never
            ' fires, result stays Nothing and the assertion below throws a NullReferenceException
            ' instead of reporting a mismatched type.
            AddHandler perform.MilestoneCreated, Sub(r) result = r
            ' CreateBackup follows from whether a path was passed: with strBackup Nothing, no
            ' backup is requested and BackupLocation is Nothing too. The title is "Stage " plus
            ' the code, so "A" gives "Stage A", which the list lookups in the tests depend on.
            perform.CreateWithProgress(New CreateNewMilestoneViewModel With {.LabelCode = strCode, .LabelTitle = "Stage " & strCode,
                                       .CreateBackup = strBackup IsNot Nothing, .BackupLocation = strBackup}, ProgressDialog())
            ' A failed creation stops the test here, before the label ID in the result is used.
            Assert.Equal(frmCreateRevisionLabel.CreateRevisionResultType.Success, result.Type)
            ' The label is fetched back from the job by the new ID, so callers get the object the
            ' job holds rather than anything built by the form.
            Return spec.GetLabelByID(result.NewLabelId)
        End Function

        ''' <summary>
        ''' Uses the same event-capture pattern as CreateMilestone. The comparison reports a failure
        ''' through result.Exception rather than by throwing, which is why it is asserted to be
        ''' Nothing.
        ''' </summary>
        Private Shared Function Compare(spec As Specification, request As PerformMilestoneComparisonRequest) As ComparisonResult
            Dim perform As New PerformMilestoneComparison(spec)
            Dim result As ComparisonResult = Nothing
            AddHandler perform.ComparisonComplete, Sub(r) result = r
            perform.CompareWithProgress(request, ProgressDialog())
            Assert.Null(result.Exception)
            Return result
        End Function

        Private Shared Sub ChangeClause(spec As Specification, clause As Entity)
            ' First throws if the clause has no keyword named "Item 1".
            Dim item = clause.GetKeywords().First(Function(k) k.KeywordName = "Item 1")
            item.KeywordValue = "<Txt>Value 9</Txt>"
            ' Update and then SaveAll write the new value to the job file. A milestone made after
            ' this call sees the changed value.
            item.Update()
            spec.SaveListManager.SaveAll(Nothing)
        End Sub

        <Fact>
        Public Sub AMilestoneKeepsTheJobAndBacksItUp()
            Dim spec = NewJob()
            AddSystemWithClause(spec)
            ' Saved before the milestone is made, so the milestone's snapshot contains the system
            ' and clause.
            spec.SaveListManager.SaveAll(Nothing)
            ' The path has no extension. The assertion below shows that ".bak" is appended to form
            ' the backup's file name.
            Dim strBackup = Path.Combine(_folder, "before tender")

            Dim label = CreateMilestone(spec, "A", strBackup)
            Assert.Equal({"A"}, spec.GetAllRevisionLabels().Select(Function(l) l.Prefix))
            Assert.Equal(strBackup & ".bak", label.SnapshotLocation)
            ' A backup file of zero length would fail here even though it exists.
            Assert.True(New FileInfo(label.SnapshotLocation).Length > 0)
            ' The label's cache is primed before its entities are read.
            spec.CacheAccessor.PrimeCacheForLabel(label)
            Assert.NotEmpty(label.Entities())
            ' The file has it as soon as it is made.
            Dim kept = Reopen(spec)
            Assert.Equal({"A"}, kept.GetAllRevisionLabels().Select(Function(l) l.Prefix))
            kept.Close()
        End Sub

        <Fact>
        Public Sub TwoMilestonesCompareIntoTheJobReportAndAClausesHistoryShowsItsChange()
            Dim spec = NewJob()
            Dim clause = AddSystemWithClause(spec)
            ' Saved so the first milestone captures the clause before ChangeClause alters it.
            spec.SaveListManager.SaveAll(Nothing)
            ' Single fails if the job holds more than one system.
            Dim system = spec.GetSystems().Single()
            Dim first = CreateMilestone(spec, "A")
            ChangeClause(spec, clause)
            ' Compared straight away.
            Dim second = CreateMilestone(spec, "B")

            Dim result = Compare(spec, PerformMilestoneComparisonRequest.ForJob(first, second))
            ' CreateControl creates the report's child controls before PopulateReport fills its
            ' list.
            Using report As New ucSummaryReport()
                report.CreateControl()
                report.PopulateReport(result.ReportID, result.ComparisonResultXML)
                ' Single asserts that exactly one row differs between the two milestones.
                ' SubItems(1) holds the title and SubItems(2) holds the kind of change.
                Dim row = report.Controls.OfType(Of ListView).Single().Items.Cast(Of ListViewItem).Single()
                Assert.Equal({"Roof system", "changed"}, {row.SubItems(1).Text, row.SubItems(2).Text})
            End Using

            ' The system's history: its first milestone against the job as it stands.
            result = Compare(spec, PerformMilestoneComparisonRequest.ForSystem(first, Nothing, system))
            Using report As New ucComparisonReport()
                report.CreateControl()
                report.PopulateReport(result.ReportID, result.ComparisonResultXML, True)
                ' One row shows the system and one shows its clause: the system itself is
                ' unchanged, while the clause edited between the milestones shows as changed.
                Assert.Equal({"Roof system unchanged", "Roof performance changed"},
                             report.Controls.OfType(Of ListView).Single().Items.Cast(Of ListViewItem).Select(Function(r) r.Text & " " & r.SubItems(1).Text))
            End Using
            ' The job is closed so its file is released for the rest of the collection.
            spec.Close()
        End Sub

        <Fact>
        Public Sub AllMilestonesEditsAMilestoneAndDeletesItAfterAsking()
            Dim spec = NewJob()
            AddSystemWithClause(spec)
            spec.SaveListManager.SaveAll(Nothing)
            ' Saved again after the milestone so the dialog reads a job with no pending changes.
            CreateMilestone(spec, "A")
            spec.SaveListManager.SaveAll(Nothing)
            ' The same IsMilestoneDeleted instance is shared by the edit and delete actions.
            Dim deleted As New IsMilestoneDeleted(spec)
            Using dlg As New frmAllRevisions(spec, New LorneTro.EditMilestone(spec, deleted), New LorneTro.DeleteMilestone(spec, deleted)),
                  answers As New FormAnswers()
                ' The dialog is shown so that its controls exist and can be found and selected.
                dlg.Show()
                Dim list = DirectCast(dlg.Controls.Find("lvLabels", True).Single(), ListView)
                ' The selection is cleared first so only the "Stage A" row is selected when the
                ' buttons act on it.
                list.SelectedItems.Clear()
                list.Items.Cast(Of ListViewItem).Single(Function(i) i.SubItems(1).Text = "Stage A").Selected = True

                ' The answer is registered before the edit button is pressed, because the edit
                ' form opens while the press is still running. It renames the code to A1 and
                ' confirms.
                answers.Answer(Of frmEditRevisionLabel)(Sub(f)
                                                            FormAnswers.Find(Of TextBox)(f, "txtCode").Text = "A1"
                                                            FormAnswers.Click(f, "btnCreate")
                                                        End Sub)
                Press(dlg, "biEdit")
                ' AllAnswered confirms that the edit form actually appeared and was answered.
                Assert.True(answers.AllAnswered)
                ' Single shows the edit renamed the existing milestone rather than adding a second
                ' one.
                Assert.Equal("A1", spec.GetAllRevisionLabels().Single().Prefix)

                ' Deleting asks first (a message box, a form of its own under Mono).
                GetType(FormAnswers).GetMethod("Answer").MakeGenericMethod(GetType(MessageBox).GetNestedType("MessageBoxForm", Reflection.BindingFlags.NonPublic)).
                    Invoke(answers, {New Action(Of Form)(Sub(box) box.Controls.OfType(Of Button).Single(Function(b) b.Text = "Yes").PerformClick())})
                ' The "Yes" answer registered above confirms the delete prompt that opens during
                ' this press.
                Press(dlg, "biDelete")
                Assert.True(answers.AllAnswered)
                Assert.Empty(spec.GetAllRevisionLabels())
                ' The dialog's list is refreshed as well as the job, so the deleted row is gone
                ' from the list.
                Assert.DoesNotContain(list.Items.Cast(Of ListViewItem), Function(i) i.SubItems(1).Text = "Stage A")
            End Using
            ' Reopening shows the deletion was written to the file, not just to the open job.
            Dim reopened = Reopen(spec)
            Assert.Empty(reopened.GetAllRevisionLabels())
            reopened.Close()
        End Sub

        <Fact>
        Public Sub EditingAMilestoneWithNoRecordedSizeShowsItsBackup()
            Dim spec = NewJob()
            ' The label is built directly, without a backup being made, and its Size is never set.
            Dim objLabel = DorvaBex.Label.CreateLabel(spec)
            objLabel.Prefix = "A"
            objLabel.Label = "Stage A"
            objLabel.DateCreated = #1/5/2024#
            objLabel.SnapshotLocation = Path.Combine(_folder, "before tender.bak")
            objLabel.Add()
            spec.SaveListManager.SaveAll(Nothing)
            ' Reopened so the dialog gets the label as read back from the file.
            Dim kept = Reopen(spec)
            Using dlg As New frmEditRevisionLabel(kept.GetAllRevisionLabels().Single())
                Assert.Equal(objLabel.SnapshotLocation, dlg.Controls.Find("txtBackupLocation", True).Single().Text)
            End Using
            kept.Close()
        End Sub

        ''' <summary>
        ''' The button is a non-public instance property of the form, fetched by reflection. A wrong
        ''' name leaves GetProperty returning Nothing and fails here. RaiseClick runs the button's
        ''' click handlers as a user's click would.
        ''' </summary>
        Private Shared Sub Press(dlg As Form, strButton As String)
            DirectCast(dlg.GetType().GetProperty(strButton, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dlg), DevComponents.DotNetBar.ButtonItem).RaiseClick()
        End Sub

    End Class

End Namespace
