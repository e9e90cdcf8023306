Imports System.Windows.Forms
Imports FenviTo

Namespace FenviToTests

    ''' <summary>Milestones: the history list, editing one, and the whole-job comparison report.</summary>
    Public Class MilestoneTests

        ''' <summary>
        ''' Builds a label in memory only, attached to no job. A new GUID on each call keeps labels
        ''' made in one test from sharing an ID.
        ''' </summary>
        Private Shared Function NewLabel(strCode As String, strLabel As String, dtCreated As Date) As DorvaBex.Label
            Return New DorvaBex.Label With {.LabelID = Guid.NewGuid(), .Prefix = strCode, .Label = strLabel,
                                            .Reason = "", .CreatedUserID = "ann", .DateCreated = dtCreated}
        End Function

        ''' <summary>
        ''' The True argument searches all nested controls. Single throws unless exactly one control
        ''' has the name, and DirectCast throws if that control is not a T.
        ''' </summary>
        Private Shared Function Find(Of T As Control)(parent As Control, strName As String) As T
            Return DirectCast(parent.Controls.Find(strName, True).Single(), T)
        End Function

        <Fact>
        Public Sub HistoryListsTodayThenNewestAndOnlyRealMilestonesCanBeEdited()
            ' ShowCurrentLabel adds the "Today" row that the assertion below expects first in the
            ' list.
            Using history As New ucLabelHistory With {.ShowCurrentLabel = True}
                history.CreateControl()
                ' The labels are passed oldest first. The list shows them newest first, after
                ' Today.
                history.PopulateLabelHistory({NewLabel("A", "Stage 2 - Concept Design", #1/5/2024#), NewLabel("B", "Stage 4 - Technical Design", #3/1/2024#)}, Nothing)
                Dim list As ListView = Find(Of ListView)(history, "lvLabels")
                Assert.Equal({"Today", "Stage 4 - Technical Design", "Stage 2 - Concept Design"}, list.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))

                list.Items(0).Selected = True
                ' The Today row is not a stored milestone, so it yields Nothing for edit or
                ' delete.
                Assert.Null(history.GetSelectedLabelWrapperForEditOrDelete())
                ' Cleared so that only row 1, label "B", is selected when its wrapper is read.
                list.SelectedItems.Clear()
                list.Items(1).Selected = True
                Assert.Equal("B", history.GetSelectedLabelWrapperForEditOrDelete().RevisionLabel.Prefix)
            End Using
        End Sub

        <Fact>
        Public Sub EditMilestoneOffersTheRibaStagesAndSavesTheChanges()
            Dim objLabel As DorvaBex.Label = NewLabel("A", "Stage 2 - Concept Design", #1/5/2024#)
            ' 2048 bytes shows as "2 KB" (2048 / 1024 = 2).
            objLabel.Size = 2048
            Using dlg As New frmEditRevisionLabel(objLabel)
                Dim cmbLabel As ComboBox = Find(Of ComboBox)(dlg, "cmbLabel")
                ' There are eight stages, and item 0 is stage 0, so Items(4) below is "Stage 4 -
                ' Technical Design".
                Assert.Equal(8, cmbLabel.Items.Count)
                Assert.Equal("Stage 0 - Strategic Definition", cmbLabel.Items(0))
                Assert.Equal("2 KB", Find(Of Control)(dlg, "lblSize").Text)

                ' Shown before the click so that the click on the live form sets the dialog's
                ' result.
                dlg.Show()
                Find(Of TextBox)(dlg, "txtCode").Text = "C"
                cmbLabel.Text = CStr(cmbLabel.Items(4))
                ' Confirming writes the code and title back onto objLabel itself, the same object
                ' passed to the dialog.
                Find(Of Button)(dlg, "btnCreate").PerformClick()

                Assert.Equal(DialogResult.OK, dlg.DialogResult)
                Assert.Equal("C", objLabel.Prefix)
                Assert.Equal("Stage 4 - Technical Design", objLabel.Label)
            End Using
        End Sub

        <Fact>
        Public Sub JobComparisonReportListsChangesAndOpensASystemsReport()
            ' Label pos 1 carries an id. The "today" label at pos 2 has none. The one system's
            ' Version is at pos 2.
            Dim xComparison As XElement =
                <Comparison>
                    <Labels>
                        <Label pos="1" id="11111111-1111-1111-1111-111111111111"><LabelText>Stage 2</LabelText><Prefix>A</Prefix></Label>
                        <Label pos="2" istoday="true"><LabelText>Today</LabelText></Label>
                    </Labels>
                    <Prelims/>
                    <Systems>
                        <System id="22222222-2222-2222-2222-222222222222">
                            <Change>added</Change>
                            <Version pos="2"><Notation>F10</Notation><Title>Brick walling</Title><LastModifiedDate/><LastModifiedUser>ann</LastModifiedUser></Version>
                        </System>
                    </Systems>
                    <Summary><Added>1</Added></Summary>
                </Comparison>
            Using report As New ucSummaryReport()
                Dim shown As String() = Nothing
                ' The three arguments are captured in order: system ID, first label ID, second
                ' label ID.
                AddHandler report.ShowSystemReport, Sub(s, l1, l2) shown = {s, l1, l2}
                report.CreateControl()
                report.PopulateReport("job", xComparison)

                Dim list As ListView = report.Controls.OfType(Of ListView).Single()
                Dim row As ListViewItem = list.Items.Cast(Of ListViewItem).Single()
                ' A row's own text is the notation; the sub-items hold the title and the change.
                Assert.Equal({"F10", "Brick walling", "added"}, {row.Text, row.SubItems(1).Text, row.SubItems(2).Text})

                row.Selected = True
                ' OnItemActivate is protected, so it is invoked by reflection to raise
                ' ItemActivate as a double-click on the selected row would.
                GetType(ListView).GetMethod("OnItemActivate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(list, {EventArgs.Empty})
                ' The second label ID is empty because the "today" label has no id attribute.
                Assert.Equal({"22222222-2222-2222-2222-222222222222", "11111111-1111-1111-1111-111111111111", ""}, shown)
            End Using
        End Sub

    End Class

End Namespace

Namespace FenviToTests

    ''' <summary>Choosing the two milestones of a job to compare.</summary>
    <Collection("DorvaBex job files")>
    Public Class MilestoneCompareTests
        Inherits JobTestBase

        ''' <summary>
        ''' The label is only added. The caller saves the job after adding all its labels.
        ''' </summary>
        Private Shared Sub AddLabel(spec As DorvaBex.Specification, strCode As String, dtCreated As Date)
            Dim objLabel = DorvaBex.Label.CreateLabel(spec)
            objLabel.Prefix = strCode
            objLabel.Label = "Stage " & strCode
            objLabel.DateCreated = dtCreated
            objLabel.Add()
        End Sub

        <Fact>
        Public Sub CompareOffersTodayAgainstTheNewestThenAnyTwoOldestFirst()
            Dim spec = NewJob()
            AddLabel(spec, "A", #1/5/2024#)
            AddLabel(spec, "B", #3/1/2024#)
            spec.SaveListManager.SaveAll(Nothing)

            ' Opening with newest label B against Today gives a second selection whose Prefix is
            ' Nothing and whose Label is "Today".
            Using dlg As New FenviTo.frmViewRevisionHistory(spec.GetAllRevisionLabels(), spec, Nothing, Nothing)
                Assert.Equal({"B", Nothing}, dlg.SelectedLabels.Select(Function(l) l.Prefix))
                Assert.Equal("Today", dlg.SelectedLabels(1).Label)

                Dim cmbFirst = DirectCast(dlg.Controls.Find("cmbFirstLabel", True).Single(), System.Windows.Forms.ComboBox)
                Dim cmbSecond = DirectCast(dlg.Controls.Find("cmbSecondLabel", True).Single(), System.Windows.Forms.ComboBox)
                ' Combo items display as "Prefix - Label". The second combo is given the older
                ' milestone and the first the newer one.
                cmbSecond.SelectedItem = cmbSecond.Items.Cast(Of Object).Single(Function(o) o.ToString() = "A - Stage A")
                cmbFirst.SelectedItem = cmbFirst.Items.Cast(Of Object).Single(Function(o) o.ToString() = "B - Stage B")

                ' SelectedLabels still comes out as A then B, older first, whichever combo holds
                ' which.
                Assert.Equal({"A", "B"}, dlg.SelectedLabels.Select(Function(l) l.Prefix))
                Assert.True(dlg.Controls.Find("btnCompareLabels", True).Single().Enabled)
            End Using
            spec.Close()
        End Sub

    End Class

End Namespace
