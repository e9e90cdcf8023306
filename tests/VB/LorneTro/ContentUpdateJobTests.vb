Imports System.Windows.Forms
Imports DevComponents.DotNetBar
Imports DorvaBex
Imports LorneTro

''' <summary>
''' Content updates on an open job in the program's main window: the job's clause was taken from the
''' library before the stand-in's content was published, so the poll on opening finds it changed.
''' </summary>
<Collection("DorvaBex job files")>
Public Class ContentUpdateJobTests
    Inherits JobTestBase
    Implements IClassFixture(Of StandInServer)

    ''' <summary>A library item's ID as the library gives it.</summary>
    Private Shared Function IdOf(strKey As String) As Guid
        Using md5 = Security.Cryptography.MD5.Create()
            Return New Guid(md5.ComputeHash(Text.Encoding.UTF8.GetBytes(strKey)))
        End Using
    End Function

    ''' <summary>A job of 2025 whose clause came from the library's "00_10_10_110", or the one given.</summary>
    Private Function OldJob(ByRef clause As Entity, Optional name As String = "job.spex", Optional strLibraryClause As String = "00_10_10_110") As Specification
        Dim spec = NewJob(name)
        clause = AddSystemWithClause(spec)
        clause.SourceEntityID = IdOf(strLibraryClause)
        clause.CreatedDate = #2025-06-01#
        clause.Update(True, Nothing, SaveListItemType.Structural)
        spec.SaveListManager.SaveAll(Nothing)
        spec.DateCreated = #2025-06-01#
        Return spec
    End Function

    Private Shared Sub WaitFor(condition As Func(Of Boolean))
        Dim dtEnd = Now.AddSeconds(20)
        Do Until condition() OrElse Now > dtEnd
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>The signed-in user may update jobs, as the licensing service hands the permissions on (its PermissionsChanged).</summary>
    Private Shared Sub GrantUpdates(controller As QUAVOVEXFatController)
        NorleZo.PermissionsManager.SharedManager.UpdateUserPermissions(NorleZo.PermissionsManager.Actions.UpdateSpec Or NorleZo.PermissionsManager.Actions.UpdateRecieveUpdates)
        GetType(QUAVOVEXFatController).GetMethod("m_objLicensingManager_PermissionsChanged", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(controller, Nothing)
    End Sub

    Private Shared Function OutOfDate(frm As frmMain) As Func(Of Boolean)
        Return Function() frm.biValidateStatus.Text.Contains("Out of date")
    End Function

    <Fact>
    Public Sub ThePollOnOpeningFindsTheChangedClauseTheStatusBarSaysSoAndTheReportListsIt()
        Dim clause As Entity = Nothing
        Dim spec = OldJob(clause)
        Dim strResult = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                WaitFor(OutOfDate(frm))
                Dim strStatus = String.Join("|", frm.biValidateStatus.Visible, frm.biValidateStatus.Text,
                                            spec.CacheAccessor.Read(Of ValidateAction)().Count(Function(a) a.ItemID = clause.EntityID))
                Return strStatus & "|" & Click(frm.biUpdatesReport) & controller.GetAllDockTabs().Last().Text
            End Function)
        Assert.True(strResult = "True| Out of date with QUAVOVEX|1|Update report: Test job", strResult)
    End Sub

    ''' <summary>
    ''' Accepts or rejects the clause's update with the ribbon's Accept change / Reject change, once the poll
    ''' has found it and the clause is selected in its system editor (as the editor's page reports it).
    ''' </summary>
    Private Shared Function Answer(frm As frmMain, controller As QUAVOVEXFatController, spec As Specification, clause As Entity, bAccept As Boolean) As String
        WaitFor(OutOfDate(frm))
        Dim system = spec.CacheAccessor.Read(Of SystemEntity)().Single()
        controller.ShowSystemEditor(New ButtonItem() With {.CommandParameter = system}, EventArgs.Empty)
        Dim editor = controller.GetAllDockTabs().Last().Control
        Dim tAccept = GetType(QuataLix.ucSpecificationEditor).GetNestedType("ValidateActionAcceptType", Reflection.BindingFlags.NonPublic)
        GetType(QuataLix.ucSpecificationEditor).GetMethod("m_objUI_ElementSelected", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(editor, {clause.EntityID.ToString(), "", "", [Enum].Parse(tAccept, "AcceptOrReject"), False})
        Dim strClicked = Click(If(bAccept, frm.biUpdatesAcceptChange, frm.biUpdatesRejectChange))
        Return strClicked & String.Join("|", spec.GetEntityByID(clause.EntityID).Title, spec.GetEntityByID(clause.EntityID).HasOutstandingValidateActions(), frm.biValidateStatus.Text)
    End Function

    <Fact>
    Public Sub AnAcceptedUpdateBringsTheLibrarysTitleIntoTheJobAndARejectedOneKeepsTheJobsOwn()
        Dim clause As Entity = Nothing
        Dim spec = OldJob(clause)
        Dim strAccepted = NavigatorJobTests.InMainWindow(spec, Function(frm, controller, answers) Answer(frm, controller, spec, clause, True))
        Dim kept = Reopen(spec)
        Dim strKept = kept.GetEntityByID(clause.EntityID).Title
        kept.Close()
        spec = OldJob(clause, "rejecting.spex")
        Dim strRejected = NavigatorJobTests.InMainWindow(spec, Function(frm, controller, answers) Answer(frm, controller, spec, clause, False))
        Dim strResult = String.Join(" / ", strAccepted, strKept, strRejected)
        Assert.True(strResult = "The project|False| Up to date / The project / Roof performance|False| Up to date", strResult)
    End Sub

    ''' <summary>
    ''' The library's "00_10_10_120" changed its items (now Name, Address) since the job took them in the order Address, Name: its
    ''' update's preview shows the clause in the library's order (the job's own Type item kept as it is), and accepted it brings
    ''' that order into the job, which Save All keeps.
    ''' </summary>
    <Fact>
    Public Sub AnAcceptedRestructureIsPreviewedAndBringsTheLibrarysOrderOfTheItemsIntoTheJob()
        Dim clause As Entity = Nothing
        Dim spec = OldJob(clause, strLibraryClause:="00_10_10_120")
        Dim items = clause.GetAllKeywords().Where(Function(k) k.KeywordName.StartsWith("Item")).ToArray()
        For Each kw In items
            kw.QUAVOVEXKeywordID = If(kw.KeywordName = "Item 1", "00_10_10_120_2", "00_10_10_120_1")
            kw.SourceKeywordID = IdOf(kw.QUAVOVEXKeywordID)
            kw.Update(Nothing, SaveListItemType.Structural)
        Next
        Dim strPreviewed As String = Nothing
        Dim strAccepted = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                answers.Answer(Of LorneRen.frmPreviewClauseChanges)(Sub(f)
                                                                        ' The clause as the change leaves it, which the preview's page shows.
                                                                        Dim fiAfter = f.GetType().GetField("_futureClauseHtmlString", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                                                        WaitFor(Function() fiAfter.GetValue(f) IsNot Nothing)
                                                                        strPreviewed = Text.RegularExpressions.Regex.Replace(Text.RegularExpressions.Regex.Replace(CStr(fiAfter.GetValue(f)), "<[^>]*>", " "), "\s+", " ").Trim()
                                                                        FormAnswers.Click(f, "btnAccept")
                                                                    End Sub)
                Return Answer(frm, controller, spec, clause, True)
            End Function)
        Dim kept = Reopen(spec)
        Dim strOrder = String.Join(", ", kept.GetKeywordsById(items.Select(Function(k) k.KeywordID).ToArray()).OrderBy(Function(k) k.SortOrder).Select(Function(k) k.KeywordName))
        kept.Close()
        Dim strResult = String.Join(" / ", strPreviewed, strAccepted, strOrder)
        Assert.True(strResult = "A-B-C/10 Roof performance Item 2 Value 2 Moved. Item 1 Value 1 Type A / Roof performance|False| Up to date / Item 2, Item 1", strResult)
    End Sub

    ''' <summary>
    ''' The library's preliminaries section "Project particulars", taken into a job from the library navigator in 2025, has changed
    ''' since: its clauses (110 renamed, 120 its items restructured) and their items (renamed). With 110's change accepted, the updates
    ''' report still counts 120's changes, under Changes as its own change is technical and under New changes as its items' are
    ''' presentation, 110 stays under New changes with its items' changes while they are open, as a new report lists them, and the
    ''' job stays out of date.
    ''' </summary>
    <Fact>
    Public Sub AChangeAcceptedWhileOthersAreOpenLeavesThemCountedInTheReportAndTheJobOutOfDate()
        Dim spec = OldParticulars()
        Dim clause = spec.CacheAccessor.Read(Of Entity)().Single(Function(e) e.GuidanceID = "00_10_10_110")
        Dim strResult = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                WaitFor(OutOfDate(frm))
                Dim strAccepted = Click(frm.biUpdatesReport)
                Dim report = controller.GetAllDockTabs().Last().Control
                strAccepted &= AcceptInSection(frm, controller, spec, clause) & frm.biValidateStatus.Text
                Return strAccepted & " / " & ReportLines(report)
            End Function)
        Assert.True(strResult = " Out of date with QUAVOVEX / Changes (3) 00-10-10/120 3, New changes (5) 00-10-10/110 2, New changes (5) 00-10-10/120 3", strResult)
    End Sub

    ''' <summary>
    ''' With 110's change accepted and the job saved, the updates report lists only the changes still open, also when the job
    ''' is opened again: the accepted change is counted no more.
    ''' </summary>
    <Fact>
    Public Sub AChangeAcceptedAndSavedStaysOutOfTheReportAlsoWhenTheJobIsOpenedAgain()
        Dim spec = OldParticulars()
        Dim clause = spec.CacheAccessor.Read(Of Entity)().Single(Function(e) e.GuidanceID = "00_10_10_110")
        Dim strSaved = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                WaitFor(OutOfDate(frm))
                Return AcceptInSection(frm, controller, spec, clause) & Click(frm.biSaveAll) & Click(frm.biUpdatesReport) & ReportLines(controller.GetAllDockTabs().Last().Control)
            End Function)
        spec = Reopen(spec)
        Dim strReopened = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                WaitFor(OutOfDate(frm))
                Return Click(frm.biUpdatesReport) & ReportLines(controller.GetAllDockTabs().Last().Control)
            End Function)
        Dim strOpen = "Changes (3) 00-10-10/120 3, New changes (5) 00-10-10/110 2, New changes (5) 00-10-10/120 3"
        Assert.True(strSaved & " / " & strReopened = strOpen & " / " & strOpen, strSaved & " / " & strReopened)
    End Sub

    ''' <summary>
    ''' Opened again with 110's own change accepted and saved, the job's report lists 110 under New changes for its items' changes;
    ''' with its Name's change accepted, the open report still lists 110 with the change left (its Nature's), as a new report would,
    ''' and stays open.
    ''' </summary>
    <Fact>
    Public Sub AnItemsChangeAcceptedLeavesItsClauseInTheOpenReportWhileItsOtherItemsChangeIsOpen()
        Dim spec = OldParticulars()
        Dim clause = spec.CacheAccessor.Read(Of Entity)().Single(Function(e) e.GuidanceID = "00_10_10_110")
        Dim strSaved = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                WaitFor(OutOfDate(frm))
                Return AcceptInSection(frm, controller, spec, clause) & Click(frm.biSaveAll)
            End Function)
        spec = Reopen(spec)
        Dim strResult = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                WaitFor(OutOfDate(frm))
                Dim strOpened = Click(frm.biUpdatesReport)
                Dim report = controller.GetAllDockTabs().Last().Control
                Dim name = spec.GetEntityByID(clause.EntityID).GetAllKeywords().Single(Function(k) k.QUAVOVEXKeywordID = "00_10_10_110_1")
                Return strOpened & AcceptInSection(frm, controller, spec, clause, name) & ReportLines(report) & "|" & controller.GetAllDockTabs().Any(Function(t) t.Control Is report)
            End Function)
        Assert.True(strSaved & strResult = "Changes (3) 00-10-10/120 3, New changes (4) 00-10-10/110 1, New changes (4) 00-10-10/120 3|True", strSaved & strResult)
    End Sub

    ''' <summary>Accepts the change of the clause, or of its item when one is given, with the ribbon's Accept change, selected in the work section's editor.</summary>
    Private Shared Function AcceptInSection(frm As frmMain, controller As QUAVOVEXFatController, spec As Specification, clause As Entity, Optional item As Keyword = Nothing) As String
        controller.ShowWorkSectionEditor(New ButtonItem() With {.CommandParameter = spec.GetClassificationItemByNotation("00_10_10")}, EventArgs.Empty)
        GetType(QuataLix.ucSpecificationEditor).GetMethod("m_objUI_ElementSelected", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(controller.GetAllDockTabs().Last().Control, {clause.EntityID.ToString(), If(item Is Nothing, "", item.KeywordID.ToString()), "", QuataLix.ucSpecificationEditor.ValidateActionAcceptType.AcceptOrReject, False})
        Return Click(frm.biUpdatesAcceptChange)
    End Function

    ''' <summary>The updates report's lines: group, notation and count.</summary>
    Private Shared Function ReportLines(report As Control) As String
        Return String.Join(", ", report.Controls.OfType(Of ListView)().Single().Items.Cast(Of ListViewItem)().Select(Function(i) i.Group.Header & " " & i.Text & " " & i.SubItems(2).Text))
    End Function

    ''' <summary>
    ''' A job with the library's preliminaries section "Project particulars" taken from the library navigator, as if taken, and the
    ''' job last checked for updates, in 2025, before the library's content was published.
    ''' </summary>
    Private Function OldParticulars() As Specification
        Dim spec = NewJob()
        NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                Dim pm = NavigatorJobTests.InLibrary(frm, "Preliminaries", "The project generally", "Project particulars")
                pm.TreeControl.SelectedNode = pm
                NavigatorJobTests.AddToJob(frm)
                Return ""
            End Function)
        ' As if the section had been taken, and the job last checked for updates, before the library's content was published.
        spec = Reopen(spec)
        For Each e In spec.CacheAccessor.Read(Of Entity)().ToList() : spec.CacheAccessor.LoadEntityIntoCache(e) : Next
        For Each obj In spec.CacheAccessor.Read(Of Entity)().Cast(Of QUAVOVEXSpecObject).Concat(spec.CacheAccessor.Read(Of Keyword)())
            CallByName(obj, "CreatedDate", CallType.Let, #2025-06-01#)
            obj.Update(Nothing, SaveListItemType.Structural)
        Next
        spec.SaveListManager.SaveAll(Nothing)
        Using conn = DorvaBex.Factories.ConnectionFactory.GetIDBConnection(spec.URL), repo As New ValidatePollRepository(spec, conn)
            conn.Open()
            For Each poll In repo.GetAll() : poll.StartDate = #2025-06-01# : repo.Update(poll, Nothing) : Next
        End Using
        Return spec
    End Function

    ''' <summary>Runs the ribbon item's command, as the user clicks it (the DotNetBar stand-in does not enable the item itself).</summary>
    Private Shared Function Click(item As ButtonItem) As String
        Dim cmd = DirectCast(item.Command, Command)
        If Not cmd.Enabled Then Return item.Name & " is disabled. "
        cmd.Execute(item)
        Return ""
    End Function

    <Fact>
    Public Sub UpdatesHiddenAndStoppedForAJobStaySoWhenItIsOpenedAgain()
        Dim clause As Entity = Nothing
        Dim spec = OldJob(clause)
        Dim strStopped = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                WaitFor(OutOfDate(frm))
                GrantUpdates(controller)
                Return Click(frm.biUpdatesHideValidate) & Click(frm.biUpdatesSuppressValidate) & frm.biValidateStatus.Text
            End Function)
        Dim reopened = Reopen(spec)
        reopened.DateCreated = #2025-06-01#
        Dim strReopened = NavigatorJobTests.InMainWindow(reopened,
            Function(frm, controller, answers)
                WaitFor(Function() frm.biValidateStatus.Text.Contains("Out of date") OrElse frm.biValidateStatus.Text.Contains("stopped"))
                GrantUpdates(controller)
                Return String.Join("|", frm.biValidateStatus.Text, DirectCast(frm.biUpdatesUnSuppressValidate.Command, Command).Enabled,
                                   DirectCast(frm.biUpdatesUnHideValidate.Command, Command).Enabled)
            End Function)
        Assert.True(strStopped & " / " & strReopened = " Updates stopped /  Updates stopped|True|True", strStopped & " / " & strReopened)
    End Sub

End Class
