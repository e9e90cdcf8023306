Imports System.Windows.Forms
Imports DorvaBex
Imports DorvaBex.Models
Imports ElteNex
Imports ElteNex.Enums
Imports ElteNex.UI.Deadstops

Namespace ElteNexTests

    ''' <summary>
    ''' The save-all, delete, broken-links, other-users, unlink and dead-stop dialogs return the
    ''' button the user pressed (they report page views, so they run with a telemetry key).
    ''' </summary>
    <Collection("Process-wide settings")>
    Public Class SaveDeleteDialogTests

        ''' <summary>
        ''' A new list is built on each call, so no two dialogs share one; its single item gives
        ''' each dialog one row.
        ''' </summary>
        Private Shared Function Items() As List(Of SaveDeleteDlgItems)
            Return New List(Of SaveDeleteDlgItems) From {New SaveDeleteDlgItems("Spaces", GetType(SpaceViewModel), "someone.else@example.org")}
        End Function

        ''' <summary>Shows a new dialog for each button, presses it, and gives what the dialog returned.</summary>
        Private Shared Function Press(Of T As Form)(makeDialog As Func(Of T), buttons As String(), Optional read As Func(Of T, Integer) = Nothing) As Integer()
            ' Each pressed button adds the dialog's result and then, when read is given, one value
            ' read from the closed dialog; for example three buttons with read give six values in
            ' that order.
            Dim results As New List(Of Integer)
            For Each strButton In buttons
                Using dlg As T = makeDialog(), answers As New FormAnswers()
                    ' The answer is registered before ShowDialog because ShowDialog blocks until
                    ' the form closes; the handler presses the named button once the form is
                    ' shown.
                    answers.Answer(Of T)(Sub(f) FormAnswers.Click(f, strButton))
                    results.Add(dlg.ShowDialog())
                    If read IsNot Nothing Then results.Add(read(dlg))
                End Using
            Next
            Return results.ToArray()
        End Function

        Private Shared Function AnswerSaveAll() As Integer()
            ' Buttons are pressed in this order, and the test expects OK with Save, OK with
            ' DontSave, then Cancel with Cancel.
            Return Press(Function() New frmSaveAll(Items(), frmSaveAll.SaveAllType.AllOpen), {"Button3", "Button2", "Button1"}, Function(f) f.SaveDialogResult)
        End Function

        <Fact>
        Public Sub SaveAllReturnsTheUsersChoice()
            ' The expected values mix DialogResult and SaveDialogResult, so each is cast to
            ' Integer to match what Run returns from the other domain; Run also supplies the
            ' telemetry key the dialogs need.
            Assert.Equal({DialogResult.OK, modEnum.SaveDialogResult.Save, DialogResult.OK, modEnum.SaveDialogResult.DontSave, DialogResult.Cancel, modEnum.SaveDialogResult.Cancel}.Select(Function(v) CInt(v)),
                         ConfiguredDomain.Run(ConfiguredDomain.TelemetryConfig, AddressOf AnswerSaveAll))
        End Sub

        Private Shared Function AnswerDelete() As Integer()
            Return Press(Function() New frmDelete(Items(), frmAbstractSaveDelete.ItemType.Clause), {"Button2", "Button1"})
        End Function

        <Fact>
        Public Sub DeleteReturnsTheUsersChoice()
            Assert.Equal({CInt(DialogResult.OK), CInt(DialogResult.Cancel)}, ConfiguredDomain.Run(ConfiguredDomain.TelemetryConfig, AddressOf AnswerDelete))
        End Sub

        Private Shared Function AnswerBrokenLinks() As Integer()
            ' The third button asks for the missing links report, and does not go on.
            Dim intReports As Integer = 0
            ' The report count is appended after the three dialog results. The expected OK,
            ' Cancel, Cancel, 1 shows that Button3 closes with Cancel and raises the report event
            ' once.
            Dim results = Press(Function()
                                    Dim dlg As New frmBrokenLinks(Items(), 2, frmBrokenLinks.PublishType.PDF)
                                    ' The handler is attached inside the factory, so every new
                                    ' dialog's event reaches the same counter.
                                    AddHandler dlg.ShowMissingLinksReportEvent, Sub() intReports += 1
                                    Return dlg
                                End Function, {"Button2", "Button3", "Button1"})
            Return results.Concat({intReports}).ToArray()
        End Function

        <Fact>
        Public Sub BrokenLinksReturnsTheUsersChoice()
            Assert.Equal({CInt(DialogResult.OK), CInt(DialogResult.Cancel), CInt(DialogResult.Cancel), 1}, ConfiguredDomain.Run(ConfiguredDomain.TelemetryConfig, AddressOf AnswerBrokenLinks))
        End Sub

        Private Shared Function AnswerOtherUsersEditing() As Integer()
            ' The read function gives 1 when the first list row shows the item's user and 0
            ' otherwise, so the expected 1 after each result shows the list was filled on both
            ' dialogs.
            Return Press(Function() New frmOtherUsersEditingJob(Items(), frmOtherUsersEditingJob.OthersEditingJobType.Print), {"Button2", "Button1"},
                         Function(f) If(FormAnswers.Find(Of ListView)(f, "ListView1").Items(0).Text = "someone.else@example.org", 1, 0))
        End Function

        <Fact>
        Public Sub OtherUsersEditingListsTheUsersAndReturnsTheChoice()
            Assert.Equal({CInt(DialogResult.OK), 1, CInt(DialogResult.Cancel), 1}, ConfiguredDomain.Run(ConfiguredDomain.TelemetryConfig, AddressOf AnswerOtherUsersEditing))
        End Sub

        Private Shared Function AnswerUnlink() As Integer()
            Return Press(Function() New frmUnlinkFromOM(Items()), {"Button2", "Button1"})
        End Function

        <Fact>
        Public Sub UnlinkFromOfficeMasterReturnsTheUsersChoice()
            Assert.Equal({CInt(DialogResult.OK), CInt(DialogResult.Cancel)}, ConfiguredDomain.Run(ConfiguredDomain.TelemetryConfig, AddressOf AnswerUnlink))
        End Sub

        Private Shared Function AnswerDeadstops() As Integer()
            Dim clauseItems As New List(Of ClauseItemDialog) From {New ClauseItemDialog With {.Title = "Colour", .ParentTitle = "Roof performance", .IsParked = True}}
            ' rows counts the list view's items on any form, here one for the single parked clause
            ' item.
            Dim rows As Func(Of Form, Integer) = Function(f) FormAnswers.Find(Of ListView)(f, "listView").Items.Count
            ' Type arguments are given explicitly, and the shared rows function, which takes any
            ' Form, is accepted for each dialog type through the delegate's contravariant
            ' parameter. Both dialogs press only Button1, and their results are joined in order.
            Return Press(Of DuplicateDeadstop)(Function() New DuplicateDeadstop("Roof system", clauseItems), {"Button1"}, rows).
                Concat(Press(Of AddToOfficeMaster)(Function() New AddToOfficeMaster("Roof performance", clauseItems), {"Button1"}, rows)).ToArray()
        End Function

        <Fact>
        Public Sub DeadstopsListTheBlockingItemsAndClose()
            Assert.Equal({CInt(DialogResult.Cancel), 1, CInt(DialogResult.Cancel), 1}, ConfiguredDomain.Run(ConfiguredDomain.TelemetryConfig, AddressOf AnswerDeadstops))
        End Sub

    End Class

End Namespace
