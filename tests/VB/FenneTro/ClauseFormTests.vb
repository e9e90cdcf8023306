Imports System.Windows.Forms
Imports DorvaBex
Imports ElteNex.QUAVOVEXOnlineService
Imports FenneTro

Namespace FenneTroTests

    ''' <summary>The forms that set up a new office-master/PM clause and pick a contract, against the content stand-in.</summary>
    Public Class ClauseFormTests
        Implements IClassFixture(Of StandInServer)

        ''' <summary>
        ''' Searches every level of nested controls by designer name. Single throws when no control
        ''' or more than one control has that name, so a renamed or duplicated control fails the
        ''' test here rather than at a later assertion.
        ''' </summary>
        Private Shared Function Find(Of T As Control)(parent As Control, strName As String) As T
            Return DirectCast(parent.Controls.Find(strName, True).Single(), T)
        End Function

        <Fact>
        Public Sub NewPMClauseRefusesANumberInUseInItsSectionAndTakesAFreeOne()
            Dim ws = New CAWSServiceClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService).
                GetWorkSections("00", "10").Single(Function(w) w.Title = "Project particulars")
            ' As the library navigator opens it for a clause added to an office master in a preliminaries section.
            Using dlg As New frmNewOMPMClause(Nothing, Entity.enumEntityType.ProjectManagement, QUAVOVEXNavigatorNodeTag.CreateWorkSectionTag(ws), LibraryNavigatorTests.Licence(), False),
                  answers As New FormAnswers()
                ' The title is filled in before Show, so it is already there when the dialog's own
                ' loading runs.
                Find(Of TextBox)(dlg, "txtClauseTitle").Text = "Site access"
                dlg.Show()
                Dim inUse As ListView = Find(Of ListView)(dlg, "lvwInUse")
                Dim finish As Button = Find(Of Button)(dlg, "btnStep1Finish")
                ' The dialog fills the in-use list only while messages are pumped. The wait ends
                ' once both numbers are listed and Finish is enabled.
                LibraryNavigatorTests.PumpUntil(Function() inUse.Items.Count = 2 AndAlso finish.Enabled)
                Assert.Equal({"110", "120"}, inUse.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))

                Dim number As NumericUpDown = Find(Of NumericUpDown)(dlg, "nudClauseNumber")
                ' 120 is one of the two numbers listed as in use, so Finish must refuse it.
                number.Value = 120
                ' The message that the number is in use is closed (Mono's message box is a form of its own).
                GetType(FormAnswers).GetMethod("Answer").MakeGenericMethod(GetType(MessageBox).GetNestedType("MessageBoxForm", Reflection.BindingFlags.NonPublic)).
                    Invoke(answers, {New Action(Of Form)(Sub(box) box.Close())})
                ' The in-use message opens here and is closed by the answer registered just above.
                finish.PerformClick()
                ' This proves the refusal message really appeared, not just that the dialog stayed
                ' open.
                Assert.True(answers.AllAnswered)
                ' After the refusal the dialog is still open, with no OK result.
                Assert.NotEqual(DialogResult.OK, dlg.DialogResult)

                ' 130 is not in the in-use list, so the same click now succeeds.
                number.Value = 130
                finish.PerformClick()
                Assert.Equal(DialogResult.OK, dlg.DialogResult)
                ' The clause number comes back as the text "130", compared alongside the title.
                Assert.Equal({"Site access", "130"}, {dlg.ClauseTitle, dlg.ClauseNumber})
            End Using
        End Sub

        <Fact>
        Public Sub SelectContractListsTheContractsSectionsAndReturnsTheTickedOnes()
            ' This dialog type shows both the contract list and that contract's sections.
            Using dlg As New frmSelectContract(frmSelectContract.SelectContractDialogType.ContractAndSections, LibraryNavigatorTests.Licence())
                ' The contract code is chosen before Show, so the dialog opens on it.
                dlg.SetSelectedContract("MIN-WK")
                dlg.Show()
                Dim sections As CheckedListBox = Find(Of CheckedListBox)(dlg, "clbSections")
                ' The sections fill in only while messages are pumped.
                LibraryNavigatorTests.PumpUntil(Function() sections.Items.Count > 0)
                Assert.Equal({"Standard building contract", "Minor works contract"},
                             Find(Of ComboBox)(dlg, "cboContractList").Items.Cast(Of SuggestedContractItemTag).Select(Function(c) c.ContractName))
                ' The code set before Show is still the selection once the list has loaded.
                Assert.Equal("MIN-WK", dlg.SelectedContract.Code)

                Find(Of Button)(dlg, "btnOK").PerformClick()
                Assert.Equal(DialogResult.OK, dlg.DialogResult)
                Assert.Equal({"The contract"}, dlg.WorkSections.Select(Function(t) t.WorkSectionName))
            End Using
        End Sub

        <Fact>
        Public Sub SelectContractCannotBeConfirmedWithEverySectionUnticked()
            ' The dialog is set up just as in the previous test.
            Using dlg As New frmSelectContract(frmSelectContract.SelectContractDialogType.ContractAndSections, LibraryNavigatorTests.Licence())
                dlg.SetSelectedContract("MIN-WK")
                dlg.Show()
                Dim sections As CheckedListBox = Find(Of CheckedListBox)(dlg, "clbSections")
                LibraryNavigatorTests.PumpUntil(Function() sections.Items.Count > 0)
                Dim ok As Button = Find(Of Button)(dlg, "btnOK")
                ' With the contract's sections freshly loaded, OK starts out enabled.
                Assert.True(ok.Enabled)

                ' As the space bar unticks a section: the tick changes, the selection does not.
                For i As Integer = 0 To sections.Items.Count - 1
                    ' Each item is unticked in turn, so the last call leaves nothing ticked.
                    sections.SetItemChecked(i, False)
                Next
                ' With no section ticked, OK cannot be pressed.
                Assert.False(ok.Enabled)

                ' Ticking a single section is enough to enable OK again.
                sections.SetItemChecked(0, True)
                Assert.True(ok.Enabled)
            End Using
        End Sub

    End Class

End Namespace
